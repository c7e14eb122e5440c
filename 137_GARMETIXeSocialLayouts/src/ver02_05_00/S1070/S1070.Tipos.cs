// Layout ver02_05_00 of event S1070: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1070
{
    /// <summary>
    /// Models the process table event as objects for XmlSerializer: TDadosProc with its
    /// dadosProcJud part and repeated infoSusp items, TIdeProcesso as the key, an exclusao branch
    /// holding that key, and the S1070 root around evtTabProcesso. Byte fields use zero for absent
    /// and dtDecisao uses DateTime.MinValue, so values never assigned are left out of the XML.
    /// Object members are created in constructors and written only when
    /// Util.SerializacaoHelper.TemConteudo returns true for them.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00")]
    public class TDadosProc : ITDadosProc
    {
        public byte indAutoria { get; set; }

        /// <summary>
        /// indAutoria is written only above zero, so 1 yields an element and the default 0 yields
        /// none; indMatProc and tpProc follow the same rule.
        /// </summary>
        public bool ShouldSerializeindAutoria()
        {
            return this.indAutoria > 0;
        }

        public byte indMatProc { get; set; }

        public bool ShouldSerializeindMatProc()
        {
            return this.indMatProc > 0;
        }

        public string observacao { get; set; }

        public TDadosProcDadosProcJud dadosProcJud { get; set; }

        public bool ShouldSerializedadosProcJud()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosProcJud);
        }

        /// <summary>
        /// Each item becomes its own infoSusp element with no wrapper; an empty list writes none.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("infoSusp")]
        public List<TDadosProcInfoSusp> infoSusp { get; set; }

        public TDadosProc()
        {
            // dadosProcJud is never null after this, so whether it is written depends on
            // TemConteudo, not on a null test.
            this.dadosProcJud = new TDadosProcDadosProcJud();
            this.infoSusp = new List<TDadosProcInfoSusp>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00")]
    public class TDadosProcDadosProcJud : ITDadosProcDadosProcJud
    {
        public string ufVara { get; set; }

        /// <summary>
        /// The whole value must be exactly seven digits under a DataAnnotations check, so 1234567
        /// passes and 123456 fails; XmlSerializer itself does not enforce it.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{7}")]
        public string codMunic { get; set; }

        public string idVara { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00")]
    public class TDadosProcInfoSusp : ITDadosProcInfoSusp
    {
        public string codSusp { get; set; }

        public string indSusp { get; set; }

        /// <summary>
        /// DataType date writes only the date part, with no time.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtDecisao { get; set; }

        /// <summary>
        /// An unassigned DateTime equals DateTime.MinValue, so this returns false and dtDecisao is
        /// omitted; a decision dated at MinValue itself could not be sent.
        /// </summary>
        public bool ShouldSerializedtDecisao()
        {
            return this.dtDecisao != System.DateTime.MinValue;
        }

        public string indDeposito { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00")]
    public class TIdeProcesso : ITIdeProcesso
    {
        public byte tpProc { get; set; }

        public bool ShouldSerializetpProc()
        {
            return this.tpProc > 0;
        }

        public string nrProc { get; set; }

        /// <summary>
        /// iniValid and fimValid must match four digits, a hyphen and two digits in full, such as
        /// 1234-56; only a DataAnnotations validator checks this.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00")]
    public class eSocialEvtTabProcessoInfoProcessoExclusao : IeSocialEvtTabProcessoInfoProcessoExclusao
    {
        public TIdeProcesso ideProcesso { get; set; }

        public bool ShouldSerializeideProcesso()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideProcesso);
        }

        public eSocialEvtTabProcessoInfoProcessoExclusao()
        {
            this.ideProcesso = new TIdeProcesso();
        }
    }

    /// <summary>
    /// Root bound by XmlRootAttribute to an eSocial element in the evtTabProcesso namespace; the
    /// constructor creates evtTabProcesso.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00", IsNullable = false)]
    public class S1070 : EventoBase, IeSocial, IEventoEsocial, IS1070
    {
        public eSocialEvtTabProcesso evtTabProcesso { get; set; }

        public S1070()
        {
            this.evtTabProcesso = new eSocialEvtTabProcesso();
        }
    }
}
