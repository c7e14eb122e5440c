using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;
using GARMETIX.eSocial.Model;
using Newtonsoft.Json;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Always returns an object, empty when no date is copied.
        /// </summary>
        private eSocialEvtAdmissaoVinculoDesligamento PreencherVinculo_desligamento(dynamic eventoProcessar)
        {
            var vinculo_desligamento = new eSocialEvtAdmissaoVinculoDesligamento();
            // Both null and DateTime.MinValue count as no termination date, so neither fills the
            // block.
            if (eventoProcessar.trabalhador.dtDeslig != null && eventoProcessar.trabalhador.dtDeslig != DateTime.MinValue)
            {
                //Verifica se o evento está no período liberado no banco de dados para a geração de eventos no ambiente do cliente
                //Não considera os ambientes de treinamento e validação do e-Social, da Receita Federal e de Produção Restrita
                EnumAmbienteESocial tpAmb = default(EnumAmbienteESocial);
                // With no tpAmb on the event, the start date is looked up for the blank (0)
                // environment.
                if (eventoProcessar.ideEvento.tpAmb != null)
                {
                    tpAmb = (EnumAmbienteESocial)eventoProcessar.ideEvento.tpAmb;
                }
                var dataInicioEsocial = ParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(tpAmb);

                // The date is copied only when it falls before the environment's start date; any
                // later date leaves dtDeslig unset on the returned object.
                if (eventoProcessar.trabalhador.dtDeslig < dataInicioEsocial)
                {
                    vinculo_desligamento.dtDeslig = eventoProcessar.trabalhador.dtDeslig;
                }
            }

            return vinculo_desligamento;
        }
    }
}
