/*
 * Six doubles in declaration order form a 48-byte sequential block: four limits, then a min/max
 * pair.
 */
using System.Runtime.InteropServices;

namespace MesuresFEnX
{
    [StructLayout(LayoutKind.Sequential)]
    unsafe struct DotNetAlgorithmParticularities
    {
        public double LimPONEBaKalpha_0;
	    public double LimPONEZnKalpha_0;
	    public double LimZnKalpha_0;
	    public double LimTiKalpha_0;
	
	    public double Min_ip_ec;
	    public double Max_ip_ec;
    }
}
