namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080 {
    /// <comentario>
    /// 
    ///                         Evento de Alteração de Tabela de Dados
    ///                         Operadores Portuários
    ///                     
    /// </comentario>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTabOperPort/v02_05_00")]
    public class eSocialEvtTabOperPort : IeSocialEvtTabOperPort {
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
        ///                         Informações de Alteração de Tabela Operador Portuário
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("infoOperPortuario")]
        public eSocialEvtTabOperPortInfoOperPortuario infoOperPortuario { get; set; }
        
        /// <comentario>
        /// 
        ///                         Identificador da TAG a ser assinada.
        ///                         Será atribuído pelo aplicativo de assinatura.
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="ID")]
        public string Id { get; set; }
        
        public eSocialEvtTabOperPort() {
            this.infoOperPortuario = new eSocialEvtTabOperPortInfoOperPortuario();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro();
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTabOperPort/v02_05_00")]
    public class eSocialEvtTabOperPortInfoOperPortuario : IeSocialEvtTabOperPortInfoOperPortuario {
        [System.Xml.Serialization.XmlElementAttribute("inclusao")]
        public eSocialEvtTabOperPortInfoOperPortuarioInclusao inclusao { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("alteracao")]
        public eSocialEvtTabOperPortInfoOperPortuarioAlteracao alteracao { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("exclusao")]
        public eSocialEvtTabOperPortInfoOperPortuarioExclusao exclusao { get; set; }
        
        public eSocialEvtTabOperPortInfoOperPortuario() {
            this.inclusao = new eSocialEvtTabOperPortInfoOperPortuarioInclusao();
            this.alteracao = new eSocialEvtTabOperPortInfoOperPortuarioAlteracao();
            this.exclusao = new eSocialEvtTabOperPortInfoOperPortuarioExclusao();
        }
        
        public bool ShouldSerializeinclusao() {
            return !string.IsNullOrWhiteSpace(this.inclusao.ideOperPortuario.iniValid);
        }
        
        public bool ShouldSerializealteracao() {
            return !string.IsNullOrWhiteSpace(this.alteracao.ideOperPortuario.iniValid);
        }
        
        public bool ShouldSerializeexclusao() {
            return !string.IsNullOrWhiteSpace(this.exclusao.ideOperPortuario.iniValid);
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTabOperPort/v02_05_00")]
    public class eSocialEvtTabOperPortInfoOperPortuarioAlteracao : IeSocialEvtTabOperPortInfoOperPortuarioAlteracao {
        /// <comentario>
        /// 
        ///                         Informações de identificação do Operador da Alteração.
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("ideOperPortuario")]
        public TIdeOperPortuario ideOperPortuario { get; set; }
        
        /// <comentario>
        /// 
        ///                         Informações sobre RAT e FAP em período
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("dadosOperPortuario")]
        public TDadosOperPortuario dadosOperPortuario { get; set; }
        
        /// <comentario>
        /// 
        ///                         Alteração do período de validade das informações
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("novaValidade")]
        public GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade { get; set; }
        
        public eSocialEvtTabOperPortInfoOperPortuarioAlteracao() {
            this.novaValidade = new GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade();
            this.dadosOperPortuario = new TDadosOperPortuario();
            this.ideOperPortuario = new TIdeOperPortuario();
        }
        
        public bool ShouldSerializenovaValidade() {
            return !string.IsNullOrWhiteSpace(this.novaValidade.iniValid);
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTabOperPort/v02_05_00")]
    public class eSocialEvtTabOperPortInfoOperPortuarioInclusao : IeSocialEvtTabOperPortInfoOperPortuarioInclusao1 {
        /// <comentario>
        /// 
        ///                         Informações de identificação do Operador na Inclusão.
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("ideOperPortuario")]
        public TIdeOperPortuario ideOperPortuario { get; set; }
        
        /// <comentario>
        /// 
        ///                         Informações sobre RAT e FAP em período
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute("dadosOperPortuario")]
        public TDadosOperPortuario dadosOperPortuario { get; set; }
        
        public eSocialEvtTabOperPortInfoOperPortuarioInclusao() {
            this.dadosOperPortuario = new TDadosOperPortuario();
            this.ideOperPortuario = new TIdeOperPortuario();
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTabOperPort/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace="http://www.esocial.gov.br/schema/evt/evtTabOperPort/v02_05_00", IsNullable=false)]
    public class S1080 : EventoBase, IeSocial, IEventoEsocial, IS1080 {
        /// <comentario>
        /// 
        ///                         Evento de Alteração de Tabela de operador portuário / órgão gestor de mão de obra.
        ///                     
        /// </comentario>
        public eSocialEvtTabOperPort evtTabOperPort { get; set; }
        
        public S1080() {
            this.evtTabOperPort = new eSocialEvtTabOperPort();
        }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.esocial.gov.br/schema/evt/evtTabOperPort/v02_05_00")]
    public class TDadosOperPortuario : ITDadosOperPortuario {
        /// <comentario>
        /// 
        ///                         Alíquota do RAT para enquadrar os estabelecimentos ou unidades da empresa
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute(DataType="nonNegativeInteger")]
        public string aliqRat { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="decimal")]
        public decimal fap { get; set; }
        
        /// <comentario>
        /// 
        ///                         Alíquota do RAT com a multiplicação do FAP
        ///                     
        /// </comentario>
        [System.Xml.Serialization.XmlElementAttribute(DataType="decimal")]
        public decimal aliqRatAjust { get; set; }
    }
}
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.esocial.gov.br/schema/evt/evtTabOperPort/v02_05_00")]
    public class TIdeOperPortuario : ITIdeOperPortuario {
        
        /// <comentario>
        /// 
        ///                     Número de inscrição do Operador Portuário no CNPJ
        ///                 </comentario>
        public string cnpjOpPortuario { get; set; }
        
        /// <comentario>
        /// 
        ///                     Informar as informações como estão no [Ideperiodo] da [Alteração]
        ///                 </comentario>
        [System.Xml.Serialization.XmlElementAttribute()]
        public string iniValid { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute()]
        public string fimValid { get; set; }
    }
}
