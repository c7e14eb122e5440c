/*
 * Two helpers for this partial handler: one reports whether a previous code differs from the
 * current one, and the other builds an S2230 object from ObterEventoDadosComuns and then adds
 * infoMandSind data when the source has it.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2230;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private bool HouveAlteracaoDoCodigoDoMotivoDoAfastamento(
            dynamic codMotAfasteSocialAnt
            , dynamic codMotAfasteSocialAtual
        )
        {
            // A null or zero previous code counts as "no change", so a first value is never
            // reported as changed.
            if ((codMotAfasteSocialAnt == null) || (codMotAfasteSocialAnt == 0)) { return false; }
            // A null current code also gives false; for example, 5 then 7 gives true, and 5 then
            // null gives false.
            if ((codMotAfasteSocialAtual != null) && (codMotAfasteSocialAnt != codMotAfasteSocialAtual))
            {
                return true;
            }

            return false;
        }

        private GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230 ObterEventoMandatoSindical(dynamic evento, EnumVersaoLayout versaoLayout)
        {
            GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230 xmlS2230 = ObterEventoDadosComuns(evento, versaoLayout);

            // When infoMandSind is absent, the object is returned with only the common data.
            if (evento.iniAfastamento.infoMandSind != null)
            {
                eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind mandatoSindical = xmlS2230.evtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind;

                mandatoSindical.cnpjSind = evento.iniAfastamento.infoMandSind.cnpjSind;
                // The dynamic value is narrowed to sbyte to fit the layout field's type.
                mandatoSindical.infOnusRemun = (sbyte)evento.iniAfastamento.infoMandSind.infOnusRemun;

            }

            return xmlS2230;
        }

    }
}
