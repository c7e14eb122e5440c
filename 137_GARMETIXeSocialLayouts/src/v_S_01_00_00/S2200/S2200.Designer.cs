namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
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
    [GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    [XmlRootAttribute(Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00", IsNullable = false)]
    public class eSocial : IeSocial
    {
        public string XSDPathAndName
        {
            get
            {
                return this.GetType().Namespace.Replace(this.GetType().Name, "XSD.") + "evtAdmissao.xsd";
            }
        }
        /// <remarks/>
        public eSocialEvtAdmissao evtAdmissao { get; set; }

        public eSocial()
        {
            evtAdmissao = new eSocialEvtAdmissao();
        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissao : IeSocialEvtAdmissao
    {

        /// <remarks/>
        public TIdeEveTrab ideEvento { get; set; }

        /// <remarks/>
        public TEmpregador ideEmpregador { get; set; }

        /// <remarks/>
        public eSocialEvtAdmissaoTrabalhador trabalhador { get; set; }

        /// <remarks/>
        public eSocialEvtAdmissaoVinculo vinculo { get; set; }

        /// <remarks/>
        [XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtAdmissao()
        {
            vinculo = new eSocialEvtAdmissaoVinculo();
            trabalhador = new eSocialEvtAdmissaoTrabalhador();
            ideEmpregador = new TEmpregador();
            ideEvento = new TIdeEveTrab();
        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoTrabalhador : IeSocialEvtAdmissaoTrabalhador
    {
        [RegularExpression("\\d{11}")]
        public string cpfTrab { get; set; }

        [StringLength(70, MinimumLength = 2)]
        public string nmTrab { get; set; }

        [RegularExpression("[F|M]")]
        public string sexo { get; set; }

        [RegularExpression("\\d")]
        public byte racaCor { get; set; }

        public int estCiv
        {
            get
            {
                return _estCiv;
            }
            set
            {
                _estCiv = value;
            }
        }

        [RegularExpression("\\d")]
        private int _estCiv = int.MinValue;

        public bool ShouldSerializeestCiv()
        {
            return estCiv > int.MinValue;
        }

        [RegularExpression("\\d{2}")]
        public string grauInstr { get; set; }

        [StringLength(70, MinimumLength = 2)]
        public string nmSoc { get; set; }
        /// <remarks/>
        public eSocialEvtAdmissaoTrabalhadorNascimento nascimento { get; set; }

        /// <remarks/>
        public eSocialEvtAdmissaoTrabalhadorEndereco endereco { get; set; }

        /// <remarks/>
        public eSocialEvtAdmissaoTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }

        public bool ShouldSerializeinfoDeficiencia()
        {
            return !string.IsNullOrWhiteSpace(infoDeficiencia.defFisica);
        }

        [XmlElement()]
        public List<TDependente> dependente { get; set; }

        /// <remarks/>
        public TContato contato { get; set; }

        public bool ShouldSerializecontato()
        {
            return !string.IsNullOrWhiteSpace(contato.fonePrinc) || !string.IsNullOrWhiteSpace(contato.emailPrinc);
        }

        public eSocialEvtAdmissaoTrabalhador()
        {
            contato = new TContato();
            dependente = new List<TDependente>();
            infoDeficiencia = new eSocialEvtAdmissaoTrabalhadorInfoDeficiencia();
            endereco = new eSocialEvtAdmissaoTrabalhadorEndereco();
            nascimento = new eSocialEvtAdmissaoTrabalhadorNascimento();
        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoTrabalhadorEndereco : IeSocialEvtAdmissaoTrabalhadorEndereco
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

        public eSocialEvtAdmissaoTrabalhadorEndereco()
        {
            brasil = new TEnderecoBrasil();
            exterior = new TEnderecoExterior();
        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoTrabalhadorInfoDeficiencia : IeSocialEvtAdmissaoTrabalhadorInfoDeficiencia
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
    [GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoTrabalhadorNascimento : IeSocialEvtAdmissaoTrabalhadorNascimento
    {

        /// <remarks/>
        [XmlElementAttribute(DataType = "date")]
        public System.DateTime dtNascto { get; set; }

        /// <remarks/>
        public string paisNascto { get; set; }

        /// <remarks/>
        public string paisNac { get; set; }

        public eSocialEvtAdmissaoTrabalhadorNascimento()
        {
        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculo : IeSocialEvtAdmissaoVinculo
    {
        [StringLength(30, MinimumLength = 1)]
        public string matricula { get; set; }

        [RegularExpression("\\d")]
        public int tpRegTrab { get; set; }

        [RegularExpression("\\d")]
        public int tpRegPrev { get; set; }

        [RegularExpression("[N|S]")]
        public string cadIni { get; set; }

        /// <remarks/>
        public eSocialEvtAdmissaoVinculoInfoRegimeTrab infoRegimeTrab { get; set; }

        /// <remarks/>
        public TDadosContrato infoContrato { get; set; }

        /// <remarks/>
        public eSocialEvtAdmissaoVinculoSucessaoVinc sucessaoVinc { get; set; }

        public bool ShouldSerializesucessaoVinc()
        {
            return !string.IsNullOrWhiteSpace(sucessaoVinc.cnpjEmpregAnt);
        }

        /// <remarks/>
        public eSocialEvtAdmissaoVinculoTransfDom transfDom { get; set; }

        public bool ShouldSerializetransfDom()
        {
            return transfDom.dtTransf > DateTime.MinValue;
        }

        /// <remarks/>
        public eSocialEvtAdmissaoVinculoAfastamento afastamento { get; set; }

        public bool ShouldSerializeafastamento()
        {
            return afastamento.dtIniAfast > DateTime.MinValue && desligamento.dtDeslig == DateTime.MinValue;
        }

        /// <remarks/>
        public eSocialEvtAdmissaoVinculoDesligamento desligamento { get; set; }

        public bool ShouldSerializedesligamento()
        {
            return desligamento.dtDeslig > DateTime.MinValue;
        }

        /// <remarks/>
        public eSocialEvtAdmissaoVinculoCessao cessao { get; set; }

        public bool ShouldSerializecessao()
        {
            return cessao.dtIniCessao > DateTime.MinValue;
        }

        public eSocialEvtAdmissaoVinculo()
        {
            desligamento = new eSocialEvtAdmissaoVinculoDesligamento();
            afastamento = new eSocialEvtAdmissaoVinculoAfastamento();
            transfDom = new eSocialEvtAdmissaoVinculoTransfDom();
            sucessaoVinc = new eSocialEvtAdmissaoVinculoSucessaoVinc();
            infoContrato = new TDadosContrato();
            infoRegimeTrab = new eSocialEvtAdmissaoVinculoInfoRegimeTrab();
            cessao = new eSocialEvtAdmissaoVinculoCessao();
        }
    }
}
