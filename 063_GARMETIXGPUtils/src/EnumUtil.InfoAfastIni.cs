/*
 * Two-member enum, S and N, each with an explicit fixed number.
 */
namespace GARMETIX.GP.Utils
{
    public enum EnumInfoAfastIniAfastInfoMandElet
    {
        S = 83,

        N = 78
    }
}
