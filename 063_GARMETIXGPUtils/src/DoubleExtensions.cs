namespace GARMETIX.GP.Utils
{
    public static class DoubleExtensions
    {
        /// <summary>
        /// True for a number with no value: null or zero (an unfilled CPF comes as 0).
        /// </summary>
        public static bool IsNullOrZero(this double? valor)
        {
            return !valor.HasValue || valor.Value == 0;
        }

        /// <summary>
        /// True for null or double.MinValue, which the GP rows hold for an unset number.
        /// </summary>
        public static bool IsNullOrMinValue(this double? valor)
        {
            return !valor.HasValue || valor.Value == double.MinValue;
        }
    }
}
