using System;
using System.Linq;

namespace GARMETIX.GP.Utils
{
    /// <summary>
    /// Shared helpers of the GP libraries.
    /// </summary>
    public static partial class GPUtils
    {
        /// <summary>
        /// True when both arrays hold the same items in the same order (two nulls are equal).
        /// </summary>
        public static bool ArrayEquals<T>(T[] a1, T[] a2)
        {
            if (ReferenceEquals(a1, a2))
                return true;
            if (a1 == null || a2 == null)
                return false;
            return a1.SequenceEqual(a2);
        }

        /// <summary>
        /// Decrypts a Torravo password (as kept in the INI files and connection strings), whose key
        /// is the user name.
        /// </summary>
        public static string DescriptografarSenhaTorravo(string senha, string usuario)
        {
            return SULibrary.modSUCRYPTO.supDescriptografaXOR(senha, usuario);
        }

        /// <summary>
        /// Value read from the type's attribute TAttribute, or the default of TValue when the type
        /// has no such attribute.
        /// </summary>
        public static TValue GetAttributeValue<TAttribute, TValue>(this Type type, Func<TAttribute, TValue> valueSelector)
            where TAttribute : Attribute
        {
            var att = type.GetCustomAttributes(typeof(TAttribute), true).FirstOrDefault() as TAttribute;
            if (att != null)
                return valueSelector(att);
            return default(TValue);
        }
    }
}
