/*
 * Declares cnaePrep as an int and four nested objects, each typed with a concrete TDadosEstab
 * class.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface ITDadosEstab
    {
        TDadosEstabAliqGilrat aliqGilrat { get; set; }
        int cnaePrep { get; set; }
        TDadosEstabInfoCaepf infoCaepf { get; set; }
        TDadosEstabInfoObra infoObra { get; set; }
        TDadosEstabInfoTrab infoTrab { get; set; }
    }
}
