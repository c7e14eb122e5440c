/*
 * Code and message pair for one Comunicador error. The one-argument constructor stores "0" as the
 * code when only a message is given.
 */
using System;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses
{
    public class ReponseErrorMessage
    {
        public String Code { get; set; }
        public String Msg { get; set; }

        public ReponseErrorMessage()
        {
        }

        public ReponseErrorMessage(string mensagem)
        {
            Code = "0";
            Msg = mensagem;
        }

        public ReponseErrorMessage(string codigo, string mensagem)
        {
            Code = codigo;
            Msg = mensagem;
        }
    }
}
