/*
 * Contract for response types that carry a list of Comunicador errors.
 */
using System.Collections.Generic;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses
{
    public interface IComunicadorResponse
    {
        List<ReponseErrorMessage> Errors { get; set; }
    }
}
