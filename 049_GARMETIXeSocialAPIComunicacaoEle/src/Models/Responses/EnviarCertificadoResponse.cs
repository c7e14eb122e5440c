using System;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses
{
    /// <summary>
    /// Descrição da Propriedade: idCertificado
    /// Identificador do Certificado, a ser informado nas requisições de envio de eventos de forma a indicar o certificado utilizado na sua assinatura.
    /// </summary>
    public class EnviarCertificadoResponse : BaseResponseComunicador
    {
        public string IdCertificado { get; set; }

        public EnviarCertificadoResponse()
        {
        }

        /// <summary>
        /// Declared with new, not override, so a reference typed as the base class does not check
        /// the id. In that case only Errors is checked.
        /// </summary>
        public new bool TemErro
        {
            get
            {
                // A reply without errors still counts as a failure when no certificate id comes
                // back.
                return this.Errors.Count > 0 || String.IsNullOrWhiteSpace(this.IdCertificado);
            }
        }

        public override string ToString()
        {
            return string.Empty +
                "IdCertificado: " + this.IdCertificado + base.ToString();
        }
    }
}
