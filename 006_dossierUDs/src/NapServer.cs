/*
 * Mirrors the native interface of nap-dotnet.dll in managed code: int-backed enums, structs that
 * marshal field by field in declared order, three Cdecl callback types, and the P/Invoke entry
 * points that exchange them. Large records nest by value. DotNetInstrumentConfiguration embeds the
 * DPP, storage, acquisition and algorithm blocks, which in turn embed smaller structs. So each set
 * or get call copies the whole tree in one block. Results come back through out parameters or
 * through the callbacks registered with nap_registerObserver. Four static helpers convert DateTime
 * to and from whole seconds since 1970, and TimeSpan to and from microseconds.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;

namespace dossierUDs {
    // +-------------------------------------------------------------
    // | ENUMERATIONS
    // +-------------------------------------------------------------

    internal enum DotNetAcqError
    {
        /// <summary>
        /// Members without initializers count up from this zero, so UNKNOWN_ERROR is 0 and
        /// TIMEOUT_ERROR is 5; inserting or reordering a member renumbers everything after it.
        /// </summary>
        UNKNOWN_ERROR = 0,
        INVALID_TEMPERATURE,
        INVALID_ACCELERATING_VOLTAGE,
        DPP_ERROR,
        DATA_MANAGER_ERROR,
        TIMEOUT_ERROR
    };

    /// <summary>
    /// Arrives inside DotNetStatusMessage through the status callback, so NOT_STARTED 0,
    /// IN_PROGRESS 1 and ERROR 2 must keep these numbers to match the values the native side sends.
    /// </summary>
    internal enum DotNetAcqStatus
    {
        NOT_STARTED = 0,
        IN_PROGRESS,
        ERROR
    };

    /// <summary>
    /// Passed as a plain int to nap_set_logLevel and held in DotNetNotificationMessage;
    /// MainComponent is 0 and DataManagerComponent is 4.
    /// </summary>
    internal enum DotNetComponent
    {
        MainComponent = 0,
        DPPDriverComponent,
        AcqManagerComponent,
        DetectionAlgoComponent,
        DataManagerComponent
    };

    /// <summary>
    /// Shared by DotNetDetectionResult and DotNetDetectionResult_Accuracy; values run from POSITIVE
    /// 0 to ACCURACY_ERROR 6, and the trailing comma adds no member.
    /// </summary>
    internal enum DotNetDetectionDecision
    {
        POSITIVE= 0,
        NEGATIVE,
        UNDETERMINED,
        INSUFFICIENT_ACQTIME,
        COMPTON_ERROR,
        ACCURACY_OK,
        ACCURACY_ERROR,
    };

    internal enum DotNetDPPStatus
    {
        ACQ_NOT_STARTED = 0,
        ACQ_IN_PROGRESS,
        ACQ_ERROR,
    };

    /// <summary>
    /// Second argument of nap_set_logLevel: INFO is 0, VERBOSE is 1.
    /// </summary>
    internal enum DotNetLogLevel
    {
        INFO = 0,
        VERBOSE
    };

    /// <summary>
    /// Carried in DotNetMeasureCustomData, which nap_start_measure receives by value; STANDARD is
    /// 0, SHUTTER 1, PAINT 2.
    /// </summary>
    internal enum DotNetSampleType
    {
        STANDARD = 0,
        SHUTTER,
        PAINT,
    };

    internal enum MeasureStatus
    {
        NOT_STARTED = 0,
        IN_PROGRESS,
        ERROR
    };

    // +-------------------------------------------------------------
    // | STRUCTURES
    // +-------------------------------------------------------------

    internal struct DotNetAcqConditions
    {
        /// <summary>
        /// Filled by nap_get_acqConditions and delivered inside every status message; C# structs
        /// default to sequential layout, so this field order is the order the native struct must
        /// use.
        /// </summary>
        public double temperature;
        public double acceleratingVoltage;
        /// <summary>
        /// I1 makes each flag one byte; without it a bool field is marshaled as a four-byte Win32
        /// BOOL and every later field would shift.
        /// </summary>
        [MarshalAs(UnmanagedType.I1)]
        public bool readyForAcquisition;
        [MarshalAs(UnmanagedType.I1)]
        public bool acceptableTemperature;
        [MarshalAs(UnmanagedType.I1)]
        public bool acceptableAcceleratingVoltage;
    }

    /// <summary>
    /// The calibration and measure members are embedded inline rather than as pointers, and a C#
    /// long is always 64 bits, so both frequency fields need a 64-bit counterpart on the native
    /// side.
    /// </summary>
    internal struct DotNetAcqConfiguration
    {
        public long frequency;
        public DotNetCalibrationConfiguration calibration;
        public DotNetMeasureConfiguration measure;
        public long checkAcqConditionsFrequency;
        [MarshalAs(UnmanagedType.I1)]
        public bool checkAcqConditionsAutoStart;
     };

    /// <summary>
    /// Embedded by value as the next-to-last block of DotNetAlgorithmConfiguration; the single long
    /// comes before the doubles, and that order is part of the marshaled layout.
    /// </summary>
    internal struct DotNetAlgorithmAccuracyChecks
    {
        public long Trefvj_0;
        public double Lim_deriv_Cvj;
        public double Cvj_th;
        public double LimiteLbetavj;
        public double ValeurLbetavjlimite;
        public double Lbeta_refvj_0;
        public double Cvj_ajust;
    }

    /// <summary>
    /// The twelve Tref counts are longs placed first, and Lim1_tau and Lim2_tau are the only other
    /// longs, sitting among the doubles; renaming a field is harmless, but moving one changes where
    /// the native side reads every field after it.
    /// </summary>
    internal struct DotNetAlgorithmCalibratedReference0
    {
        public long TrefB_s;
        public long TrefB_p;
        public long TrefB_ti;
        public long TrefB_zn;
        public long TrefB_el;
        public long TrefB_ec;
        public long TrefH_s;
        public long TrefH_p;
        public long TrefH_ti;
        public long TrefH_zn;
        public long TrefH_el;
        public long TrefH_ec;

        public double Lalpha_refB_s_0;
        public double Lalpha_refB_p_0;
        public double Lalpha_refB_p_ti_0;
        public double Lalpha_refB_p_zn_0;
        public double Lalpha_refB_p_el_0;
        public double Lalpha_refB_p_ec_0;
        public double Lbeta_refB_s_0;
        public double Lbeta_refB_p_0;
        public double Lbeta_refB_p_ti_0;
        public double Lbeta_refB_p_zn_0;
        public double Lbeta_refB_p_el_0;
        public double Lbeta_refB_p_ec_0;
        public double Kalpha_refB_p_0;
        public double Kalpha_refB_p_ti_0;
        public double Kalpha_refB_p_zn_0;
        public double Kalpha_refB_p_el_0;
        public double Kalpha_refB_p_ec_0;
        public double C_L_refH;
        public double C_K_refH;
        public double Lalpha_refH_p_0;
        public double Lalpha_refH_p_ti_0;
        public double Lalpha_refH_p_zn_0;
        public double Lalpha_refH_p_el_0;
        public double Lalpha_refH_s_0;
        public double Lalpha_refH_p_ec_0;
        public double Lbeta_refH_s_0;
        public double Lbeta_refH_p_0;
        public double Lbeta_refH_p_ti_0;
        public double Lbeta_refH_p_zn_0;
        public double Lbeta_refH_p_el_0;
        public double Lbeta_refH_p_ec_0;
        public double Kalpha_refH_p_0;
        public double Kalpha_refH_p_ti_0;
        public double Kalpha_refH_p_zn_0;
        public double Kalpha_refH_p_el_0;
        public double Kalpha_refH_p_ec_0;
        public long Lim1_tau;
        public long Lim2_tau;
        public double a_Bs1;
        public double a_Bs2;
        public double b_Bs1;
        public double b_Bs2;
        public double a_Bp1;
        public double a_Bp2;
        public double b_Bp1;
        public double b_Bp2;
        public double a_Bti1;
        public double a_Bti2;
        public double b_Bti1;
        public double b_Bti2;
        public double a_Bzn1;
        public double a_Bzn2;
        public double b_Bzn1;
        public double b_Bzn2;
        public double a_Bel1;
        public double a_Bel2;
        public double b_Bel1;
        public double b_Bel2;
        public double a_Bec1;
        public double a_Bec2;
        public double b_Bec1;
        public double b_Bec2;
    };

    /// <summary>
    /// Groups nine sub-structs, embedded by value as DotNetInstrumentConfiguration.algorithm; their
    /// order here is the order they occupy in memory.
    /// </summary>
    internal struct DotNetAlgorithmConfiguration
    {
        public DotNetAlgorithmGlobals globals;
        public DotNetAlgorithmParticularities particularities;
        public DotNetAlgorithmXRaylinesL xRaylinesL;
        public DotNetAlgorithmXRaylinesK xRaylinesK;
        public DotNetAlgorithmXRaylinesLb xRaylinesLb;
        public DotNetAlgorithmCalibratedReference0 calibratedReference0;
        public DotNetAlgorithmAccuracyChecks accuracyChecks;
        public DotNetAlgorithmResultChoices resultChoices;
        public DotNetAlgorithmLivetimeChecks livetimeChecks;
    };

    internal struct DotNetAlgorithmExecutionDetails
    {
        /// <summary>
        /// ByValArray stores exactly 16 intensity records inline, and unmarshaling allocates the
        /// managed array with that length.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 16)]
        public DotNetElementIntensity[] elementIntensities;
        public double comptonIntensity;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
        public string[] steps;
    };

    internal struct DotNetAlgorithmGlobals
    {
        public long theta_0;
        public long t_0;
        public long t_1;
        public double A_0;
        public double seuil_regl;
        public double Compton_mini;
        public double conf;
        public long T_demivie;
        public double Max_i_0Pb;
    };

    internal struct DotNetAlgorithmLivetimeChecks
    {
        public long Tau1_t0;
        public long Tau1_t1;
        public long Tau2_t0;
        public long Tau2_t1;
        public long Tau3_t0;
        public long Tau3_t1;
        public long Tau4_t0;
        public long Tau4_t1;
        public double amort_1;
        public long Tau5_t0;
        public long Tau5_t1;
        public double amort_2;
    }

    internal struct DotNetAlgorithmParticularities
    {
        public double LimPONEBaKalpha_0;
        public double LimPONEZnKalpha_0;
        public double LimZnKalpha_0;
        public double LimTiKalpha_0;
        public double Min_ip_ec;
        public double Max_ip_ec;
    };

    internal struct DotNetAlgorithmResultChoices
    {
        /// <summary>
        /// Each of the four flags is a single byte, so together they take four bytes before the
        /// first limit double.
        /// </summary>
        [MarshalAs(UnmanagedType.I1)]
        public bool bd_el;
        [MarshalAs(UnmanagedType.I1)]
        public bool bd_zn;
        [MarshalAs(UnmanagedType.I1)]
        public bool bd_ti;
        [MarshalAs(UnmanagedType.I1)]
        public bool bd_ec;
        public double Lalpha_0_limite;
        public double Lbeta_0_limite;
        public double Kalpha_0_limite;
        public double Kbeta_0_limite;
    };

    internal struct DotNetAlgorithmXRaylinesK
    {
        public double LimiteKalpha;
        public double ValeurKalphalimite;
        public double KEL;
        public double KZN;
        public double KET;
        public double KEC;
        public double CrefB_K;
        public double CrefH_K;
        public double plage_K;
        public double booster_K1;
        public double booster_Kel;
        public double booster_Kzn;
        public double booster_Kti;
        public double booster_Kec;
    }

    internal struct DotNetAlgorithmXRaylinesL
    {
        public double LimiteLalpha;
        public double ValeurLalphalimite;
        public double LimiteLbeta;
        public double ValeurLbetalimite;
        public double LEL;
        public double LZN;
        public double LET;
        public double CrefB_L;
        public double CrefH_L;
        public double EXP_A;
        public double EXP_B;
        public double RLbetaLalpha_lim;
        public double RLbetaLalpha_lim_2;
        public double plage_L;
        public double booster_L1;
        public double booster_Lel;
        public double booster_Lzn;
        public double booster_Lti;
        public double booster_Lec;
        public double C_L_max;
        /// <summary>
        /// Like the other marked flags, P_K is one byte and closes the struct after the last
        /// double.
        /// </summary>
        [MarshalAs(UnmanagedType.I1)]
        public bool P_K;
    }

    internal struct DotNetAlgorithmXRaylinesLb
    {
        public double Lb_EC;
        public double Lb_EL;
        public double Lb_ET;
        public double Lb_ZN;
        public double plage_Lb;
        public double booster_Lb1;
        public double booster_Lb_ec;
        public double booster_Lb_el;
        public double booster_Lb_ti;
        public double booster_Lb_zn;
    }

    /// <summary>
    /// The durations are 64-bit longs, while the count and the two width settings are 32-bit ints;
    /// swapping these types would move every later field.
    /// </summary>
    internal struct DotNetCalibrationConfiguration
    {
        public long minDuration;
        public long maxDuration;
        public int peakChannelMinCount;
        public double maxEvPerChannel;
        public int peakWidthComputation;
        public int halfSmoothingWidth;
    };

    /// <summary>
    /// Embedded in DotNetMeasureConfiguration, so it travels inside DotNetInstrumentConfiguration;
    /// lastCalibrationDate is a long, the same type that toNapServerTimeDate returns.
    /// </summary>
    internal struct DotNetCalibrationResult
    {
        public int channelPbLb;
        public double energyPbLb;
        public int channelWKa;
        public double energyWKa;
        public DotNetSourceActivity sourceActivity;
        public double evChannel;
        public long lastCalibrationDate;
        public double offset;
    };

    /// <summary>
    /// Delivered by reference to the detection callback; its only member has the same three fields
    /// as DotNetDetectionResult.
    /// </summary>
    internal struct DotNetDetectionMessage
    {
        public DotNetDetectionResult_Accuracy acqDetection;
    };

    /// <summary>
    /// Filled by nap_checkAccuracy and embedded in both the measure summary and the measure detail.
    /// </summary>
    internal struct DotNetDetectionResult
    {
        public double value;
        public double sigma;
        public DotNetDetectionDecision decision;
    };

    internal struct DotNetDetectionResult_Accuracy
    {
        public double value;
        public double sigma;
        public DotNetDetectionDecision decision;
    };

    /// <summary>
    /// With the struct's default ANSI character set, xray is marshaled as a pointer to a
    /// null-terminated char string, not as inline characters.
    /// </summary>
    internal struct DotNetElementIntensity
    {
        public int nra;
        public double value;
        public string xray;
    };

    /// <summary>
    /// Copied whole by nap_set_characteristics and filled whole by nap_get_characteristics.
    /// </summary>
    internal struct DotNetInstrumentCharacteristics
    {        
        public string dppSerialNumber;
        public string serialNumber;
        public string sourceSupplier;
        public double sourceNominalDecayRate;
        public DotNetSourceActivity sourceInitialActivity;
        public double resolution;
        public double angle;
        public double minDetectorTemperature;
        public double maxDetectorTemperature;
        public double minAcceleratingVoltage;
        public double maxAcceleratingVoltage;
        /// <summary>
        /// Holds exactly five inline version records, each made of two string pointers.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 5)]
        public DotNetVersion[] versions;
    };

    /// <summary>
    /// Copied in one block by nap_set_configuration and filled in one block by
    /// nap_get_configuration, including the 100-entry DPP string table and the 50 data sets.
    /// </summary>
    internal struct DotNetInstrumentConfiguration
    {
        public int version;
        public DotNetDPPConfiguration dpp;
        public DotNetStorageConfiguration storage;
        public DotNetAcqConfiguration acq;
        public DotNetAlgorithmConfiguration algorithm;
    };

    internal struct DotNetMeasureConfiguration
    {
        public double leadDetectionThreshold;
        public DotNetCalibrationResult calibration;
        public DotNetReferenceInformation referenceInformation;
    };

    internal struct DotNetMeasureCustomData
    {
        public DotNetSampleType sampleType;
        /// <summary>
        /// Fifty property slots are stored inline, so a summary copies all fifty even when fewer
        /// are used.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
        public DotNetProperty[] properties;
    };

    internal struct DotNetMeasureDetail
    {
        /// <summary>
        /// Holds 8192 channel counts inline, which is 32768 bytes of a single measure detail.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 8192)]
        public int[] spectrum;
        public DotNetDetectionResult detectionResult;
        public DotNetSpectrumInformation spectrumInformation;
    };

    internal struct DotNetMeasureSummary
    {
        public int id;
        public DotNetSpectrumInformation spectrumInformation;
        public DotNetDetectionResult detectionResult;
        public DotNetMeasureCustomData customData;
    };

    internal struct DotNetMeasuresSummary
    {
        /// <summary>
        /// Exactly five summaries are stored inline, independent of the count argument passed to
        /// getLastMeasures.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 5)]
        public DotNetMeasureSummary[] summaries;
    };

    internal struct DotNetNotificationMessage
    {
        public DotNetComponent component;
        public string id;
    };

    internal struct DotNetProperty
    {
        public string name;
    };

    internal struct DotNetReferenceInformation
    {
        public double leadConcentration;
        public double leadLaIntensity;
        public double leadLbIntensity;
    };

    internal struct DotNetSourceActivity
    {
        public double sourceDecayRate;
        public long sourceActivityDate;        
    };

    /// <summary>
    /// Passed by value with the raw channel array to nap_checkAccuracy, and embedded in summaries,
    /// details and spectrum results.
    /// </summary>
    internal struct DotNetSpectrumInformation
    {
        public long startDate;
        public long duration;
        public long liveTime;
        public double evChannel;
        public double offset;
    };

    internal struct DotNetSpectrumMessage
    {
        public DotNetSpectrumResult spectrum;
    };

    internal struct DotNetSpectrumReferenceInformation
    {
        public List<DotNetElementIntensity> elementIntensities;
        public double comptonIntensity;
        public string referenceSubstratum;
        public double correctionFactor;
    };

    internal struct DotNetSpectrumResult
    {
        public DotNetSpectrumInformation information;
        /// <summary>
        /// Carries the same 8192 inline channel counts as DotNetMeasureDetail, here delivered
        /// through the spectrum callback.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 8192)]
        public int[] data;
    }

    /// <summary>
    /// Bundles the acquisition status with the current conditions in each status notification.
    /// </summary>
    internal struct DotNetStatusMessage
    {
        public DotNetAcqStatus acqStatus;
        public DotNetAcqConditions conditions;
    };

    internal struct DotNetSubstratumReferenceInformation
    {
        public string substratum;
        public DotNetSpectrumReferenceInformation surface;
        public DotNetSpectrumReferenceInformation burried;
    };

    internal struct DotNetVersion
    {
        public string componentName;
        public string version;
    }

    internal struct DotNetDataSetConfiguration
    {
        public string name;
        public int sequenceMaxValue;
    };

    internal struct DotNetDPPConfiguration
    {
        /// <summary>
        /// Up to 100 entries stored inline as pointers to ANSI strings, because ArraySubType names
        /// LPStr for each element.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 100, ArraySubType = UnmanagedType.LPStr)]
        public string[] amptekConfig;
    };

    internal struct DotNetDPPCommandValue
    {
        public string name;
        public string value;
    };

    internal struct DotNetDPPSpectrumInformation
    {
        public long countingDuration;
    }

    internal struct DotNetStorageConfiguration
    {
        /// <summary>
        /// Exactly 50 data-set records are inline, each holding a name pointer and an int.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
        public DotNetDataSetConfiguration[] dataSets;
    };

    // +-------------------------------------------------------------
    // | CALLBACKS
    // +-------------------------------------------------------------

    [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
    internal delegate void DotNetDelegateNAPDetection(ref DotNetDetectionMessage messageDetection);

    /// <summary>
    /// All three callback types use Cdecl to match the native caller and receive their message by
    /// reference; any delegate instance handed to nap_registerObserver must stay referenced from
    /// managed code until nap_unregisterObserver, or the garbage collector may free it while native
    /// code can still call it.
    /// </summary>
    [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
    internal delegate void DotNetDelegateNAPSpectrum(ref DotNetSpectrumMessage messageSpectrum);

    [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
    internal delegate void DotNetDelegateNAPStatus(ref DotNetStatusMessage messageStatus);

    // +-------------------------------------------------------------
    // | API
    // +-------------------------------------------------------------

    static class NapServer
    {
        /// <summary>
        /// Each entry point is resolved from nap-dotnet.dll on its first call; with the default
        /// ANSI character set, string arguments are passed as char pointers, and the int result is
        /// a status code defined by the native library.
        /// </summary>
        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_connect(
            string serverName, string serverPort);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_disconnect();

        /// <summary>
        /// Without ref or out the structure is copied to native code, so nothing native code writes
        /// into it is seen here.
        /// </summary>
        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_set_characteristics(
            DotNetInstrumentCharacteristics characteristics);

        /// <summary>
        /// The out parameter lets native code fill a fresh struct; inline arrays such as versions
        /// come back already sized.
        /// </summary>
        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_get_characteristics(
            out DotNetInstrumentCharacteristics characteristics);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_set_configuration(
            DotNetInstrumentConfiguration configuration);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_get_configuration(
            out DotNetInstrumentConfiguration configuration);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_reset_configuration();

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern bool nap_set_logLevel(
            DotNetComponent component, DotNetLogLevel level);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern bool nap_get_lastMeasure(
            out DotNetMeasureSummary summary);

        /// <summary>
        /// Asks for counts summaries, but the returned struct always holds five slots.
        /// </summary>
        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern bool getLastMeasures(int counts,
            out DotNetMeasuresSummary measures);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        [return: MarshalAsAttribute(UnmanagedType.I1)]
        internal static extern bool nap_get_measure(int id,
            out DotNetMeasureDetail measure);

        /// <summary>
        /// Hands native code three function pointers built from the delegates; the objects passed
        /// here need to outlive the registration, as stated for the callback types.
        /// </summary>
        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_registerObserver(
            string serverOnClientName,
            string serverPort,
            DotNetDelegateNAPStatus observerStatus,
            DotNetDelegateNAPSpectrum observerSpectrum,
            DotNetDelegateNAPDetection observerDetection);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern bool nap_acquisition_byCount(int count);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern bool nap_acquisition_byDuration(long duration);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_unregisterObserver();

        /// <summary>
        /// customData is copied with all 50 property slots, and autoStop, with no MarshalAs, goes
        /// out as a four-byte BOOL.
        /// </summary>
        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_start_measure(
            DotNetMeasureCustomData customData,
            bool autoStop);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_request_stop_measure();

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_get_acqConditions(
            out DotNetAcqConditions dotNetAcqConditions);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_readTemperature(out double temperature);

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_startConditionsCheck();

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int startAccuracyCheck();

        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_startCalibration();

        /// <summary>
        /// The int array is passed as a pointer to its first element with no length, so it must
        /// hold as many channels as the native function reads.
        /// </summary>
        [DllImport("nap-dotnet.dll", CallingConvention = CallingConvention.Cdecl)]
        internal static extern int nap_checkAccuracy(
            int[] spectrum,
            DotNetSpectrumInformation information,
            out DotNetDetectionResult detection);

        // +-------------------------------------------------------------
        // | TIME AND DATE
        // +-------------------------------------------------------------

        public static long toNapServerTimeDate(DateTime date) {

            // This epoch has Kind Unspecified and DateTime subtraction ignores Kind, so the result
            // counts from 1970 in whatever clock the argument uses; for example, 2000-01-01 00:00
            // gives 946684800, and earlier dates give negative values.
            DateTime unixEpoch = new DateTime(1970, 1, 1, 0, 0, 0, 0);
            TimeSpan datePeriod = (date - unixEpoch);
            // Convert.ToInt64 rounds fractional seconds to the nearest integer, with halves going
            // to the even value, so 90.5 seconds becomes 90 and 91.5 becomes 92.
            long unixTime = Convert.ToInt64(datePeriod.TotalSeconds);
            return (unixTime);
        }

        public static DateTime fromNapServerTimeDate(long unixTime) {

            DateTime unixEpoch = new DateTime(1970, 1, 1, 0, 0, 0, 0);
            // Inverse of toNapServerTimeDate: 946684800 gives 2000-01-01 00:00 with Kind
            // Unspecified, and a value outside the DateTime range makes AddSeconds throw.
            DateTime calendar = unixEpoch.AddSeconds(Convert.ToDouble(unixTime));
            return (calendar);
        }

        public static long toNapServerTimePeriod(TimeSpan period) {

            long ticks = period.Ticks;
            // A tick is 100 ns, so dividing by 10 yields microseconds and integer division drops
            // the remainder; for example, one second (10,000,000 ticks) gives 1,000,000, and 15
            // ticks give 1.
            long micros = ticks / Convert.ToInt64(10);
            return (micros);
        }

        public static TimeSpan fromNapServerTimePeriod(long unixPeriod) {

            // Multiplying microseconds by 10 restores ticks, so 1,000,000 becomes one second;
            // inputs above long.MaxValue / 10 give a product that does not fit in a long.
            long ticks = unixPeriod * Convert.ToInt64(10);
            TimeSpan period = new TimeSpan(ticks);
            return (period);
        }
    }
}
