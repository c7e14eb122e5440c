using System;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses
{
    /// <summary>
    /// Descrição da Propriedade: idEvento
    /// O atributo Id do elemento evtXXXXXX do evento assinado enviado. Por exemplo: "ID11790417020230242001534845643" .
    /// </summary>
    public class EnviarEventoResponse : BaseResponseComunicador
    {
        public string idEvento { get; set; }

        public new bool TemErro
        {
            get
            {
                // An empty or whitespace event id counts as a failure even when Errors is empty.
                return this.Errors.Count > 0 || String.IsNullOrWhiteSpace(this.idEvento);
            }
        }

        public override string ToString()
        {
            return string.Empty +
                   "idEvento: " + this.idEvento + base.ToString();
        }

        public EnviarEventoResponse()
        {
        }
    }
}
