/*
 * Builds the worker's birth block for this handler's event from the dynamic input record, copying
 * the birth date and adding the two country codes only when they are set.
 */
using System.Web;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;
using GARMETIX.eSocial.Model;
using Hangfire;
using GARMETIX.GP.AcessoDados;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.GP.Utils;
using SULibrary;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        private eSocialEvtTSVInicioTrabalhadorNascimento PreencherTrabalhador_nascimento(dynamic eventoProcessar)
        {
            eSocialEvtTSVInicioTrabalhadorNascimento retorno = new eSocialEvtTSVInicioTrabalhadorNascimento();

            // The birth date is copied as given, with no check or conversion.
            retorno.dtNascto = (eventoProcessar.trabalhador.dtNascto);

            // A country code is skipped when IntExtensions.IsNullOrZero reports it. Otherwise it
            // is left-padded with zeros to three characters, so 76 becomes "076".
            if (!IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.paisNascto))
                retorno.paisNascto = (eventoProcessar.trabalhador.paisNascto.ToString().PadLeft(3, '0'));

            // The nationality code follows the same rule as the birth country code above.
            if (!IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.paisNac))
                retorno.paisNac = (eventoProcessar.trabalhador.paisNac.ToString().PadLeft(3, '0'));

            return retorno;
        }
    }
}
