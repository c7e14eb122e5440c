/*
 * Supplies the relative paths of the communicator's eSocial service operations and the two server
 * base addresses, choosing between a production pair and a homologation pair. The choice comes
 * from GetAmbienteGravado, which reads one parameter row from the extractor database.
 * GetConstantesAmbientes turns that flag into a one-entry list, and the two address properties
 * take its first entry. These properties go through that chain on every read, so each read of an
 * address runs the database query again.
 */
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.APIComunicacaoEletronica
{
    public static class ConstantesURLs
    {
        /// <summary>
        /// Only this path starts with a slash; the service paths below are written without one.
        /// </summary>
        public static string URLGestaoServicoServicesEndPoint
        {
            get { return "/gestao-servico/services/endpoint"; }
        }
        public static string ServicoEnviarEvento
        {
            get { return "eSocial/api/middleware/evento"; }
        }
        public static string ServicoEnviarEmpregador
        {
            get { return "eSocial/api/eventos/empregador"; }
        }
        public static string ServicoTesteComunicacao
        {
            get { return "eSocial/api/test"; }
        }
        public static string ServicoDescobertaTenant
        {
            get { return "torravo/rest/decobertaTenant"; }
        }
        public static string ServicoEnviarCertificado
        {
            get { return "eSocial/api/assinatura/upload"; }
        }
        public static string ServicoFecharEEnviar
        {
            get { return "eSocial/api/lotes/fechar-e-enviar"; }
        }

        public static string ServicoConsultarStatus
        {
            get { return "eSocial/api/eventos/status"; }
        }

        public static string ServicoExcluiEventoIncorreto
        {
            get { return "eSocial/api/eventos/exclui-evento-incorreto"; }
        }

        public static string ServicoExcluir
        {
            get { return "eSocial/api/eventos/monitor/excluir"; }
        }

        public static string ServicoExcluirTodosEventos
        {
            get { return "eSocial/api/eventos/limparAmbienteEsocial"; }
        }
        public static string ServicoConsultarInfoComunicador
        {
            get { return "eSocial/api/info/comunicador"; }
        }
        public static string ServicoConsultarEntidades
        {
            get { return "eSocial/api/info/entidades"; }
        }

        /// <summary>
        /// Base address of the token server. MontaConstantesUrls always builds exactly one entry,
        /// so FirstOrDefault never yields null here.
        /// </summary>
        public static string enderecoServidorAutenticacao
        {
            get { return GetConstantesAmbientes().FirstOrDefault().ServidorAutenticacao; }
        }

        /// <summary>
        /// Base address of the service server, read the same way as the authentication address.
        /// </summary>
        public static string enderecoServidorServico
        {
            get { return GetConstantesAmbientes().FirstOrDefault().ServidorServico; }
        }


        public static List<Models.ParametroAmbienteComunicador> GetConstantesAmbientes()
        {
            if (GetAmbienteGravado())
                return AmbienteProducao();
            else
                return AmbienteHomologacao();
        }

        public static List<Models.ParametroAmbienteComunicador> AmbienteHomologacao()
        {
            return MontaConstantesUrls("https://autenticacao-homologacao.example", "https://servico-homologacao.example");
        }
        public static List<Models.ParametroAmbienteComunicador> AmbienteProducao()
        {
            return MontaConstantesUrls("https://autenticacao.example", "https://servico.example");
        }

        /// <summary>
        /// Wraps the two given base addresses in a list with a single entry.
        /// </summary>
        private static List<Models.ParametroAmbienteComunicador> MontaConstantesUrls(string Autenticacao, string Servico)
        {
            return (new List<Models.ParametroAmbienteComunicador>()
            {
                  new Models.ParametroAmbienteComunicador()
                  {
                      ServidorAutenticacao = Autenticacao ,
                      ServidorServico = Servico
                  }
            }).ToList();
        }


        /// <summary>
        /// A stored value of "0" means production. The Valor of the AmbienteComunicador row is cast
        /// to string and compared to "0", so "0" gives true and any other text gives false, which
        /// selects homologation.
        /// </summary>
        public static bool GetAmbienteGravado()
        {
            try
            {
                return
                (string)RepositorioGenerico<dynamic>.Query(@"  SELECT Valor FROM eSocial_Parametros_Extrator 
                                                      WHERE Chave = 'AmbienteComunicador'", ConnectionFactory.ConexoesExtrator.BancoExtrator)
                .FirstOrDefault().Valor == "0" ? true : false;
            }
            catch
            {
                // Any failure lands here and selects production. That covers a query error, a
                // missing row (FirstOrDefault returns null and reading Valor throws) and a Valor
                // that cannot be cast to string.
                return true;
            }
        }




    }
}
