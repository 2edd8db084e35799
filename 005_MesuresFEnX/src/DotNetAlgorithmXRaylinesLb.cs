/*
 * Ten doubles laid out sequentially, 80 bytes in total: five Lb values, then five booster values.
 */
using System.Runtime.InteropServices;

namespace MesuresFEnX
{
    [StructLayout(LayoutKind.Sequential)]
    unsafe struct DotNetAlgorithmXRaylinesLb
    {
        public double Lb_EC;
	    public double Lb_EL;
	    public double Lb_ET;
	    public double Lb_ZN;
	    public double plage_Lb;

	    /// <summary>
	    /// The booster values start at byte offset 40, and their suffix order differs from the
	    /// fields above.
	    /// </summary>
	    public double booster_Lb1;
	    public double booster_Lb_ec;
	    public double booster_Lb_el;
	    public double booster_Lb_ti;
	    public double booster_Lb_zn;
    }
}
