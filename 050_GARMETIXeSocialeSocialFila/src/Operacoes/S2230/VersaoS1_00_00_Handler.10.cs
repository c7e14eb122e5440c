using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230;
using GARMETIX.eSocial.Utils;
using NLog;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Reports a change only when the earlier record had a nonzero code and the corrected one
        /// is non-null and differs. An earlier code of null or 0 never counts as a change.
        /// Comparison is dynamic, so both values must support != at runtime.
        /// </summary>
        private bool HouveAlteracaoDoCodigoDoMotivoDoAfastamento(dynamic codMotAfasteSocialAnt, dynamic codMotAfasteSocialAtual)
        {
            // Se tinha codMotAfasteSocial no registro anterior...
            if (codMotAfasteSocialAnt != null && codMotAfasteSocialAnt != 0)
            {
                // ...e o codMotAfasteSocial retificado é diferente do anterior...
                if (codMotAfasteSocialAtual != null && codMotAfasteSocialAnt != codMotAfasteSocialAtual)
                {
                    // ...então houve alteração de codMotAfasteSocial
                    return true;
                }
            }
            return false;
        }

        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230 ObterEventoMandatoSindical(dynamic evento, EnumVersaoLayout versaoLayout)
        {
            GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230 infoSindicato = ObterEventoDadosComuns(evento, versaoLayout);
            // Without this check, leaves that carry no union mandate would throw when cnpjSind is
            // read on null.
            if (evento.iniAfastamento.infoMandSind != null)//NO CASO DO S2200 ESSA LINHA SE FAZ NECESSÁRIA POIS O MESMO É UMA CLASSE GENÉRICA QUE ATENDE A VÁRIOS LEIAUTES E NEM TODOS POSSUEM A TAG INFOMANDSIND
            {
                infoSindicato.evtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind.cnpjSind = (string)evento.iniAfastamento.infoMandSind.cnpjSind;
                // The explicit sbyte cast makes the dynamic value convert at runtime; values
                // outside -128..127 or non-numeric values fail here.
                infoSindicato.evtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind.infOnusRemun = (sbyte)evento.iniAfastamento.infoMandSind.infOnusRemun;
            }
            return infoSindicato;
        }

    }
}
