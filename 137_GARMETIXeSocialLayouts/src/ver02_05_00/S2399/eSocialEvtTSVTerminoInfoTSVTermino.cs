using System;
using System.Xml.Serialization;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2399
{
    /// <remarks/>
    [Serializable()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTermino : IeSocialEvtTSVTerminoInfoTSVTermino
    {

        /// <summary>
        /// Data do Termino
        /// </summary>
        [XmlElement(DataType = "date")]
        public DateTime dtTerm { get; set; }

        [RegularExpression(@"\d{2}")]
        public string mtvDesligTSV { get; set; }

        public bool ShouldSerializemtvDesligTSV()
        {
            return !string.IsNullOrWhiteSpace(mtvDesligTSV);
        }

        public sbyte pensAlim { get; set; }

        public bool ShouldSerializepensAlim()
        {
            return pensAlim > -1;
        }

        public decimal percAliment { get; set; }

        public bool ShouldSerializepercAliment()
        {
            return percAliment > 0;
        }

        public decimal vrAlim { get; set; }

        public bool ShouldSerializevrAlim()
        {
            return vrAlim > 0;
        }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc verbasResc { get; set; }

        public bool ShouldSerializeverbasResc()
        {
            return verbasResc.dmDev.Count > 0;
        }

        public eSocialEvtTSVTerminoInfoTSVTerminoQuarentena quarentena { get; set; }

        public bool ShouldSerializequarentena()
        {
            return quarentena.dtFimQuar != DateTime.MinValue;
        }

        public eSocialEvtTSVTerminoInfoTSVTermino()
        {
            this.quarentena = new eSocialEvtTSVTerminoInfoTSVTerminoQuarentena();
            this.verbasResc = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc();
        }
    }
}
