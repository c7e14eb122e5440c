/*
 * Base class for Comunicador responses: it holds the error list, reports whether any error exists,
 * and formats the codes and messages for display.
 */
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses
{
    public abstract class BaseResponseComunicador : IComunicadorResponse
    {
        public List<ReponseErrorMessage> Errors { get; set; }

        /// <summary>
        /// Needs Errors to be non-null, which the constructor guarantees. Subclasses hide this
        /// property with new, so a call through a BaseResponseComunicador reference uses this
        /// version.
        /// </summary>
        public bool TemErro { get { return Errors.Count > 0; } }

        public BaseResponseComunicador()
        {
            //Inicializar controle para receber erros
            this.Errors = new List<ReponseErrorMessage>();
        }

        public override string ToString()
        {
            string texto = string.Empty;
            if (this.TemErro)
            {
                texto += Environment.NewLine;
                foreach (ReponseErrorMessage erro in Errors)
                {
                    texto += "    Error Code: " + erro.Code;
                    texto += "    Error Message: " + erro.Msg;
                }
            }
            return texto;
        }
    }
}
