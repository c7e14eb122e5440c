using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300
{
    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioInfoTSVInicioAfastamento : IeSocialEvtTSVInicioInfoTSVInicioAfastamento
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtIniAfast { get; set; }

        [RegularExpression(@"\d{2}")]
        public string codMotAfast { get; set; }
    }
    
    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementares : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementares
    {
        public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario infoEstagiario { get; set; }
        public bool ShouldSerializeinfoEstagiario() 
        {
            return string.IsNullOrWhiteSpace(infoEstagiario.natEstagio) == false;
        }

        public TCessaoTrab infoTrabCedido { get; set; }
        public bool ShouldSerializeinfoTrabCedido()
        {
            return string.IsNullOrWhiteSpace(infoTrabCedido.categOrig) == false && (infoTrabCedido.infOnus == 1 || infoTrabCedido.infOnus == 2);
        }

        public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts fgts { get; set; }
        public bool ShouldSerializefgts() 
        {
            return fgts.dtOpcFGTS != DateTime.MinValue;
        }
        
        public TRemun remuneracao { get; set; }
        public bool ShouldSerializeremuneracao() 
        {
            return (remuneracao.vrSalFx > 0 && remuneracao.undSalFixo != 7) || (remuneracao.vrSalFx == 0 && remuneracao.undSalFixo == 7);
        }

        public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao cargoFuncao { get; set; }
        public bool ShouldSerializecargoFuncao() 
        {
            return string.IsNullOrWhiteSpace(cargoFuncao.nmCargo) == false;
        }
        
        public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoMandElet infoMandElet { get; set; }
        public bool ShouldSerializeinfoMandElet()
        {
            return string.IsNullOrWhiteSpace(infoMandElet.indRemunCargo) == false || infoMandElet.tpRegTrab > 0 || infoMandElet.tpRegPrev > 0;
        }

        public eSocialEvtTSVInicioInfoTSVInicioInfoComplementares()
        {
            cargoFuncao = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao();
            infoMandElet = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoMandElet();
            remuneracao = new TRemun();
            fgts = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts();
            infoEstagiario = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario();
            infoTrabCedido = new TCessaoTrab();
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao
    {
        public string nmCargo { get; set; }
        
        public string CBOCargo { get; set; }

        public string nmFuncao { get; set; }

        public string CBOFuncao { get; set; }

        public bool ShouldSerializeNmCargo()
        {
            return string.IsNullOrWhiteSpace(nmCargo) == false;
        }

        public bool ShouldSerializeNmFuncao()
        {
            return string.IsNullOrWhiteSpace(nmFuncao) == false;
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtOpcFGTS { get; set; }

        public bool ShouldSerializedtOpcFGTS()
        {
            return dtOpcFGTS != DateTime.MinValue;
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical
    {
        public int categOrig { get; set; }
        public bool ShouldSerializecategOrig()
        {
            return categOrig > 0;
        }

        public int? tpInsc { get; set; }

        public bool ShouldSerializetpInsc()
        {
            return tpInsc > 0;
        }

        [StringLength(14)]
        public string nrInsc { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtAdmOrig { get; set; }

        [StringLength(30, MinimumLength = 1)]
        public string matricOrig { get; set; }
        
        public int? tpRegTrab { get; set; }
        
        public int tpRegPrev { get; set; }
        public bool ShouldSerializetpRegPrev()
        {
            return tpRegPrev > 0;
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario
    {
        public string natEstagio { get; set; }

        [RegularExpression(@"\d")]
        public sbyte nivEstagio { get; set; }

        [StringLength(50)]
        public string areaAtuacao { get; set; }
        public bool ShouldSerializeareaAtuacao()
        {
            return string.IsNullOrWhiteSpace(areaAtuacao) == false;
        }

        [StringLength(30, MinimumLength = 1)]
        public string nrApol { get; set; }
        public bool ShouldSerializenrApolo() 
        {
            return string.IsNullOrWhiteSpace(nrApol) == false;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtPrevTerm { get; set; }
        public bool ShouldSerializedtPrevTerm() 
        {
            return DateTime.MinValue != dtPrevTerm;
        }

        public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino instEnsino { get; set; }
        public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao ageIntegracao { get; set; }
        public bool ShouldSerializeageIntegracao()
        {
            return string.IsNullOrWhiteSpace(ageIntegracao.cnpjAgntInteg) == false;
        }

        public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio supervisorEstagio { get; set; }
        public bool ShouldSerializesupervisorEstagio()
        {
            return string.IsNullOrWhiteSpace(supervisorEstagio.cpfSupervisor) == false;
        }

        public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario()
        {
            supervisorEstagio = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio();
            ageIntegracao = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao();
            instEnsino = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino();
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino
    {
        [RegularExpression(@"\d{8,14}")]
        public string cnpjInstEnsino { get; set; }

        public bool ShouldSerializecnpjInstEnsino()
        {
            return string.IsNullOrWhiteSpace(cnpjInstEnsino) == false;
        }

        [StringLength(100, MinimumLength = 2)]
        public string nmRazao { get; set; }

        public bool ShouldSerializenmRazao()
        {
            return string.IsNullOrWhiteSpace(nmRazao) == false;
        }

        [StringLength(80, MinimumLength = 1)]
        public string dscLograd { get; set; }

        public bool ShouldSerializedscLograd()
        {
            return string.IsNullOrWhiteSpace(dscLograd) == false;
        }

        [StringLength(10, MinimumLength = 1)]
        public string nrLograd { get; set; }

        public bool ShouldSerializednrLograd()
        {
            return string.IsNullOrWhiteSpace(nrLograd) == false;
        }

        [StringLength(60, MinimumLength = 1)]
        public string bairro { get; set; }

        public bool ShouldSerializebairro()
        {
            return string.IsNullOrWhiteSpace(bairro) == false;
        }

        [RegularExpression(@"\d{8}")]
        public string cep { get; set; }

        public bool ShouldSerializecep()
        {
            return string.IsNullOrWhiteSpace(cep) == false;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType="integer")]
        public string codMunic { get; set; }

        public bool ShouldSerializecodMunic()
        {
            return string.IsNullOrWhiteSpace(codMunic) == false;
        }

        public string uf { get; set; }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoMandElet : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoMandElet
    {
        [RegularExpression(@"[S|N]")]
        public string indRemunCargo { get; set; }
        public bool ShouldSerializeindRemunCargo()
        {
            return string.IsNullOrWhiteSpace(indRemunCargo) == false;
        }

        [RegularExpression(@"\d")]
        public sbyte tpRegTrab { get; set; }
        public bool ShouldSerializetpRegTrab()
        {
            return tpRegTrab > 0;
        }

        [RegularExpression(@"\d")]
        public sbyte tpRegPrev { get; set; }
        public bool ShouldSerializetpRegPrev()
        {
            return tpRegPrev > 0;
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioTrabalhador : IeSocialEvtTSVInicioTrabalhador
    {
        [RegularExpression(@"\d{11}")]
        [StringLength(11)]
        public string cpfTrab { get; set; }

        [StringLength(70, MinimumLength = 2)]
        public string nmTrab { get; set; }

        [RegularExpression(@"[F|M]")]
        public string sexo { get; set; }

        [RegularExpression(@"\d")]
        public sbyte racaCor { get; set; }

        [RegularExpression(@"\d")]
        public sbyte estCiv { get; set; }
        public bool ShouldSerializeestCiv()
        {
            return true;
        }

        [RegularExpression(@"\d{2}")]
        public string grauInstr { get; set; }

        [StringLength(70, MinimumLength = 2)]
        public string nmSoc { get; set; }
        public bool ShouldSerializenmSoc()
        {
            return string.IsNullOrWhiteSpace(nmSoc) == false;
        }

        public eSocialEvtTSVInicioTrabalhadorNascimento nascimento { get; set; }
        public eSocialEvtTSVInicioTrabalhadorEndereco endereco { get; set; }

        public TtrabImig trabImig { get; set; }
        public bool ShouldSerializetrabImig()
        {
            return trabImig.tmpResid != 0;
        }

        public TTrabEstrang trabEstrangeiro { get; set; }
        public bool ShouldSerializetrabEstrangeiro()
        {
            return trabEstrangeiro.classTrabEstrang > 0;
        }

        public eSocialEvtTSVInicioTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }
        public bool ShouldSerializeinfoDeficiencia()
        {
            return string.IsNullOrWhiteSpace(infoDeficiencia.defFisica) == false;
        }

        [System.Xml.Serialization.XmlElementAttribute("dependente")]
        public List<TDependente> dependente { get; set; }
        public bool ShouldSerializedependente()
        {
            return dependente != null && dependente.Count > 0;
        }

        public eSocialEvtTSVInicioTrabalhadorContato contato { get; set; }

        public eSocialEvtTSVInicioTrabalhador()
        {
            contato = new eSocialEvtTSVInicioTrabalhadorContato();
            dependente = new List<TDependente>();
            infoDeficiencia = new eSocialEvtTSVInicioTrabalhadorInfoDeficiencia();
            trabEstrangeiro = new TTrabEstrang();
            endereco = new eSocialEvtTSVInicioTrabalhadorEndereco();
            nascimento = new eSocialEvtTSVInicioTrabalhadorNascimento();
            trabImig = new TtrabImig();
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioTrabalhadorDocumentos : IeSocialEvtTSVInicioTrabalhadorDocumentos
    {
        public TCtps CTPS { get; set; }
        public bool ShouldSerializeCTPS()
        {
            return string.IsNullOrWhiteSpace(CTPS.nrCtps) == false;
        }

        public TRic RIC { get; set; }
        public bool ShouldSerializeRIC()
        {
            return string.IsNullOrWhiteSpace(RIC.nrRic) == false;
        }

        public TRg RG { get; set; }
        public bool ShouldSerializeRG()
        {
            return string.IsNullOrWhiteSpace(RG.nrRg) == false;
        }

        public TRne RNE { get; set; }
        public bool ShouldSerializeRNE()
        {
            return string.IsNullOrWhiteSpace(RNE.nrRne) == false;
        }

        public TOc OC { get; set; }
        public bool ShouldSerializeOC()
        {
            return string.IsNullOrWhiteSpace(OC.nrOc) == false;
        }

        public TCnh CNH { get; set; }
        public bool ShouldSerializeCNH()
        {
            return string.IsNullOrWhiteSpace(CNH.nrRegCnh) == false;
        }

        public eSocialEvtTSVInicioTrabalhadorDocumentos()
        {
            CNH = new TCnh();
            OC = new TOc();
            RNE = new TRne();
            RG = new TRg();
            RIC = new TRic();
            CTPS = new TCtps();
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioTrabalhadorEndereco : IeSocialEvtTSVInicioTrabalhadorEndereco
    {
        public TEnderecoBrasil brasil { get; set; }
        public bool ShouldSerializebrasil()
        {
            return string.IsNullOrWhiteSpace(brasil.dscLograd) == false;
        }

        public TEnderecoExterior exterior { get; set; }
        public bool ShouldSerializeexterior()
        {
            return string.IsNullOrWhiteSpace(exterior.dscLograd) == false;
        }

        public eSocialEvtTSVInicioTrabalhadorEndereco()
        {
            brasil = new TEnderecoBrasil();
            exterior = new TEnderecoExterior();
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioTrabalhadorInfoDeficiencia : IeSocialEvtTSVInicioTrabalhadorInfoDeficiencia
    {
        [RegularExpression(@"[N|S]")]
        public string defFisica { get; set; }

        [RegularExpression(@"[N|S]")]
        public string defVisual { get; set; }

        [RegularExpression(@"[N|S]")]
        public string defAuditiva { get; set; }

        [RegularExpression(@"[N|S]")]
        public string defMental { get; set; }

        [RegularExpression(@"[N|S]")]
        public string defIntelectual { get; set; }

        [RegularExpression(@"[N|S]")]
        public string reabReadap { get; set; }

        [StringLength(255, MinimumLength = 3)]
        public string observacao { get; set; }

        public bool ShouldSerializeobservacao()
        {
            return string.IsNullOrWhiteSpace(observacao) == false;
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public partial class eSocialEvtTSVInicioTrabalhadorNascimento : IeSocialEvtTSVInicioTrabalhadorNascimento
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtNascto { get; set; }

        public string paisNascto { get; set; }

        public string paisNac { get; set; }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00", IsNullable = false)]
    public partial class S2300 : EventoBase, IS2300
    {
        public eSocialEvtTSVInicio evtTSVInicio { get; set; }

        public S2300()
        {
            evtTSVInicio = new eSocialEvtTSVInicio();
        }
    }
}
