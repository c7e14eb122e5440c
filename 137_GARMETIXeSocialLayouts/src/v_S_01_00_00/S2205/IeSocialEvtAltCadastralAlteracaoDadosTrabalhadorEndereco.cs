/*
 * Address contract with two members, brasil and exterior, typed by TEnderecoBrasil and
 * TEnderecoExterior.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205
{
    public interface IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco
    {
        TEnderecoBrasil brasil { get; set; }
        TEnderecoExterior exterior { get; set; }
    }
}
