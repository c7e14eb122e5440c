// Layout ver02_05_00 of event S2205: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2205
{
    /// <summary>
    /// Models the registration change event as objects for XmlSerializer. eSocialEvtAltCadastral
    /// holds ideEvento, ideEmpregador, ideTrabalhador with cpfTrab, and alteracao with dtAlteracao
    /// and dadosTrabalhador. dadosTrabalhador in turn gathers nascimento, documentos, endereco,
    /// trabEstrangeiro, infoDeficiencia, dependente, aposentadoria and contato. Every object and
    /// list member is created in its owner's constructor, so none is null until a caller sets it
    /// so. The ShouldSerialize methods therefore decide what is written: dates are dropped at
    /// DateTime.MinValue, racaCor and estCiv at their sbyte.MinValue start value, and object
    /// members unless Util.SerializacaoHelper.TemConteudo returns true. Strings, lacking such
    /// methods, are dropped only when null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v02_05_00")]
    public class eSocialEvtAltCadastral : IeSocialEvtAltCadastral
    {
        /// <summary>
        /// TIdeEveTrab from Comuns, a different type from the TIdeCadastro used as ideEvento in
        /// evtTabAmbiente.
        /// </summary>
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

        public eSocialEvtAltCadastralIdeTrabalhador ideTrabalhador { get; set; }

        public bool ShouldSerializeideTrabalhador()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideTrabalhador);
        }

        public eSocialEvtAltCadastralAlteracao alteracao { get; set; }

        public bool ShouldSerializealteracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alteracao);
        }

        /// <summary>
        /// Declared after the elements but written as an attribute of evtAltCadastral; when null,
        /// XmlSerializer leaves it out.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        /// <summary>
        /// After this, a path such as alteracao.dadosTrabalhador.documentos.CTPS can be filled
        /// directly, because each level's constructor builds the next.
        /// </summary>
        public eSocialEvtAltCadastral()
        {
            this.ideEvento = new TIdeEveTrab();
            this.ideEmpregador = new TEmpregador();
            this.ideTrabalhador = new eSocialEvtAltCadastralIdeTrabalhador();
            this.alteracao = new eSocialEvtAltCadastralAlteracao();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v02_05_00")]
    public class eSocialEvtAltCadastralAlteracao : IeSocialEvtAltCadastralAlteracao
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtAlteracao { get; set; }

        /// <summary>
        /// dtAlteracao is not set in the constructor, so it stays DateTime.MinValue and is omitted
        /// until a caller assigns a date.
        /// </summary>
        public bool ShouldSerializedtAlteracao()
        {
            return this.dtAlteracao != System.DateTime.MinValue;
        }

        public eSocialEvtAltCadastralAlteracaoDadosTrabalhador dadosTrabalhador { get; set; }

        public bool ShouldSerializedadosTrabalhador()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosTrabalhador);
        }

        public eSocialEvtAltCadastralAlteracao()
        {
            this.dadosTrabalhador = new eSocialEvtAltCadastralAlteracaoDadosTrabalhador();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v02_05_00")]
    public class eSocialEvtAltCadastralAlteracaoDadosTrabalhador : IeSocialEvtAltCadastralAlteracaoDadosTrabalhador
    {
        /// <summary>
        /// nisTrab, nmTrab, sexo, grauInstr and nmSoc are written whenever they are not null,
        /// including as empty elements for empty strings.
        /// </summary>
        public string nisTrab { get; set; }

        public string nmTrab { get; set; }

        public string sexo { get; set; }

        /// <summary>
        /// sbyte.MinValue (-128) is the unset marker instead of 0, so zero stays a sendable value.
        /// Traced: a new object holds -128 and racaCor is omitted; set to 0 it is written as 0; set
        /// to 3 it is written as 3. This differs from the byte fields elsewhere, where 0 means
        /// absent.
        /// </summary>
        public sbyte racaCor { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeracaCor()
        {
            return this.racaCor != sbyte.MinValue;
        }

        /// <summary>
        /// Same -128 marker as racaCor: estCiv is written for any value from -127 to 127, and
        /// resetting it to sbyte.MinValue removes it again.
        /// </summary>
        public sbyte estCiv { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeestCiv()
        {
            return this.estCiv != sbyte.MinValue;
        }

        /// <summary>
        /// grauInstr is text, so a value with a leading zero keeps it in the XML exactly as set.
        /// </summary>
        public string grauInstr { get; set; }

        public string nmSoc { get; set; }

        public eSocialEvtAltCadastralAlteracaoDadosTrabalhadorNascimento nascimento { get; set; }

        public bool ShouldSerializenascimento()
        {
            return Util.SerializacaoHelper.TemConteudo(this.nascimento);
        }

        public eSocialEvtAltCadastralAlteracaoDadosTrabalhadorDocumentos documentos { get; set; }

        public bool ShouldSerializedocumentos()
        {
            return Util.SerializacaoHelper.TemConteudo(this.documentos);
        }

        public eSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco endereco { get; set; }

        public bool ShouldSerializeendereco()
        {
            return Util.SerializacaoHelper.TemConteudo(this.endereco);
        }

        public TTrabEstrang trabEstrangeiro { get; set; }

        public bool ShouldSerializetrabEstrangeiro()
        {
            return Util.SerializacaoHelper.TemConteudo(this.trabEstrangeiro);
        }

        public eSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }

        public bool ShouldSerializeinfoDeficiencia()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoDeficiencia);
        }

        /// <summary>
        /// Each TDependente becomes its own dependente element between infoDeficiencia and
        /// aposentadoria, without a wrapper; the list has no ShouldSerialize method, and an empty
        /// list writes no elements.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("dependente")]
        public List<TDependente> dependente { get; set; }

        public eSocialEvtAltCadastralAlteracaoDadosTrabalhadorAposentadoria aposentadoria { get; set; }

        public bool ShouldSerializeaposentadoria()
        {
            return Util.SerializacaoHelper.TemConteudo(this.aposentadoria);
        }

        public TContato contato { get; set; }

        public bool ShouldSerializecontato()
        {
            return Util.SerializacaoHelper.TemConteudo(this.contato);
        }

        /// <summary>
        /// All eight members exist after construction, so an untouched trabEstrangeiro, for
        /// example, appears in the output only if TemConteudo returns true for an empty
        /// TTrabEstrang; keeping it out relies on that helper.
        /// </summary>
        public eSocialEvtAltCadastralAlteracaoDadosTrabalhador()
        {
            this.nascimento = new eSocialEvtAltCadastralAlteracaoDadosTrabalhadorNascimento();
            this.documentos = new eSocialEvtAltCadastralAlteracaoDadosTrabalhadorDocumentos();
            this.endereco = new eSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco();
            this.trabEstrangeiro = new TTrabEstrang();
            this.infoDeficiencia = new eSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia();
            this.dependente = new List<TDependente>();
            this.aposentadoria = new eSocialEvtAltCadastralAlteracaoDadosTrabalhadorAposentadoria();
            this.contato = new TContato();
        }
    }

    /// <summary>
    /// trabAposent is written as the string set, with no ShouldSerialize method.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v02_05_00")]
    public class eSocialEvtAltCadastralAlteracaoDadosTrabalhadorAposentadoria : IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorAposentadoria
    {
        public string trabAposent { get; set; }
    }

    /// <summary>
    /// Each of the six documents is tested by TemConteudo separately, so any combination it accepts
    /// is written, in the order CTPS, RIC, RG, RNE, OC, CNH; the upper-case property names are used
    /// as element names unchanged.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v02_05_00")]
    public class eSocialEvtAltCadastralAlteracaoDadosTrabalhadorDocumentos : IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorDocumentos
    {
        public TCtps CTPS { get; set; }

        public bool ShouldSerializeCTPS()
        {
            return Util.SerializacaoHelper.TemConteudo(this.CTPS);
        }

        public TRic RIC { get; set; }

        public bool ShouldSerializeRIC()
        {
            return Util.SerializacaoHelper.TemConteudo(this.RIC);
        }

        public TRg RG { get; set; }

        public bool ShouldSerializeRG()
        {
            return Util.SerializacaoHelper.TemConteudo(this.RG);
        }

        public TRne RNE { get; set; }

        public bool ShouldSerializeRNE()
        {
            return Util.SerializacaoHelper.TemConteudo(this.RNE);
        }

        public TOc OC { get; set; }

        public bool ShouldSerializeOC()
        {
            return Util.SerializacaoHelper.TemConteudo(this.OC);
        }

        public TCnh CNH { get; set; }

        public bool ShouldSerializeCNH()
        {
            return Util.SerializacaoHelper.TemConteudo(this.CNH);
        }

        public eSocialEvtAltCadastralAlteracaoDadosTrabalhadorDocumentos()
        {
            this.CTPS = new TCtps();
            this.RIC = new TRic();
            this.RG = new TRg();
            this.RNE = new TRne();
            this.OC = new TOc();
            this.CNH = new TCnh();
        }
    }

    /// <summary>
    /// brasil and exterior both exist after construction and are tested independently; the class
    /// does not choose between them.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v02_05_00")]
    public class eSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco : IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco
    {
        public TEnderecoBrasil brasil { get; set; }

        public bool ShouldSerializebrasil()
        {
            return Util.SerializacaoHelper.TemConteudo(this.brasil);
        }

        public TEnderecoExterior exterior { get; set; }

        public bool ShouldSerializeexterior()
        {
            return Util.SerializacaoHelper.TemConteudo(this.exterior);
        }

        public eSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco()
        {
            this.brasil = new TEnderecoBrasil();
            this.exterior = new TEnderecoExterior();
        }
    }

    /// <summary>
    /// All eight members are strings without ShouldSerialize methods, so each null one is omitted
    /// and any set text is written unchanged.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v02_05_00")]
    public class eSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia : IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia
    {
        public string defFisica { get; set; }

        public string defVisual { get; set; }

        public string defAuditiva { get; set; }

        public string defMental { get; set; }

        public string defIntelectual { get; set; }

        public string reabReadap { get; set; }

        public string infoCota { get; set; }

        public string observacao { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v02_05_00")]
    public class eSocialEvtAltCadastralAlteracaoDadosTrabalhadorNascimento : IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorNascimento
    {
        /// <summary>
        /// Date-only element; left at its default DateTime.MinValue, dtNascto is omitted by the
        /// method below.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtNascto { get; set; }

        public bool ShouldSerializedtNascto()
        {
            return this.dtNascto != System.DateTime.MinValue;
        }

        /// <summary>
        /// Must be exactly seven digits as a whole value under a DataAnnotations validator, such as
        /// 1234567; XmlSerializer does not apply the check, and null passes.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{7}")]
        public string codMunic { get; set; }

        public string uf { get; set; }

        /// <summary>
        /// paisNascto and paisNac are free strings here, with no pattern attached.
        /// </summary>
        public string paisNascto { get; set; }

        public string paisNac { get; set; }

        public string nmMae { get; set; }

        public string nmPai { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v02_05_00")]
    public class eSocialEvtAltCadastralIdeTrabalhador : IeSocialEvtAltCadastralIdeTrabalhador
    {
        /// <summary>
        /// Exactly eleven digits and nothing else when validated, so a value formatted with dots or
        /// a hyphen fails; null or empty passes the attribute, and XmlSerializer never checks it.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfTrab { get; set; }
    }
}
