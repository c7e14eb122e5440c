// The shared groups (Comuns) that the events of both layout versions use.
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.Comuns
{
    /// <summary>
    /// These are plain XmlSerializer classes. Optional numbers use MinValue as an unset marker,
    /// because value types cannot be null. A public ShouldSerializeX method, which XmlSerializer
    /// finds by name, drops the element while the marker is still in place. The DataAnnotations
    /// attributes act only when a validator runs them, and null or empty strings pass them.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TEmpregador : ITEmpregador
    {
        /// <summary>
        /// Starts at int.MinValue so an unset tpInsc is left out; any real value, 0 included, is
        /// written.
        /// </summary>
        public int tpInsc { get; set; } = int.MinValue;

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc != int.MinValue;
        }

        /// <summary>
        /// RegularExpressionAttribute demands that the match cover the whole value, so only exactly
        /// 8, 11 or 14 digits pass; 9 digits, or digits with punctuation, fail.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{8}|\d{11}|\d{14}")]
        public string nrInsc { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TIdeCadastro : ITIdeCadastro
    {
        /// <summary>
        /// tpAmb and procEmi are each written only once assigned. procEmi takes the number, so
        /// EProcEmi.Um goes in as (int)EProcEmi.Um, which is 1.
        /// </summary>
        public int tpAmb { get; set; } = int.MinValue;

        public bool ShouldSerializetpAmb()
        {
            return this.tpAmb != int.MinValue;
        }

        public int procEmi { get; set; } = int.MinValue;

        public bool ShouldSerializeprocEmi()
        {
            return this.procEmi != int.MinValue;
        }

        /// <summary>
        /// When validated, verProc must be 1 to 20 characters; null passes the check, and
        /// XmlSerializer then omits the element.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(20, MinimumLength = 1)]
        public string verProc { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TPeriodoValidade : ITPeriodoValidade
    {
        /// <summary>
        /// Only the shape is checked: four digits, a hyphen, two digits. The pattern neither bounds
        /// the two-digit part nor compares iniValid with fimValid.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TContato : ITContato
    {
        /// <summary>
        /// There are no markers here: each contact field is a string, and a null one is simply not
        /// written.
        /// </summary>
        public string fonePrinc { get; set; }

        public string foneAlternat { get; set; }

        public string emailPrinc { get; set; }

        public string emailAlternat { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TDependente : ITDependente
    {
        public string tpDep { get; set; }

        public string nmDep { get; set; }

        /// <summary>
        /// DataType date writes only the calendar part, with no time or zone.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtNascto { get; set; }

        /// <summary>
        /// default(DateTime) equals DateTime.MinValue, so an unassigned dtNascto is left out.
        /// </summary>
        public bool ShouldSerializedtNascto()
        {
            return this.dtNascto != System.DateTime.MinValue;
        }

        /// <summary>
        /// cpfDep must be exactly 11 digits, with no punctuation.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfDep { get; set; }

        public string sexoDep { get; set; }

        public string depIRRF { get; set; }

        public string depSF { get; set; }

        public string incTrab { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TEnderecoBrasil : ITEnderecoBrasil
    {
        /// <summary>
        /// Only cep and codMunic below carry patterns, of exactly 8 and 7 digits; the other fields
        /// are unchecked strings.
        /// </summary>
        public string tpLograd { get; set; }

        public string dscLograd { get; set; }

        public string nrLograd { get; set; }

        public string complemento { get; set; }

        public string bairro { get; set; }

        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{8}")]
        public string cep { get; set; }

        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{7}")]
        public string codMunic { get; set; }

        public string uf { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TEnderecoExterior : ITEnderecoExterior
    {
        /// <summary>
        /// The foreign address has no patterns; every field is an optional string.
        /// </summary>
        public string paisResid { get; set; }

        public string dscLograd { get; set; }

        public string nrLograd { get; set; }

        public string complemento { get; set; }

        public string bairro { get; set; }

        public string nmCid { get; set; }

        public string codPostal { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TIdeEveTrab : ITIdeEveTrab
    {
        /// <summary>
        /// Holds EnumTipoRetificacao as its number, 1 or 2; while unset it is not written.
        /// </summary>
        public int indRetif { get; set; } = int.MinValue;

        public bool ShouldSerializeindRetif()
        {
            return this.indRetif != int.MinValue;
        }

        /// <summary>
        /// nrRecibo must be 1 to 40 characters when validated; null passes and is omitted.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(40, MinimumLength = 1)]
        public string nrRecibo { get; set; }

        public int tpAmb { get; set; } = int.MinValue;

        public bool ShouldSerializetpAmb()
        {
            return this.tpAmb != int.MinValue;
        }

        public int procEmi { get; set; } = int.MinValue;

        public bool ShouldSerializeprocEmi()
        {
            return this.procEmi != int.MinValue;
        }

        [System.ComponentModel.DataAnnotations.StringLengthAttribute(20, MinimumLength = 1)]
        public string verProc { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TRemun : ITRemun
    {
        /// <summary>
        /// decimal.MinValue marks an unset salary; 0 is a real amount and is written.
        /// </summary>
        public decimal vrSalFx { get; set; } = decimal.MinValue;

        public bool ShouldSerializevrSalFx()
        {
            return this.vrSalFx != decimal.MinValue;
        }

        /// <summary>
        /// Unlike the int fields, undSalFixo has no marker: its default 0 means unset, so 0 is
        /// never written, and 1 to 255 are.
        /// </summary>
        public Byte undSalFixo { get; set; }

        public bool ShouldSerializeundSalFixo()
        {
            return this.undSalFixo > 0;
        }

        public string dscSalVar { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TTrabEstrang : ITTrabEstrang
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtChegada { get; set; }

        public bool ShouldSerializedtChegada()
        {
            return this.dtChegada != System.DateTime.MinValue;
        }

        /// <summary>
        /// classTrabEstrang, like dtChegada above, is written only once set.
        /// </summary>
        public int classTrabEstrang { get; set; } = int.MinValue;

        public bool ShouldSerializeclassTrabEstrang()
        {
            return this.classTrabEstrang != int.MinValue;
        }

        public string casadoBr { get; set; }

        public string filhosBr { get; set; }

        /// <summary>
        /// Residence time and entry condition of an immigrant worker, which the queue's S-1.0
        /// admission handler fills; written only when set.
        /// </summary>
        public int tmpResid { get; set; } = int.MinValue;

        public bool ShouldSerializetmpResid()
        {
            return this.tmpResid != int.MinValue;
        }

        /// <summary>
        /// condIng, like tmpResid, is an int here, while TtrabImig holds the same pair as sbyte.
        /// </summary>
        public int condIng { get; set; } = int.MinValue;

        public bool ShouldSerializecondIng()
        {
            return this.condIng != int.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TIdeVinculoNisObrig : ITIdeVinculoNisObrig
    {
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfTrab { get; set; }

        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string matricula { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TRemunOutrasEmpresas : ITRemunOutrasEmpresas
    {
        /// <summary>
        /// sbyte.MinValue, -128, is the marker, so only -127 to 127 can be written.
        /// </summary>
        public sbyte tpInsc { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc != sbyte.MinValue;
        }

        /// <summary>
        /// nrInsc here carries no pattern, unlike the one in TEmpregador.
        /// </summary>
        public string nrInsc { get; set; }

        /// <summary>
        /// codCateg must be exactly 3 digits; being a string, it keeps any leading zeros.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{3}")]
        public string codCateg { get; set; }

        /// <summary>
        /// vlrRemunOE is written only when set, and 0 counts as set.
        /// </summary>
        public decimal vlrRemunOE { get; set; } = decimal.MinValue;

        public bool ShouldSerializevlrRemunOE()
        {
            return this.vlrRemunOE != decimal.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TCessaoTrab : ITCessaoTrab
    {
        /// <summary>
        /// This group mixes both markers: dtAdmCed is dropped at DateTime.MinValue, and each sbyte
        /// code at -128.
        /// </summary>
        public string categOrig { get; set; }

        public string cnpjCednt { get; set; }

        public string matricCed { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtAdmCed { get; set; }

        public bool ShouldSerializedtAdmCed()
        {
            return this.dtAdmCed != System.DateTime.MinValue;
        }

        /// <summary>
        /// tpRegTrab, tpRegPrev and infOnus are checked independently, so any one of them can be
        /// left out alone.
        /// </summary>
        public sbyte tpRegTrab { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpRegTrab()
        {
            return this.tpRegTrab != sbyte.MinValue;
        }

        public sbyte tpRegPrev { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpRegPrev()
        {
            return this.tpRegPrev != sbyte.MinValue;
        }

        public sbyte infOnus { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeinfOnus()
        {
            return this.infOnus != sbyte.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TCnh : ITCnh
    {
        public string nrRegCnh { get; set; }

        /// <summary>
        /// Each of the three dates has its own ShouldSerialize, so any of them can be omitted on
        /// its own.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtExped { get; set; }

        public bool ShouldSerializedtExped()
        {
            return this.dtExped != System.DateTime.MinValue;
        }

        public string ufCnh { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtValid { get; set; }

        public bool ShouldSerializedtValid()
        {
            return this.dtValid != System.DateTime.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtPriHab { get; set; }

        public bool ShouldSerializedtPriHab()
        {
            return this.dtPriHab != System.DateTime.MinValue;
        }

        public string categoriaCnh { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TCtps : ITCtps
    {
        /// <summary>
        /// Three optional strings, none of them checked.
        /// </summary>
        public string nrCtps { get; set; }

        public string serieCtps { get; set; }

        public string ufCtps { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TOc : ITOc
    {
        /// <summary>
        /// The number and the issuer are free strings; dtExped and dtValid each drop out while at
        /// DateTime.MinValue.
        /// </summary>
        public string nrOc { get; set; }

        public string orgaoEmissor { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtExped { get; set; }

        public bool ShouldSerializedtExped()
        {
            return this.dtExped != System.DateTime.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtValid { get; set; }

        public bool ShouldSerializedtValid()
        {
            return this.dtValid != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TRg : ITRg
    {
        /// <summary>
        /// As in TRic and TRne below, the only optional value is dtExped, left out at
        /// DateTime.MinValue.
        /// </summary>
        public string nrRg { get; set; }

        public string orgaoEmissor { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtExped { get; set; }

        public bool ShouldSerializedtExped()
        {
            return this.dtExped != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TRic : ITRic
    {
        public string nrRic { get; set; }

        public string orgaoEmissor { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtExped { get; set; }

        public bool ShouldSerializedtExped()
        {
            return this.dtExped != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TRne : ITRne
    {
        public string nrRne { get; set; }

        public string orgaoEmissor { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtExped { get; set; }

        public bool ShouldSerializedtExped()
        {
            return this.dtExped != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TtrabImig : ITtrabImig
    {
        /// <summary>
        /// This is the same pair as tmpResid and condIng in TTrabEstrang, but as sbyte: the marker
        /// is -128, and values above 127 cannot be stored.
        /// </summary>
        public sbyte tmpResid { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetmpResid()
        {
            return this.tmpResid != sbyte.MinValue;
        }

        public sbyte condIng { get; set; } = sbyte.MinValue;

        public bool ShouldSerializecondIng()
        {
            return this.condIng != sbyte.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class THorario : ITHorario
    {
        /// <summary>
        /// dia is a byte with no marker: 0 means unset and is never written.
        /// </summary>
        public byte dia { get; set; }

        public bool ShouldSerializedia()
        {
            return this.dia > 0;
        }

        public string codHorContrat { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TTransmissor : ITTransmissor
    {
        /// <summary>
        /// The same tpInsc rule as in TEmpregador applies; nrInsc here is unchecked.
        /// </summary>
        public int tpInsc { get; set; } = int.MinValue;

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc != int.MinValue;
        }

        public string nrInsc { get; set; }
    }
}
