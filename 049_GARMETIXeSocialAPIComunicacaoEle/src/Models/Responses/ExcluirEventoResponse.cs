namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses
{
    // O Comunicador não retorna nada após a exclusão
    // Verificar se a resposta foi vazia
    // Se não foi vazia, nesta implementação, significa que foi Erro
    public class ExcluirEventoResponse : BaseResponseComunicador
    {
        /// <summary>
        /// Success is judged only by Errors staying empty.
        /// </summary>
        public ExcluirEventoResponse()
        {
        }
    }
}
