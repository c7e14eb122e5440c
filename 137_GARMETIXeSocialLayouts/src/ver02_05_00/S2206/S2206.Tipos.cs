// Layout ver02_05_00 of event S2206: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2206
{
    /// <summary>
    /// Body of the alteration event. XmlSerializer writes child elements in declaration order, so
    /// the XML carries ideEvento, ideEmpregador, ideVinculo and altContratual in that sequence.
    /// Reordering these properties reorders the output.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratual : IeSocialEvtAltContratual
    {
        public TIdeEveTrab ideEvento { get; set; }

        /// <summary>
        /// XmlSerializer looks for a public bool method named ShouldSerialize plus the property
        /// name and skips that element when it returns false. Here the decision is handed to
        /// Util.SerializacaoHelper.TemConteudo, the pattern every object-valued child in this file
        /// follows.
        /// </summary>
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
        /// Uses the shared TIdeVinculoNisObrig type from the common namespace rather than a class
        /// of its own, so the fields and element order of ideVinculo come from that type.
        /// </summary>
        public TIdeVinculoNisObrig ideVinculo { get; set; }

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
        /// Written as the Id attribute of this element, not as a child element. A null Id leaves
        /// the attribute out.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        /// <summary>
        /// Every child group is created here, so callers can assign nested values directly, e.g.
        /// altContratual.infoContrato.codCargo, without creating parents first. Whether each group
        /// is then written is left to its ShouldSerialize method, not to whether it exists.
        /// </summary>
        public eSocialEvtAltContratual()
        {
            this.ideEvento = new TIdeEveTrab();
            this.ideEmpregador = new TEmpregador();
            this.ideVinculo = new TIdeVinculoNisObrig();
            this.altContratual = new eSocialEvtAltContratualAltContratual();
        }
    }

    /// <summary>
    /// Changed-contract group. The scalars dtAlteracao, dtEf and dscAlt are written before the
    /// three child groups vinculo, infoRegimeTrab and infoContrato.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratual : IeSocialEvtAltContratualAltContratual
    {
        /// <summary>
        /// DataType date makes XmlSerializer write only the calendar date in yyyy-MM-dd form and
        /// drop the time of day.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtAlteracao { get; set; }

        /// <summary>
        /// A DateTime cannot be null, so its default, DateTime.MinValue, is treated as unset. A
        /// date that is never assigned is left out instead of being written as 0001-01-01.
        /// </summary>
        public bool ShouldSerializedtAlteracao()
        {
            return this.dtAlteracao != System.DateTime.MinValue;
        }

        /// <summary>
        /// Same date-only format and MinValue convention as dtAlteracao.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtEf { get; set; }

        public bool ShouldSerializedtEf()
        {
            return this.dtEf != System.DateTime.MinValue;
        }

        /// <summary>
        /// String elements get no ShouldSerialize method. XmlSerializer omits them when null, but
        /// an empty string still produces an empty element.
        /// </summary>
        public string dscAlt { get; set; }

        public eSocialEvtAltContratualAltContratualVinculo vinculo { get; set; }

        public bool ShouldSerializevinculo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.vinculo);
        }

        public eSocialEvtAltContratualAltContratualInfoRegimeTrab infoRegimeTrab { get; set; }

        public bool ShouldSerializeinfoRegimeTrab()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoRegimeTrab);
        }

        public eSocialEvtAltContratualAltContratualInfoContrato infoContrato { get; set; }

        public bool ShouldSerializeinfoContrato()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoContrato);
        }

        /// <summary>
        /// Creates the three child groups up front. Their ShouldSerialize methods, not null checks,
        /// decide which of them appear in the XML.
        /// </summary>
        public eSocialEvtAltContratualAltContratual()
        {
            this.vinculo = new eSocialEvtAltContratualAltContratualVinculo();
            this.infoRegimeTrab = new eSocialEvtAltContratualAltContratualInfoRegimeTrab();
            this.infoContrato = new eSocialEvtAltContratualAltContratualInfoContrato();
        }
    }

    /// <summary>
    /// Contract details. The scalars codCargo through dtIngrCarr are written first, then the nested
    /// groups and the two repeated lists, in the order declared below.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoContrato : IeSocialEvtAltContratualAltContratualInfoContrato
    {
        public string codCargo { get; set; }

        public string codFuncao { get; set; }

        /// <summary>
        /// RegularExpressionAttribute matches the pattern against the whole value. So \d{3} accepts
        /// exactly three digits, such as 101, and rejects 12 or 1234. A null or empty value passes.
        /// The rule is checked only where DataAnnotations validation runs, because XmlSerializer
        /// ignores it.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{3}")]
        public string codCateg { get; set; }

        public string codCarreira { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtIngrCarr { get; set; }

        /// <summary>
        /// Same MinValue convention as dtAlteracao: an unassigned dtIngrCarr is omitted.
        /// </summary>
        public bool ShouldSerializedtIngrCarr()
        {
            return this.dtIngrCarr != System.DateTime.MinValue;
        }

        /// <summary>
        /// TRemun is a shared type from the common namespace. Its content, judged through
        /// TemConteudo, decides whether the remuneracao element is written.
        /// </summary>
        public TRemun remuneracao { get; set; }

        public bool ShouldSerializeremuneracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.remuneracao);
        }

        public eSocialEvtAltContratualAltContratualInfoContratoDuracao duracao { get; set; }

        public bool ShouldSerializeduracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.duracao);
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

        /// <summary>
        /// With XmlElementAttribute on a list, each item is written as its own repeated
        /// filiacaoSindical element with no wrapper. An empty list writes nothing, which is why no
        /// ShouldSerialize method is needed.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("filiacaoSindical")]
        public List<eSocialEvtAltContratualAltContratualInfoContratoFiliacaoSindical> filiacaoSindical { get; set; }

        public eSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial alvaraJudicial { get; set; }

        public bool ShouldSerializealvaraJudicial()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alvaraJudicial);
        }

        /// <summary>
        /// Same repeated-element rule as filiacaoSindical: one observacoes element per item, and
        /// none for an empty list.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("observacoes")]
        public List<eSocialEvtAltContratualAltContratualInfoContratoObservacoes> observacoes { get; set; }

        public eSocialEvtAltContratualAltContratualInfoContratoServPubl servPubl { get; set; }

        public bool ShouldSerializeservPubl()
        {
            return Util.SerializacaoHelper.TemConteudo(this.servPubl);
        }

        /// <summary>
        /// The two lists start empty rather than null, so callers can Add items straight away, and
        /// an untouched list still writes no elements.
        /// </summary>
        public eSocialEvtAltContratualAltContratualInfoContrato()
        {
            this.remuneracao = new TRemun();
            this.duracao = new eSocialEvtAltContratualAltContratualInfoContratoDuracao();
            this.localTrabalho = new eSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho();
            this.horContratual = new eSocialEvtAltContratualAltContratualInfoContratoHorContratual();
            this.filiacaoSindical = new List<eSocialEvtAltContratualAltContratualInfoContratoFiliacaoSindical>();
            this.alvaraJudicial = new eSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial();
            this.observacoes = new List<eSocialEvtAltContratualAltContratualInfoContratoObservacoes>();
            this.servPubl = new eSocialEvtAltContratualAltContratualInfoContratoServPubl();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial : IeSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial
    {
        public string nrProcJud { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoDuracao : IeSocialEvtAltContratualAltContratualInfoContratoDuracao
    {
        /// <summary>
        /// The initializer sets tpContr to sbyte.MinValue (-128), which marks it unset, and
        /// ShouldSerializetpContr omits the element while it holds that value. So -128 itself can
        /// never be written, while any value from -127 to 127 is.
        /// </summary>
        public sbyte tpContr { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpContr()
        {
            return this.tpContr != sbyte.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtTerm { get; set; }

        /// <summary>
        /// Same MinValue convention for dates: dtTerm is written only once assigned.
        /// </summary>
        public bool ShouldSerializedtTerm()
        {
            return this.dtTerm != System.DateTime.MinValue;
        }

        /// <summary>
        /// objDet is a plain string and is omitted only when null.
        /// </summary>
        public string objDet { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoFiliacaoSindical : IeSocialEvtAltContratualAltContratualInfoContratoFiliacaoSindical
    {
        public string cnpjSindTrab { get; set; }
    }

    /// <summary>
    /// Working-hours group: qtdHrsSem, tpJornada, dscTpJorn and tmpParc, followed by the repeated
    /// horario entries.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoHorContratual : IeSocialEvtAltContratualAltContratualInfoContratoHorContratual
    {
        /// <summary>
        /// Same unset convention, using decimal.MinValue. An assigned value such as 44 or 0 is
        /// written, but the untouched default is not.
        /// </summary>
        public decimal qtdHrsSem { get; set; } = decimal.MinValue;

        public bool ShouldSerializeqtdHrsSem()
        {
            return this.qtdHrsSem != decimal.MinValue;
        }

        public sbyte tpJornada { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpJornada()
        {
            return this.tpJornada != sbyte.MinValue;
        }

        public string dscTpJorn { get; set; }

        /// <summary>
        /// Because of the initializer, a tmpParc that is never set holds -128, not 0, and is left
        /// out. A zero appears in the XML only if 0 is assigned explicitly.
        /// </summary>
        public sbyte tmpParc { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetmpParc()
        {
            return this.tmpParc != sbyte.MinValue;
        }

        /// <summary>
        /// Each THorario item becomes its own horario element. The constructor creates the list, so
        /// it is not null unless a caller replaces it.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("horario")]
        public List<THorario> horario { get; set; }

        public eSocialEvtAltContratualAltContratualInfoContratoHorContratual()
        {
            this.horario = new List<THorario>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho : IeSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho
    {
        /// <summary>
        /// This type comes from the S2200 layout namespace, so changes to that class also change
        /// the XML this event produces.
        /// </summary>
        public GARMETIX.eSocial.Layouts.ver02_05_00.S2200.TLocalTrab localTrabGeral { get; set; }

        public bool ShouldSerializelocalTrabGeral()
        {
            return Util.SerializacaoHelper.TemConteudo(this.localTrabGeral);
        }

        public TEnderecoBrasil localTrabDom { get; set; }

        public bool ShouldSerializelocalTrabDom()
        {
            return Util.SerializacaoHelper.TemConteudo(this.localTrabDom);
        }

        /// <summary>
        /// Both address forms are created up front. Which of them is written depends only on their
        /// own ShouldSerialize checks.
        /// </summary>
        public eSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho()
        {
            this.localTrabGeral = new GARMETIX.eSocial.Layouts.ver02_05_00.S2200.TLocalTrab();
            this.localTrabDom = new TEnderecoBrasil();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoObservacoes : IeSocialEvtAltContratualAltContratualInfoContratoObservacoes
    {
        public string observacao { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoContratoServPubl : IeSocialEvtAltContratualAltContratualInfoContratoServPubl
    {
        /// <summary>
        /// Same -128 unset marker: mtvAlter is written only after a real value is assigned.
        /// </summary>
        public sbyte mtvAlter { get; set; } = sbyte.MinValue;

        public bool ShouldSerializemtvAlter()
        {
            return this.mtvAlter != sbyte.MinValue;
        }
    }

    /// <summary>
    /// Holds infoCeletista and infoEstatutario side by side. The constructor creates both, and each
    /// is written or skipped by its own TemConteudo check.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoRegimeTrab : IeSocialEvtAltContratualAltContratualInfoRegimeTrab
    {
        public eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista infoCeletista { get; set; }

        public bool ShouldSerializeinfoCeletista()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoCeletista);
        }

        public eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario infoEstatutario { get; set; }

        public bool ShouldSerializeinfoEstatutario()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoEstatutario);
        }

        public eSocialEvtAltContratualAltContratualInfoRegimeTrab()
        {
            this.infoCeletista = new eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista();
            this.infoEstatutario = new eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista : IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista
    {
        /// <summary>
        /// tpRegJor and natAtividade below both use -128 as the unset marker, so a value left at
        /// its default is omitted rather than written as 0.
        /// </summary>
        public sbyte tpRegJor { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpRegJor()
        {
            return this.tpRegJor != sbyte.MinValue;
        }

        public sbyte natAtividade { get; set; } = sbyte.MinValue;

        public bool ShouldSerializenatAtividade()
        {
            return this.natAtividade != sbyte.MinValue;
        }

        /// <summary>
        /// dtBase is an int, not a date, so int.MinValue is its unset marker and any other value,
        /// including 0, is written.
        /// </summary>
        public int dtBase { get; set; } = int.MinValue;

        public bool ShouldSerializedtBase()
        {
            return this.dtBase != int.MinValue;
        }

        public string cnpjSindCategProf { get; set; }

        public eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp trabTemp { get; set; }

        public bool ShouldSerializetrabTemp()
        {
            return Util.SerializacaoHelper.TemConteudo(this.trabTemp);
        }

        public eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend aprend { get; set; }

        public bool ShouldSerializeaprend()
        {
            return Util.SerializacaoHelper.TemConteudo(this.aprend);
        }

        /// <summary>
        /// Creates trabTemp and aprend so their fields can be filled directly. Each one's presence
        /// in the XML is then decided by TemConteudo.
        /// </summary>
        public eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista()
        {
            this.trabTemp = new eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp();
            this.aprend = new eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend : IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend
    {
        /// <summary>
        /// Same -128 unset marker as the other sbyte fields. nrInsc below is a string and is
        /// omitted only when null.
        /// </summary>
        public sbyte tpInsc { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc != sbyte.MinValue;
        }

        public string nrInsc { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp : IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp
    {
        public string justProrr { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario : IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario
    {
        public sbyte tpPlanRP { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpPlanRP()
        {
            return this.tpPlanRP != sbyte.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    public class eSocialEvtAltContratualAltContratualVinculo : IeSocialEvtAltContratualAltContratualVinculo
    {
        /// <summary>
        /// tpRegPrev is the only value in vinculo. Left at -128 it is omitted, and TemConteudo on
        /// the parent then judges this group.
        /// </summary>
        public sbyte tpRegPrev { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpRegPrev()
        {
            return this.tpRegPrev != sbyte.MinValue;
        }
    }

    /// <summary>
    /// XmlRoot names the document element eSocial in the evtAltContratual namespace. So serializing
    /// an S2206 produces an eSocial root with evtAltContratual as a child element, even though the
    /// class is named S2206.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v02_05_00", IsNullable = false)]
    public class S2206 : EventoBase, IeSocial, IEventoEsocial, IS2206
    {
        public eSocialEvtAltContratual evtAltContratual { get; set; }

        /// <summary>
        /// Creates the event body, so a new S2206 is ready to fill down to any depth without null
        /// checks.
        /// </summary>
        public S2206()
        {
            this.evtAltContratual = new eSocialEvtAltContratual();
        }
    }
}
