/*
 * Contract for infoCeletista in the contract change. It is like the S2200 one but without dtAdm,
 * FGTS, indAdmissao and tpAdmissao, and uses sbyte codes and a trabTemp group.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    public interface IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista
    {
        eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend aprend { get; set; }
        string cnpjSindCategProf { get; set; }
        /// <summary>
        /// dtBase stays an int here, as in S2200.
        /// </summary>
        int dtBase { get; set; }
        sbyte natAtividade { get; set; }
        sbyte tpRegJor { get; set; }
        eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp trabTemp { get; set; }
    }
}
