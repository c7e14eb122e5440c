/*
 * Builds the worker's contact block for the S2300 event from the dynamic record. Phones are
 * unmasked and kept only when at least 10 characters long, with the mobile preferred as the main
 * phone. E-mails are trimmed and scrubbed of control characters, with the personal address
 * preferred as the main one; unset fields keep their defaults.
 */
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Returns a new contact on each call; eventoProcessar must expose a trabalhador member
        /// with the phone and e-mail fields read here.
        /// </summary>
        private GARMETIX.eSocial.Layouts.Comuns.TContato PreencherTrabalhador_contato(dynamic eventoProcessar)
        { 

            GARMETIX.eSocial.Layouts.Comuns.TContato contato = new GARMETIX.eSocial.Layouts.Comuns.TContato();

            // Starts empty so that, when no mobile is given, the length test below fails and the
            // landline branch runs.
            string valorCampo = string.Empty;

            if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nrCelular))
            {
                valorCampo = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.nrCelular.Trim());
            }

            // Ten characters is the minimum kept: DDD "11" joined to "33334444" gives 10 and is
            // accepted, while a 9-character result is dropped.
            if (valorCampo.Length >= 10)
            {
                contato.fonePrinc = valorCampo;

                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nrDDD) && !string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nrFone))
                {
                    valorCampo = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.nrDDD.Trim() + eventoProcessar.trabalhador.nrFone.Trim());
                    if (valorCampo.Length >= 10)
                    {
                        contato.foneAlternat = valorCampo;
                    }
                }
            }
            else
            {
                // Without a usable mobile, DDD plus landline becomes the main phone and the
                // message phone the alternate; both are tried only when DDD and landline are
                // present.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nrDDD.Trim()) && !string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nrFone))
                {
                    valorCampo = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.nrDDD.Trim() + eventoProcessar.trabalhador.nrFone.Trim());
                    if (valorCampo.Length >= 10)
                    {
                        contato.fonePrinc = valorCampo;
                    }

                    valorCampo = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.nrFoneRecado.Trim());
                    if (valorCampo.Length >= 10)
                    {
                        contato.foneAlternat = valorCampo;
                    }
                }
            }


            // The personal e-mail wins the main slot, and the other address becomes the alternate
            // only then; otherwise it becomes the main one.
            if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.eMailPessoal))
            {
                // The pattern's ranges cover C0 control characters other than tab, line feed and
                // carriage return.
                contato.emailPrinc = System.Text.RegularExpressions.Regex.Replace(eventoProcessar.trabalhador.eMailPessoal.Trim(), @"[\u0000-\u0008,\u000B,\u000C,\u000E-\u001F]", "");

                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.eMail))
                {
                    contato.emailAlternat = System.Text.RegularExpressions.Regex.Replace(eventoProcessar.trabalhador.eMail.Trim(), @"[\u0000-\u0008,\u000B,\u000C,\u000E-\u001F]", "");
                }
            }
            else if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.eMail))
            {
                contato.emailPrinc = System.Text.RegularExpressions.Regex.Replace(eventoProcessar.trabalhador.eMail.Trim(), @"[\u0000-\u0008,\u000B,\u000C,\u000E-\u001F]", "");
            }
            return contato;
        }
    }
}
