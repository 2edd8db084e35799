using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;

namespace dossierUDs2023
{
    /// <summary>
    /// These structs mirror native layouts passed through P/Invoke. Field order and MarshalAs sizes
    /// must match the native side exactly, or every later field is read at the wrong offset.
    /// </summary>
    internal struct DotNetDetectionResult_Accuracy
    {
        public double value;
        public double sigma;
        /// <summary>
        /// Enum fields are marshalled as their int underlying type, so this takes four bytes in the
        /// native layout.
        /// </summary>
        public DotNetDetectionDecision decision;
    }

    internal struct DotNetDetectionMessage
    {
        public DotNetDetectionResult_Accuracy acqDetection;
    }

    internal struct DotNetStatusMessage
    {
        public DotNetAcqStatus acqStatus;
        public DotNetAcqConditions conditions;
    }

    internal struct DotNetSpectrumMessage
    {
        public DotNetSpectrumResult spectrum;
    }

    /// <summary>
    /// Duree d'acquisition sur le DPP
    /// </summary>
    internal struct DotNetDPPSpectrumInformation
    {
        /// <summary>
        /// Int64 matches the 64-bit millisecond and duration fields used elsewhere in these
        /// structs.
        /// </summary>
        public Int64 countingDuration;
    }

    internal struct DotNetSpectrumResult
    {
        public DotNetSpectrumInformation information;
        /// <summary>
        /// The array is always marshalled as exactly 8192 ints. A managed array of another length
        /// fails when the struct is passed to native code.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, ArraySubType = UnmanagedType.I4, SizeConst = 8192)]
        public int[] data;
    }


    /// <summary>
    /// Spectrum reference information available in the detection result.
    /// </summary>
    internal struct DotNetSpectrumReferenceInformation
    {
        /// <summary>
        /// List of intensities found for each relevant interfering element.
        /// </summary>
        public List<DotNetElementIntensity> elementIntensities;
        /// <summary>
        /// Intensity estimated for the Compton peak.
        /// </summary>
        public double comptonIntensity;
        /// <summary>
        /// Reference to which is compared the current measure.
        ///
        /// I.e. water or xylene for a standard on surface or buried substratum.
        /// </summary>
        public string referenceSubstratum;
        /// <summary>
        /// Correction factor to apply on the reference values.
        /// </summary>
        public double correctionFactor;
    }

    /// <summary>
    /// Substratum (water or xylene) specific reference information.
    /// </summary>
    internal struct DotNetSubstratumReferenceInformation
    {
        /// <summary>
        /// Substratum (water or xylene).
        /// </summary>
        public string substratum;
        /// <summary>
        /// Surface spectrum specific reference information.
        /// </summary>
        public DotNetSpectrumReferenceInformation surface;
        /// <summary>
        /// Buried spectrum specific reference information.
        /// </summary>
        public DotNetSpectrumReferenceInformation burried;
    }

    /// <summary>
    /// Reference to which is compared the current measure.
    /// </summary>
    internal struct DotNetReferenceInformation
    {
        /// <summary>
        /// Lead concentration of the reference path set.
        /// </summary>
        public double leadConcentration;
        /// <summary>
        /// Lead La intensity of the reference path set.
        /// </summary>
        public double leadLaIntensity;
        /// <summary>
        /// Lead Lb intensity of the reference path set.
        /// </summary>
        public double leadLbIntensity;
    }

    /// <summary>
    /// Declaration order is the wire layout. Reordering the less and more significant groups would
    /// shift evChannel, offset and lastCalibrationDate.
    /// </summary>
    internal struct DotNetCalibrationResult
    {
        //
        // Less significant calibration result
        //

        /// <summary>
        /// Lb PbLb peak channel in the spectrum.
        /// </summary>
        public int channelPbLb;
        /// <summary>
        /// Estimated energy for the Lb Pblb peak.
        /// </summary>
        public double energyPbLb;

        /// <summary>
        /// W Ka peak channel in the spectrum.
        /// </summary>
        public int channelWKa;
        /// <summary>
        /// Estimated energy for the W Ka peak.
        /// </summary>
        public double energyWKa;

        /// <summary>
        /// Activity of the source found during the last calibration.
        /// </summary>
        public DotNetSourceActivity sourceActivity;

        //
        // Most significant calibration result
        //

        /// <summary>
        /// Energy per Channel in eV/ch.
        /// </summary>
        public Double evChannel;
        /// <summary>
        /// Offset of the calibration line.
        /// </summary>
        public Double offset;

        /// <summary>
        /// Last calibration duration in milliseconds since unix epoch.
        /// </summary>
        public Int64 lastCalibrationDate;
    }

    /// <summary>
    /// Type of measure.
    /// </summary>
    internal enum DotNetMeasureType : int
    {
        /// <summary>
        /// These values are sent as int to the native library. Renumbering breaks how stored
        /// measures are read back.
        /// </summary>
        STANDARD_MEASURE = 0,
        DUST_MEASURE = 1,
    }


    /// <summary>
    /// List of param's acquisition errors
    /// </summary>
    internal enum DotNetAcqError : int
    {
        /// <summary>
        /// The numbers are shared with native code, so a new error must take a new number rather
        /// than reuse one.
        /// </summary>
        UNKNOWN_ERROR = 0,
        INVALID_TEMPERATURE = 1,
        INVALID_ACCELERATING_VOLTAGE = 2,
        DPP_ERROR = 3,
        DATA_MANAGER_ERROR = 4,
        TIMEOUT_ERROR = 5,
    }


    /// <summary>
    /// Status of the param's acquisition
    /// </summary>
    internal enum DotNetAcqStatus : int
    {
        /// <summary>
        /// This has the same numbering as DotNetDPPStatus and MeasureStatus, but they are separate
        /// types and are not interchangeable without a cast.
        /// </summary>
        NOT_STARTED = 0,
        IN_PROGRESS = 1,
        ERROR = 2,
    }

    /// <summary>
    /// Status of the acquisition on the DPP
    /// </summary>
    internal enum DotNetDPPStatus : int
    {
        ACQ_NOT_STARTED = 0,
        ACQ_IN_PROGRESS = 1,
        ACQ_ERROR = 2,
    }

