/*
 * Maps the PARAMETROS table through Dapper.Contrib, with the same thirty settings properties as
 * Parametros plus a generated ID.
 */
using Dapper.Contrib.Extensions;
using System;

namespace GARMETIX.eSocial.Model
{
    [Table("PARAMETROS")]
    public class ParametrosGPModel
    {
        /// <summary>
        /// [Key] makes ID database-generated: Dapper.Contrib leaves it out of inserts and returns
        /// the new identity, and updates and deletes match rows by ID alone.
        /// </summary>
        [Key]
        public long ID { get; set; }
        /// <summary>
        /// There are no column attributes, so each property name must match its column name. Dapper
        /// compares these names without regard to case, which is why mixed spellings such as
        /// NmPrefeitura and nrVersao both map.
        /// </summary>
        public string NmPrefeitura { get; set; }        
        public string dsSenhaLicenca { get; set; }
        public int idEmpresaProprietaria { get; set; }
        public int nrHabilitacoes { get; set; }
        public string dsSenhaAtivacaoModulos { get; set; }
        public int nrVersaoSuporte { get; set; }
        public string NrSerie { get; set; }
        public DateTime DtExpiracao { get; set; }
        public int NrUsuarios { get; set; }
        public int nrVersao { get; set; }
        public int InUtilizacaoLog { get; set; }
        public int InLimpezaAutomatica { get; set; }
        public int NrDias { get; set; }
        public int NrEmpresas { get; set; }
        public string dsSenhaValidade { get; set; }
        /// <summary>
        /// A float here, as in Parametros, so values carried between the two classes keep the same
        /// type.
        /// </summary>
        public float inLicencaModulos { get; set; }
        public DateTime dtUltimaRemocaoLog { get; set; }
        public string dsCaminhoLIC { get; set; }
        public int inBloqueioDocumentoFD { get; set; }
        public int inAcessoIntegrado { get; set; }
        public int nrTentativasAcesso { get; set; }
        public int nrTentativasBloqueio { get; set; }
        public int inAcessoEstendido { get; set; }
        public int inIntegradoGP { get; set; }
        public int inIntegradoAD { get; set; }
        public string dsUrlCentral { get; set; }
        public int nrTamanhoSenha { get; set; }
        public int inSenhaForte { get; set; }
        public DateTime dtAcesso { get; set; }
        public string dsIntegridade { get; set; }
    }
}
