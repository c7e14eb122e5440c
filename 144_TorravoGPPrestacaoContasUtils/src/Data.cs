using System;

namespace Torravo.GP.PrestacaoContas.Utils
{
    /// <summary>
    /// Date checks and period bounds used by the critiques and the queries.
    /// </summary>
    public static class Data
    {
        public static bool PrimeiraDataEhMaior(DateTime primeiraData, DateTime segundaData)
        {
            return primeiraData > segundaData;
        }

        /// <summary>
        /// A date not filled in reads as DateTime.MinValue and is not valid.
        /// </summary>
        public static bool EhDataValida(DateTime data)
        {
            return data != DateTime.MinValue;
        }

        /// <summary>
        /// Compares the day only, so any time today counts as today.
        /// </summary>
        public static bool EhMenorOuIgualDataAtual(DateTime data)
        {
            return data.Date <= DateTime.Today;
        }

        /// <summary>
        /// The last day of the date's month, at midnight, e.g. 15/02/2024 gives 29/02/2024.
        /// </summary>
        public static DateTime BuscarDataUltimoDiaMes(this DateTime data)
        {
            return new DateTime(data.Year, data.Month, DateTime.DaysInMonth(data.Year, data.Month));
        }
    }
}
