/*
 * Builds the dismissal block of an admission event from a dynamic source, copying the dismissal
 * date only when it falls before the start date configured for non-periodic events.
 */
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        private Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoVinculoDesligamento PreencherVinculo_desligamento(dynamic eventoProcessar)
        {

            Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoVinculoDesligamento retorno = new Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoVinculoDesligamento();

            // Null or MinValue dates leave the block empty, but it is still returned rather than
            // null.
            if (eventoProcessar.trabalhador.dtDeslig != null)
                if (eventoProcessar.trabalhador.dtDeslig != DateTime.MinValue)
                {
                    // Without an environment in the event, the start date is looked up for
                    // ProducaoRestrita.
                    Layouts.EnumAmbienteESocial tpAmb = Layouts.EnumAmbienteESocial.ProducaoRestrita;
                    if (eventoProcessar.ideEvento.tpAmb != null)
                        tpAmb = (Layouts.EnumAmbienteESocial)eventoProcessar.ideEvento.tpAmb;

                    DateTime _DataAjustado = ParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(tpAmb);

                    // Strictly earlier only: a date equal to the start date is not copied.
                    if (_DataAjustado > eventoProcessar.trabalhador.dtDeslig)
                        retorno.dtDeslig = eventoProcessar.trabalhador.dtDeslig;
                }
            return retorno;
        }
    }
}
