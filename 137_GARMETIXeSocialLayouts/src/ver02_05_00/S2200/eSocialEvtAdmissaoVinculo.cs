using System;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculo : IeSocialEvtAdmissaoVinculo
    {
        //---------------------------------------------------------
        [StringLength(30, MinimumLength = 1)]
        public string matricula { get; set; }
        //---------------------------------------------------------
        [RegularExpression(@"\d")]
        public int tpRegTrab { get; set; }
        //---------------------------------------------------------
        [RegularExpression(@"\d")]
        public int tpRegPrev { get; set; }
        //---------------------------------------------------------
        [StringLength(40, MinimumLength = 1)]
        public string nrRecInfPrelim { get; set; }
        //---------------------------------------------------------
        [RegularExpression("[N|S]")]
        public string cadIni { get; set; }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoInfoRegimeTrab infoRegimeTrab { get; set; }
        //---------------------------------------------------------
        public TDadosContrato infoContrato { get; set; }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoSucessaoVinc sucessaoVinc { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializesucessaoVinc()
        {
            return !string.IsNullOrWhiteSpace(sucessaoVinc.cnpjEmpregAnt);
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoTransfDom transfDom { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializetransfDom()
        {
            return (transfDom.dtTransf != DateTime.MinValue);
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoAfastamento afastamento { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializeafastamento()
        {
            return (afastamento.dtIniAfast != DateTime.MinValue && desligamento.dtDeslig == DateTime.MinValue);
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoDesligamento desligamento { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializedesligamento()
        {
            return (desligamento.dtDeslig != DateTime.MinValue);
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculo()
        {
            desligamento = new eSocialEvtAdmissaoVinculoDesligamento();
            afastamento = new eSocialEvtAdmissaoVinculoAfastamento();
            transfDom = new eSocialEvtAdmissaoVinculoTransfDom();
            sucessaoVinc = new eSocialEvtAdmissaoVinculoSucessaoVinc();
            infoContrato = new TDadosContrato();
            infoRegimeTrab = new eSocialEvtAdmissaoVinculoInfoRegimeTrab();
        }
        //---------------------------------------------------------
    }
}
