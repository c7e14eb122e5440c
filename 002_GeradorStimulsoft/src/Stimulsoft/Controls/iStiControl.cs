/*
 * Internal contract for layout controls: a read-only bounding rectangle plus settable border,
 * vertical and horizontal alignment and docking, typed with project enums.
 */
using Stimulsoft.Base.Drawing;
using GeradorStimulsoft.Stimulsoft.Core;

namespace GeradorStimulsoft.Stimulsoft.Controls
{
    interface iStiControl
    {
        RectangleD prtRetangle { get; }
        cStiBorder prtBorder { get; set; }
        enuVertAlignment prtVertAlignment { get; set; }
        enuStiHorAlignment prtHorAlignment { get; set; }
        enuStiDock prtDock { get; set; }
    }
}
