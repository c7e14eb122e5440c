namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2300 {
    using GARMETIX.eSocial.Layouts.Comuns;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class eSocialEvtTSVInicioTrabalhador : IeSocialEvtTSVInicioTrabalhador {
        /// <remarks/>
        [RegularExpression("\\d{11}")]
        public string cpfTrab { get; set; }
        
        [StringLength(11)]
        public string nisTrab { get; set; }

        public bool ShouldSerializenisTrab()
        {
            return !string.IsNullOrWhiteSpace(nisTrab);
        }

        /// <remarks/>
        [StringLength(70, MinimumLength = 2)]
        public string nmTrab { get; set; }
        
        /// <remarks/>
        [RegularExpression("[F|M]")]
        public string sexo { get; set; }
        
        /// <remarks/>
        [RegularExpression("\\d")]
        public sbyte racaCor { get; set; }
        
        /// <remarks/>
        [RegularExpression("\\d")]
        public sbyte estCiv { get; set; }
        public bool ShouldSerializeestCiv()
        {
            sbyte _ = estCiv;
            return true;
        }

        /// <remarks/>
        [RegularExpression("\\d{2}")]
        public string grauInstr { get; set; }
        
        /// <remarks/>
        [StringLength(70, MinimumLength = 2)]
        public string nmSoc { get; set; }

        public bool ShouldSerializenmSoc()
        {
            return !string.IsNullOrWhiteSpace(nmSoc);
        }

        /// <remarks/>
        public eSocialEvtTSVInicioTrabalhadorNascimento nascimento { get; set; }
        
        /// <remarks/>
        public eSocialEvtTSVInicioTrabalhadorDocumentos documentos { get; set; }
        
        /// <remarks/>
        public eSocialEvtTSVInicioTrabalhadorEndereco endereco { get; set; }
        
        /// <remarks/>
        public TTrabEstrang trabEstrangeiro { get; set; }
        
        /// <remarks/>
        public eSocialEvtTSVInicioTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }
        public bool ShouldSerializeinfoDeficiencia()
        {
            return !string.IsNullOrWhiteSpace(infoDeficiencia.defFisica);
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("dependente")]
        public System.Collections.Generic.List<TDependente> dependente { get; set; }
        public bool ShouldSerializedependente()
        {
            return this.dependente != null && this.dependente.Count > 0;
        }

        /// <remarks/>
        public TContato contato { get; set; }
        public bool ShouldSerializecontato()
        {
            return !string.IsNullOrWhiteSpace(contato.emailAlternat) &&
                    !string.IsNullOrWhiteSpace(contato.emailPrinc) &&
                    !string.IsNullOrWhiteSpace(contato.foneAlternat) &&
                    !string.IsNullOrWhiteSpace(contato.fonePrinc);
        }

        public bool ShouldSerializetrabEstrangeiro()
        {
            return this.trabEstrangeiro.classTrabEstrang > 0;
        }


        /// <remarks/>
        public eSocialEvtTSVInicioTrabalhador() {
            this.contato = new TContato();
            this.dependente = new System.Collections.Generic.List<TDependente>();
            this.infoDeficiencia = new eSocialEvtTSVInicioTrabalhadorInfoDeficiencia();
            this.trabEstrangeiro = new TTrabEstrang();
            this.endereco = new eSocialEvtTSVInicioTrabalhadorEndereco();
            this.documentos = new eSocialEvtTSVInicioTrabalhadorDocumentos();
            this.nascimento = new eSocialEvtTSVInicioTrabalhadorNascimento();
        }

    }
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class eSocialEvtTSVInicioTrabalhadorDocumentos : IeSocialEvtTSVInicioTrabalhadorDocumentos
    {
        /// <remarks/>
        public TCtps CTPS { get; set; }
        public bool ShouldSerializeCTPS()
        {
            return !string.IsNullOrWhiteSpace(CTPS.nrCtps);
        }

        /// <remarks/>
        public TRic RIC { get; set; }
        public bool ShouldSerializeRIC()
        {
            return !string.IsNullOrWhiteSpace(RIC.nrRic);
        }

        /// <remarks/>
        public TRg RG { get; set; }
        public bool ShouldSerializeRG()
        {
            return !string.IsNullOrWhiteSpace(RG.nrRg);
        }

        /// <remarks/>
        public TRne RNE { get; set; }
        public bool ShouldSerializeRNE()
        {
            return !string.IsNullOrWhiteSpace(RNE.nrRne);
        }

        /// <remarks/>
        public TOc OC { get; set; }
        public bool ShouldSerializeOC()
        {
            return !string.IsNullOrWhiteSpace(OC.nrOc);
        }

        /// <remarks/>
        public TCnh CNH { get; set; }
        public bool ShouldSerializeCNH()
        {
            return !string.IsNullOrWhiteSpace(CNH.nrRegCnh);
        }

        /// <remarks/>
        public eSocialEvtTSVInicioTrabalhadorDocumentos() {
            this.CNH = new TCnh();
            this.OC = new TOc();
            this.RNE = new TRne();
            this.RG = new TRg();
            this.RIC = new TRic();
            this.CTPS = new TCtps();
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class eSocialEvtTSVInicioTrabalhadorEndereco : IeSocialEvtTSVInicioTrabalhadorEndereco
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

        /// <remarks/>
        public eSocialEvtTSVInicioTrabalhadorEndereco() {
            this.brasil = new TEnderecoBrasil();
            this.exterior = new TEnderecoExterior();
        }

    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class eSocialEvtTSVInicioTrabalhadorInfoDeficiencia : IeSocialEvtTSVInicioTrabalhadorInfoDeficiencia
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
        [StringLength(255, MinimumLength = 3)]
        public string observacao { get; set; }

        public bool ShouldSerializeobservacao()
        {
            return !string.IsNullOrWhiteSpace(observacao);
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class eSocialEvtTSVInicioTrabalhadorNascimento : IeSocialEvtTSVInicioTrabalhadorNascimento
    {
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtNascto { get; set; }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="integer")]
        public string codMunic { get; set; }
        
        /// <remarks/>
        public string uf { get; set; }
        
        /// <remarks/>
        public string paisNascto { get; set; }
        
        /// <remarks/>
        public string paisNac { get; set; }
        
        /// <remarks/>
        [StringLength(70, MinimumLength = 2)]
        public string nmMae { get; set; }
        
        /// <remarks/>
        [StringLength(70, MinimumLength = 2)]
        public string nmPai { get; set; }
    }
}
