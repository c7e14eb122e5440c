/*
 * Converts the other-employer remuneration entries of a dynamic termination event into typed
 * TRemunOutrasEmpresas items, normalizing registration numbers, category codes and amounts along
 * the way.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using NLog;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2399
{
    public partial class Versao02_05_00_Handler : Operacoes.S2299.Versao02_05_00_Handler
    {
        /// <summary>
        /// Reads each entry under infoTSVTermino.verbasResc.infoMV.remunOutrEmpr and returns one
        /// item per entry, in source order.
        /// </summary>
        private List<TRemunOutrasEmpresas> PreencherRemunOutrEmpr(dynamic eventoProcessar, eSocialEvtTSVTerminoInfoTSVTermino eSocialDesligamento)
        {
            var outrasEmpregadoras = new List<TRemunOutrasEmpresas>();
            foreach (dynamic outraEmpregadora in eventoProcessar?.infoTSVTermino?.verbasResc?.infoMV?.remunOutrEmpr)
            {
                var remuneracaoOutrasEmpregadoras = new TRemunOutrasEmpresas();
                remuneracaoOutrasEmpregadoras.tpInsc = (sbyte)outraEmpregadora.tpInsc;
                // Type 1 gets a 14-digit number and any other type gets 11 digits; e.g. 12345 with
                // type 1 is right-aligned to width 14, trimmed, then zero-padded to
                // 00000000012345.
                if ((byte)outraEmpregadora.tpInsc == 1)
                {
                    remuneracaoOutrasEmpregadoras.nrInsc = string.Format("{0,14}", outraEmpregadora.nrInsc);
                    remuneracaoOutrasEmpregadoras.nrInsc = remuneracaoOutrasEmpregadoras.nrInsc.Trim().PadLeft(14, '0');
                }
                else
                {
                    remuneracaoOutrasEmpregadoras.nrInsc = string.Format("{0,11}", outraEmpregadora.nrInsc);
                    remuneracaoOutrasEmpregadoras.nrInsc = remuneracaoOutrasEmpregadoras.nrInsc.Trim().PadLeft(11, '0');
                }
                if (outraEmpregadora?.codCateg != null)
                {
                    // The category is zero-padded to three characters, so 7 becomes 007, and it
                    // stays unset when absent.
                    remuneracaoOutrasEmpregadoras.codCateg = outraEmpregadora?.codCateg.ToString().PadLeft(3, '0');
                }
                // The amount is rounded to two decimal places before conversion, e.g. 1234.567
                // becomes 1234.57.
                remuneracaoOutrasEmpregadoras.vlrRemunOE = Convert.ToDecimal(Math.Round(outraEmpregadora.vlrRemunOE, 2));

                outrasEmpregadoras.Add(remuneracaoOutrasEmpregadoras);
            }
            return outrasEmpregadoras;
        }

    }
}