    /// <summary>
    /// Status of the measure's acquisition
    /// </summary>
    internal enum MeasureStatus : int
    {
        NOT_STARTED = 0,
        IN_PROGRESS = 1,
        ERROR = 2,
    }

    /// <summary>
    /// Sample type
    /// </summary>
    internal enum DotNetSampleType : int
    {
        /// <summary>
        /// This is carried in DotNetMeasureCustomData.sampleType when a measure is started.
        /// </summary>
        STANDARD = 0,
        SHUTTER = 1,
        PAINT = 2,
    }

    /// <summary>
    /// The string marshals with default struct string handling, because this struct sets no CharSet
    /// or MarshalAs.
    /// </summary>
    internal struct DotNetDataSetConfiguration
    {
        public String name;
        public int sequenceMaxValue;
    }

    internal struct DotNetStorageConfiguration
    {
        /// <summary>
        /// This is always marshalled as 50 entries. An array shorter than SizeConst fails to
        /// marshal.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
        public DotNetDataSetConfiguration[] dataSets;
    }

    /// <summary>
    /// Configuration of the acquisition params.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAcqConfiguration
    {
        /// <summary>
        /// Detection frequency in milliseconds (standard measure only)
        /// </summary>
        public Int64 frequency;

        /// <summary>
        /// Calibration configuration.
        /// </summary>
        public DotNetCalibrationConfiguration calibration;
        /// <summary>
        /// Conditions check configuration.
        /// </summary>
        public DotNetConditionsCheckConfiguration conditionsCheck;
        /// <summary>
        /// Measure configuration.
        /// </summary>
        public DotNetMeasureConfiguration measure;

        /// <summary>
        /// Frequency of checking acquisition conditions in milliseconds.
        /// </summary>
        public Int64 checkAcqConditionsFrequency;
        /// <summary>
        /// Indicates if checking acquisition conditions must be started automatically.
        /// </summary>
        [MarshalAs(UnmanagedType.I1)]
        public bool checkAcqConditionsAutoStart;
    }

    /// <summary>
    /// Configuration of the algorithm params.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAlgorithmConfiguration
    {
        /// <summary>
        /// Global configuration.
        /// </summary>
        public DotNetAlgorithmGlobals globals;
        /// <summary>
        /// L X-ray line configuration.
        /// </summary>
        public DotNetAlgorithmXRaylinesL xRaylinesL;
        /// <summary>
        /// K X-ray line configuration.
        /// </summary>
        public DotNetAlgorithmXRaylinesK xRaylinesK;
        /// <summary>
        /// Accuracy configuration.
        /// </summary>
        public DotNetAlgorithmAccuracyChecks accuracyChecks;
        /// <summary>
        /// Dust analysis configuration.
        /// </summary>
        public DotNetAlgorithmDustAnalysis dustAnalysis;
        /// <summary>
        /// Measure result configuration.
        /// </summary>
        public DotNetAlgorithmResultChoices resultChoices;
        /// <summary>
        /// Livetime configuration.
        /// </summary>
        public DotNetAlgorithmLivetimeChecks livetimeChecks;
        /// <summary>
        /// Regions of intensity configuration.
        /// </summary>
        public DotNetAlgorithmIntensityROIs intensityROIs;
        /// <summary>
        /// Interfering elements configuration.
        /// </summary>
        public DotNetAlgorithmInterferingElements interferingElements;
        /// <summary>
        /// Centroid parameters.
        /// </summary>
        public DotNetAlgorithmCentroidParameters centroidParams;
    }

    /// <summary>
    /// .Net type for definition file of the DPP.
    /// </summary>
    internal struct DotNetDPPConfiguration
    {
        /// <summary>
        /// Commands which must be sent extracted from legacy definition file.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 100, ArraySubType = UnmanagedType.LPStr)]
        public string[] amptekConfig;
    }


    /// <summary>
    /// Configuration for calibration of measure
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetCalibrationConfiguration
    {
        /// <summary>
        /// Minimum duration of the calibration in milliseconds.
        /// </summary>
        public Int64 minDuration;
        /// <summary>
        /// Maximum duration of the calibration in milliseconds.
        /// </summary>
        public Int64 maxDuration;
        /// <summary>
        /// Minimum peak counts of the calibration in count of event.
        /// </summary>
        public Int32 peakChannelMinCount;
        /// <summary>
        /// Maximum center computation of average events per channel.
        /// </summary>
        public Double maxEvPerChannel;
        /// <summary>
        /// Peak width computation.
        /// </summary>
        public Int32 peakWidthComputation;
        /// <summary>
        /// Half smoothing width.
        /// </summary>
        public Int32 halfSmoothingWidth;
        /// <summary>
        /// Minimum channel for peak computation.
        /// </summary>
        public Int32 minChannelForPeak;
    }

    /// <summary>
    /// Configuration for detection algorithm of measure
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetConditionsCheckConfiguration
    {
        /// <summary>
        ///  Minimum duration between 2 conditions checks in milliseconds (config.ini).
        /// </summary>
        public double delay;
    }

    /// <summary>
    /// Configuration for detection algorithm of measure
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetMeasureConfiguration
    {
        /// <summary>
        /// Lead concentration threshold to state in the result detection (µg/cm2) (config.ini).
        /// </summary>
        public double leadDetectionThreshold;
        /// <summary>
        /// Measure result for environment related to the lead detection.
        /// </summary>
        public DotNetCalibrationResult calibration;
        /// <summary>
        /// Reference measures sets for water and xylene substrates
        /// </summary>
        public DotNetReferenceInformation referenceInformation;
        /// <summary>
        /// The max index in the database, since the last measure.
        /// </summary>
        public Int32 maxIndexFromLastMeasure;

        /// <summary>
        /// Indicates a number of measure to keep in the database since the last measure.
        /// </summary>
        public Int32 keepIndexFromLastMeasure;
    }

