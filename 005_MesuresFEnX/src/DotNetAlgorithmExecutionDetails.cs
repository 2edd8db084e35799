/*
 * Carries results in a native-compatible layout: element intensities, one Compton double, and a
 * block of step strings.
 */
using System.Runtime.InteropServices;

namespace MesuresFEnX
{
    [StructLayout(LayoutKind.Sequential)]
    unsafe struct DotNetAlgorithmExecutionDetails
    {
        /// <summary>
        /// ByValArray with SizeConst embeds both arrays inline, with 16 and 50 slots.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray,SizeConst=16)]
        public DotNetElementIntensity[] elementIntensities;
        public double comptonIntensity;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
        public string[] steps;
    }
}
