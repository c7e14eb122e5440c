using System;
using System.Xml.Serialization;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2306
{
    /// <remarks/>
    [Serializable()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v02_05_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares
    {
        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares()
        {
            this.infoEstagiario = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario();
            this.remuneracao = new GARMETIX.eSocial.Layouts.Comuns.TRemun();
            this.cargoFuncao = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao();
        }

        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao cargoFuncao { get; set; }

        /// <summary>
        /// Elemento de remuneração do trabalhador sem vínculo, podendo-se informar tanto valor fixo ou variável em cada competência de pagamento.
        /// </summary>
        public GARMETIX.eSocial.Layouts.Comuns.TRemun remuneracao { get; set; }

        public bool ShouldSerializeremuneracao()
        {
            return this.remuneracao.vrSalFx > 0;
        }

        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario infoEstagiario { get; set; }

        public bool ShouldSerializeinfoEstagiario()
        {
            return !string.IsNullOrWhiteSpace(infoEstagiario.natEstagio);
        }
    }
}
