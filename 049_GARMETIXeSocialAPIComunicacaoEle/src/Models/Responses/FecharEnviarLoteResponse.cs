using System;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses
{
    /// <summary>
    /// Propriedade: idLote
    /// Identificador do lote que encapsula os eventos do empregador « “ID2011041314532512345” .
    /// </summary>
    public class FecharEnviarLoteResponse : BaseResponseComunicador
    {
        public string idLote { get; set; }

        public new bool TemErro
        {
            get
            {
                // Also fails when no batch id comes back. This is hidden when the object is typed
                // as the base class.
                return this.Errors.Count > 0 || String.IsNullOrWhiteSpace(this.idLote);
            }
        }

        public FecharEnviarLoteResponse()
        {
        }
    }
}
