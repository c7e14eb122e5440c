/*
 * Declares one read-write string property, cnpjSindTrab.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    public interface ITDadosContratoFiliacaoSindical
    {
        string cnpjSindTrab { get; set; }
    }
}
