using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2399
{
    [Serializable]
    [System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategory("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot
    {
        [RegularExpression(@"\d")]
        public sbyte tpInsc { get; set; }

        [RegularExpression(@"\d{8,15}")]
        public string nrInsc { get; set; }

        [StringLength(30, MinimumLength = 1)]
        public string codLotacao { get; set; }

        [XmlElement("detVerbas")]
        public List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas> detVerbas { get; set; }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }

        public bool ShouldSerializeinfoAgNocivo()
        {
            return this.infoAgNocivo.grauExp > 0;
        }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples infoSimples { get; set; }

        public bool ShouldSerializeinfoSimples()
        {
            return this.infoSimples.indSimples > 0;
        }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot()
        {
            this.infoSimples = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples();
            this.infoAgNocivo = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo();
            this.detVerbas = new List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas>();
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategory("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas
    {
        [StringLength(30, MinimumLength = 1)]
        public string codRubr { get; set; }

        [StringLength(8, MinimumLength = 1)]
        public string ideTabRubr { get; set; }

        public decimal qtdRubr { get; set; }

        public bool ShouldSerializeqtdRubr()
        {
            return this.qtdRubr > 0;
        }

        public decimal fatorRubr { get; set; }

        public bool ShouldSerializefatorRubr()
        {
            return this.fatorRubr > 0;
        }

        public decimal vrUnit { get; set; }

        public bool ShouldSerializevrUnit()
        {
            return this.vrUnit > 0;
        }

        public decimal vrRubr { get; set; }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategory("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV
    {
        [RegularExpression(@"\d")]
        public sbyte indMV { get; set; }

        [XmlElement("remunOutrEmpr")]
        public List<TRemunOutrasEmpresas> remunOutrEmpr { get; set; }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV()
        {
            this.remunOutrEmpr = new List<TRemunOutrasEmpresas>();
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategory("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab
    {
        [RegularExpression(@"\d")]
        public sbyte tpTrib { get; set; }

        [StringLength(21, MinimumLength = 3)]
        public string nrProcJud { get; set; }

        [XmlElement(DataType = "integer")]
        [RegularExpression(@"\d{1,14}")]
        public string codSusp { get; set; }

        public bool ShouldSerializecodSusp()
        {
            return !string.IsNullOrWhiteSpace(this.codSusp);
        }
    }

    [Serializable]
    [System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategory("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    [XmlRoot(ElementName = "eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00", IsNullable = false)]
    public class S2399 : EventoBase, IeSocial, IEventoEsocial, IS2399
    {
        public eSocialEvtTSVTermino evtTSVTermino { get; set; }

        public S2399()
        {
            this.evtTSVTermino = new eSocialEvtTSVTermino();
        }
    }
}
