/*
 * Internal layout enums for docking, alignment and border sides; values are explicit, so
 * declaration order does not affect them.
 */
namespace GeradorStimulsoft.Stimulsoft.Core
{
    internal enum enuStiDock
    {
        Bottom = 4,
        Fill = 5,
        Left = 1,
        None = 0,
        Right = 2,
        Top = 3
    }

    internal enum enuStiHorAlignment
    {
        Center = 1,
        Left = 0,
        Right = 2,
        Width = 3
    }

    internal enum enuVertAlignment
    {
        Bottom = 2,
        Center = 1,
        Top = 0
    }

    /// <summary>
    /// Values run 0 to 5 without a Flags attribute, so All is a distinct choice rather than a
    /// bitwise combination.
    /// </summary>
    internal enum enuBorderSide
    {
        Bottom = 2,
        Left = 3,
        None = 0,
        Right = 4,
        Top = 1,
        All = 5
    }
}
