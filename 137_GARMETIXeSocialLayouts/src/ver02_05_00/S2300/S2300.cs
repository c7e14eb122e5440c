namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2300 {
  using System.Xml.Serialization;
  using System.ComponentModel;
  using System.ComponentModel.DataAnnotations;

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.Xml.Serialization.XmlRootAttribute(Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00", IsNullable = false)]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocial : IeSocial {
    public eSocial () {
      evtTSVInicio = new eSocialEvtTSVInicio ();
    }
    public eSocialEvtTSVInicio evtTSVInicio { get; set; }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicio : IeSocialEvtTSVInicio {
    public eSocialEvtTSVInicio () {
      infoTSVInicio = new eSocialEvtTSVInicioInfoTSVInicio ();
      trabalhador = new eSocialEvtTSVInicioTrabalhador ();
      ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador ();
      ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab ();
    }

    public GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab ideEvento { get; set; }

    public GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }

    public eSocialEvtTSVInicioTrabalhador trabalhador { get; set; }

    public eSocialEvtTSVInicioInfoTSVInicio infoTSVInicio { get; set; }

    [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
    public string Id { get; set; }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicioInfoTSVInicio : IeSocialEvtTSVInicioInfoTSVInicio {
    public eSocialEvtTSVInicioInfoTSVInicio () {
      termino = new eSocialEvtTSVInicioInfoTSVInicioTermino ();
      afastamento = new eSocialEvtTSVInicioInfoTSVInicioAfastamento ();
      infoComplementares = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementares ();
    }
    [RegularExpression(@"[N|S]")]
    public string cadIni { get; set; }

    [System.Xml.Serialization.XmlElementAttribute(DataType = "integer")]
    [RegularExpression(@"\d{3}")]
    public string codCateg { get; set; }

    [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
    public System.DateTime dtInicio { get; set; }

    [RegularExpression(@"\d")]
    public sbyte natAtividade { get; set; }
    public bool ShouldSerializenatAtividade () {
      return natAtividade > 0;
    }

    public eSocialEvtTSVInicioInfoTSVInicioInfoComplementares infoComplementares { get; set; }
    public bool ShouldSerializeinfoComplementares () {
      return !string.IsNullOrWhiteSpace (infoComplementares.cargoFuncao.codCargo)
        || infoComplementares.remuneracao.vrSalFx != new decimal (-1, -1, -1, true, 0)
        || !string.IsNullOrWhiteSpace (infoComplementares.fgts.opcFGTS)
        || !string.IsNullOrWhiteSpace (infoComplementares.infoTrabCedido.categOrig)
        || !string.IsNullOrWhiteSpace (infoComplementares.infoEstagiario.natEstagio);
    }

    public eSocialEvtTSVInicioInfoTSVInicioAfastamento afastamento { get; set; }
    public bool ShouldSerializeafastamento () {
      return afastamento.dtIniAfast != System.DateTime.MinValue;
    }

    public eSocialEvtTSVInicioInfoTSVInicioTermino termino { get; set; }
    public bool ShouldSerializetermino () {
      return termino.dtTerm != System.DateTime.MinValue;
    }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicioInfoTSVInicioAfastamento : IeSocialEvtTSVInicioInfoTSVInicioAfastamento {
    [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
    public System.DateTime dtIniAfast { get; set; }

    [RegularExpression(@"\d{2}")]
    public string codMotAfast { get; set; }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementares : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementares {
    public eSocialEvtTSVInicioInfoTSVInicioInfoComplementares () {
      cargoFuncao = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao ();
      remuneracao = new GARMETIX.eSocial.Layouts.Comuns.TRemun ();
      fgts = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts ();
      infoTrabCedido = new GARMETIX.eSocial.Layouts.Comuns.TCessaoTrab ();
      infoEstagiario = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario ();
    }

    public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao cargoFuncao { get; set; }

    public GARMETIX.eSocial.Layouts.Comuns.TRemun remuneracao { get; set; }

    public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts fgts { get; set; }

    public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical infoDirigenteSindical { get; set; }

    public GARMETIX.eSocial.Layouts.Comuns.TCessaoTrab infoTrabCedido { get; set; }

    public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario infoEstagiario { get; set; }
    public bool ShouldSerializeinfoEstagiario () {
      return !string.IsNullOrWhiteSpace (infoEstagiario.natEstagio);
    }

    public bool ShouldSerializeinfoTrabCedido () {
      return !string.IsNullOrWhiteSpace (infoTrabCedido.categOrig)
        && (infoTrabCedido.infOnus == 1 || infoTrabCedido.infOnus == 2);
    }
    public bool ShouldSerializefgts () {
      return !string.IsNullOrWhiteSpace (fgts.opcFGTS);
    }
    public bool ShouldSerializeremuneracao () {
      return remuneracao.vrSalFx > decimal.Zero && remuneracao.undSalFixo != 7
        || remuneracao.vrSalFx == decimal.Zero && remuneracao.undSalFixo == 7;
    }
    public bool ShouldSerializecargoFuncao () {
      return !string.IsNullOrWhiteSpace (cargoFuncao.codCargo);
    }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao {

    [StringLength(30, MinimumLength = 1)]
    public string codCargo { get; set; }

    [StringLength(30, MinimumLength = 1)]
    public string codFuncao { get; set; }
    public bool ShouldSerializecodFuncao () {
      return !string.IsNullOrWhiteSpace (codFuncao);
    }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts {

    [System.Xml.Serialization.XmlElementAttribute(DataType = "integer")]
    [RegularExpression(@"\d")]
    public string opcFGTS { get; set; }

    [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
    public System.DateTime dtOpcFGTS { get; set; }
    public bool ShouldSerializedtOpcFGTS () {
      return dtOpcFGTS != System.DateTime.MinValue;
    }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical {

    [System.Xml.Serialization.XmlElementAttribute(DataType = "integer")]
    [RegularExpression(@"\d{3}")]
    public string categOrig { get; set; }

    [RegularExpression(@"\d{8,14}")]
    public string cnpjOrigem { get; set; }
    public bool ShouldSerializecnpjOrigem () {
      return !string.IsNullOrWhiteSpace (cnpjOrigem);
    }

    [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
    public System.DateTime dtAdmOrig { get; set; }
    public bool ShouldSerializedtAdmOrig () {
      return dtAdmOrig != System.DateTime.MinValue;
    }

    [StringLength(30, MinimumLength = 1)]
    public string matricOrig { get; set; }
    public bool ShouldSerializematricOrig () {
      return !string.IsNullOrWhiteSpace (matricOrig);
    }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario {
    public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario () {
      supervisorEstagio = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio ();
      ageIntegracao = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao ();
      instEnsino = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino ();
    }
    public string natEstagio { get; set; }

    [RegularExpression(@"\d")]
    public sbyte nivEstagio { get; set; }

    [StringLength(50)]
    public string areaAtuacao { get; set; }
    public bool ShouldSerializeareaAtuacao () {
      return !string.IsNullOrWhiteSpace (areaAtuacao);
    }

    [StringLength(30, MinimumLength = 1)]
    public string nrApol { get; set; }
    public bool ShouldSerializenrApolo () {
      return !string.IsNullOrWhiteSpace (nrApol);
    }

    public decimal vlrBolsa { get; set; }
    public bool ShouldSerializevlrBolsa () {
      return new decimal (-1, -1, -1, true, 0) != vlrBolsa;
    }

    [XmlElement(DataType = "date")]
    public System.DateTime dtPrevTerm { get; set; }
    public bool ShouldSerializedtPrevTerm () {
      return System.DateTime.MinValue != dtPrevTerm;
    }


    public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino instEnsino { get; set; }

    public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao ageIntegracao { get; set; }
    public bool ShouldSerializeageIntegracao () {
      return !string.IsNullOrWhiteSpace (ageIntegracao.cnpjAgntInteg);
    }

    public eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio supervisorEstagio { get; set; }
    public bool ShouldSerializesupervisorEstagio () {
      return !string.IsNullOrWhiteSpace (supervisorEstagio.cpfSupervisor);
    }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao {

    [RegularExpression(@"\d{8,14}")]
    public string cnpjAgntInteg { get; set; }

    [StringLength(100, MinimumLength = 2)]
    public string nmRazao { get; set; }

    [StringLength(80, MinimumLength = 1)]
    public string dscLograd { get; set; }

    [StringLength(10, MinimumLength = 1)]
    public string nrLograd { get; set; }

    [StringLength(60, MinimumLength = 1)]
    public string bairro { get; set; }
    public bool ShouldSerializebairro () {
      return !string.IsNullOrWhiteSpace (bairro);
    }

    [RegularExpression(@"\d{8}")]
    public string cep { get; set; }

    [System.Xml.Serialization.XmlElementAttribute(DataType = "integer")]
    public string codMunic { get; set; }
    public bool ShouldSerializecodMunic () {
      return !string.IsNullOrWhiteSpace (codMunic);
    }

    public string uf { get; set; }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino {

    [RegularExpression(@"\d{8,14}")]
    public string cnpjInstEnsino { get; set; }
    public bool ShouldSerializecnpjInstEnsino () {
      return !string.IsNullOrWhiteSpace (cnpjInstEnsino);
    }

    [StringLength(100, MinimumLength = 2)]
    public string nmRazao { get; set; }
    public bool ShouldSerializenmRazao () {
      return !string.IsNullOrWhiteSpace (nmRazao);
    }

    [StringLength(80, MinimumLength = 1)]
    public string dscLograd { get; set; }
    public bool ShouldSerializedscLograd () {
      return !string.IsNullOrWhiteSpace (dscLograd);
    }

    [StringLength(10, MinimumLength = 1)]
    public string nrLograd { get; set; }
    public bool ShouldSerializednrLograd () {
      return !string.IsNullOrWhiteSpace (nrLograd);
    }

    [StringLength(60, MinimumLength = 1)]
    public string bairro { get; set; }
    public bool ShouldSerializebairro () {
      return !string.IsNullOrWhiteSpace (bairro);
    }

    [RegularExpression(@"\d{8}")]
    public string cep { get; set; }
    public bool ShouldSerializecep () {
      return !string.IsNullOrWhiteSpace (cep);
    }

    [System.Xml.Serialization.XmlElementAttribute(DataType = "integer")]
    public string codMunic { get; set; }
    public bool ShouldSerializecodMunic () {
      return !string.IsNullOrWhiteSpace (codMunic);
    }

    public string uf { get; set; }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio {

    [RegularExpression(@"\d{11}")]
    public string cpfSupervisor { get; set; }

    [StringLength(70, MinimumLength = 2)]
    public string nmSuperv { get; set; }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVInicioInfoTSVInicioTermino : IeSocialEvtTSVInicioInfoTSVInicioTermino {

    [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
    public System.DateTime dtTerm { get; set; }
  }
}
