// Stand-in for the Stimulsoft reports library, which is not to be had here: named styles that components refer to.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using Stimulsoft.Base.Drawing;

namespace Stimulsoft.Report
{
    /// <summary>A named set of font, alignment, border and brush; the AllowUse flags say which of them apply.</summary>
    public class StiStyle : ICloneable
    {
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
        public string CollectionName { get; set; } = "";
        public Font Font { get; set; }
        public StiVertAlignment VertAlignment { get; set; }
        public StiTextHorAlignment HorAlignment { get; set; }
        public StiBorder Border { get; set; } = new StiBorder();
        public StiBrush Brush { get; set; }
        public bool AllowUseBorderFormatting { get; set; }
        public bool AllowUseBorderSides { get; set; }
        public bool AllowUseBorderSidesFromLocation { get; set; }
        public bool AllowUseBrush { get; set; }
        public bool AllowUseFont { get; set; }
        public bool AllowUseHorAlignment { get; set; }
        public bool AllowUseImage { get; set; }
        public bool AllowUseTextBrush { get; set; }
        public bool AllowUseTextOptions { get; set; }
        public bool AllowUseVertAlignment { get; set; }

        /// <summary>A copy whose border and brush are its own, so changing them leaves this style as it is.</summary>
        public object Clone()
        {
            var copia = (StiStyle)MemberwiseClone();
            copia.Border = (StiBorder)Border?.Clone();
            copia.Brush = (StiBrush)Brush?.Clone();
            return copia;
        }
    }

    public class StiStylesCollection : Collection<StiStyle>
    {
    }
}
