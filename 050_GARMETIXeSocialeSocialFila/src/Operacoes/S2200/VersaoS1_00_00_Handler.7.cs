/*
 * Builds the worker contact block for an S-2200 event from a dynamic source record by choosing one
 * main phone number and one main e-mail. The mobile number is preferred, falling back to area code
 * plus landline, and the personal e-mail is preferred over the general one.
 */
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.Utils;
using System;
using System.Text.RegularExpressions;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler
    {
        private TContato PreencherTrabalhador_contato(dynamic eventoProcessar)
        {

            TContato TContatoS2200 = new TContato();

            // Starting empty makes the length test fail when no mobile is given, so control falls
            // through to the landline branch.
            string FoneCelular = string.Empty;

            if (string.IsNullOrEmpty(eventoProcessar.trabalhador.nrCelular) == false)
            {
                FoneCelular = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.nrCelular.Trim());
            }


            // A result shorter than 10 characters after unmasking, for example 9, is rejected and
            // the landline is tried instead.
            if (FoneCelular.Length >= 10 )
            {
                TContatoS2200.fonePrinc = FoneCelular;
            }
            else
            {
                string FonePrinc = string.Empty;

                // The landline is built only when both the area code and the number are present.
                if (string.IsNullOrEmpty(eventoProcessar.trabalhador.nrDDD) == false && string.IsNullOrEmpty(eventoProcessar.trabalhador.nrFone) == false)
                {
                    FonePrinc = FormatUtils.RetirarMascaraTelefone(eventoProcessar.trabalhador.nrDDD.Trim() + eventoProcessar.trabalhador.nrFone.Trim());
                }

                // If this also falls short of 10 characters, fonePrinc stays unset.
                if (FonePrinc.Length >= 10)
                {
                    TContatoS2200.fonePrinc = FonePrinc;
                }
            }


            if (string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.eMailPessoal) == false )
            {
                // The value is trimmed, then each character matching the bracketed class is
                // removed.
                TContatoS2200.emailPrinc = Regex.Replace(eventoProcessar.trabalhador.eMailPessoal.Trim(), @"[\u0000-\u0008,\u000B,\u000C,\u000E-\u001F]", "");
            }
            else
                if (string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.eMail) == false )

                    TContatoS2200.emailPrinc = Regex.Replace(eventoProcessar.trabalhador.eMail.Trim(), @"[\u0000-\u0008,\u000B,\u000C,\u000E-\u001F]", "");



            

            // Either property may still be unset when no source value qualified.
            return TContatoS2200;


        }
    }
}
