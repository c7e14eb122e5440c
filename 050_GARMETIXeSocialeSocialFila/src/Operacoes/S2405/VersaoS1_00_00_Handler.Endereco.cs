/*
 * Builds the beneficiary's address for the S-1.0 beneficiary change event. ResideNoBrasil on the
 * beneficiary's data decides which single address group gets filled.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2405
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405.eSocialEvtCdBenefAltBeneficiarioEndereco PreencherBeneficiarioEndereco(dynamic eventoProcessar)
        {
            var endereco = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405.eSocialEvtCdBenefAltBeneficiarioEndereco();
            // Only one of the two groups is assigned in this call.
            if (ResideNoBrasil(eventoProcessar.beneficiario))
                endereco.brasil = ObterEnderecoBrasil(eventoProcessar.beneficiario);
            else
                endereco.exterior = ObterEnderecoExterior(eventoProcessar.beneficiario);
            return endereco;
        }
    }
}
