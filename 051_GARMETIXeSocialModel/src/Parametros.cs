/*
 * Holds installation-wide settings as plain properties: licensing and series data, limits on users
 * and companies, log use and cleanup, access-attempt counts, password length and strength,
 * integration indicators and a central URL. It carries no Dapper.Contrib attributes and no key.
 * ParametrosGPModel has the same thirty properties with the same names and types, plus a Key ID
 * and a mapping to the PARAMETROS table.
 */
using System;

namespace GARMETIX.eSocial.Model
{
    public class Parametros
    {
        public string NmPrefeitura { get; set; }
        public DateTime DtExpiracao { get; set; }
        public string NrSerie { get; set; }
        public int nrVersao { get; set; }
        public int NrUsuarios { get; set; }
        public int NrEmpresas { get; set; }
        public int InUtilizacaoLog { get; set; }
        public int InLimpezaAutomatica { get; set; }
        public int NrDias { get; set; }
        public int nrVersaoSuporte { get; set; }
        public string dsSenhaValidade { get; set; }
        /// <summary>
        /// inLicencaModulos is a float, whereas the other in-prefixed properties here are int.
        /// </summary>
        public float inLicencaModulos { get; set; }
        public int idEmpresaProprietaria { get; set; }
        public string dsSenhaAtivacaoModulos { get; set; }
        public int nrHabilitacoes { get; set; }
        public string dsSenhaLicenca { get; set; }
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
