/*
 * Declares fimValid and iniValid as strings under a fixed COM interface Guid.
 */
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("5AA00A35-BD3D-481B-99BD-0CF6FEAFCBD6")]
    public interface ITIdePeriodo
    {
        string fimValid { get; set; }
        string iniValid { get; set; }
    }
}
