/*
 * Lists the measurement unit codes as explicit hexadecimal values. Those values, not the order of
 * the members, are what cross to the COM library, so no value may be changed. Members are listed
 * roughly by name rather than by value. For example, moUnit_Meter (0x2329) comes after
 * moUnit_LinkUS (0x234a).
 */
namespace MapObjects2
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("9B0F9E60-DDCF-11D1-AF16-006097DA3688")]
    public enum UnitConstants
    {
        moUnit_ArcMinute = 0x238f,
        moUnit_ArcSecond = 0x2390,
        moUnit_BenoitChain = 0x2332,
        moUnit_BenoitLink = 0x2330,
        moUnit_ChainBenoit1895A = 0x235c,
        moUnit_ChainClarke = 0x234e,
        moUnit_ChainUS = 0x2349,
        moUnit_ClarkeFoot = 0x232d,
        moUnit_Degree = 0x238e,
        moUnit_Fathom = 0x2336,
        moUnit_Foot = 0x232a,
        moUnit_Foot1865 = 0x236e,
        moUnit_FootBenoit1895A = 0x235b,
        moUnit_FootBenoit1895B = 0x2365,
        moUnit_FootGoldCoast = 0x2386,
        moUnit_FootIndian1937 = 0x2379,
        moUnit_FootIndian1962 = 0x237a,
        moUnit_FootIndian1975 = 0x237b,
        /// <summary>
        /// Gon and Grad have distinct codes, 0x2392 and 0x2391, so this enum does not treat them as
        /// aliases.
        /// </summary>
        moUnit_Gon = 0x2392,
        moUnit_Grad = 0x2391,
        moUnit_GermanMeter = 0x2347,
        moUnit_IndianFoot = 0x232e,
        moUnit_IndianYard = 0x2335,
        moUnit_Kilometer = 0x234c,
        moUnit_Link = 0x232f,
        moUnit_LinkBenoit1895A = 0x235d,
        moUnit_LinkUS = 0x234a,
        moUnit_Meter = 0x2329,
        moUnit_Mil6400 = 0x239a,
        moUnit_MileUS = 0x234b,
        moUnit_Microradian = 0x2395,
        moUnit_MinuteCentesimal = 0x2398,
        /// <summary>
        /// This name falls outside the alphabetical run, but its value 0x232c sits between
        /// moUnit_Foot (0x232a) and moUnit_ClarkeFoot (0x232d).
        /// </summary>
        moUnit_AmericanFoot = 0x232c,
        moUnit_NauticalMile = 0x2346,
        moUnit_Radian = 0x238d,
        moUnit_SearsChain = 0x2333,
        moUnit_SearsFoot = 0x2348,
        moUnit_SearsLink = 0x2331,
        moUnit_SearsYard = 0x2334,
        moUnit_SecondCentesimal = 0x2399,
        /// <summary>
        /// StatuteMile (0x2385) and MileUS (0x234b) are separate codes, not one value under two
        /// names.
        /// </summary>
        moUnit_StatuteMile = 0x2385,
        moUnit_SurveyFoot = 0x232b,
        moUnit_YardBenoit1895A = 0x235a,
        moUnit_YardBenoit1895B = 0x2364,
        moUnit_YardClarke = 0x234d,
        moUnit_YardIndian1937 = 0x237d,
        moUnit_YardIndian1962 = 0x237e,
        moUnit_YardIndian1975 = 0x237f
    }
}
