/*
 * Contract with one string member, cnpjSindTrab.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    public interface IeSocialEvtAltContratualAltContratualInfoContratoFiliacaoSindical
    {
        string cnpjSindTrab { get; set; }
    }
}
