// Layout ver02_05_00 of event S1040: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1040
{
    /// <summary>
    /// Maps the evtTabFuncao event onto XmlSerializer classes. S1040 is the root around
    /// eSocialEvtTabFuncao, whose infoFuncao holds inclusao, alteracao and exclusao, built from
    /// TIdeFuncao, TDadosFuncao and the shared Comuns types. Classes with object children create
    /// them in their constructors. Below the root, each child has a ShouldSerialize method that
    /// hands it to Util.SerializacaoHelper.TemConteudo, and that result decides whether the element
    /// is written. Every leaf value here is a string, so no int or date sentinel is involved, and a
    /// null string is simply not serialized.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabFuncao/v02_05_00")]
    public class TDadosFuncao : ITDadosFuncao
    {
        /// <summary>
        /// TDadosFuncao has no ShouldSerialize methods and no constructor. dscFuncao and codCBO are
        /// left out when null and written otherwise, even when empty.
        /// </summary>
        public string dscFuncao { get; set; }

        public string codCBO { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabFuncao/v02_05_00")]
    public class TIdeFuncao : ITIdeFuncao
    {
        public string codFuncao { get; set; }

        /// <summary>
        /// RegularExpressionAttribute is enforced only by DataAnnotations validation, not during
        /// serialization. The full value must be four digits, a hyphen and two digits (YYYY-MM),
        /// and null or empty passes.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        /// <summary>
        /// fimValid follows the same rule as iniValid; a null value passes validation and is left
        /// out of the XML.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabFuncao/v02_05_00")]
    public class eSocialEvtTabFuncao : IeSocialEvtTabFuncao
    {
        public GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento { get; set; }

        public bool ShouldSerializeideEvento()
        {
            // Because the constructor always fills ideEvento, whether it is written depends only
            // on TemConteudo.
            return Util.SerializacaoHelper.TemConteudo(this.ideEvento);
        }

        public GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }

        public bool ShouldSerializeideEmpregador()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEmpregador);
        }

        /// <summary>
        /// Id becomes an attribute of evtTabFuncao. It has no ShouldSerialize method, so only null
        /// keeps it out.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtTabFuncaoInfoFuncao infoFuncao { get; set; }

        public bool ShouldSerializeinfoFuncao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoFuncao);
        }

        /// <summary>
        /// All three children exist from construction on. When XmlSerializer reads a document that
        /// lacks one of them, the empty instance stays in place.
        /// </summary>
        public eSocialEvtTabFuncao()
        {
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.infoFuncao = new eSocialEvtTabFuncaoInfoFuncao();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabFuncao/v02_05_00")]
    public class eSocialEvtTabFuncaoInfoFuncao : IeSocialEvtTabFuncaoInfoFuncao
    {
        /// <summary>
        /// All three operation objects are always created, so the output contains whichever of them
        /// TemConteudo accepts; nothing in this class limits that to one.
        /// </summary>
        public eSocialEvtTabFuncaoInfoFuncaoInclusao inclusao { get; set; }

        public bool ShouldSerializeinclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.inclusao);
        }

        public eSocialEvtTabFuncaoInfoFuncaoAlteracao alteracao { get; set; }

        public bool ShouldSerializealteracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alteracao);
        }

        public eSocialEvtTabFuncaoInfoFuncaoExclusao exclusao { get; set; }

        public bool ShouldSerializeexclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.exclusao);
        }

        public eSocialEvtTabFuncaoInfoFuncao()
        {
            this.inclusao = new eSocialEvtTabFuncaoInfoFuncaoInclusao();
            this.alteracao = new eSocialEvtTabFuncaoInfoFuncaoAlteracao();
            this.exclusao = new eSocialEvtTabFuncaoInfoFuncaoExclusao();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabFuncao/v02_05_00")]
    public class eSocialEvtTabFuncaoInfoFuncaoAlteracao : IeSocialEvtTabFuncaoInfoFuncaoAlteracao
    {
        /// <summary>
        /// Alteracao combines ideFuncao and dadosFuncao with novaValidade from the Comuns types,
        /// and each of the three has its own TemConteudo gate.
        /// </summary>
        public TIdeFuncao ideFuncao { get; set; }

        public bool ShouldSerializeideFuncao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideFuncao);
        }

        public TDadosFuncao dadosFuncao { get; set; }

        public bool ShouldSerializedadosFuncao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosFuncao);
        }

        public GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade { get; set; }

        public bool ShouldSerializenovaValidade()
        {
            return Util.SerializacaoHelper.TemConteudo(this.novaValidade);
        }

        public eSocialEvtTabFuncaoInfoFuncaoAlteracao()
        {
            this.ideFuncao = new TIdeFuncao();
            this.dadosFuncao = new TDadosFuncao();
            this.novaValidade = new GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabFuncao/v02_05_00")]
    public class eSocialEvtTabFuncaoInfoFuncaoExclusao : IeSocialEvtTabFuncaoInfoFuncaoExclusao
    {
        /// <summary>
        /// Exclusao carries only ideFuncao.
        /// </summary>
        public TIdeFuncao ideFuncao { get; set; }

        public bool ShouldSerializeideFuncao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideFuncao);
        }

        public eSocialEvtTabFuncaoInfoFuncaoExclusao()
        {
            this.ideFuncao = new TIdeFuncao();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabFuncao/v02_05_00")]
    public class eSocialEvtTabFuncaoInfoFuncaoInclusao : IeSocialEvtTabFuncaoInfoFuncaoInclusao
    {
        public TIdeFuncao ideFuncao { get; set; }

        public bool ShouldSerializeideFuncao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideFuncao);
        }

        public TDadosFuncao dadosFuncao { get; set; }

        public bool ShouldSerializedadosFuncao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosFuncao);
        }

        public eSocialEvtTabFuncaoInfoFuncaoInclusao()
        {
            // Both children are created so that callers can set ideFuncao and dadosFuncao fields
            // straight away without null checks.
            this.ideFuncao = new TIdeFuncao();
            this.dadosFuncao = new TDadosFuncao();
        }
    }

    /// <summary>
    /// XmlRoot makes S1040 serialize as an eSocial element in the evtTabFuncao namespace, with
    /// evtTabFuncao as its child.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabFuncao/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTabFuncao/v02_05_00", IsNullable = false)]
    public class S1040 : EventoBase, IeSocial, IEventoEsocial, IS1040
    {
        /// <summary>
        /// evtTabFuncao has no ShouldSerialize method, so it is written whenever it is non-null,
        /// and the constructor sets it.
        /// </summary>
        public eSocialEvtTabFuncao evtTabFuncao { get; set; }

        public S1040()
        {
            this.evtTabFuncao = new eSocialEvtTabFuncao();
        }
    }
}
