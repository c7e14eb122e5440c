namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2306 {
  using System.Xml.Serialization;
  using System.ComponentModel;
  using System.ComponentModel.DataAnnotations;

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
  [System.Diagnostics.DebuggerStepThroughAttribute()]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario {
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

    public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino instEnsino { get; set; }

    public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao ageIntegracao { get; set; }
    public bool ShouldSerializeageIntegracao () {
      return !string.IsNullOrWhiteSpace (ageIntegracao.cnpjAgntInteg);
    }

    public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio supervisorEstagio { get; set; }
    public bool ShouldSerializesupervisorEstagio () {
      return !string.IsNullOrWhiteSpace (supervisorEstagio.cpfSupervisor);
    }

    public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario () {
      supervisorEstagio = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio ();
      ageIntegracao = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao ();
      instEnsino = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino ();

    }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
  [System.Diagnostics.DebuggerStepThroughAttribute()]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao {
    [RegularExpression(@"\d{8,14}")]
    public string cnpjAgntInteg { get; set; }

    [StringLength(100, MinimumLength = 2)]
    public string nmRazao { get; set; }

    [StringLength(80, MinimumLength = 1)]
    public string dscLograd { get; set; }
    public bool ShouldSerializedscLograd () {
      return !string.IsNullOrWhiteSpace (dscLograd);
    }

    [StringLength(10, MinimumLength = 1)]
    public string nrLograd { get; set; }
    public bool ShouldSerializenrLograd () {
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
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
  [System.Diagnostics.DebuggerStepThroughAttribute()]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino {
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
    public bool ShouldSerializeuf () {
      return !string.IsNullOrWhiteSpace (uf);
    }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
  [System.Diagnostics.DebuggerStepThroughAttribute()]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v02_05_00")]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio {
    [RegularExpression(@"\d{11}")]
    public string cpfSupervisor { get; set; }

    [StringLength(70, MinimumLength = 2)]
    public string nmSuperv { get; set; }
  }

  [System.SerializableAttribute()]
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
  [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v02_05_00")]
  [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v02_05_00", IsNullable = false)]
  [System.ComponentModel.DesignerCategoryAttribute("code")]
  public partial class S2306 : EventoBase, IeSocial, IEventoEsocial, IS2306 {
    public S2306 () {
      evtTSVAltContr = new eSocialEvtTSVAltContr ();
    }
    public eSocialEvtTSVAltContr evtTSVAltContr { get; set; }
  }
}
