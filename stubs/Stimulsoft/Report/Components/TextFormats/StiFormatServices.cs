// Stand-in for the Stimulsoft reports library, which is not to be had here: the text formats a cell holds.
namespace Stimulsoft.Report.Components.TextFormats
{
    public abstract class StiFormatService
    {
    }

    /// <summary>A .NET format string, e.g. "dd/MM/yyyy".</summary>
    public class StiCustomFormatService : StiFormatService
    {
        public StiCustomFormatService(string stringFormat)
        {
            StringFormat = stringFormat;
        }

        public string StringFormat { get; set; }

        public override string ToString()
        {
            return "Custom:" + StringFormat;
        }
    }

    /// <summary>A number format with its separators, digits and the text shown for no value.</summary>
    public class StiNumberFormatService : StiFormatService
    {
        public StiNumberFormatService(int negativePattern, string decimalSeparator, int decimalDigits, string groupSeparator, int groupSize, bool useGroupSeparator, bool useLocalSetting, string nullDisplay)
        {
            NegativePattern = negativePattern;
            DecimalSeparator = decimalSeparator;
            DecimalDigits = decimalDigits;
            GroupSeparator = groupSeparator;
            GroupSize = groupSize;
            UseGroupSeparator = useGroupSeparator;
            UseLocalSetting = useLocalSetting;
            NullDisplay = nullDisplay;
        }

        public int NegativePattern { get; set; }
        public string DecimalSeparator { get; set; }
        public int DecimalDigits { get; set; }
        public string GroupSeparator { get; set; }
        public int GroupSize { get; set; }
        public bool UseGroupSeparator { get; set; }
        public bool UseLocalSetting { get; set; }
        public string NullDisplay { get; set; }

        public override string ToString()
        {
            return "Number:" + DecimalDigits + " digits;decimal '" + DecimalSeparator + "';group '" + GroupSeparator + "' " + GroupSize + ";null '" + NullDisplay + "'";
        }
    }
}
