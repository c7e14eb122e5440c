using System;

namespace GARMETIX.GP.Utils
{
    /// <summary>
    /// Dates of the events' data, which come as DateTime, as text or empty.
    /// </summary>
    public static class Date
    {
        /// <summary>
        /// True for a date that was filled: not null, not DateTime.MinValue, and text that reads
        /// as a date.
        /// </summary>
        public static bool EhDataValida(object data)
        {
            if (data == null)
                return false;
            if (data is DateTime)
                return (DateTime)data != DateTime.MinValue;
            DateTime lida;
            return DateTime.TryParse(data.ToString(), out lida) && lida != DateTime.MinValue;
        }

        /// <summary>
        /// Days from inicio to fim, counting both: 1 to 15 March gives 15.
        /// </summary>
        public static int DiferencaEmDias(DateTime inicio, DateTime fim)
        {
            return (int)(fim.Date - inicio.Date).TotalDays + 1;
        }
    }
}
