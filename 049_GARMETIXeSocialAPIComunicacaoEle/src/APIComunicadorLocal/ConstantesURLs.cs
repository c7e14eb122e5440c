/*
 * Relative paths of the Comunicador REST services, kept as read-only static properties so request
 * addresses come from one place. The gateway path begins with a slash, while the service paths do
 * not. TokenManager posts to the same gateway path and names the login service it wants in a
 * torravo-service header.
 */
namespace GARMETIX.eSocial.APIComunicacaoEletronica.APIComunicadorLocal
{
    public static class ConstantesURLs
    {

        // Gestção de Serviço GESTÃO DE SERVIÇOS Descoberta do endereço do Tenant Realiza a descoberta do endereço do Tenant no SERPRO
        public static string URLGestaoServicoServicesEndPoint
        {
            // TokenManager keeps its own private copy of this value. Changing one without the
            // other moves the login route away from this one.
            get { return "/gestao-servico/services/endpoint"; }
        }

        // Servicos        
        public static string ServicoEnviarEvento { get { return "eSocial/api/middleware/evento"; } }
        public static string ServicoEnviarEmpregador { get { return "eSocial/api/eventos/empregador"; } }
        public static string ServicoTesteComunicacao { get { return "eSocial/api/test"; } }
        public static string ServicoDescobertaTenant { get { return "torravo/rest/decobertaTenant"; } }

        public static string ServicoEnviarCertificado { get { return "eSocial/api/assinatura/upload"; } }

        public static string ServicoFecharEEnviar { get { return "eSocial/api/lotes/fechar-e-enviar"; } }
        public static string ServicoConsultarStatus { get { return "eSocial/api/eventos/status"; } }
        public static string ServicoExcluir { get { return "eSocial/api/eventos/monitor/excluir"; } }
        public static string ServicoExcluirTodosEventos { get { return "eSocial/rest/eventos"; } }

        public static string ServicoConsultarInfoComunicador { get { return "eSocial/api/info/comunicador"; } }
    }
}
