/*
 * Declares two nested objects, nrInsc and tpLotacao as strings, and tpInsc as an int.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface ITDadosLotacao
    {
        TDadosLotacaoFpasLotacao fpasLotacao { get; set; }
        TDadosLotacaoInfoEmprParcial infoEmprParcial { get; set; }
        string nrInsc { get; set; }
        int tpInsc { get; set; }
        string tpLotacao { get; set; }
    }
}