    /// <summary>
    /// .Net type for the DPP usefull versions.
    /// </summary>
    internal struct DotNetVersion
    {
        /// <summary>
        /// Name of the component.
        /// </summary>
        public String componentName;
        /// <summary>
        /// Version of the component.
        /// </summary>
        public String version;
    }

    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetDetectionComputationL
    {
        /// <summary>
        /// Value of the L computation.
        /// </summary>
        public Double value;
        /// <summary>
        /// Sigma of the L computation.
        /// </summary>
        public Double sigma;
        /// <summary>
        /// Indicates if the interfering element is found.
        /// </summary>
        [MarshalAs(UnmanagedType.I1)]
        public bool interferingElementFound;
    }

    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetDetectionComputationK
    {
        /// <summary>
        /// Value of the K computation.
        /// </summary>
        public Double value;
        /// <summary>
        /// Sigma of the K computation.
        /// </summary>
        public Double sigma;
    }

    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetElementIntensity
    {
        /// <summary>
        /// Index in the nra array.
        /// </summary>
        public int nra;
        public double value;
        public string xray;
    }

    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetDetectionDetails
    {
        /// <summary>
        /// List of net computation of intensities found for each relevant interfering element.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 16)]
        public DotNetElementIntensity[] elementIntensities;
        /// <summary>
        /// Net computation of intensity estimated for the Compton peak.
        /// </summary>
        public Double comptonIntensity;
        /// <summary>
        /// Energy estimated for the Compton peak in keV (Kilo electrons volt).
        /// </summary>
        public Double compton2Energy;
        /// <summary>
        /// Computation details for L energy.
        /// </summary>
        public DotNetDetectionComputationL computationL;
        /// <summary>
        /// Computation details for K energy.
        /// </summary>
        public DotNetDetectionComputationK computationK;

        public Int32 IPClass;

        /// <summary>
        /// List of steps done to get the final algorithm.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50, ArraySubType = UnmanagedType.LPStr)]
        public string[] steps;
    }

    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetDetectionResult
    {
        /// <summary>
        /// Filtered detection value.
        /// </summary>
        public Double value;
        /// <summary>
        /// Uncertainty of the detection in [µg/cm²] (Micro gramme par centimètre carré).
        /// </summary>
        public Double sigma;
        /// <summary>
        /// Decision of the algorithm (P, N or U).
        /// </summary>
        public DotNetDetectionDecision decision;
        /// <summary>
        /// Detail of the detection.
        /// </summary>
        public DotNetDetectionDetails details;
        /// <summary>
        /// Source activity.
        /// </summary>
        public DotNetSourceActivity sourceActivity;
    }

    /// <summary>
    /// Source activity information
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetSourceActivity
    {
        /// <summary>
        /// Decay rate of the source, activity of the source (in MBq unit).
        /// </summary>
        public Double sourceDecayRate;
        /// <summary>
        /// Date of the definition of the source activity, UNIX time (in ms since epoch).
        /// </summary>
        public Int64 sourceActivityDate;
    }

    /// <summary>
    /// Spectrum information
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetSpectrumInformation
    {
        /// <summary>
        /// Date of the beginning of the acquisition, UNIX time (in ms since epoch).
        /// </summary>
        public Int64 startDate;
        /// <summary>
        /// Duration of the acquisition in ms.
        /// </summary>
        public Int64 duration;
        /// <summary>
        /// Live time of the measurement.
        /// </summary>
        public Int64 liveTime;
        /// <summary>
        /// Energy per Channel in eV/ch.
        /// </summary>
        public Double evChannel;
        /// <summary>
        /// Offset of the calibration line.
        /// </summary>
        public Double offset;
    }

    /// <summary>
    /// Settings for detection algorithm of measure
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAlgorithmGlobals
    {
        /// <summary>
        /// Value for the activity A0.
        /// </summary>
        public Double A_0;
        /// <summary>
        /// Value for the time of measure.
        /// </summary>
        public Int64 d_cert;
        /// <summary>
        /// Value for the time of life (&lt;= d_cert).
        /// </summary>
        public Int64 d_et;
        /// <summary>
        /// Seuil de la règlementation en μg/cm².
        /// </summary>
        public Double seuil_regl;
        /// <summary>
        /// F_fond_0.
        /// </summary>
        public Double Compton_mini;
        /// <summary>
        /// Demi-vie en millisecondes.
        /// </summary>
        public Int64 T_demivie;
        /// <summary>
        /// Max I_0_Pb.
        /// </summary>
        public Double Max_i_0Pb;
        /// <summary>
        /// Percentage to consider in the spectrum for the estimation of peak witdh.
        /// </summary>
        public Double conf;
    }

    /// <summary>
    /// Settings for livetimes.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAlgorithmLivetimeChecks
    {
        /// <summary>
        /// Tau computation coefficient.
        /// </summary>
        public Double a_tau;
        /// <summary>
        /// Tau computation coefficient.
        /// </summary>
        public Double b_tau;
        /// <summary>
        /// In milliseconds.
        /// </summary>
        public Int64 Tau1;
        /// <summary>
        /// In milliseconds. (calculée en temps réel).
        /// </summary>
        public Int64 Tau2_cert;
        /// <summary>
        /// In milliseconds. (calculée en temps réel).
        /// </summary>
        public Int64 Tau3_cert;
        /// <summary>
        /// In milliseconds.
        /// </summary>
        public Int64 Tau4_cert;
    }

