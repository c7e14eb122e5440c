using System;
using System.Data.SqlTypes;

namespace GARMETIX.GP.Utils
{
    public static class DateTimeExtensions
    {
        /// <summary>
        /// The date held within SQL Server's datetime range (1753-01-01 to 9999-12-31), so that an
        /// open bound such as DateTime.MinValue or MaxValue can go as a query parameter.
        /// </summary>
        public static DateTime ToSafeSqlDate(this DateTime data)
        {
            if (data < SqlDateTime.MinValue.Value)
                return SqlDateTime.MinValue.Value;
            if (data > SqlDateTime.MaxValue.Value)
                return SqlDateTime.MaxValue.Value;
            return data;
        }
    }
}
