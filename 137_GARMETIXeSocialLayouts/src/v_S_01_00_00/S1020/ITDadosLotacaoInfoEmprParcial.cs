/*
 * Pairs the nrInscContrat and nrInscProp strings with the int properties tpInscContrat and
 * tpInscProp.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface ITDadosLotacaoInfoEmprParcial
    {
        string nrInscContrat { get; set; }
        string nrInscProp { get; set; }
        int tpInscContrat { get; set; }
        int tpInscProp { get; set; }
    }
}
