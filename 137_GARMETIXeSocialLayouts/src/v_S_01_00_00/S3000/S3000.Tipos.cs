// Layout v_S_01_00_00 of event S3000: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S3000
{
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtExclusao/v_S_01_00_00")]
    public class eSocialEvtExclusaoIdeEvento : IeSocialEvtExclusaoIdeEvento
    {
        /// <summary>
        /// sbyte.MinValue (-128) marks tpAmb as unset. Any other value, including 0, counts as real
        /// and is written.
        /// </summary>
        public sbyte tpAmb { get; set; } = sbyte.MinValue;

        /// <summary>
        /// A fresh object keeps tpAmb at -128, so this returns false and no tpAmb element appears.
        /// After tpAmb = 1 it returns true and the element is written.
        /// </summary>
        public bool ShouldSerializetpAmb()
        {
            return this.tpAmb != sbyte.MinValue;
        }

        public sbyte procEmi { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeprocEmi()
        {
            return this.procEmi != sbyte.MinValue;
        }

        /// <summary>
        /// When DataAnnotations validation runs, StringLength requires verProc to have 1 to 20
        /// characters. A null value passes that check and is simply left out of the XML.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(20, MinimumLength = 1)]
        public string verProc { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtExclusao/v_S_01_00_00")]
    public class eSocialEvtExclusaoInfoExclusaoIdeFolhaPagto : IeSocialEvtExclusaoInfoExclusaoIdeFolhaPagto
    {
        /// <summary>
        /// Uses the same -128 sentinel as tpAmb and procEmi, so indApuracao is omitted until a real
        /// value is assigned.
        /// </summary>
        public sbyte indApuracao { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeindApuracao()
        {
            return this.indApuracao != sbyte.MinValue;
        }

        public string perApur { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtExclusao/v_S_01_00_00")]
    public class eSocialEvtExclusaoInfoExclusaoIdeTrabalhador : IeSocialEvtExclusaoInfoExclusaoIdeTrabalhador
    {
        /// <summary>
        /// The pattern requires exactly eleven digits with no punctuation, and it is checked only
        /// during DataAnnotations validation.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfTrab { get; set; }
    }
}
