/*
 * Turns one dynamic leave record into the list of records to send, choosing by its retification
 * indicator and by the leave length in days. The result holds either the record alone, changed or
 * not, or a modified copy followed by the changed original.
 */
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private static List<object> ProcessarPorDataAfastamento(dynamic item)
        {
            int qtDiasDif = 0;
            var listaAjuste = new List<object>();
            // The copy is taken before any field is changed, so the split branch starts from the
            // untouched values.
            var item2 = GPUtils.Clone(item);

            if (item.iniAfastamento.dtTermAfast != null && item.iniAfastamento.dtTermAfast != DateTime.MinValue)
            {
                // The count is inclusive: a leave from day 1 to day 20 gives 19 + 1 = 20. It stays
                // 0 when there is no end date.
                qtDiasDif = item.iniAfastamento.dtTermAfast.Subtract(item.iniAfastamento.dtIniAfast).Days + 1;
            }

            if (item.ideEvento.indRetif == 3)
            {
                item.ideEvento.indRetif = 1;
                item.iniAfastamento.dtIniAfast = DateTime.MinValue;
                listaAjuste.Add(item);
            }
            else if (item.ideEvento.indRetif == 4)
            {
                item.ideEvento.indRetif = 2;
                if (item.iniAfastamento.dtTermAfast != null && item.iniAfastamento.dtTermAfast != DateTime.MinValue)
                {
                    item.iniAfastamento.dtIniAfast = DateTime.MinValue;
                }
                listaAjuste.Add(item);
            }
            else if (qtDiasDif <= 15)
            {
                // A count of 15 or less, including 0 when there is no end date, keeps the record
                // unchanged.
                listaAjuste.Add(item);
            }
            else
            {
                // The copy keeps the start date, drops the end date and gets a new Id for its
                // company. It is added ahead of the original.
                item2.iniAfastamento.dtTermAfast = DateTime.MinValue;
                item2.Id = ObterIdEvento((int)item2.ideVinculo.cdEmpresa);
                listaAjuste.Add(item2);

                // The original loses its receipt number and start date and goes out with indRetif
                // 1.
                item.nrRecibo = "";
                item.ideEvento.indRetif = 1;
                item.iniAfastamento.dtIniAfast = DateTime.MinValue;
                listaAjuste.Add(item);
            }
            return listaAjuste;
        }
    }
}