    /// <summary>
    /// Settings about peak surface intensities evaluation
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAlgorithmIntensityROIs
    {
        /// <summary>
        /// Limit for Compton intensities over regulatory threshold in counts.
        /// </summary>
        public Double Lim_Compton2_Metal;
        /// <summary>
        /// Limit for Compton intensities under regulatory threshold in counts.
        /// </summary>
        public Double Lim_Compton_Bois;
        /// <summary>
        /// Start of the energy region of interest for PbLa peak in keV.
        /// </summary>
        public Double Nrj_PbLa_S;
        /// <summary>
        /// End of the energy region of interest for PbLa peak in keV.
        /// </summary>
        public Double Nrj_PbLa_E;
        /// <summary>
        /// Start of the energy region of interest for PbLb peak in keV.
        /// </summary>
        public Double Nrj_PbLb_S;
        /// <summary>
        /// End of the energy region of interest for PbLb peak in keV.
        /// </summary>
        public Double Nrj_PbLb_E;
        /// <summary>
        /// Start of the energy region of interest for PbLg peak in keV.
        /// </summary>
        public Double Nrj_PbLg_S;
        /// <summary>
        /// End of the energy region of interest for PbLg peak in keV.
        /// </summary>
        public Double Nrj_PbLg_E;
        /// <summary>
        /// Start of the energy region of interest for PbKa peak in keV.
        /// </summary>
        public Double Nrj_PbKa_S;
        /// <summary>
        /// End of the energy region of interest for PbKa peak in keV.
        /// </summary>
        public Double Nrj_PbKa_E;
        /// <summary>
        /// Start of the energy region of interest for PbKb peak in keV.
        /// </summary>
        public Double Nrj_PbKb_S;
        /// <summary>
        /// End of the energy region of interest for PbKb peak in keV.
        /// </summary>
        public Double Nrj_PbKb_E;
        /// <summary>
        /// Start of the energy region of interest for ZrKa peak in keV.
        /// </summary>
        public Double Nrj_ZrKa_S;
        /// <summary>
        /// End of the energy region of interest for ZrKa peak in keV.
        /// </summary>
        public Double Nrj_ZrKa_E;
        /// <summary>
        /// Start of the energy region of interest for ZnKa peak in keV.
        /// </summary>
        public Double Nrj_ZnKa_S;
        /// <summary>
        /// End of the energy region of interest for ZnKa peak in keV.
        /// </summary>
        public Double Nrj_ZnKa_E;
        /// <summary>
        /// Start of the energy region of interest for BrKa peak in keV.
        /// </summary>
        public Double Nrj_BrKa_S;
        /// <summary>
        /// End of the energy region of interest for BrKa peak in keV.
        /// </summary>
        public Double Nrj_BrKa_E;
        /// <summary>
        /// Start of the energy region of interest for SrKa peak in keV.
        /// </summary>
        public Double Nrj_SrKa_S;
        /// <summary>
        /// End of the energy region of interest for SrKa peak in keV.
        /// </summary>
        public Double Nrj_SrKa_E;
        /// <summary>
        /// Start of the energy region of interest for BaKa peak in keV.
        /// </summary>
        public Double Nrj_BaKa_S;
        /// <summary>
        /// End of the energy region of interest for BaKa peak in keV.
        /// </summary>
        public Double Nrj_BaKa_E;
        /// <summary>
        /// Start of the energy region of interest for TiKa peak in keV.
        /// </summary>
        public Double Nrj_TiKa_S;
        /// <summary>
        /// End of the energy region of interest for TiKa peak in keV.
        /// </summary>
        public Double Nrj_TiKa_E;
        /// <summary>
        /// Start of the energy region of interest for Compton peak in keV.
        /// </summary>
        public Double Nrj_Compton_S;
        /// <summary>
        /// End of the energy region of interest for Compton peak in keV.
        /// </summary>
        public Double Nrj_Compton_E;
        /// <summary>
        /// Start of the energy region of interest for Compton2 peak in keV.
        /// </summary>
        public Double Nrj_Compton2_S;
        /// <summary>
        /// End of the energy region of interest for Compton2 peak in keV.
        /// </summary>
        public Double Nrj_Compton2_E;
    }

    /// <summary>
    /// Settings for X-ray L lines .
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAlgorithmXRaylinesL
    {
        /// <summary>
        /// L threshold to enable a classification 2 or 3 in counts*mg*cm.
        /// </summary>
        public Double Valeur_Lalphalimite;
        /// <summary>
        /// L threshold to enable a classification 2 or 3 in counts*mg*cm.
        /// </summary>
        public Double Valeur_Lbetalimite;
        /// <summary>
        /// L threshold for Lb intensity in counts for low Concentration.
        /// </summary>
        public Double Valeur_Lbeta_K_mini;
        /// <summary>
        /// Friedrich lines.
        /// </summary>
        public Double a_s_Bo;
        /// <summary>
        /// Friedrich lines.
        /// </summary>
        public Double b_s_Bo;
        /// <summary>
        /// Friedrich lines.
        /// </summary>
        public Double c_s_Bo;
        /// <summary>
        /// Friedrich lines.
        /// </summary>
        public Double a_s_Pl;
        /// <summary>
        /// Friedrich lines.
        /// </summary>
        public Double b_s_Pl;
        /// <summary>
        /// Friedrich lines.
        /// </summary>
        public Double c_s_Pl;
        /// <summary>
        /// Friedrich lines.
        /// </summary>
        public Double a_s_Me;
        /// <summary>
        /// Friedrich lines.
        /// </summary>
        public Double b_s_Me;
        /// <summary>
        /// Friedrich lines.
        /// </summary>
        public Double c_s_Me;
        /// <summary>
        /// Coefficient of intensity in counts/(µg/cm2).
        /// </summary>
        public Double Ipm_Bo;
        /// <summary>
        /// Coefficient of intensity in counts/(µg/cm2).
        /// </summary>
        public Double Ipm_Pl;
        /// <summary>
        /// Coefficient of intensity in counts/(µg/cm2).
        /// </summary>
        public Double Ipm_Me;
        /// <summary>
        /// Coefficient of intensity ceramic.
        /// </summary>
        public Double Ipa_Bo;
        /// <summary>
        /// Coefficient of intensity ceramic.
        /// </summary>
        public Double Ipa_Pl;
        /// <summary>
        /// Coefficient of intensity ceramic.
        /// </summary>
        public Double Ipa_Me;
        /// <summary>
        /// Concentration coefficient seeking for X-ray weakened.
        /// </summary>
        public Double coeff_inc_L;
    }

