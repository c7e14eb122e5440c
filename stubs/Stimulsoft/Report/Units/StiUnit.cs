// Stand-in for the Stimulsoft reports library, which is not to be had here: the unit that report sizes are given in.
namespace Stimulsoft.Report.Units
{
    public abstract class StiUnit
    {
        public abstract string Name { get; }
    }

    public class StiMillimetersUnit : StiUnit
    {
        public override string Name => "Millimeters";
    }
}
