/*
 * Holds calibration values as one flat block of 64-bit integers and doubles whose sequential
 * layout matches a native struct field for field. Declaration order is the memory layout, so
 * reordering, inserting or retyping any field shifts every later offset. Fields come in parallel B
 * and H groups that use the same suffixes.
 */
using System;
using System.Runtime.InteropServices;

namespace MesuresFEnX
{
    /// <summary>
    /// Every field is 8 bytes, so sequential layout adds no padding and each offset is its index
    /// times 8.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    unsafe struct DotNetAlgorithmCalibratedReference0
    {
        /// <summary>
        /// The six B integers and the six H integers share one suffix order: s, p, ti, zn, el, ec.
        /// </summary>
        public Int64 TrefB_s;
	    public Int64 TrefB_p;
	    public Int64 TrefB_ti;
	    public Int64 TrefB_zn;
	    public Int64 TrefB_el;
	    public Int64 TrefB_ec;

	    public Int64 TrefH_s;
	    public Int64 TrefH_p;
	    public Int64 TrefH_ti;
	    public Int64 TrefH_zn;
	    public Int64 TrefH_el;
	    public Int64 TrefH_ec;

	    /// <summary>
	    /// The doubles begin after twelve Int64 fields, at byte offset 96.
	    /// </summary>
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

	    /// <summary>
	    /// The Kalpha groups have five entries each, with no _s entry, unlike the Lalpha and Lbeta
	    /// groups.
	    /// </summary>
	    public double Kalpha_refB_p_0;
	    public double Kalpha_refB_p_ti_0;
	    public double Kalpha_refB_p_zn_0;
	    public double Kalpha_refB_p_el_0;
	    public double Kalpha_refB_p_ec_0;

	    public double C_L_refH;
	    public double C_K_refH;
	    /// <summary>
	    /// In the H group, the s entry sits after el, not first as in the B group.
	    /// </summary>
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

	    /// <summary>
	    /// These two Int64 values sit between doubles but are also 8 bytes, so alignment is
	    /// unchanged.
	    /// </summary>
	    public Int64 Lim1_tau;
	    public Int64 Lim2_tau;

	    /// <summary>
	    /// Each suffix has four coefficients in a1, a2, b1, b2 order.
	    /// </summary>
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
    }
}
