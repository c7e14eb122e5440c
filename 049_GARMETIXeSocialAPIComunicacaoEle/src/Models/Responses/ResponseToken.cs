/*
 * Login token data. TokenManager sets DataExpiracao to the receipt time plus sixty minutes and
 * does not read expires_in.
 */
using System;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses
{
    public class ResponseToken
    {
        public string access_token { get; set; }

        public string idUsuario { get; set; }

        public string username { get; set; }

        public int expires_in { get; set; }

        public DateTime DataExpiracao { get; set; }
    }
}
