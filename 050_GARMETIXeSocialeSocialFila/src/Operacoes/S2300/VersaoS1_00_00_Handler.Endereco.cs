/*
 * Builds the address of a worker without a bond for layout S-1.0. The worker's data goes to
 * ResideNoBrasil, then to the matching address builder.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioTrabalhadorEndereco PreencherTrabalhador_endereco(dynamic eventoProcessar)
        {
            var endereco = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioTrabalhadorEndereco();
            // If this is false the foreign branch runs, and brasil stays as the new object left
            // it.
            if (ResideNoBrasil(eventoProcessar.trabalhador))
                endereco.brasil = ObterEnderecoBrasil(eventoProcessar.trabalhador);
            else
                endereco.exterior = ObterEnderecoExterior(eventoProcessar.trabalhador);
            return endereco;
        }
    }
}
