namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2299 {
    using GARMETIX.eSocial.Layouts.Comuns;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDeslig : IeSocialEvtDeslig {
        /// <remarks/>
        public TIdeEveTrab ideEvento { get; set; }
        
        /// <remarks/>
        public TEmpregador ideEmpregador { get; set; }
        
        /// <remarks/>
        public TIdeVinculoNisObrig ideVinculo { get; set; }
        
        /// <remarks/>
        public eSocialEvtDesligInfoDeslig infoDeslig { get; set; }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="ID")]
        public string Id { get; set; }

        /// <remarks/>
        public eSocialEvtDeslig() {
            this.infoDeslig = new eSocialEvtDesligInfoDeslig();
            this.ideVinculo = new TIdeVinculoNisObrig();
            this.ideEmpregador = new TEmpregador();
            this.ideEvento = new TIdeEveTrab();
        }
    }
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDeslig : IeSocialEvtDesligInfoDeslig
    {
        /// <remarks/>
        public string mtvDeslig { get; set; }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtDeslig { get; set; }
        
        /// <remarks/>
        public string indPagtoAPI { get; set; }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtProjFimAPI { get; set; }
        public bool ShouldSerializedtProjFimAPI()
        {
            return this.dtProjFimAPI != System.DateTime.MinValue;
        }

        public sbyte pensAlim { get; set; }

        /// <remarks/>
        public decimal percAliment { get; set; }
        public bool ShouldSerializepercAliment()
        {
            decimal _ = this.percAliment;
            return this.percAliment > 0;
        }
        
        /// <remarks/>
        public decimal vrAlim { get; set; }
        public bool ShouldSerializevrAlim()
        {
            decimal _ = this.vrAlim;
            return this.vrAlim > 0;
        }

        /// <remarks/>
        public string nrCertObito { get; set; }
        public bool ShouldSerializenrCertObito()
        {
            return !string.IsNullOrWhiteSpace(nrCertObito);
        }
        
        /// <remarks/>
        public string nrProcTrab { get; set; }

        public bool ShouldSerializenrProcTrab()
        {
            return !string.IsNullOrWhiteSpace(nrProcTrab);
        }

        /// <remarks/>
        public sbyte indCumprParc { get; set; }
        
        /// <remarks/>
        public sbyte qtdDiasInterm { get; set; }
        public bool ShouldSerializeqtdDiasInterm()
        {
            sbyte _ = this.qtdDiasInterm;
            return this.qtdDiasInterm > 0;
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("observacoes")]
        public System.Collections.Generic.List<eSocialEvtDesligInfoDesligObservacoes> observacoes { get; set; }
        public bool ShouldSerializeobservacoes()
        {
            return this.observacoes.Count > 0;
        }

        /// <remarks/>
        public eSocialEvtDesligInfoDesligSucessaoVinc sucessaoVinc { get; set; }
        public bool ShouldSerializesucessaoVinc()
        {
            return this.sucessaoVinc.cnpjSucessora != null;
        }
        
        /// <remarks/>
        public eSocialEvtDesligInfoDesligTransfTit transfTit { get; set; }
        public bool ShouldSerializetransfTit()
        {
            return !string.IsNullOrWhiteSpace(transfTit.cpfSubstituto);
        }
        
        /// <remarks/>
        public eSocialEvtDesligInfoDesligVerbasResc verbasResc { get; set; }
        public bool ShouldSerializeverbasResc()
        {
            return verbasResc != null && verbasResc.dmDev.Count > 0;
        }

        /// <remarks/>
        public eSocialEvtDesligInfoDesligQuarentena quarentena { get; set; }
        public bool ShouldSerializequarentena()
        {
            return quarentena.dtFimQuar != System.DateTime.MinValue;
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("consigFGTS")]
        public System.Collections.Generic.List<eSocialEvtDesligInfoDesligConsigFGTS> consigFGTS { get; set; }
        public bool ShouldSerializeconsigFGTS()
        {
            return this.consigFGTS.Count > 0;
        }

        /// <remarks/>
        public eSocialEvtDesligInfoDeslig() {
            this.consigFGTS = new System.Collections.Generic.List<eSocialEvtDesligInfoDesligConsigFGTS>();
            this.quarentena = new eSocialEvtDesligInfoDesligQuarentena();
            this.verbasResc = new eSocialEvtDesligInfoDesligVerbasResc();
            this.transfTit = new eSocialEvtDesligInfoDesligTransfTit();
            this.sucessaoVinc = new eSocialEvtDesligInfoDesligSucessaoVinc();
            this.observacoes = new System.Collections.Generic.List<eSocialEvtDesligInfoDesligObservacoes>();
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasResc : IeSocialEvtDesligInfoDesligVerbasResc
    {
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("dmDev")]
        public System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDev> dmDev { get; set; }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("procJudTrab")]
        public System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescProcJudTrab> procJudTrab { get; set; }

        /// <remarks/>
        public eSocialEvtDesligInfoDesligVerbasRescInfoMV infoMV { get; set; }

        /// <remarks/>
        public eSocialEvtDesligInfoDesligVerbasRescProcCS procCS { get; set; }

        /// <remarks/>
        public eSocialEvtDesligInfoDesligVerbasResc()
        {
            this.procCS = new eSocialEvtDesligInfoDesligVerbasRescProcCS();
            this.infoMV = new eSocialEvtDesligInfoDesligVerbasRescInfoMV();
            this.procJudTrab = new System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescProcJudTrab>();
            this.dmDev = new System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDev>();
        }

        public bool ShouldSerializeprocCS()
        {
            return this.procCS.nrProcJud != null && this.procCS.nrProcJud != "";
        }
        public bool ShouldSerializeinfoMV()
        {
            sbyte _ = this.infoMV.indMV;
            return this.infoMV.indMV > 0;
        }

        public bool ShouldSerializeprocJudTrab()
        {
            return this.procJudTrab.Count > 0;
        }

        public bool ShouldSerializedmDev()
        {
            return this.dmDev.Count > 0;
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDev : IeSocialEvtDesligInfoDesligVerbasRescDmDev
    {
        /// <remarks/>
        public string ideDmDev { get; set; }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("ideEstabLot", IsNullable=false)]
        public System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot> infoPerApur { get; set; }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("ideADC", IsNullable=false)]
        public System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC> infoPerAnt { get; set; }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("infoTrabInterm")]
        public System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm> infoTrabInterm { get; set; }

        /// <remarks/>
        public eSocialEvtDesligInfoDesligVerbasRescDmDev() {
            this.infoTrabInterm = new System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm>();
            this.infoPerAnt = new System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC>();
            this.infoPerApur = new System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot>();
        }
        public bool ShouldSerializeinfoTrabInterm()
        {
            return this.infoTrabInterm.Count > 0;
        }

        public bool ShouldSerializeinfoPerAnt()
        {
            return this.infoPerAnt.Count > 0;
        }

        public bool ShouldSerializeinfoPerApur()
        {
            return this.infoPerApur.Count > 0;
        }

    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC
    {
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtAcConv { get; set; }
        
        /// <remarks/>
        public string tpAcConv { get; set; }
        
        /// <remarks/>
        public string compAcConv { get; set; }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtEfAcConv { get; set; }
        
        /// <remarks/>
        public string dsc { get; set; }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("idePeriodo")]
        public System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo> idePeriodo { get; set; }

        /// <remarks/>
        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC() {
            this.idePeriodo = new System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo>();
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo
    {
        
        /// <remarks/>
        public string perRef { get; set; }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("ideEstabLot")]
        public System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot> ideEstabLot { get; set; }

        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo()
        {
            this.ideEstabLot = new System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot>();
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot
    {
        /// <remarks/>
        public sbyte tpInsc { get; set; }
        
        /// <remarks/>
        public string nrInsc { get; set; }
        
        /// <remarks/>
        public string codLotacao { get; set; }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("detVerbas")]
        public System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas> detVerbas { get; set; }
        
        /// <remarks/>
        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }
        
        /// <remarks/>
        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples infoSimples { get; set; }

        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot()
        {
            this.infoSimples = new eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples();
            this.infoAgNocivo = new eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo();
            this.detVerbas = new System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas>();
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas
    {
        
        /// <remarks/>
        public string codRubr { get; set; }
        
        /// <remarks/>
        public string ideTabRubr { get; set; }
        
        /// <remarks/>
        public decimal qtdRubr { get; set; }
        
        /// <remarks/>
        public decimal fatorRubr { get; set; }
        
        /// <remarks/>
        public decimal vrUnit { get; set; }
        
        /// <remarks/>
        public decimal vrRubr { get; set; }
    }
}