    /// <summary>
    /// Settings for X-ray K lines .
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAlgorithmXRaylinesK
    {
        /// <summary>
        /// Limit intensity at Kalpha in counts. &lt; Valeur_Lalphalimite (wood, plaster, metal).
        /// </summary>
        public Double Kalpha_limite_inf_Bo;
        /// <summary>
        /// Limit intensity at Kalpha in counts. &lt; Valeur_Lalphalimite (wood, plaster, metal).
        /// </summary>
        public Double Kalpha_limite_inf_Pl;
        /// <summary>
        /// Limit intensity at Kalpha in counts. &lt; Valeur_Lalphalimite (wood, plaster, metal).
        /// </summary>
        public Double Kalpha_limite_inf_Me;
        /// <summary>
        /// Limit intensity at Kalpha in counts. &gt; Valeur_Lalphalimite (wood, plaster, metal).
        /// </summary>
        public Double Kalpha_limite_sup;
        /// <summary>
        /// Coefficient a for x-ray Br.
        /// </summary>
        public Double a_k_Br;
        /// <summary>
        /// Coefficient b for x-ray Br.
        /// </summary>
        public Double b_k_Br;
        /// <summary>
        /// Coefficient a for x-ray wood.
        /// </summary>
        public Double a_k_Bo;
        /// <summary>
        /// Coefficient b for x-ray wood.
        /// </summary>
        public Double b_k_Bo;
        /// <summary>
        /// Coefficient a for x-ray plaster.
        /// </summary>
        public Double a_k_Pl;
        /// <summary>
        /// Coefficient b for x-ray plaster.
        /// </summary>
        public Double b_k_Pl;
        /// <summary>
        /// Coefficient a for x-ray metal.
        /// </summary>
        public Double a_k_Me;
        /// <summary>
        /// Coefficient b for x-ray metal.
        /// </summary>
        public Double b_k_Me;
        /// <summary>
        /// Coefficient a.
        /// </summary>
        public Double a_k_Bo_corr;
        /// <summary>
        /// Coefficient b.
        /// </summary>
        public Double b_k_Bo_corr;
        /// <summary>
        /// Coefficient a.
        /// </summary>
        public Double a_k_Pl_corr;
        /// <summary>
        /// Coefficient b.
        /// </summary>
        public Double b_k_Pl_corr;
        /// <summary>
        /// Coefficient a.
        /// </summary>
        public Double a_k_Me_corr;
        /// <summary>
        /// Coefficient b.
        /// </summary>
        public Double b_k_Me_corr;
        /// <summary>
        /// Coefficient à consommer avec la règlementation.
        /// </summary>
        public Double coeff_inc_K;
    }

    /// <summary>
    /// Settings for dust analysis.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAlgorithmDustAnalysis
    {
        /// <summary>
        /// Coefficient d'incertitude sur le seuil haut du plomb dans la poussière.
        /// Si ce coefficient est à 0, on ne traite pas les poussières.
        /// </summary>
        public Double Coeff_inc_pp;
        /// <summary>
        /// Coefficient a de la linéarisation en µg/cm2.
        /// </summary>
        public Double Cpp_a;
        /// <summary>
        /// Coefficient b de la linéarisation en µg/cm2.
        /// </summary>
        public Double Cpp_b;
    }

    /// <summary>
    /// Settings for Accuracy Checks.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAlgorithmAccuracyChecks
    {
        /// <summary>
        /// These fields have no documentation. Their order and widths, a leading Int64 followed by
        /// doubles with one more Int64, must stay as the native struct defines them.
        /// </summary>
        public Int64 Trefvj_0;
        public Double Lim_deriv_Cvj;
        public Double Lim_deriv_Cvj_at_1;
        public Double Lim_deriv_Cvj_at_2;
        public Double Cvj_th;
        public Double Cvj_th_at_1;
        public Double Cvj_th_at_2;
        public Double Cvj_ref;
        public Double Cvj_ajust;
        public Double LimiteLalphavj;
        public Double ValeurLalphavjlimite;
        public Double LimiteLbetavj;
        public Double ValeurLbetavjlimite;
        public Double Lbeta_refvj_0;
        public Int64 Tratiovj_0;
        public Double Lim_ratio_vj;
    }

    /// <summary>
    /// Settings for result choices.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAlgorithmResultChoices
    {
        /// <summary>
        /// Limit for Pb detection in counts.
        /// </summary>
        public Double Lim_IP_Enfoui;
        /// <summary>
        /// Limit beyond which no correction in counts.
        /// </summary>
        public Double Lim_IP_K;
        /// <summary>
        /// Limit of class 1 in µg/cm2.
        /// </summary>
        public Double Lim_sup_class1;
        /// <summary>
        /// Limit of class 2 in µg/cm2.
        /// </summary>
        public Double Lim_sup_class2;
        /// <summary>
        /// Limit of class 3+ in µg/cm2.
        /// </summary>
        public Double Lim_sup_class3;
        /// <summary>
        /// Limit of class 4+ in µg/cm2.
        /// </summary>
        public Double Lim_sup_class4;
        /// <summary>
        /// Limit of class 5+ in µg/cm2.
        /// </summary>
        public Double Lim_sup_class5;
    }

    /// <summary>
    /// Settings for interfering elements.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAlgorithmInterferingElements
    {
        /// <summary>
        /// Coefficient pour le Sr.
        /// </summary>
        public Double Coef_Sr;
        /// <summary>
        /// Coefficient pour le Zr.
        /// </summary>
        public Double Coef_Zr;
        /// <summary>
        /// Coefficient pour le Zn.
        /// </summary>
        public Double Coef_Zn;
        /// <summary>
        /// Limite Zn1K alpha pour le calcul de l'intensité de Pb.
        /// </summary>
        public Double Lim1_ZnKalpha_0;
        /// <summary>
        /// Limite Zn2K alpha pour le calcul de l'intensité de Pb.
        /// </summary>
        public Double Lim2_ZnKalpha_0;
        /// <summary>
        /// Limite BrK alpha pour le calcul de l'intensité de Pb.
        /// </summary>
        public Double LimBrKalpha_0;
        /// <summary>
        /// Limite SrKalpha pour le calcul de l'intensité de Pb.
        /// </summary>
        public Double LimSrKalpha_0;
        /// <summary>
        /// Limite ZrKalpha pour le calcul de l'intensité de Pb.
        /// </summary>
        public Double LimZrKalpha_0;
    }

    /// <summary>
    /// Settings for centroid parameters.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAlgorithmCentroidParameters
    {
        /// <summary>
        /// Minimal count for a channel for it to be considered in the channel estimation.
        /// </summary>
        public Int32 peakChannelMinCount;
        /// <summary>
        /// Width used for the width estimation.
        /// </summary>
        public Int32 peakWidthComputation;
        /// <summary>
        /// Half width used for the smoothing of the band of the centroid peak search.
        /// </summary>
        public Int32 halfSmoothingWidth;
    }

