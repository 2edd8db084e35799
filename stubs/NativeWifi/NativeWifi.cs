// Stand-in for NativeWifi.WlanClient (the "Managed Wifi API" over Windows' WLAN service, wlanapi.dll),
// with only what 006 fonctions.cs and PelteVo call. Its interfaces come from the environment
// variable PELTEVO_WIFI: unset or empty = no WLAN interface (the analyser is then reached by wire);
// otherwise one interface whose current connection has that profile name (e.g. "FEnX-123").
using System;

namespace NativeWifi
{
    public class WlanClient
    {
        public struct Connexion
        {
            public string profileName;
        }

        public class WlanInterface
        {
            public Connexion CurrentConnection { get; internal set; }
        }

        public WlanInterface[] Interfaces { get; }

        public WlanClient()
        {
            string profil = Environment.GetEnvironmentVariable("PELTEVO_WIFI");
            Interfaces = string.IsNullOrEmpty(profil) ? new WlanInterface[0]
                : new[] { new WlanInterface { CurrentConnection = new Connexion { profileName = profil } } };
        }
    }
}
