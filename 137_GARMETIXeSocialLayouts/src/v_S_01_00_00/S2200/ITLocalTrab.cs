/*
 * Contract for a work location: the strings descComp and nrInsc, plus tpInsc as a byte.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    public interface ITLocalTrab
    {
        string descComp { get; set; }
        string nrInsc { get; set; }
        byte tpInsc { get; set; }
    }
}
