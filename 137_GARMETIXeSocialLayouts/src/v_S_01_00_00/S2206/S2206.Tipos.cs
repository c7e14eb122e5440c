// Layout v_S_01_00_00 of event S2206: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    /// <summary>
    /// Has the same shape as the S2200 TLocalTrab and implements S2200.ITLocalTrab, so code written
    /// against that interface accepts both classes. This class places the type in the
    /// evtAltContratual namespace.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class TLocalTrab : GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200.ITLocalTrab
    {
        /// <summary>
        /// A tpInsc of 0 means "not set" and is omitted.
        /// </summary>
        public byte tpInsc { get; set; }

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc > 0;
        }

        public string nrInsc { get; set; }

        public string descComp { get; set; }
    }

    /// <summary>
    /// Body of the contract-change event. All four children are allocated by the constructor and
    /// each is written only when TemConteudo accepts it. Id goes out as an attribute.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratual : IeSocialEvtAltContratual
    {
        public TIdeEveTrab ideEvento { get; set; }

        public bool ShouldSerializeideEvento()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEvento);
        }

        public TEmpregador ideEmpregador { get; set; }

        public bool ShouldSerializeideEmpregador()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEmpregador);
        }

        /// <summary>
        /// The type is written fully qualified, so it is bound to the TIdeVinculo of this S2206
        /// namespace.
        /// </summary>
        public Layouts.v_S_01_00_00.S2206.TIdeVinculo ideVinculo { get; set; }

        public bool ShouldSerializeideVinculo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideVinculo);
        }

        public eSocialEvtAltContratualAltContratual altContratual { get; set; }

        public bool ShouldSerializealtContratual()
        {
            return Util.SerializacaoHelper.TemConteudo(this.altContratual);
        }

        /// <summary>
        /// XmlAttribute writes Id as an attribute of the event element rather than as a child
        /// element. A null Id adds no attribute.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtAltContratual()
        {
            this.ideEvento = new TIdeEveTrab();
            this.ideEmpregador = new TEmpregador();
            this.ideVinculo = new Layouts.v_S_01_00_00.S2206.TIdeVinculo();
            this.altContratual = new eSocialEvtAltContratualAltContratual();
        }
    }

    /// <summary>
    /// The change record: two dates that are skipped while at DateTime.MinValue, the free text
    /// dscAlt, and the nested vinculo block.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratual : IeSocialEvtAltContratualAltContratual
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtAlteracao { get; set; }

        public bool ShouldSerializedtAlteracao()
        {
            return this.dtAlteracao != System.DateTime.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtEf { get; set; }

        public bool ShouldSerializedtEf()
        {
            return this.dtEf != System.DateTime.MinValue;
        }

        public string dscAlt { get; set; }

        /// <summary>
        /// vinculo is pre-allocated by the constructor and emitted only when TemConteudo returns
        /// true for it.
        /// </summary>
        public eSocialEvtAltContratualAltContratualVinculo vinculo { get; set; }

        public bool ShouldSerializevinculo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.vinculo);
        }

        public eSocialEvtAltContratualAltContratual()
        {
            this.vinculo = new eSocialEvtAltContratualAltContratualVinculo();
        }
    }

    /// <summary>
    /// Contract data for the change. Duration and pay are gated on both ImprimirDuracaoRemuneracao
    /// and content, while the other children need content only.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualInfoContrato : IeSocialEvtAltContratualAltContratualInfoContrato
    {
        public string nmCargo { get; set; }

        public string CBOCargo { get; set; }

        public string nmFuncao { get; set; }

        public string CBOFuncao { get; set; }

        public string acumCargo { get; set; }

        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{3}")]
        public string codCateg { get; set; }

        public TRemun remuneracao { get; set; }

        /// <summary>
        /// The &amp;&amp; short-circuits: with the flag false, TemConteudo is not called and a
        /// filled remuneracao is still omitted. Only flag true plus content writes it.
        /// </summary>
        public bool ShouldSerializeremuneracao()
        {
            return this.ImprimirDuracaoRemuneracao && Util.SerializacaoHelper.TemConteudo(this.remuneracao);
        }

        public eSocialEvtAltContratualAltContratualInfoContratoDuracao duracao { get; set; }

        /// <summary>
        /// This gate works the same way as the one for remuneracao, so the flag controls both
        /// blocks together.
        /// </summary>
        public bool ShouldSerializeduracao()
        {
            return this.ImprimirDuracaoRemuneracao && Util.SerializacaoHelper.TemConteudo(this.duracao);
        }

        public eSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho localTrabalho { get; set; }

        public bool ShouldSerializelocalTrabalho()
        {
            return Util.SerializacaoHelper.TemConteudo(this.localTrabalho);
        }

        public eSocialEvtAltContratualAltContratualInfoContratoHorContratual horContratual { get; set; }

        public bool ShouldSerializehorContratual()
        {
            return Util.SerializacaoHelper.TemConteudo(this.horContratual);
        }

        public eSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial alvaraJudicial { get; set; }

        public bool ShouldSerializealvaraJudicial()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alvaraJudicial);
        }

        /// <summary>
        /// Each note becomes a repeated observacoes element; the empty starting list writes none.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("observacoes")]
        public List<eSocialEvtAltContratualAltContratualInfoContratoObservacoes> observacoes { get; set; }

        /// <summary>
        /// Duration and pay go out only when the caller asks for them (regime 1).
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ImprimirDuracaoRemuneracao { get; set; }

        /// <summary>
        /// ImprimirDuracaoRemuneracao keeps its default of false here, so a new instance omits
        /// duracao and remuneracao until a caller sets the flag.
        /// </summary>
        public eSocialEvtAltContratualAltContratualInfoContrato()
        {
            this.remuneracao = new TRemun();
            this.duracao = new eSocialEvtAltContratualAltContratualInfoContratoDuracao();
            this.localTrabalho = new eSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho();
            this.horContratual = new eSocialEvtAltContratualAltContratualInfoContratoHorContratual();
            this.alvaraJudicial = new eSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial();
            this.observacoes = new List<eSocialEvtAltContratualAltContratualInfoContratoObservacoes>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial : IeSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial
    {
        public string nrProcJud { get; set; }
    }

    /// <summary>
    /// Duration block of the change. Its fields use sbyte.MinValue (-128) as "not set", not the
    /// byte 0 used in S2200.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoDuracao : IeSocialEvtAltContratualAltContratualInfoContratoDuracao
    {
        /// <summary>
        /// Because -128 marks "not set", tpContr = 0 is written here, unlike in S2200.
        /// </summary>
        public sbyte tpContr { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpContr()
        {
            return this.tpContr != sbyte.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtTerm { get; set; }

        public bool ShouldSerializedtTerm()
        {
            return this.dtTerm != System.DateTime.MinValue;
        }

        public string objDet { get; set; }
    }

    /// <summary>
    /// Working hours for the change. horNoturno is gated by the exibirTagHorNoturno flag as well as
    /// by its own content.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoHorContratual : IeSocialEvtAltContratualAltContratualInfoContratoHorContratual
    {
        public decimal qtdHrsSem { get; set; } = decimal.MinValue;

        public bool ShouldSerializeqtdHrsSem()
        {
            return this.qtdHrsSem != decimal.MinValue;
        }

        /// <summary>
        /// Both tpJornada and tmpParc are sbyte values with -128 as "not set", so the values that
        /// can be sent are -127 to 127.
        /// </summary>
        public sbyte tpJornada { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpJornada()
        {
            return this.tpJornada != sbyte.MinValue;
        }

        public sbyte tmpParc { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetmpParc()
        {
            return this.tmpParc != sbyte.MinValue;
        }

        public string horNoturno { get; set; }

        /// <summary>
        /// Both conditions must hold. With the flag false, "S" is omitted; with the flag true,
        /// null, "" or " " is still omitted.
        /// </summary>
        public bool ShouldSerializehorNoturno()
        {
            return this.exibirTagHorNoturno && !string.IsNullOrWhiteSpace(this.horNoturno);
        }

        public string dscJorn { get; set; }

        /// <summary>
        /// XmlIgnore keeps the flag out of the XML. It defaults to false, so horNoturno stays out
        /// until a caller sets the flag to true.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool exibirTagHorNoturno { get; set; }
    }

    /// <summary>
    /// Workplace alternatives for the change, both allocated by the constructor and each gated by
    /// TemConteudo.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho : IeSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho
    {
        /// <summary>
        /// The unqualified TLocalTrab resolves to the class in this S2206 namespace before anything
        /// brought in by the using directive, so the element uses the evtAltContratual type.
        /// </summary>
        public TLocalTrab localTrabGeral { get; set; }

        public bool ShouldSerializelocalTrabGeral()
        {
            return Util.SerializacaoHelper.TemConteudo(this.localTrabGeral);
        }

        public TEnderecoBrasil localTrabDom { get; set; }

        public bool ShouldSerializelocalTrabDom()
        {
            return Util.SerializacaoHelper.TemConteudo(this.localTrabDom);
        }

        public eSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho()
        {
            this.localTrabGeral = new TLocalTrab();
            this.localTrabDom = new TEnderecoBrasil();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoObservacoes : IeSocialEvtAltContratualAltContratualInfoContratoObservacoes
    {
        public string observacao { get; set; }
    }

    /// <summary>
    /// Apprentice employer for the change. Its tpInsc uses sbyte.MinValue as "not set".
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend : IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend
    {
        /// <summary>
        /// Because -128 marks "not set", a tpInsc of 0 is written.
        /// </summary>
        public sbyte tpInsc { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc != sbyte.MinValue;
        }

        public string nrInsc { get; set; }
    }

    /// <summary>
    /// Temporary-contract change, carrying only the justProrr text, which is written whenever it is
    /// not null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp : IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp
    {
        public string justProrr { get; set; }
    }

    /// <summary>
    /// Statutory regime data for the change: the plan type plus the two indicator strings.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario : IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario
    {
        /// <summary>
        /// tpPlanRP starts at -128 and is omitted until assigned; any other sbyte value, including
        /// 0, is written.
        /// </summary>
        public sbyte tpPlanRP { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpPlanRP()
        {
            return this.tpPlanRP != sbyte.MinValue;
        }

        public string indTetoRGPS { get; set; }

        public string indAbonoPerm { get; set; }
    }
}
