/*
 * Splits one dynamic leave event into the list of events to send, choosing by indRetif and by the
 * inclusive day span between dtIniAfast and dtTermAfast. It returns either the item alone, changed
 * in place, or a clone holding only the start date followed by the item holding only the end date.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        /// <summary>
        /// Always returns one or two entries, and the passed item is always among them, mutated.
        /// </summary>
        private static List<object> ProcessarPorDataAfastamento(dynamic item)
        {
            var ocorrencias = 0;
            List<object> itensDuplicados = new List<object>();
            // Cloned before any field changes, so the clone keeps the original start date and
            // indRetif.
            dynamic clone = GARMETIX.GP.Utils.GPUtils.Clone(item);

            if (item.iniAfastamento.dtTermAfast != null && item.iniAfastamento.dtTermAfast != DateTime.MinValue)
            {
                // Inclusive day count: start 1 March to end 20 March gives 19 + 1 = 20. It stays 0
                // when there is no end date.
                ocorrencias = item.iniAfastamento.dtTermAfast.Subtract(item.iniAfastamento.dtIniAfast).Days + 1;
            }

            if (item.ideEvento.indRetif == 3)
            {
                item.ideEvento.indRetif = 1;
                item.iniAfastamento.dtIniAfast = DateTime.MinValue;
                itensDuplicados.Add(item);
            }
            else
            {
                if (item.ideEvento.indRetif == 4)
                {
                    item.ideEvento.indRetif = 2;
                    // Start date is cleared only when an end date exists.
                    if (item.iniAfastamento.dtTermAfast != null && item.iniAfastamento.dtTermAfast != DateTime.MinValue)
                    {
                        item.iniAfastamento.dtIniAfast = DateTime.MinValue;
                    }
                    itensDuplicados.Add(item);
                }
                else
                {
                    // Fifteen days or fewer, including no end date, keep the item unchanged as the
                    // sole entry.
                    if (ocorrencias <= 15)
                    {
                        itensDuplicados.Add(item);
                    }
                    else
                    {
                        // First entry is the clone with its end date cleared and a new Id from
                        // ObterIdEvento for its cdEmpresa.
                        clone.iniAfastamento.dtTermAfast = DateTime.MinValue;
                        clone.Id = ObterIdEvento((int)clone.ideVinculo.cdEmpresa);
                        itensDuplicados.Add(clone);

                        // Second entry is the original item with only the end date, an empty
                        // nrRecibo and indRetif 1.
                        item.nrRecibo = "";
                        item.ideEvento.indRetif = 1;
                        item.iniAfastamento.dtIniAfast = DateTime.MinValue;
                        itensDuplicados.Add(item);
                    }
                }
            }
            
            return itensDuplicados;
        }

    }
}
