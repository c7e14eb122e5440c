using System;
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts.Comuns;
using System.ComponentModel.DataAnnotations;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00", IsNullable=false)]
    public class eSocial : IeSocial
    {

        public eSocialEvtTSVInicio evtTSVInicio
        {
            get; set;
        }

        public eSocial()
        {
            this.evtTSVInicio = new eSocialEvtTSVInicio();
        }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public class eSocialEvtTSVInicio : IeSocialEvtTSVInicio
    {
        public TIdeEveTrab ideEvento
        {
            get; set;
        }

        public TEmpregador ideEmpregador
        {
            get; set;
        }

        public eSocialEvtTSVInicioTrabalhador trabalhador
        {
            get; set;
        }

        public eSocialEvtTSVInicioInfoTSVInicio infoTSVInicio
        {
            get; set;
        }

        public eSocialEvtTSVInicio()
        {
            this.infoTSVInicio = new eSocialEvtTSVInicioInfoTSVInicio();
            this.trabalhador = new eSocialEvtTSVInicioTrabalhador();
            this.ideEmpregador = new TEmpregador();
            this.ideEvento = new TIdeEveTrab();
        }

        [System.Xml.Serialization.XmlAttributeAttribute(DataType="ID")]
        public string Id
        {
            get; set;
        }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public class eSocialEvtTSVInicioInfoTSVInicio : IeSocialEvtTSVInicioInfoTSVInicio
    {
        [RegularExpression(@"[N|S]")]
        public string cadIni { get; set; }

        public string matricula { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType="integer")]
        [RegularExpression(@"\d{3}")]
        public string codCateg { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime dtInicio { get; set; }

        [StringLength(50)]
        public string nrProcTrab { get; set; }

        [RegularExpression(@"\d")]
        public sbyte natAtividade { get; set; }
        public bool ShouldSerializenatAtividade()
        {
            return (natAtividade > 0);
        }

        public eSocialEvtTSVInicioInfoTSVInicioInfoComplementares infoComplementares { get; set; }

        public bool ShouldSerializeinfoComplementares()
        {
            return (this.infoComplementares.remuneracao.vrSalFx != (new decimal(-1, -1, -1, true, (byte)0))
                || !string.IsNullOrWhiteSpace(this.infoComplementares.infoTrabCedido.categOrig)
                || !string.IsNullOrWhiteSpace(this.infoComplementares.infoEstagiario.natEstagio));
        }

        public eSocialEvtTSVInicioInfoTSVInicioAfastamento afastamento { get; set; }
        public bool ShouldSerializeafastamento()
        {
            return (this.afastamento.dtIniAfast != System.DateTime.MinValue);
        }

        public eSocialEvtTSVInicioInfoTSVInicioTermino termino { get; set; }
        public bool ShouldSerializetermino()
        {
            return (this.termino.dtTerm != System.DateTime.MinValue);
        }

        public eSocialEvtTSVInicioInfoTSVInicio()
        {
            this.termino = new eSocialEvtTSVInicioInfoTSVInicioTermino();
            this.afastamento = new eSocialEvtTSVInicioInfoTSVInicioAfastamento();
            this.infoComplementares = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementares();
        }
    }
}
