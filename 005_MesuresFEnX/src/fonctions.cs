// MesuresFEnX.fonctions : accès à un FEnX v1 (connexion au NapServer et dernière mesure), écrit
// d'après ses appelants dans PelteVo. Les déclarations NAP (NapServer, DotNet*) sont celles de 006.
global using dossierUDs;
using System;

namespace MesuresFEnX
{
    public class fonctions
    {
        /// <summary>dernière mesure ; toute à zéro (date avant 1970) s'il n'y en a pas</summary>
        public struct mesure
        {
            public double concentration;
            public double sigma;
            public DateTime date;
        }

        /// <summary>
        /// Connexion au NapServer du fénx : en Wi-Fi si un profil "fenx" est connecté, sinon par USB.
        /// </summary>
        /// <returns>0 si connecté, -1 si connexion refusée, -2 si exception</returns>
        public int connexion()
        {
            string hote = "192.168.10.2";
            try
            {
                foreach (NativeWifi.WlanClient.WlanInterface wlanIface in new NativeWifi.WlanClient().Interfaces)
                    if (wlanIface.CurrentConnection.profileName.ToLower().IndexOf("fenx") != -1) { hote = "192.168.42.1"; break; }
            }
            catch (Exception)
            {
            }
            try
            {
                return NapServer.nap_connect(hote, "3555") == -1 ? -1 : 0;
            }
            catch (Exception)
            {
                return -2;
            }
        }

        public mesure derniereMesure
        {
            get
            {
                mesure mesure_ = new mesure();
                try
                {
                    DotNetMeasureSummary resume;
                    if (NapServer.nap_get_lastMeasure(out resume))
                    {
                        mesure_.concentration = resume.detectionResult.value;
                        mesure_.sigma = resume.detectionResult.sigma;
                        mesure_.date = NapServer.fromNapServerTimeDate(resume.spectrumInformation.startDate);
                    }
                }
                catch (Exception)
                {
                }
                return mesure_;
            }
        }
    }
}
