/*
 * Provides extension methods that read SqlDataReader columns by name instead of by ordinal and
 * replace database NULL with a fixed value: 0 for numbers, null for strings, and the default value
 * for DateTime and DateTimeOffset. Each method resolves the ordinal with GetOrdinal, so an unknown
 * column name throws IndexOutOfRangeException. Because these overloads take a string, they do not
 * collide with the reader's own int-ordinal methods of the same names. Apart from GetInt, each
 * getter expects the column to already hold the matching CLR type.
 */
using System;
using System.Text;

using System.Data.SqlClient;

namespace Torravo.AdmDados.Common.DAO
{
    public static class SqlDataReaderExtensions
    {
        /// <summary>
        /// Lets callers test a column for NULL by name before choosing a getter.
        /// </summary>
        public static bool IsDBNull(this SqlDataReader reader, string columnName)
        {
            int ordinal = reader.GetOrdinal(columnName);

            return reader.IsDBNull(ordinal);
        }

        /// <summary>
        /// Reads a smallint (Int16) column and widens the value to int.
        /// </summary>
        public static int GetSmallint(this SqlDataReader reader, string columnName)
        {
            int ordinal = reader.GetOrdinal(columnName);

            if (reader.IsDBNull(ordinal))
                return 0;

            return reader.GetInt16(ordinal);
        }

        /// <summary>
        /// Accepts only smallint and int columns, checked through the field's CLR type name. Any
        /// other type returns 0 instead of failing; for example, a bigint column holding 5 gives 0.
        /// </summary>
        public static int GetInt(this SqlDataReader reader, string columnName)
        {
            int ordinal = reader.GetOrdinal(columnName);

            if (reader.IsDBNull(ordinal))
                return 0;

            switch (reader.GetFieldType(ordinal).Name.ToLower())
            {
                case "int16":
                    return reader.GetInt16(ordinal);
                case "int32":
                    return reader.GetInt32(ordinal);
                default:
                    return 0;
            }
        }

        public static long GetLong(this SqlDataReader reader, string columnName)
        {
            int ordinal = reader.GetOrdinal(columnName);

            if (reader.IsDBNull(ordinal))
                return 0;

            return reader.GetInt64(ordinal);
        }

        /// <summary>
        /// Trims surrounding whitespace, so a char(6) value "abc" padded with three spaces comes
        /// back as "abc".
        /// </summary>
        public static String GetString(this SqlDataReader reader, string columnName)
        {
            int ordinal = reader.GetOrdinal(columnName);

            if (reader.IsDBNull(ordinal))
                return null;

            return reader.GetString(ordinal).Trim();
        }

        public static DateTime GetDateTime(this SqlDataReader reader, string columnName)
        {
            int ordinal = reader.GetOrdinal(columnName);

            // NULL becomes default(DateTime), the same value as DateTime.MinValue.
            if (reader.IsDBNull(ordinal))
                return new DateTime();

            return reader.GetDateTime(ordinal);
        }

        public static DateTimeOffset GetDateTimeOffSet(this SqlDataReader reader, string columnName)
        {
            int ordinal = reader.GetOrdinal(columnName);

            if (reader.IsDBNull(ordinal))
                return new DateTimeOffset();

            return reader.GetDateTimeOffset(ordinal);
        }

        public static decimal GetDecimal(this SqlDataReader reader, string columnName)
        {
            int ordinal = reader.GetOrdinal(columnName);

            if (reader.IsDBNull(ordinal))
                return 0;

            return reader.GetDecimal(ordinal);
        }

        public static double GetDouble(this SqlDataReader reader, string columnName)
        {
            int ordinal = reader.GetOrdinal(columnName);

            if (reader.IsDBNull(ordinal))
                return 0;

            return reader.GetDouble(ordinal);
        }

        /// <summary>
        /// SqlDataReader.GetFloat expects a SQL real column; a SQL float column maps to double and
        /// must be read with GetDouble.
        /// </summary>
        public static float GetFloat(this SqlDataReader reader, string columnName)
        {
            int ordinal = reader.GetOrdinal(columnName);

            if (reader.IsDBNull(ordinal))
                return 0;

            return reader.GetFloat(ordinal);
        }
    }
}
