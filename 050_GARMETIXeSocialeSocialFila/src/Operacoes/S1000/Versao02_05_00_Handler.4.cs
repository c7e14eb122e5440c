/*
 * Builds the employer-registration part of an S1000 layout object from a dynamically typed event,
 * as part of the partial Versao02_05_00_Handler class. PreencherInfoCadastro reads
 * infoEmpregador.infoCadastro from the event and copies each field across only when it carries a
 * value, so blank or unset source fields leave the target's defaults in place.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1000;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using Newtonsoft.Json;
using GARMETIX.GP.DAL;
using GARMETIX.GP.AcessoDados;
using NLog;
using AutoMapper;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Because the parameter is dynamic, every member access and each call to the string and
        /// int checks is bound at runtime, so a source field of an unexpected type surfaces only
        /// when this method runs.
        /// </summary>
        static TInfoEmpregador PreencherInfoCadastro(dynamic eventoProcessar)
        {
            // This instance is returned even when the event has no infoEmpregador or infoCadastro,
            // so callers get an object with default fields rather than null.
            var info_empregador = new TInfoEmpregador();

            // Both parent levels are checked first, so a missing branch skips every copy instead
            // of failing on a member access through null.
            if (eventoProcessar.infoEmpregador != null)
                if (eventoProcessar.infoEmpregador.infoCadastro != null)
                {
                    // Text fields are copied only when non-null and not whitespace-only; for
                    // example, a nmRazao of "   " is skipped and the target keeps its default.
                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.nmRazao))
                        info_empregador.nmRazao = eventoProcessar.infoEmpregador.infoCadastro.nmRazao;

                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.classTrib))
                        info_empregador.classTrib = eventoProcessar.infoEmpregador.infoCadastro.classTrib;

                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.natJurid))
                        info_empregador.natJurid = eventoProcessar.infoEmpregador.infoCadastro.natJurid;

                    // Integer indicators go through IntExtensions.IsNullOrMinValue instead, and
                    // are copied only when that check returns false.
                    if (!IntExtensions.IsNullOrMinValue(eventoProcessar.infoEmpregador.infoCadastro.indCoop))
                        info_empregador.indCoop = eventoProcessar.infoEmpregador.infoCadastro.indCoop;

                    if (!IntExtensions.IsNullOrMinValue(eventoProcessar.infoEmpregador.infoCadastro.indConstr))
                        info_empregador.indConstr = eventoProcessar.infoEmpregador.infoCadastro.indConstr;

                    if (!IntExtensions.IsNullOrMinValue(eventoProcessar.infoEmpregador.infoCadastro.indDesFolha))
                        info_empregador.indDesFolha = eventoProcessar.infoEmpregador.infoCadastro.indDesFolha;

                    if (!IntExtensions.IsNullOrMinValue(eventoProcessar.infoEmpregador.infoCadastro.indOptRegEletron))
                        info_empregador.indOptRegEletron = eventoProcessar.infoEmpregador.infoCadastro.indOptRegEletron;

                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.indEntEd))
                        info_empregador.indEntEd = eventoProcessar.infoEmpregador.infoCadastro.indEntEd;

                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.indEtt))
                        info_empregador.indEtt = eventoProcessar.infoEmpregador.infoCadastro.indEtt;

                    if (!string.IsNullOrWhiteSpace(eventoProcessar.infoEmpregador.infoCadastro.nrRegEtt))
                        info_empregador.nrRegEtt = eventoProcessar.infoEmpregador.infoCadastro.nrRegEtt;

                }
            return info_empregador;
        }
    }
}
