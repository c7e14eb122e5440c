using System;
using System.ComponentModel.DataAnnotations;
using System.Diagnostics;
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306
{
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    public class eSocialEvtTSVAltContr : IeSocialEvtTSVAltContr
    {

        public TIdeEveTrab ideEvento
        {
            get; set;
        }

        public TEmpregador ideEmpregador
        {
            get; set;
        }

        public eSocialEvtTSVAltContrIdeTrabSemVinculo ideTrabSemVinculo
        {
            get; set;
        }

        public eSocialEvtTSVAltContrInfoTSVAlteracao infoTSVAlteracao
        {
            get; set;
        }

        public eSocialEvtTSVAltContr()
        {
            this.ideEvento = new TIdeEveTrab();
            this.ideEmpregador = new TEmpregador();
            this.ideTrabSemVinculo = new eSocialEvtTSVAltContrIdeTrabSemVinculo();
            this.infoTSVAlteracao = new eSocialEvtTSVAltContrInfoTSVAlteracao();
        }

        [System.Xml.Serialization.XmlAttributeAttribute(DataType="ID")]
        public string Id
        {
            get; set;
        }
    }

    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    public class eSocialEvtTSVAltContrIdeTrabSemVinculo : IeSocialEvtTSVAltContrIdeTrabSemVinculo
    {
        [RegularExpression(@"\d{11}")]
        public string cpfTrab { get; set; }

        [RegularExpression(@"\d{3}")]
        public string codCateg { get; set; }

        public string matricula { get; set; }
    }

    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracao : IeSocialEvtTSVAltContrInfoTSVAlteracao
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtAlteracao
        {
            get; set;
        }

        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares infoComplementares { get; set; }

        public eSocialEvtTSVAltContrInfoTSVAlteracao()
        {
            this.infoComplementares = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares();
        }
    }

    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares
    {
        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao cargoFuncao
        {
            get; set;
        }

        public TRemun remuneracao
        {
            get; set;
        }
        public bool ShouldSerializeremuneracao()
        {
            return (this.remuneracao.vrSalFx > decimal.Zero);
        }

        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario infoEstagiario { get; set; }

        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoTrabCedido infoTrabCedido { get; set; }

        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoMandElet infoMandElet { get; set; }

        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares()
        {
            this.infoEstagiario = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario();
            this.remuneracao = new TRemun();
            this.cargoFuncao = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao();
            this.infoTrabCedido = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoTrabCedido();
            this.infoMandElet = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoMandElet();
        }

        public bool ShouldSerializeinfoEstagiario()
        {
            return !string.IsNullOrWhiteSpace(this.infoEstagiario.natEstagio);
        }

        public bool ShouldSerializeinfoTrabCedido()
        {
            return this.infoTrabCedido.tpRegPrev > 0 && !this.ShouldSerializeinfoEstagiario();
        }

        public bool ShouldSerializeinfoMandElet()
        {
            return (!string.IsNullOrWhiteSpace(this.infoMandElet.indRemunCargo) || this.infoMandElet.tpRegPrev > 0)
                && !this.ShouldSerializeinfoEstagiario()
                && !this.ShouldSerializeinfoTrabCedido();
        }
    }

    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao
    {
        public string nmCargo { get; set; }

        public string CBOCargo { get; set; }
        public bool ShouldSerializeCBOCargo()
        {
            return !string.IsNullOrWhiteSpace(this.CBOCargo);
        }

        public string nmFuncao { get; set; }

        public string CBOFuncao { get; set; }
        public bool ShouldSerializeCBOFuncao()
        {
            return !string.IsNullOrWhiteSpace(this.CBOFuncao);
        }
    }

    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario
    {
        public string natEstagio { get; set; }

        [RegularExpression(@"\d")]
        public sbyte nivEstagio { get; set; }

        [StringLength(50)]
        public string areaAtuacao { get; set; }
        public bool ShouldSerializeareaAtuacao()
        {
            return !string.IsNullOrWhiteSpace(this.areaAtuacao);
        }

        [StringLength(30, MinimumLength = 1)]
        public string nrApol { get; set; }
        public bool ShouldSerializenrApol()
        {
            return !string.IsNullOrWhiteSpace(this.nrApol);
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtPrevTerm { get; set; }
        public bool ShouldSerializedtPrevTerm()
        {
            return (System.DateTime.MinValue != this.dtPrevTerm);
        }

        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino instEnsino { get; set; }

        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao ageIntegracao { get; set; }
        public bool ShouldSerializeageIntegracao()
        {
            return !string.IsNullOrWhiteSpace(this.ageIntegracao.cnpjAgntInteg);
        }

        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio supervisorEstagio { get; set; }
        public bool ShouldSerializesupervisorEstagio()
        {
            return !string.IsNullOrWhiteSpace(this.supervisorEstagio.cpfSupervisor);
        }

        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario()
        {
            this.supervisorEstagio = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio();
            this.ageIntegracao = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao();
            this.instEnsino = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino();
        }
    }

    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino
    {
        [RegularExpression(@"\d{8,14}")]
        public string cnpjInstEnsino { get; set; }
        public bool ShouldSerializecnpjInstEnsino()
        {
            return !string.IsNullOrWhiteSpace(this.cnpjInstEnsino);
        }

        [StringLength(100, MinimumLength = 2)]
        public string nmRazao { get; set; }
        public bool ShouldSerializenmRazao()
        {
            return !string.IsNullOrWhiteSpace(this.nmRazao);
        }

        [StringLength(80, MinimumLength = 1)]
        public string dscLograd { get; set; }
        public bool ShouldSerializedscLograd()
        {
            return !string.IsNullOrWhiteSpace(this.dscLograd);
        }

        [StringLength(10, MinimumLength = 1)]
        public string nrLograd { get; set; }
        public bool ShouldSerializednrLograd()
        {
            return !string.IsNullOrWhiteSpace(this.nrLograd);
        }

        [StringLength(60, MinimumLength = 1)]
        public string bairro { get; set; }
        public bool ShouldSerializebairro()
        {
            return !string.IsNullOrWhiteSpace(this.bairro);
        }

        [RegularExpression(@"\d{8}")]
        public string cep { get; set; }
        public bool ShouldSerializecep()
        {
            return !string.IsNullOrWhiteSpace(this.cep);
        }

        public string codMunic { get; set; }
        public bool ShouldSerializecodMunic()
        {
            return !string.IsNullOrWhiteSpace(this.codMunic);
        }

        public string uf { get; set; }
        public bool ShouldSerializeuf()
        {
            return !string.IsNullOrWhiteSpace(this.uf);
        }
    }

    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio
    {
        [RegularExpression(@"\d{11}")]
        public string cpfSupervisor { get; set; }
        public bool ShouldSerializecpfSupervisor()
        {
            return !string.IsNullOrWhiteSpace(this.cpfSupervisor);
        }
    }

    [System.Serializable()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute(ElementName = "eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00", IsNullable = false)]
    [System.ComponentModel.DesignerCategory("code")]
    public class S2306 : EventoBase, IeSocial, IEventoEsocial, IS2306
    {
        public eSocialEvtTSVAltContr evtTSVAltContr
        {
            get;
            set;
        }

        public S2306()
        {
            this.evtTSVAltContr = new eSocialEvtTSVAltContr();
        }
    }
}
