using GARMETIX.eSocial.Layouts.Comuns;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoTrabalhador : IeSocialEvtAdmissaoTrabalhador
    {
        //---------------------------------------------------------
        [RegularExpression(@"\d{11}")]
        public string cpfTrab { get; set; }
        //---------------------------------------------------------
        [StringLength(11, MinimumLength = 1)]
        public string nisTrab { get; set; }
        //---------------------------------------------------------
        [StringLength(70, MinimumLength = 2)]
        public string nmTrab { get; set; }
        //---------------------------------------------------------
        [RegularExpression("[F|M]")]
        public string sexo { get; set; }
        //---------------------------------------------------------
        [RegularExpression(@"\d")]
        public byte racaCor { get; set; }
        //---------------------------------------------------------
        [RegularExpression(@"\d")]
        private int _estCiv = int.MinValue;
        public int estCiv 
        {
            get
            {
                return _estCiv;
            }
            set
            {
                _estCiv = value;
            }
        }

        public bool ShouldSerializeestCiv()
        {
            return (_estCiv != int.MinValue);
        }

        //---------------------------------------------------------
        [RegularExpression(@"\d{2}")]
        public string grauInstr { get; set; }
        //---------------------------------------------------------
        [RegularExpression("[N|S]")]
        public string indPriEmpr { get; set; }

        public bool ShouldSerializeindPriEmpr()
        {
            return !string.IsNullOrWhiteSpace(indPriEmpr);
        }

        //---------------------------------------------------------
        [StringLength(70, MinimumLength = 2)]
        public string nmSoc { get; set; }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoTrabalhadorNascimento nascimento { get; set; }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoTrabalhadorDocumentos documentos { get; set; }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoTrabalhadorEndereco endereco { get; set; }
        //---------------------------------------------------------
        public TTrabEstrang trabEstrangeiro { get; set; }

        //---------------------------------------------------
        public bool ShouldSerializetrabEstrangeiro()
        {
            return !string.IsNullOrWhiteSpace(trabEstrangeiro.casadoBr);
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }
        //---------------------------------------------------
        public bool ShouldSerializeinfoDeficiencia()
        {
            return !string.IsNullOrWhiteSpace(infoDeficiencia.defFisica);
        }

        //---------------------------------------------------------
        [System.Xml.Serialization.XmlElementAttribute("dependente")]
        public List<TDependente> dependente { get; set; }
        //--------------------------------------------------------
        public eSocialEvtAdmissaoTrabalhadorAposentadoria aposentadoria { get; set; }
        //--------------------------------------------------------
        public bool ShouldSerializeaposentadoria()
        {
            return !string.IsNullOrWhiteSpace(aposentadoria.trabAposent);
        }

        //---------------------------------------------------------
        public TContato contato { get; set; }
        //---------------------------------------------------------
        public bool ShouldSerializecontato()
        {
            return !string.IsNullOrWhiteSpace(contato.fonePrinc) || !string.IsNullOrWhiteSpace(contato.foneAlternat);
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoTrabalhador()
        {
            contato = new TContato();
            aposentadoria = new eSocialEvtAdmissaoTrabalhadorAposentadoria();
            dependente = new List<TDependente>();
            infoDeficiencia = new eSocialEvtAdmissaoTrabalhadorInfoDeficiencia();
            trabEstrangeiro = new TTrabEstrang();
            endereco = new eSocialEvtAdmissaoTrabalhadorEndereco();
            documentos = new eSocialEvtAdmissaoTrabalhadorDocumentos();
            nascimento = new eSocialEvtAdmissaoTrabalhadorNascimento();
        }
        //---------------------------------------------------------
    }
}
