/*
 * Builds the contact element of the S-2200 event from the worker fields of a dynamically typed
 * input, choosing a main and an alternate phone and a main and an alternate email by priority.
 * Phone values pass through FormatUtils.RetirarMascaraTelefone and are kept only when the result
 * has at least 10 characters, and email values have control characters removed.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using Hangfire;
using System;
using System.Text.RegularExpressions;
using System.Xml.Serialization;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    /// <summary>
    /// Implementa os métodos de manipulação do eventoProcessar versao 2.5
    /// </summary>	
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        /// <summary>
        /// Preenche o elemento contato do evento S-2200
        /// </summary>
        /// <param name="eventoProcessar">Object da classe eventoProcessar do Data Entry</param>
        private TContato PreencherTrabalhador_contato(dynamic eventoProcessar)
        {
            TContato contato = new TContato();
            // telefone starts empty, so without a cell number the length test fails and control
            // moves to the landline branch.
            string telefone = string.Empty;

            if (!string.IsNullOrEmpty(eventoProcessar.trabalhador.nrCelular))
                telefone = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.nrCelular.Trim());

            // Preencher o telefone principal
            if (telefone.Length >= 10)
            {
                // The cell number takes the main slot, and the area code joined to the landline
                // number becomes the alternate only when both parts are present.
                contato.fonePrinc = telefone;

                // Preencher o telefone alternativo
                if (!string.IsNullOrEmpty(eventoProcessar.trabalhador.nrDDD) && !string.IsNullOrEmpty(eventoProcessar.trabalhador.nrFone))
                {
                    telefone = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.nrDDD.Trim() + eventoProcessar.trabalhador.nrFone.Trim());
                    if (telefone.Length >= 10)
                    {
                        contato.foneAlternat = telefone;
                    }
                    
                }
            }
            else if (!string.IsNullOrEmpty(eventoProcessar.trabalhador.nrDDD.Trim()) && !string.IsNullOrEmpty(eventoProcessar.trabalhador.nrFone))
            {
                // Without a usable cell number, the area code is joined to the landline number; if
                // the unmasked result of "11" plus "33334444" keeps all ten characters, it
                // qualifies as the main phone.
                telefone = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.nrDDD.Trim() + eventoProcessar.trabalhador.nrFone.Trim());
                if (telefone.Length >= 10)
                {
                    contato.fonePrinc = telefone;
                }

                // Preencher o telefone alternativo
                telefone = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.nrFoneRecado.Trim());
                // The message number is tried as the alternate whether or not a main phone was set
                // just above.
                if (telefone.Length >= 10)
                {
                    contato.foneAlternat = telefone;
                }

            }

            // Preenche o email
            if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.eMailPessoal))
            {
                // The character class also lists commas, so commas are stripped along with the
                // control characters.
                contato.emailPrinc = Regex.Replace(eventoProcessar.trabalhador.eMailPessoal.Trim(), @"[\u0000-\u0008,\u000B,\u000C,\u000E-\u001F]", "");
                // The general email becomes the alternate only when a personal email exists.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.eMail))
                {
                    contato.emailAlternat = Regex.Replace(eventoProcessar.trabalhador.eMail.Trim(), @"[\u0000-\u0008,\u000B,\u000C,\u000E-\u001F]", "");                    
                }
            }
            else
            {               
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.eMail))
                {
                    // Without a personal email, the general email takes the main slot and no
                    // alternate is set.
                    contato.emailPrinc = Regex.Replace(eventoProcessar.trabalhador.eMail.Trim(), @"[\u0000-\u0008,\u000B,\u000C,\u000E-\u001F]", "");
                }
            }

            // Fields whose source was empty or too short stay unset.
            return contato;

        }

    }
}
