/*
 * Builds the beneficiary's address for the S-1.0 beneficiary registration event from
 * eventoProcessar.beneficiario. The Brazil or abroad choice works as for the worker events.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2400
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400.eSocialEvtCdBenefInBeneficiarioEndereco PreencherBeneficiarioEndereco(dynamic eventoProcessar)
        {
            var endereco = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400.eSocialEvtCdBenefInBeneficiarioEndereco();
            // Reads the beneficiario group, not trabalhador, so the same address helpers serve
            // beneficiary events.
            if (ResideNoBrasil(eventoProcessar.beneficiario))
                endereco.brasil = ObterEnderecoBrasil(eventoProcessar.beneficiario);
            else
                endereco.exterior = ObterEnderecoExterior(eventoProcessar.beneficiario);
            return endereco;
        }
    }
}
