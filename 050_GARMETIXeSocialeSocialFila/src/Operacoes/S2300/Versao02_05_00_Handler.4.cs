/*
 * Fills the birth-data part of the worker record for the S-2300 layout from a dynamic event
 * object, reading every value from its trabalhador member. The birth date is always copied.
 * Municipality and state are set only when the birth country code is 105. Country codes and
 * parents' names are set only when present, so absent values leave the result fields at their
 * defaults.
 */
using Dapper;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using Newtonsoft.Json;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioTrabalhadorNascimento PreencherTrabalhador_nascimento(dynamic eventoProcessar)
        {
            GARMETIX.eSocial.Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioTrabalhadorNascimento result = new GARMETIX.eSocial.Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioTrabalhadorNascimento();

            result.dtNascto = eventoProcessar.trabalhador.dtNascto;

            if (!IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.paisNascto) &&
                eventoProcessar.trabalhador.paisNascto == 105)
            {
                if (!IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.codMunicNascto) &&
                    !IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.codUFNascto))
                {
                    // Joins the state code, unpadded, with the municipality code padded to five
                    // digits, so state 35 and municipality 123 give "3500123". Both codes must be
                    // non-zero, or codMunic stays unset.
                    result.codMunic = eventoProcessar.trabalhador.codUFNascto.ToString() + eventoProcessar.trabalhador.codMunicNascto.ToString("00000");
                }
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.ufNascto))
                {
                    result.uf = eventoProcessar.trabalhador.ufNascto;
                }
            }
            if (!IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.paisNascto))
            {
                // Pads to three digits, so 5 becomes "005"; paisNac below uses the same rule.
                result.paisNascto = eventoProcessar.trabalhador.paisNascto.ToString().PadLeft(3, '0');
            }
            if (!IntExtensions.IsNullOrZero(eventoProcessar.trabalhador.paisNac))
            {
                result.paisNac = eventoProcessar.trabalhador.paisNac.ToString().PadLeft(3, '0');
            }
            // Whitespace-only names are skipped; others are trimmed before storing.
            if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nmMae))
            {
                result.nmMae = eventoProcessar.trabalhador.nmMae.Trim();
            }
            if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nmPai))
            {
                result.nmPai = eventoProcessar.trabalhador.nmPai.Trim();
            }

            return result;
        }
    }
}
