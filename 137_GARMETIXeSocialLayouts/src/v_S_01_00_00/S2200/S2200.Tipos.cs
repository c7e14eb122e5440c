// Layout v_S_01_00_00 of event S2200: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    /// <summary>
    /// Contract data of the admission, declared as a named XML type (AnonymousType = false) in the
    /// evtAdmissao namespace. The constructor fills every child object and list up front, so
    /// callers can set nested values without null checks. The ShouldSerialize methods then decide
    /// which of those children reach the XML.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class TDadosContrato : ITDadosContrato
    {
        /// <summary>
        /// XmlSerializer leaves out a null string element but writes an empty string as an empty
        /// element, so plain strings like this one need no ShouldSerialize gate.
        /// </summary>
        public string nmCargo { get; set; }

        public string CBOCargo { get; set; }

        /// <summary>
        /// DataType "date" writes only the date part, in the form yyyy-MM-dd, so any time of day
        /// set on the value is dropped from the XML.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtIngrCargo { get; set; }

        /// <summary>
        /// XmlSerializer calls a public bool ShouldSerialize plus property name before writing that
        /// property. A DateTime that was never assigned equals DateTime.MinValue, so an unset date
        /// produces no element.
        /// </summary>
        public bool ShouldSerializedtIngrCargo()
        {
            return this.dtIngrCargo != System.DateTime.MinValue;
        }

        public string nmFuncao { get; set; }

        public string CBOFuncao { get; set; }

        public string acumCargo { get; set; }

        /// <summary>
        /// XmlSerializer ignores this attribute; it only takes effect when DataAnnotations
        /// validation runs. That check needs a whole-string match, so "101" passes, "1010" and "10"
        /// fail, and a null or empty value counts as valid.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{3}")]
        public string codCateg { get; set; }

        /// <summary>
        /// The pay block uses the shared TRemun type from the Comuns namespace rather than a type
        /// of this event.
        /// </summary>
        public Comuns.TRemun remuneracao { get; set; }

        /// <summary>
        /// The constructor never leaves this child null, so its presence is decided by
        /// Util.SerializacaoHelper.TemConteudo and not by a null check. When that returns false,
        /// the whole remuneracao element is omitted.
        /// </summary>
        public bool ShouldSerializeremuneracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.remuneracao);
        }

        /// <summary>
        /// Holds tpContr, dtTerm, clauAssec and objDet. The object is allocated by the constructor
        /// and emitted only when TemConteudo accepts it.
        /// </summary>
        public TDadosContratoDuracao duracao { get; set; }

        public bool ShouldSerializeduracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.duracao);
        }

        /// <summary>
        /// Holds the two workplace alternatives, localTrabGeral and localTrabDom. Each of them is
        /// gated separately inside TDadosContratoLocalTrabalho.
        /// </summary>
        public TDadosContratoLocalTrabalho localTrabalho { get; set; }

        public bool ShouldSerializelocalTrabalho()
        {
            return Util.SerializacaoHelper.TemConteudo(this.localTrabalho);
        }

        public TDadosContratoHorContratual horContratual { get; set; }

        public bool ShouldSerializehorContratual()
        {
            return Util.SerializacaoHelper.TemConteudo(this.horContratual);
        }

        /// <summary>
        /// XmlElement on a list writes each item as its own filiacaoSindical element, with no
        /// wrapping element. An empty list therefore writes nothing, which is why no
        /// ShouldSerialize method is needed here.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("filiacaoSindical")]
        public List<TDadosContratoFiliacaoSindical> filiacaoSindical { get; set; }

        public TDadosContratoAlvaraJudicial alvaraJudicial { get; set; }

        public bool ShouldSerializealvaraJudicial()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alvaraJudicial);
        }

        /// <summary>
        /// Each observation becomes a repeated observacoes element; the empty list set by the
        /// constructor writes none.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("observacoes")]
        public List<TDadosContratoObservacoes> observacoes { get; set; }

        /// <summary>
        /// Every nested object and list starts out non-null here. A new instance therefore
        /// serializes to only what TemConteudo and the sentinel checks let through.
        /// </summary>
        public TDadosContrato()
        {
            this.remuneracao = new Comuns.TRemun();
            this.duracao = new TDadosContratoDuracao();
            this.localTrabalho = new TDadosContratoLocalTrabalho();
            this.horContratual = new TDadosContratoHorContratual();
            this.filiacaoSindical = new List<TDadosContratoFiliacaoSindical>();
            this.alvaraJudicial = new TDadosContratoAlvaraJudicial();
            this.observacoes = new List<TDadosContratoObservacoes>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class TDadosContratoAlvaraJudicial : ITDadosContratoAlvaraJudicial
    {
        public string nrProcJud { get; set; }
    }

    /// <summary>
    /// Duration of the contract. Its numeric and date fields use zero or MinValue to mean "not
    /// set".
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class TDadosContratoDuracao : ITDadosContratoDuracao
    {
        /// <summary>
        /// For a byte field, 0 means "not set". tpContr = 2 writes
        /// &lt;tpContr&gt;2&lt;/tpContr&gt;, while 0 is always omitted and so can never be sent.
        /// </summary>
        public byte tpContr { get; set; }

        public bool ShouldSerializetpContr()
        {
            return this.tpContr > 0;
        }

        /// <summary>
        /// The term date is omitted while it still holds its default DateTime.MinValue.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtTerm { get; set; }

        public bool ShouldSerializedtTerm()
        {
            return this.dtTerm != System.DateTime.MinValue;
        }

        /// <summary>
        /// Both clauAssec and objDet are free strings that go out whenever they are not null.
        /// </summary>
        public string clauAssec { get; set; }

        public string objDet { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class TDadosContratoFiliacaoSindical : ITDadosContratoFiliacaoSindical
    {
        public string cnpjSindTrab { get; set; }
    }

    /// <summary>
    /// Working hours of the contract. The class mixes three "not set" conventions:
    /// decimal.MinValue, byte 0 and int.MinValue.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class TDadosContratoHorContratual : ITDadosContratoHorContratual
    {
        /// <summary>
        /// The initializer sets decimal.MinValue so an untouched field is skipped. Any real value,
        /// including 0 or 44.00, is written.
        /// </summary>
        public decimal qtdHrsSem { get; set; } = decimal.MinValue;

        public bool ShouldSerializeqtdHrsSem()
        {
            return this.qtdHrsSem != decimal.MinValue;
        }

        /// <summary>
        /// Unlike qtdHrsSem, this byte uses 0 as "not set", so tpJornada = 0 is never written.
        /// </summary>
        public byte tpJornada { get; set; }

        public bool ShouldSerializetpJornada()
        {
            return this.tpJornada > 0;
        }

        /// <summary>
        /// The initializer sets int.MinValue as "not set", so tmpParc = 0 is written as
        /// &lt;tmpParc&gt;0&lt;/tmpParc&gt;, while an untouched field is omitted.
        /// </summary>
        public int tmpParc { get; set; } = int.MinValue;

        public bool ShouldSerializetmpParc()
        {
            return this.tmpParc != int.MinValue;
        }

        public string horNoturno { get; set; }

        public string dscJorn { get; set; }
    }

    /// <summary>
    /// Both alternatives are allocated by the constructor. Each one appears only when TemConteudo
    /// returns true for it.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class TDadosContratoLocalTrabalho : ITDadosContratoLocalTrabalho
    {
        /// <summary>
        /// This TLocalTrab resolves to the S2200 class declared further down in this namespace.
        /// </summary>
        public TLocalTrab localTrabGeral { get; set; }

        public bool ShouldSerializelocalTrabGeral()
        {
            return Util.SerializacaoHelper.TemConteudo(this.localTrabGeral);
        }

        /// <summary>
        /// Uses the shared Brazilian address type from Comuns.
        /// </summary>
        public Comuns.TEnderecoBrasil localTrabDom { get; set; }

        public bool ShouldSerializelocalTrabDom()
        {
            return Util.SerializacaoHelper.TemConteudo(this.localTrabDom);
        }

        public TDadosContratoLocalTrabalho()
        {
            this.localTrabGeral = new TLocalTrab();
            this.localTrabDom = new Comuns.TEnderecoBrasil();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class TDadosContratoObservacoes : ITDadosContratoObservacoes
    {
        public string observacao { get; set; }
    }

    /// <summary>
    /// FGTS block of the celetista admission, holding just the option date.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class TFgts : ITFgts
    {
        /// <summary>
        /// dtOpcFGTS is written as a date only, and only once it differs from DateTime.MinValue.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtOpcFGTS { get; set; }

        public bool ShouldSerializedtOpcFGTS()
        {
            return this.dtOpcFGTS != System.DateTime.MinValue;
        }
    }

    /// <summary>
    /// Workplace identified by registration type and number. It is declared as a named type in the
    /// evtAdmissao namespace.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class TLocalTrab : ITLocalTrab
    {
        /// <summary>
        /// A registration type of 0 is treated as "not set" and left out.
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
    /// Leave data of the bond. AnonymousType = true keeps the class from being a named schema type.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoAfastamento : IeSocialEvtAdmissaoVinculoAfastamento
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtIniAfast { get; set; }

        public bool ShouldSerializedtIniAfast()
        {
            return this.dtIniAfast != System.DateTime.MinValue;
        }

        /// <summary>
        /// The code is checked against two digits only during DataAnnotations validation. "01"
        /// passes, while "1" and "001" fail.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{2}")]
        public string codMotAfast { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoCessao : IeSocialEvtAdmissaoVinculoCessao
    {
        /// <summary>
        /// The date of the start of the cession is written only when set.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtIniCessao { get; set; }

        public bool ShouldSerializedtIniCessao()
        {
            return this.dtIniCessao != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoDesligamento : IeSocialEvtAdmissaoVinculoDesligamento
    {
        /// <summary>
        /// The dismissal date is omitted while it still holds DateTime.MinValue.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtDeslig { get; set; }

        public bool ShouldSerializedtDeslig()
        {
            return this.dtDeslig != System.DateTime.MinValue;
        }
    }

    /// <summary>
    /// Holds the two regime alternatives, each gated by TemConteudo. Both start allocated, so the
    /// one left untouched is still an empty object and its emission rests on that helper.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrab : IeSocialEvtAdmissaoVinculoInfoRegimeTrab
    {
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista infoCeletista { get; set; }

        public bool ShouldSerializeinfoCeletista()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoCeletista);
        }

        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario infoEstatutario { get; set; }

        public bool ShouldSerializeinfoEstatutario()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoEstatutario);
        }

        public eSocialEvtAdmissaoVinculoInfoRegimeTrab()
        {
            this.infoCeletista = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista();
            this.infoEstatutario = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario();
        }
    }

    /// <summary>
    /// Celetista regime data. Byte fields use 0 as "not set", dtBase uses int.MinValue, and the
    /// three child objects are pre-built by the constructor.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtAdm { get; set; }

        public bool ShouldSerializedtAdm()
        {
            return this.dtAdm != System.DateTime.MinValue;
        }

        /// <summary>
        /// Because 0 means "not set", tpAdmissao, indAdmissao, tpRegJor and natAtividade can only
        /// send values from 1 to 255.
        /// </summary>
        public byte tpAdmissao { get; set; }

        public bool ShouldSerializetpAdmissao()
        {
            return this.tpAdmissao > 0;
        }

        public byte indAdmissao { get; set; }

        public bool ShouldSerializeindAdmissao()
        {
            return this.indAdmissao > 0;
        }

        /// <summary>
        /// The labour-court case of an admission by court order; written only when set.
        /// </summary>
        public string nrProcTrab { get; set; }

        public byte tpRegJor { get; set; }

        public bool ShouldSerializetpRegJor()
        {
            return this.tpRegJor > 0;
        }

        public byte natAtividade { get; set; }

        public bool ShouldSerializenatAtividade()
        {
            return this.natAtividade > 0;
        }

        /// <summary>
        /// Despite the name, dtBase is an int with int.MinValue as its "not set" value. Any other
        /// value, including 0, is written.
        /// </summary>
        public int dtBase { get; set; } = int.MinValue;

        public bool ShouldSerializedtBase()
        {
            return this.dtBase != int.MinValue;
        }

        public string cnpjSindCategProf { get; set; }

        /// <summary>
        /// The property name makes the element &lt;FGTS&gt;, even though the class is TFgts.
        /// </summary>
        public TFgts FGTS { get; set; }

        public bool ShouldSerializeFGTS()
        {
            return Util.SerializacaoHelper.TemConteudo(this.FGTS);
        }

        /// <summary>
        /// Temporary-worker data, allocated by the constructor and written only when TemConteudo
        /// accepts it.
        /// </summary>
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario trabTemporario { get; set; }

        public bool ShouldSerializetrabTemporario()
        {
            return Util.SerializacaoHelper.TemConteudo(this.trabTemporario);
        }

        /// <summary>
        /// Apprentice data, gated in the same way as trabTemporario.
        /// </summary>
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend aprend { get; set; }

        public bool ShouldSerializeaprend()
        {
            return Util.SerializacaoHelper.TemConteudo(this.aprend);
        }

        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista()
        {
            this.FGTS = new TFgts();
            this.trabTemporario = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario();
            this.aprend = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend();
        }
    }

    /// <summary>
    /// Apprentice employer identified by tpInsc and nrInsc.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend
    {
        /// <summary>
        /// A tpInsc of 0 is dropped, so only values from 1 to 255 are written.
        /// </summary>
        public byte tpInsc { get; set; }

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc > 0;
        }

        public string nrInsc { get; set; }
    }

    /// <summary>
    /// Temporary-contract details, holding one nested service-taker block and a repeated list of
    /// substituted workers.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario
    {
        /// <summary>
        /// The int.MinValue initializer marks hipLeg as "not set"; 0 would still be written.
        /// </summary>
        public int hipLeg { get; set; } = int.MinValue;

        public bool ShouldSerializehipLeg()
        {
            return this.hipLeg != int.MinValue;
        }

        public string justContr { get; set; }

        /// <summary>
        /// tpInclContr follows the same int.MinValue convention as hipLeg.
        /// </summary>
        public int tpInclContr { get; set; } = int.MinValue;

        public bool ShouldSerializetpInclContr()
        {
            return this.tpInclContr != int.MinValue;
        }

        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ ideTomadorServ { get; set; }

        public bool ShouldSerializeideTomadorServ()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideTomadorServ);
        }

        /// <summary>
        /// Each substituted worker becomes its own ideTrabSubstituido element, and an empty list
        /// writes none.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("ideTrabSubstituido")]
        public List<eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido> ideTrabSubstituido { get; set; }

        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario()
        {
            this.ideTomadorServ = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ();
            this.ideTrabSubstituido = new List<eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido>();
        }
    }

    /// <summary>
    /// Wraps ideEstabVinc, which the constructor allocates and TemConteudo gates.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ
    {
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc ideEstabVinc { get; set; }

        public bool ShouldSerializeideEstabVinc()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEstabVinc);
        }

        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ()
        {
            this.ideEstabVinc = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc
    {
        /// <summary>
        /// The tpInsc of the linked establishment is omitted when it is 0.
        /// </summary>
        public byte tpInsc { get; set; }

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc > 0;
        }

        public string nrInsc { get; set; }
    }

    /// <summary>
    /// Each substituted worker is identified only by cpfTrabSubst.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido
    {
        public string cpfTrabSubst { get; set; }
    }

    /// <summary>
    /// Statutory regime data. Its int fields use int.MinValue as "not set", and its dates use
    /// DateTime.MinValue.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario
    {
        /// <summary>
        /// tpProv and tpPlanRP start at int.MinValue, so either is written as soon as it is given
        /// any other value.
        /// </summary>
        public int tpProv { get; set; } = int.MinValue;

        public bool ShouldSerializetpProv()
        {
            return this.tpProv != int.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtNomeacao { get; set; }

        public bool ShouldSerializedtNomeacao()
        {
            return this.dtNomeacao != System.DateTime.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtExercicio { get; set; }

        public bool ShouldSerializedtExercicio()
        {
            return this.dtExercicio != System.DateTime.MinValue;
        }

        public int tpPlanRP { get; set; } = int.MinValue;

        public bool ShouldSerializetpPlanRP()
        {
            return this.tpPlanRP != int.MinValue;
        }

        /// <summary>
        /// indTetoRGPS and indAbonoPerm are plain strings, written whenever they are not null.
        /// </summary>
        public string indTetoRGPS { get; set; }

        public string indAbonoPerm { get; set; }

        /// <summary>
        /// dtIniAbono is written only once it differs from DateTime.MinValue.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtIniAbono { get; set; }

        public bool ShouldSerializedtIniAbono()
        {
            return this.dtIniAbono != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoSucessaoVinc : IeSocialEvtAdmissaoVinculoSucessaoVinc
    {
        /// <summary>
        /// tpInscAnt starts at int.MinValue and is omitted until assigned.
        /// </summary>
        public int tpInscAnt { get; set; } = int.MinValue;

        public bool ShouldSerializetpInscAnt()
        {
            return this.tpInscAnt != int.MinValue;
        }

        public string cnpjEmpregAnt { get; set; }

        public string matricAnt { get; set; }

        /// <summary>
        /// dtTransf is written as a date only, and only when set.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtTransf { get; set; }

        public bool ShouldSerializedtTransf()
        {
            return this.dtTransf != System.DateTime.MinValue;
        }

        public string observacao { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    public class eSocialEvtAdmissaoVinculoTransfDom : IeSocialEvtAdmissaoVinculoTransfDom
    {
        /// <summary>
        /// Domestic-transfer data. Its only gated field is dtTransf.
        /// </summary>
        public string cpfSubstituido { get; set; }

        public string matricAnt { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtTransf { get; set; }

        public bool ShouldSerializedtTransf()
        {
            return this.dtTransf != System.DateTime.MinValue;
        }
    }

    /// <summary>
    /// XmlRoot makes a serialized S2200 come out as an &lt;eSocial&gt; root element in the
    /// evtAdmissao namespace, with evtAdmissao as its child. IsNullable = false means no xsi:nil
    /// root is produced.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v_S_01_00_00", IsNullable = false)]
    public class S2200 : EventoBase, IeSocial, IEventoEsocial, IS2200
    {
        /// <summary>
        /// This property has no ShouldSerialize gate, so it is written whenever it is not null.
        /// </summary>
        public eSocialEvtAdmissao evtAdmissao { get; set; }

        /// <summary>
        /// Allocates the event body so a new instance can be filled in directly.
        /// </summary>
        public S2200()
        {
            this.evtAdmissao = new eSocialEvtAdmissao();
        }
    }
}
