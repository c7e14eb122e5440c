/*
 * Holds the Comunicador version text, the result type of ObterInfoComunicador.
 */
namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses
{
    public class InfoComunicador
    {
        public string versao { get; set; }

        public InfoComunicador()
        {
        }
    }
}
