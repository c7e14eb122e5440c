using System;
using System.Web;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using System.Web.Configuration;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.Layouts.v_S_01_00_00;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        /// <summary>
        /// Always returns a non-null object; when infoComplementares or its infoEstagiario is null,
        /// every field is left at its default.
        /// </summary>
        private Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario PreencherInfoEstagiario(dynamic infoComplementares)
        {
            Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario retorno = new Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario();
            if (infoComplementares?.infoEstagiario != null)
            {
                retorno.natEstagio = (string)infoComplementares.infoEstagiario.natEstagio;
                // nivEstagio is parsed as base-16 text into a signed byte, so a non-hex value
                // throws FormatException and a value above 7F throws OverflowException; a null
                // value yields zero.
                retorno.nivEstagio = Convert.ToSByte(infoComplementares.infoEstagiario.nivEstagio, 16); //EVENTO ESOCIAL - Campo 34-presenca obrigatoria a criacao do schema com o Binding - Este campo eh tambem um Enum, e como estou consultando o banco por uma View criada apenas com consulta e tenho relacionamento apenas do Documento, tenho que converter pegamento o caminho para chegar no valor correto
                // Blank or whitespace-only text leaves areaAtuacao unset, so an empty string is
                // never written to the event.
                if (!string.IsNullOrWhiteSpace(infoComplementares.infoEstagiario.areaAtuacao)) {
                    retorno.areaAtuacao = infoComplementares.infoEstagiario.areaAtuacao;
                }
                if (!string.IsNullOrWhiteSpace(infoComplementares.infoEstagiario.nrApol))
                {
                    retorno.nrApol = infoComplementares.infoEstagiario.nrApol;
                }
                // dtPrevTerm is copied only when present; a null keeps the field's default.
                if (infoComplementares?.infoEstagiario?.dtPrevTerm != null)
                {
                    retorno.dtPrevTerm = infoComplementares.infoEstagiario.dtPrevTerm;
                }

                // Each nested block is delegated as-is, so those helpers receive null when the
                // queue data lacks the sub-object.
                retorno.instEnsino = PreencherInstEnsino(infoComplementares.infoEstagiario.instEnsino);
                retorno.ageIntegracao = PreencherAgeIntegracao(infoComplementares.infoEstagiario.ageIntegracao);
                retorno.supervisorEstagio = PreencherSupervisorEstagio(infoComplementares.infoEstagiario.supervisorEstagio);
            }

            return retorno;
        }
    }
}
