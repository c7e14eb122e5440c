/*
 * Builds the contact block of an S-2300 worker start record from the dynamic event's trabalhador
 * member, unmasking phone numbers and cleaning the e-mail; blank inputs leave their fields
 * unassigned.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;
using GARMETIX.GP.Utils;
using System;
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts.v_S_01_00_00;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region Preencher Trabalhador Contato
        /// <summary>
        /// Reads eventoProcessar.trabalhador dynamically, so a missing member fails at run time
        /// rather than at compile time.
        /// </summary>
        private eSocialEvtTSVInicioTrabalhadorContato PreencherTrabalhador_contato(dynamic eventoProcessar)
        {
            var SVContato = new eSocialEvtTSVInicioTrabalhadorContato();
            String val = String.Empty;

            // The main phone is taken only when its untrimmed text exceeds 10 characters: a
            // 14-character masked number passes, a bare 10-digit one does not.
            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.fonePrinc) && eventoProcessar.trabalhador.fonePrinc.Length > 10)
            {
                val = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.fonePrinc.Trim());
                SVContato.fonePrinc = val;
            }
            // Runs after the main phone, so any non-blank mobile number replaces it in fonePrinc.
            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nrCelular))
            {
                val = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.nrCelular.Trim());
                SVContato.fonePrinc = val;
            }
            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.emailPrinc))
            {
                // Trims the address and deletes ASCII control characters except tab, line feed and
                // carriage return.
                SVContato.emailPrinc = System.Text.RegularExpressions.Regex.Replace(eventoProcessar.trabalhador.emailPrinc.Trim(), "[\\u0000-\\u0008,\\u000B,\\u000C,\\u000E-\\u001F]", "");
            }
            return SVContato;
        }
        #endregion
    }
}
