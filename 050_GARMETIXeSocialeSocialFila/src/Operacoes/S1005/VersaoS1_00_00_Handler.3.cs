/*
 * Accepts one dynamic S1005 item's GILRAT data only for inscription type 1 or 4 with a process
 * type set and FAP in range.
 */
using Newtonsoft.Json;
using GARMETIX.eSocial.eSocialFila;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1005;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        private static dynamic ValidaAliquotaGilrat(dynamic item)
        {
            if ((item.infoEstab.ideEstab.tpInsc == 4 || item.infoEstab.ideEstab.tpInsc == 1)
                && item.infoEstab.aliqGilrat.procAdmJudFap.tpProc != null)
            {
                // Both bounds are inclusive: FAP 0.5 or 2 passes, 2.01 fails.
                if (item.infoEstab.aliqGilrat.fap >= 0.5
                    && item.infoEstab.aliqGilrat.fap <= 2)
                    return true;
            }
            // Other inscription types or a null process type give false.
            return false;
        }
    }
}