    /// <summary>
    /// Union of acq conditions values.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetAcqConditions
    {
        /// <summary>
        /// Current temperature measured.
        /// </summary>
        public Double temperature;
        /// <summary>
        /// Current acceleratingVoltage measured.
        /// </summary>
        public Double acceleratingVoltage;

        /// <summary>
        /// Ready to measure
        /// </summary>
        [MarshalAs(UnmanagedType.I1)]
        public bool readyForAcquisition;
        /// <summary>
        /// Temperature is in a valid range.
        /// </summary>
        [MarshalAs(UnmanagedType.I1)]
        public bool acceptableTemperature;
        /// <summary>
        /// Accelerating Voltage is in a valid range.
        /// </summary>
        [MarshalAs(UnmanagedType.I1)]
        public bool acceptableAcceleratingVoltage;
    }


    /// <summary>
    /// List of possibles decisions.
    /// </summary>
    internal enum DotNetDetectionDecision : int
    {
        /// <summary>
        /// The explanations of 3, 4 and 7 are the native meanings. Only 0 to 2 map to the P, N and
        /// U decision letters.
        /// </summary>
        POSITIVE = 0,
        NEGATIVE = 1,
        UNDETERMINED = 2,
        INSUFFICIENT_ACQTIME = 3,   // L'acquisition ne comporte pas assez de spectre pour traité le résultat.
        COMPTON_ERROR = 4,          // L'intensité du Compton2 est en dehors des bornes définies pour des mesures valides
        ACCURACY_OK = 5,
        ACCURACY_ERROR = 6,
        UNCALIBRATED = 7,           // Pas de calibration lors de la mesure.
    }



    /// <summary>
    /// Indique le composant source d'une notification.
    /// </summary>
    internal enum DotNetComponent : int
    {
        /// <summary>
        /// Messages related to the main component
        /// </summary>            
        MainComponent = 0,

        /// <summary>
        /// Messages related to the driver for the DPP.
        /// </summary>            
        DPPDriverComponent = 1,

        /// <summary>
        /// Messages related to the Acquisition manager. 
        /// </summary>            
        AcqManagerComponent = 2,

        /// <summary>
        /// Messages related to the Detection algorithm.
        /// </summary>            
        DetectionAlgoComponent = 3,

        /// <summary>
        /// Messages related to the Data Manager. 
        /// </summary>            
        DataManagerComponent = 4,
    }

    /// <summary>
    /// Define the severity for a Log.
    /// </summary>
    internal enum DotNetLogLevel : int
    {
        /// <summary>
        /// Verbosity for INFO Log. 
        /// </summary>
        INFO = 0,
        /// <summary>
        /// Verbosity for VERBOSE Log. 
        /// </summary>
        VERBOSE = 1,
    }

    /// <summary>
    /// Contient les caractéristiques d'un appareil non modifiables.
    /// </summary>
    internal struct DotNetInstrumentCharacteristics
    {
        /// <summary>
        /// Serial number of DPP board.
        /// </summary>
        public String dppSerialNumber;
        /// <summary>
        /// Serial number of instrument.
        /// </summary>
        public String serialNumber;
        /// <summary>
        /// Supplier of the source.
        /// </summary>
        public String sourceSupplier;
        /// <summary>
        /// Nominal decay rate of the source, activity of the source (in MBq unit).
        /// </summary>
        public Double sourceNominalDecayRate;
        /// <summary>
        /// Initial activity of the source (in MBq unit).
        /// </summary>
        public DotNetSourceActivity sourceInitialActivity;
        /// <summary>
        /// Resolution of instrument (in arbitrary unit).
        /// </summary>
        public Double resolution;
        /// <summary>
        /// Angle of irradiation (in grade unit).
        /// </summary>
        public Double angle;
        /// <summary>
        /// In Celsius degree.
        /// </summary>
        public Double minDetectorTemperature;
        /// <summary>
        /// In Celsius degree.
        /// </summary>
        public Double maxDetectorTemperature;

        /// <summary>
        /// Air gap in volt
        /// </summary>
        public Double minAcceleratingVoltage;
        /// <summary>
        /// Air gap in volt
        /// </summary>
        public Double maxAcceleratingVoltage;

