using System;

namespace GeradorStimulsoft.Stimulsoft.Core
{

    /// <summary>
    /// Flag helpers that cast through object to int, so they only work for enums whose underlying
    /// type is int.
    /// </summary>
    public static class EnumerationExtensions
    {
        /// <summary>
        /// Determines if an Enum type contains the specified value.
        /// </summary>
        /// <typeparam name="T">The type of the enum parameters.</typeparam>
        /// <param name="type">The base enum type.</param>
        /// <param name="value">The value to test.</param>
        /// <returns>True if the enum type contains the specified value.</returns>
        /// <example>
        /// if (Weekend.Has(Weekend.Sunday))...
        /// </example>
        public static bool Has<T>(this Enum type, T value)
        {
            try
            {
                // True only if all bits of value are set in type; a value of 0 is always true.
                return (((int)(object)type & (int)(object)value) == (int)(object)value);
            }
            catch
            {
                // A failed cast, such as an enum based on long or byte, returns false instead of
                // throwing.
                return false;
            }
        }

        /// <summary>
        /// Determines if an Enum type is identical to the specified value.
        /// </summary>
        /// <typeparam name="T">The type of the enum parameters.</typeparam>
        /// <param name="type">The base enum type.</param>
        /// <param name="value">The value to test.</param>
        /// <returns>True if the base enum type equals the specified value.</returns>
        /// <example>
        /// if (Weekend.Is(Weekend.Sunday))...
        /// </example>
        public static bool Is<T>(this Enum type, T value)
        {
            try
            {
                return (int)(object)type == (int)(object)value;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Combines the value of an existing Enum type with the specified value.
        /// </summary>
        /// <typeparam name="T">The type of the enum parameters.</typeparam>
        /// <param name="type">The base enum type.</param>
        /// <param name="value">The value to test.</param>
        /// <returns>A new value where both the original and added values are combined.</returns>
        /// <example>
        /// var myWeekend = Weekend.Add(Weekend.Sunday);
        /// </example>
        public static T Add<T>(this Enum type, T value)
        {
            try
            {
                // Bitwise OR; the result is cast to T, and a failure becomes an ArgumentException.
                return (T)(object)(((int)(object)type | (int)(object)value));
            }
            catch (Exception ex)
            {
                throw new ArgumentException(
                    string.Format(
                        "Could not append value from enumerated type '{0}'.",
                        typeof(T).Name
                        ), ex);
            }
        }
        /// <summary>
        /// Removes the value of an existing Enum type combined with the specified value.
        /// </summary>
        /// <typeparam name="T">The type of the enum parameters.</typeparam>
        /// <param name="type">The base enum type.</param>
        /// <param name="value">The value to test.</param>
        /// <returns>A new value where the removed value is subtracted the original.</returns>
        /// <example>
        /// var myWeekend = Weekend.Remove(Weekend.Sunday);
        /// </example>
        public static T Remove<T>(this Enum type, T value)
        {
            try
            {
                // Clears the bits of value in type; bits that are not set are left as they are.
                return (T)(object)(((int)(object)type & ~(int)(object)value));
            }
            catch (Exception ex)
            {
                throw new ArgumentException(
                    string.Format(
                        "Could not remove value from enumerated type '{0}'.",
                        typeof(T).Name
                        ), ex);
            }
        }

    }
}
