/*
 * Groups two nested objects, infoApr and infoPCD, typed with concrete classes.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface ITDadosEstabInfoTrab
    {
        TDadosEstabInfoTrabInfoApr infoApr { get; set; }
        TDadosEstabInfoTrabInfoPCD infoPCD { get; set; }
    }
}