        /// <summary>
        /// Versions of instrument components (software only).
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 5)]
        public DotNetVersion[] versions;
    }

    /// <summary>
    /// Configuration info containers cross liaison
    /// </summary>
    internal struct DotNetInstrumentConfiguration
    {
        /// <summary>
        /// The top-level configuration is passed by value to nap_set_configuration. Nested arrays
        /// here, such as amptekConfig with 100 entries and dataSets with 50, must be fully sized
        /// before the call.
        /// </summary>
        public Int32 version;

        /// <summary>
        /// The amptekConfig strings marshal as ANSI LPStr, so characters outside the ANSI code page
        /// are altered.
        /// </summary>
        public DotNetDPPConfiguration dpp;

        public DotNetStorageConfiguration storage;

        public DotNetAcqConfiguration acq;

        public DotNetAlgorithmConfiguration algorithm;
    }

    /// <summary>
    /// Resultat perçu par l'utilisateur
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetMeasureDetail
    {
        /// <summary>
        /// This struct embeds an 8192-int spectrum plus the full configuration and characteristics,
        /// so each nap_get_measure copies a large block.
        /// </summary>
        public int version;

        /// <summary>
        /// The length must stay 8192, the same as DotNetSpectrumResult.data, because both describe
        /// the same spectrum size.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, ArraySubType = UnmanagedType.I4, SizeConst = 8192)]
        public int[] spectrum;

        public DotNetDetectionResult detectionResult;

        public DotNetInstrumentCharacteristics instrumentCharacteristics;

        public DotNetInstrumentConfiguration instrumentConfiguration;

        public DotNetSpectrumInformation spectrumInformation;
    }

    /// <summary>
    /// Good enough to list results in an html page
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetMeasureSummary
    {
        /// <summary>
        /// This id is the one that file.name_measure_file turns into a six-digit file name.
        /// </summary>
        public int id;
        public DotNetMeasureType type;

        public DotNetSpectrumInformation spectrumInformation;
        public DotNetDetectionResult detectionResult;
        public DotNetMeasureCustomData customData;
    }

    /// <summary>
    /// Collection of summaries
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetMeasuresSummary
    {
        /// <summary>
        /// getLastMeasures always fills a fixed five-slot array. A larger counts value cannot
        /// return more than five summaries, and unused slots stay default.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 5)]
        public DotNetMeasureSummary[] summaries;
    }

    /// <summary>
    /// Notification sent by the instrument to the remote client.
    /// </summary>
    internal struct DotNetNotificationMessage
    {
        /// <summary>
        /// Source component of the notification.
        /// </summary>
        public DotNetComponent component;
        /// <summary>
        /// ID of notification containing all necessary information regarding the notification.
        /// </summary>
        public String id;
    }

    /// <summary>
    /// Property used for custom data.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetProperty
    {
        /// <summary>
        /// Name of the property
        /// </summary>
        public String name;
    }

    /// <summary>
    /// Définie les custom data ajoutées à la mesure.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct DotNetMeasureCustomData
    {
        /// <summary>
        /// Définie le type d'échantillon : standard, témoin ou d'écran.
        /// </summary>
        public DotNetSampleType sampleType;

        /// <summary>
        /// Ajouter des informations supplémentaires en utilisant des propriétés.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
        public DotNetProperty[] properties;
    }

    /// <summary>
    /// .Net type for the DPP command values.
    /// </summary>
    internal struct DotNetDPPCommandValue
    {
        /// <summary>
        /// Name of the field.
        /// </summary>
        public string name;
        /// <summary>
        /// Value of the field.
        /// </summary>
        public string value;
    }


    /// <summary>
    /// Cdecl must match the native caller. Delegates passed to nap_registerObserver must be kept
    /// referenced by the caller until nap_unregisterObserver, or the GC can collect them while
    /// native code still calls them.
    /// </summary>
    [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
    internal delegate void DotNetDelegateNAPStatus(ref DotNetStatusMessage messageStatus);

    [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
    internal delegate void DotNetDelegateNAPSpectrum(ref DotNetSpectrumMessage messageSpectrum);

    [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
    internal delegate void DotNetDelegateNAPDetection(ref DotNetDetectionMessage messageDetection);

    /// <summary>
    /// Native Gateway for .NET usage in exe of the NAP.
    /// </summary>
    public static class NapServer2023
    {

        #region PRIVATE METHODS

        #region Permanent link basic

        /// <summary>
        /// Configure a connection to an instrument and a database.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="serverName">IP address or name of the instrument.</param>
        /// <param name="serverPort">Port number of the instrument.</param>
        /// <returns>
        /// Boolean return code if success.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_connect", CharSet = CharSet.Ansi)]
        internal static extern int nap_connect(int instanceName, [MarshalAs(UnmanagedType.LPStr)] string serverName, int serverPort);

        /// <summary>
        /// Close the connection to an instrument and a database.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <returns>
        /// Boolean return code if success.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_disconnect", CharSet = CharSet.Ansi)]
        internal static extern int nap_disconnect(int instanceName);

        /// <summary>
        /// Set instrument characteristics.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="characteristics">The instrument characteristics.</param>
        /// <returns>
        /// Boolean return code if success.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_set_characteristics", CharSet = CharSet.Ansi)]
        internal static extern int nap_set_characteristics(int instanceName, DotNetInstrumentCharacteristics characteristics);

        /// <summary>
        /// Retrieve instrument characteristics.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="characteristics">The instrument characteristics.</param>
        /// <returns>
        /// Boolean return code if success.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_get_characteristics", CharSet = CharSet.Ansi)]
        internal static extern int nap_get_characteristics(int instanceName, out DotNetInstrumentCharacteristics characteristics);

        /// <summary>
        /// Set instrument configuration.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="configuration">The instrument configuration.</param>
        /// <returns>
        /// Boolean return code if success.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_set_configuration", CharSet = CharSet.Ansi)]
        internal static extern int nap_set_configuration(int instanceName, DotNetInstrumentConfiguration configuration);

        /// <summary>
        /// Retrieve instrument configuration.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="configuration">The instrument configuration.</param>
        /// <returns>
        /// Boolean return code if success.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_get_configuration", CharSet = CharSet.Ansi)]
        internal static extern int nap_get_configuration(int instanceName, out DotNetInstrumentConfiguration configuration);

        /// <summary>
        /// Reset the connected server posture (reset the instrument configuration).
        /// </summary>
        /// <remarks>
        /// Background:
        ///      In order to reset some state (like database connection) to uninitialized values, the
        ///      caller does not need to set the instrument characteristics. A nap_set_configuration call is enough.
        ///      (Instrument characteristics are not linked to database or scenario connections).
        /// </remarks>
        /// <param name="instanceName">The name of instance.</param>
        /// <returns>
        /// Boolean return code if success.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_reset_configuration", CharSet = CharSet.Ansi)]
        internal static extern int nap_reset_configuration(int instanceName);


        /// <summary>
        /// Set the level of log of a component of the NAP server.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="component">The component we want to configure.</param>
        /// <param name="level">The level of log to display.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_set_logLevel", CharSet = CharSet.Ansi)]
        internal static extern bool nap_set_logLevel(int instanceName, DotNetComponent component, DotNetLogLevel level);

        #endregion

        #region Data manager channel

        /// <summary>
        /// Get information on last measurement inserted in database.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="summary">Summary of the last measurement.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_get_lastMeasure", CharSet = CharSet.Ansi)]
        internal static extern bool nap_get_lastMeasure(int instanceName, out DotNetMeasureSummary summary);


        /// <summary>
        /// Get information on the N last measurements inserted in database.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="counts">Number of the last N measurements to retrieve.</param>
        /// <param name="measures">N last measures (at most).</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "getLastMeasures", CharSet = CharSet.Ansi)]
        internal static extern bool getLastMeasures(int instanceName, int counts, out DotNetMeasuresSummary measures);


        /// <summary>
        /// Get detail of a measurement inserted in database.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="id">The ID of measurement to retrieve.</param>
        /// <param name="measure">Detail of the measurement.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_get_measure", CharSet = CharSet.Ansi)]
        [return: MarshalAs(UnmanagedType.I1)]
        internal static extern bool nap_get_measure(int instanceName, int id, out DotNetMeasureDetail measure);

        #endregion

        #region Datapipe management

        /// <summary>
        /// Register a notification channel (on port in client and id of observer in client).
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="serverOnClientName">The ip name of server when NAP works as client.</param>
        /// <param name="serverPort">The port of server when NAP works as client.</param>
        /// <param name="observerStatus">The status delegate.</param>
        /// <param name="observerSpectrum">The spectrum delegate.</param>
        /// <param name="observerDetection">The detection delegate.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_registerObserver", CharSet = CharSet.Ansi)]
        internal static extern int nap_registerObserver(int instanceName, [MarshalAs(UnmanagedType.LPStr)] string serverOnClientName, int serverPort, DotNetDelegateNAPStatus observerStatus, DotNetDelegateNAPSpectrum observerSpectrum, DotNetDelegateNAPDetection observerDetection);

        /// <summary>
        /// Start acquisition.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="count">The count of acquisition.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_acquisition_byCount", CharSet = CharSet.Ansi)]
        internal static extern bool nap_acquisition_byCount(int instanceName, int count);

        /// <summary>
        /// Start acquisition.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="duration">The duration of acquisition.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_acquisition_byDuration", CharSet = CharSet.Ansi)]
        internal static extern bool nap_acquisition_byDuration(int instanceName, Int64 duration);


        /// <summary>
        /// Unregister current observer.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_unregisterObserver", CharSet = CharSet.Ansi)]
        internal static extern int nap_unregisterObserver(int instanceName);

        /// <summary>
        /// Start measure.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="customData">The customData of measure.</param>
        /// <param name="autoStop">Automatically stop the measure if the detection is confirmed.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_start_measure", CharSet = CharSet.Ansi)]
        internal static extern int nap_start_measure(int instanceName, DotNetMeasureCustomData customData, [MarshalAs(UnmanagedType.I1)] bool autoStop);

        /// <summary>
        /// Stop measure.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_request_stop_measure", CharSet = CharSet.Ansi)]
        internal static extern int nap_request_stop_measure(int instanceName);


        /// <summary>
        /// Get last acquisition conditions (temperature and voltage values) (useful when acq conditions are verified
        /// in auto start).
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="dotNetAcqConditions">The acq conditions expected.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_get_acqConditions", CharSet = CharSet.Ansi)]
        internal static extern int nap_get_acqConditions(int instanceName, out DotNetAcqConditions dotNetAcqConditions);

        /// <summary>
        /// Read the current temperature.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="temperature">The temperature read.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_readTemperature", CharSet = CharSet.Ansi)]
        internal static extern int nap_readTemperature(int instanceName, out double temperature);
        #endregion

        #region Detection algorithm channel

        /// <summary>
        /// Start acquisition conditions check.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_startConditionsCheck", CharSet = CharSet.Ansi)]
        internal static extern int nap_startConditionsCheck(int instanceName);

        /// <summary>
        /// Start accuracy check of best calibration in database and update database if all is ok (threshold's tests).
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "startAccuracyCheck", CharSet = CharSet.Ansi)]
        internal static extern int startAccuracyCheck(int instanceName);

        /// <summary>
        /// Start calibration.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_startCalibration", CharSet = CharSet.Ansi)]
        internal static extern int nap_startCalibration(int instanceName);

        /// <summary>
        /// Check given spectrum accuary.
        /// </summary>
        /// <param name="instanceName">The name of instance.</param>
        /// <param name="spectrum">The spectrum to check accuracy.</param>
        /// <param name="information">Information about spectrum.</param>
        /// <param name="detection">The result of last accuracy check.</param>
        /// <returns>
        /// Boolean return code.
        /// </returns>        
        [DllImport("nap-dotnet2023.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "nap_checkAccuracy", CharSet = CharSet.Ansi)]
        internal static extern int nap_checkAccuracy(int instanceName, int[] spectrum, DotNetSpectrumInformation information, out DotNetDetectionResult detection);

        #endregion

        #endregion

        #region PUBLIC METHODS


        /// <summary>
        /// Marshalling function for dates to communicate with C++.
        /// </summary>
        /// <param name="date">The date to convert.</param>
        /// <returns>
        /// Date in seconds since epoch.
        /// </returns>
        public static Int64 toNapServerTimeDate(DateTime date)
        {
            // The epoch DateTime has Kind Unspecified, so the subtraction ignores the time zone.
            // Passing local time gives local-based seconds, not UTC.
            DateTime Jan1st1970 = new DateTime(1970, 1, 1, 0, 0, 0, 0);
            // The result is in seconds, but several struct fields are documented in milliseconds
            // since epoch, so those need a further factor of 1000. Convert.ToInt64 rounds the
            // fraction, e.g. 1.5 s gives 2.
            return Convert.ToInt64((date - Jan1st1970).TotalSeconds);
        }

        /// <summary>
        /// Marshalling function for dates to communicate with C++.
        /// </summary>
        /// <param name="unixTime">The date in seconds from epoch to convert.</param>
        /// <returns>
        /// DateTime
        /// </returns>
        public static DateTime fromNapServerTimeDate(Int64 unixTime)
        {
            DateTime Jan1st1970 = new DateTime(1970, 1, 1, 0, 0, 0, 0);
            // The result has Kind Unspecified. 86400 gives 1970-01-02 00:00:00.
            return Jan1st1970.AddSeconds(Convert.ToDouble(unixTime));
        }

        /// <summary>
        /// Marshalling function for periods to communicate with C++.
        /// </summary>
        /// <param name="period">The period to convert.</param>
        /// <returns>
        /// period in microseconds.
        /// </returns>
        public static Int64 toNapServerTimePeriod(TimeSpan period)
        {
            // One tick is 100 ns, so dividing by 10 gives microseconds, e.g. 1 ms = 10000 ticks
            // gives 1000. Integer division drops sub-microsecond ticks.
            return Convert.ToInt64(period.Ticks / Convert.ToInt64(10));
        }

        /// <summary>
        /// Marshalling function for periods to communicate with C++.
        /// </summary>
        /// <param name="unixPeriod">The period in microseconds to convert.</param>
        /// <returns>
        /// TimeSpan
        /// </returns>

        public static TimeSpan fromNapServerTimePeriod(Int64 unixPeriod)
        {
            // Multiplying by 10 converts microseconds back to ticks. Values above about 9.2e17 µs
            // overflow silently, because unchecked long arithmetic is the default.
            return new TimeSpan(unixPeriod * Convert.ToInt64(10));
        }

        #endregion

    }
}
