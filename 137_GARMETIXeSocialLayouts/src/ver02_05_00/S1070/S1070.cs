namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1070 {
    /// <comentario>
    /// 
    ///                         Evento de Alteração de Tabela de Dados
    ///                         Processos
    ///                     
    /// </comentario>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00")]
    public class eSocialEvtTabProcesso : IeSocialEvtTabProcesso {
        /// <comentario>
        /// 
        ///                         Identificação do evento
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("ideEvento")]
        public GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento { get; set; }
        
        /// <comentario>
        /// 
        ///                         Identificação do Empregador
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("ideEmpregador")]
        public GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }
        
        /// <comentario>
        /// 
        ///                         Informações de Alteração de Tabela de Processos Administrativos/Judiciais
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("infoProcesso")]
        public eSocialEvtTabProcessoInfoProcesso infoProcesso { get; set; }
        
        /// <comentario>
        /// 
        ///                         Identificador da TAG a ser assinada.
        ///                         Será atribuído pelo aplicativo de assinatura.
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="ID")]
        public string Id { get; set; }
        
        public eSocialEvtTabProcesso() {
            this.infoProcesso = new eSocialEvtTabProcessoInfoProcesso();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro();
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1070 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00")]
    public class eSocialEvtTabProcessoInfoProcesso : IeSocialEvtTabProcessoInfoProcesso {
        [System.Xml.Serialization.XmlElementAttribute("inclusao")]
        public eSocialEvtTabProcessoInfoProcessoInclusao inclusao { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("alteracao")]
        public eSocialEvtTabProcessoInfoProcessoAlteracao alteracao { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("exclusao")]
        public eSocialEvtTabProcessoInfoProcessoExclusao exclusao { get; set; }
        
        public eSocialEvtTabProcessoInfoProcesso() {
            this.inclusao = new eSocialEvtTabProcessoInfoProcessoInclusao();
            this.alteracao = new eSocialEvtTabProcessoInfoProcessoAlteracao();
            this.exclusao = new eSocialEvtTabProcessoInfoProcessoExclusao();
        }
        
        public bool ShouldSerializeinclusao() {
            return !string.IsNullOrWhiteSpace(this.inclusao.ideProcesso.iniValid);
        }
        
        public bool ShouldSerializealteracao() {
            return !string.IsNullOrWhiteSpace(this.alteracao.ideProcesso.iniValid);
        }
        
        public bool ShouldSerializeexclusao() {
            return !string.IsNullOrWhiteSpace(this.exclusao.ideProcesso.iniValid);
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1070 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00")]
    public class eSocialEvtTabProcessoInfoProcessoAlteracao : IeSocialEvtTabProcessoInfoProcessoAlteracao {
        /// <comentario>
        /// 
        ///                         Identificação do processo abordado em decisão judicial ou
        ///                         administrativa
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("ideProcesso")]
        public TIdeProcesso ideProcesso { get; set; }
        
        /// <comentario>
        /// 
        ///                         Dados do processo abordado em decisão judicial ou
        ///                         administrativa
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("dadosProc")]
        public TDadosProc dadosProc { get; set; }
        
        /// <comentario>
        /// 
        ///                         Alteração do período de validade das informações
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("novaValidade")]
        public GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade { get; set; }
        
        public eSocialEvtTabProcessoInfoProcessoAlteracao() {
            this.novaValidade = new GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade();
            this.dadosProc = new TDadosProc();
            this.ideProcesso = new TIdeProcesso();
        }
        
        public bool ShouldSerializenovaValidade() {
            return !string.IsNullOrWhiteSpace(this.novaValidade.iniValid);
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1070 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00")]
    public class eSocialEvtTabProcessoInfoProcessoInclusao : IeSocialEvtTabProcessoInfoProcessoInclusao {
        /// <comentario>
        /// 
        ///                         Identificação do processo abordado em decisão judicial ou
        ///                         administrativa
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("ideProcesso")]
        public TIdeProcesso ideProcesso { get; set; }
        
        /// <comentario>
        /// 
        ///                         Dados do processo abordado em decisão judicial ou
        ///                         administrativa
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("dadosProc")]
        public TDadosProc dadosProc { get; set; }
        
        public eSocialEvtTabProcessoInfoProcessoInclusao() {
            this.dadosProc = new TDadosProc();
            this.ideProcesso = new TIdeProcesso();
        }
    }
}
