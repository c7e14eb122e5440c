namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205
{
    #region Usings

    using System;
    using System.Xml.Serialization;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.ComponentModel;
    using System.ComponentModel.DataAnnotations;
    using System.Collections.Generic;
    using GARMETIX.eSocial.Layouts.Comuns;

    #endregion

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v_S_01_00_00")]
    public class eSocialEvtAltCadastral : IeSocialEvtAltCadastral
    {

        /// <remarks/>
        public TIdeEveTrab ideEvento { get; set; }

        /// <remarks/>
        public TEmpregador ideEmpregador { get; set; }

        /// <remarks/>
        public eSocialEvtAltCadastralIdeTrabalhador ideTrabalhador { get; set; }

        /// <remarks/>
        public eSocialEvtAltCadastralAlteracao alteracao { get; set; }

        /// <remarks/>
        [XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtAltCadastral()
        {
            alteracao = new eSocialEvtAltCadastralAlteracao();
            ideTrabalhador = new eSocialEvtAltCadastralIdeTrabalhador();
            ideEmpregador = new TEmpregador();
            ideEvento = new TIdeEveTrab();
        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v_S_01_00_00")]
    public class eSocialEvtAltCadastralAlteracao : IeSocialEvtAltCadastralAlteracao
    {

        /// <remarks/>
        [XmlElementAttribute(DataType = "date")]
        public System.DateTime dtAlteracao { get; set; }

        /// <remarks/>
        public eSocialEvtAltCadastralAlteracaoDadosTrabalhador dadosTrabalhador { get; set; }

        public eSocialEvtAltCadastralAlteracao()
        {
            dadosTrabalhador = new eSocialEvtAltCadastralAlteracaoDadosTrabalhador();
        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v_S_01_00_00")]
    public class eSocialEvtAltCadastralAlteracaoDadosTrabalhador : IeSocialEvtAltCadastralAlteracaoDadosTrabalhador
    {

        /// <remarks/>
        public string nmTrab { get; set; }

        /// <remarks/>
        public string sexo { get; set; }

        /// <remarks/>
        public sbyte racaCor { get; set; }

        /// <remarks/>
        public sbyte estCiv { get; set; }

        /// <remarks/>
        public string grauInstr { get; set; }

        /// <remarks/>
        public string nmSoc { get; set; }

        /// <remarks/>
        public string paisNac { get; set; }

        /// <remarks/>
        public eSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco endereco { get; set; }

        /// <remarks/>
        public TTrabEstrang trabImig { get; set; }

        public bool ShouldSerializetrabImig()
        {
            return !string.IsNullOrWhiteSpace(trabImig.casadoBr) || trabImig.dtChegada != DateTime.MinValue;
        }

        /// <remarks/>
        public eSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }

        public bool ShouldSerializeinfoDeficiencia()
        {
            return !string.IsNullOrWhiteSpace(infoDeficiencia.defFisica);
        }

        /// <remarks/>
        [XmlElementAttribute("dependente")]
        public List<TDependente> dependente { get; set; }

        /// <remarks/>
        public TContato contato { get; set; }

        public bool ShouldSerializecontato()
        {
            return
                !string.IsNullOrWhiteSpace(contato.fonePrinc)||
                !string.IsNullOrWhiteSpace(contato.foneAlternat) ||
                !string.IsNullOrWhiteSpace(contato.fonePrinc) ||
                !string.IsNullOrWhiteSpace(contato.foneAlternat)
                 ;
        }

        public eSocialEvtAltCadastralAlteracaoDadosTrabalhador()
        {
            contato = new TContato();
            dependente = new List<TDependente>();
            infoDeficiencia = new eSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia();
            trabImig = new TTrabEstrang();
            endereco = new eSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco();

        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v_S_01_00_00")]
    public class eSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco : IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco
    {

        /// <remarks/>
        public TEnderecoBrasil brasil { get; set; }

        public bool ShouldSerializebrasil()
        {
            return !string.IsNullOrWhiteSpace(brasil.dscLograd);
        }

        /// <remarks/>
        public TEnderecoExterior exterior { get; set; }

        public bool ShouldSerializeexterior()
        {
            return !string.IsNullOrWhiteSpace(exterior.dscLograd);
        }

        public eSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco()
        {
            brasil = new TEnderecoBrasil();
            exterior = new TEnderecoExterior();
        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v_S_01_00_00")]
    public class eSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia : IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia
    {

        /// <remarks/>
        [RegularExpression("[N|S]")]
        public string defFisica { get; set; }

        /// <remarks/>
        [RegularExpression("[N|S]")]
        public string defVisual { get; set; }

        /// <remarks/>
        [RegularExpression("[N|S]")]
        public string defAuditiva { get; set; }

        /// <remarks/>
        [RegularExpression("[N|S]")]
        public string defMental { get; set; }

        /// <remarks/>
        [RegularExpression("[N|S]")]
        public string defIntelectual { get; set; }

        /// <remarks/>
        [RegularExpression("[N|S]")]
        public string reabReadap { get; set; }

        /// <remarks/>
        [RegularExpression("[N|S]")]
        public string infoCota { get; set; }

        /// <remarks/>
        [StringLength(255, MinimumLength = 3)]
        public string observacao { get; set; }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    [SerializableAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v_S_01_00_00")]
    [XmlRootAttribute(ElementName = "eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v_S_01_00_00", IsNullable = false)]
    public class S2205 : EventoBase, IeSocial, IEventoEsocial, IS2205
    {
        /// <remarks/>
        public eSocialEvtAltCadastral evtAltCadastral { get; set; }

        public S2205()
        {
            evtAltCadastral = new eSocialEvtAltCadastral();
        }
    }
}
