using System.Collections.Generic;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models
{
    public class EventosModelListaConsulta
    {
        public List<EventosModelConsulta> eventos { get; set; }

        /// <summary>
        /// Builds one query entry per id, keeping the order and any duplicates of the input list. A
        /// null list throws when enumerated; an empty list yields an empty, non-null eventos list.
        /// </summary>
        public static EventosModelListaConsulta MontarListaConsulta(List<string> lstIDs_ESocial)
        {
            EventosModelListaConsulta eventosMonitorLst = new EventosModelListaConsulta();
            eventosMonitorLst.eventos = new List<EventosModelConsulta>();

            foreach (string evetos in lstIDs_ESocial)
            {
                eventosMonitorLst.eventos.Add(new EventosModelConsulta(evetos));
            }

            return eventosMonitorLst;
        }
    }

    /// <summary>
    /// Numeric values are fixed so they map to the integers the communicator exchanges; renumbering
    /// changes what is sent or parsed.
    /// </summary>
    public enum OperacaoComunicador
    {
        NENHUM = 0,
        INCLUSAO = 1,
        ALTERACAO = 2,
        EXCLUSAO = 3
    }

    /// <summary>
    /// INDEFINIDO is -1 so the valid statuses can keep starting at zero.
    /// </summary>
    public enum StatusEventoComunicador
    {
        INDEFINIDO = -1,
        ABERTO = 0,
        INCORRETO = 1,
        CORRETO = 2,
        PROCESSAMENTO = 3
    }

    public class ParametersToken
    {
        public string username { get; set; }
        public string password { get; set; }
    }

    /// <summary>
    /// Endereços dos servidores de autenticação e de serviço
    /// </summary>
    public class ParametroAmbienteComunicador
    {
        public string ServidorAutenticacao { get; set; }
        public string ServidorServico { get; set; }
    }

    /// <summary>
    /// Parâmetros necessários para usar o API
    /// </summary>
    public class ParametrosComunicador
    {
        /// <summary>
        /// Código IBGE do município de onde está instalada a instituição
        /// Utilizado para descobrir Tenant que permite acesso ao Comunicador
        /// </summary>
        public string CodigoIBGE { get; set; }
        /// <summary>
        /// Url do API do Comunicador
        /// </summary>
        public string UrlServidor { get; set; }

        /// <summary>
        /// Usuario que vai autenticar no Comunicador
        /// </summary>
        public string Usuario { get; set; }

        // Senha no formato texto plano
        public string Senha { get; set; }

        // Caso o tenant já esteja configurado (Já existe cache do tenant)
        // Configurar esse flag como TRUE para buscar novamente o Tenant correto
        public bool RenovarTenant { get; set; }

        /// <summary>
        /// Leaves Usuario and Senha null, so TokenManager.ConfiguradaCorretamente reports false for
        /// objects built this way.
        /// </summary>
        public ParametrosComunicador(string CodigoIBGE, string UrlServidor, bool RenovarTenant)
        {
            this.CodigoIBGE = CodigoIBGE;
            this.UrlServidor = UrlServidor;
            this.RenovarTenant = RenovarTenant;
        }

        /// <summary>
        /// Inicializar configuração para ambientes ON PRIMISE
        /// </summary>
        /// <param name="UrlServidor">URL do Servidor onde contém o API do Comunicador</param>
        /// <param name="Usuario">Usuário com Profile ESOCIAL_ADMIN do GESTAO_DE_SERVICOS. O Payload não pode repassar -DE e -PARA</param>
        /// <param name="Senha">Senha do Usuário com Profile ESOCIAL_ADMIN do GESTAO_DE_SERVICOS. O Payload não pode repassar -DE e -PARA</param>
        public ParametrosComunicador(string UrlServidor, string Usuario, string Senha)
        {
            this.UrlServidor = UrlServidor;
            this.Usuario = Usuario;
            this.Senha = Senha;
        }

        /// <summary>
        /// Ajustar o flag para Renovar para false
        /// </summary>
        public ParametrosComunicador()
        {
            this.RenovarTenant = false; /* Definir a busca pelo Tenant */
        }
    }
}
