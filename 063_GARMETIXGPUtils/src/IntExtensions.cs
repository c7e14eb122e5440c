namespace GARMETIX.GP.Utils
{
    public static class IntExtensions
    {
        /// <summary>
        /// True for a field with no value: null, or int.MinValue, which the GP rows hold for an
        /// unset code.
        /// </summary>
        public static bool IsNullOrMinValue(this int? valor)
        {
            return !valor.HasValue || valor.Value == int.MinValue;
        }

        public static bool IsNullOrZero(this int? valor)
        {
            return !valor.HasValue || valor.Value == 0;
        }
    }
}
