// Stand-in for the Stimulsoft reports library, which is not to be had here: the bands a page holds.
namespace Stimulsoft.Report.Components
{
    public abstract class StiBand : StiContainer
    {
        public bool PrintIfEmpty { get; set; }
        public bool PrintOnAllPages { get; set; }
    }

    public class StiPageHeaderBand : StiBand { }

    public class StiPageFooterBand : StiBand { }

    public class StiHeaderBand : StiBand { }

    public class StiFooterBand : StiBand { }

    public class StiGroupFooterBand : StiBand { }

    public enum StiGroupSortDirection { Ascending, Descending }

    public class StiGroupConditionExpression
    {
        public StiGroupConditionExpression(string value)
        {
            Value = value;
        }

        public string Value { get; set; }

        public override string ToString()
        {
            return Value;
        }
    }

    public class StiGroupHeaderBand : StiBand
    {
        public StiGroupSortDirection SortDirection { get; set; }
        public StiGroupConditionExpression Condition { get; set; }
    }

    /// <summary>Repeats for each row of the data source named by DataSourceName.</summary>
    public class StiDataBand : StiBand
    {
        public string DataSourceName { get; set; } = "";
        public string OddStyle { get; set; } = "";
        public string EvenStyle { get; set; } = "";
    }
}
