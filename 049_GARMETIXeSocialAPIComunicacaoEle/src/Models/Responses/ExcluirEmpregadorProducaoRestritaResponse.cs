namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses
{
    // Aceitar resposta apenas de erro ou vazio
    public class ExcluirEmpregadorProducaoRestritaResponse : BaseResponseComunicador
    {
        /// <summary>
        /// Carries no fields, so success means Errors stays empty.
        /// </summary>
        public ExcluirEmpregadorProducaoRestritaResponse()
        {
        }
    }
}
