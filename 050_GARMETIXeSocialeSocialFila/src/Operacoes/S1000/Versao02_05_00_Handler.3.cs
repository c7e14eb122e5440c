/*
 * Builds the validity-period block of an S1000 layout from a dynamic event, writing start and end
 * dates as year-month text.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S1000;
using System.Data.Common;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {

        /// <summary>
        /// If infoEmpregador or idePeriodo is missing, the period comes back empty; otherwise each
        /// date is copied only when present.
        /// </summary>
        private static TIdePeriodo PreencherIdePeriodo(dynamic eventoProcessar)
        {
            TIdePeriodo periodo = new TIdePeriodo();
            if (eventoProcessar.infoEmpregador?.idePeriodo != null)
            {
                if (eventoProcessar.infoEmpregador?.idePeriodo?.iniValid != null)
                {
                    // The format keeps only year and month and drops the day.
                    periodo.iniValid = eventoProcessar.infoEmpregador.idePeriodo.iniValid.ToString("yyyy-MM");
                }
                if (eventoProcessar.infoEmpregador?.idePeriodo?.fimValid != null)
                {
                    periodo.fimValid = eventoProcessar.infoEmpregador.idePeriodo.fimValid.ToString("yyyy-MM");
                }
            }
            return periodo;
        }

    }
}
