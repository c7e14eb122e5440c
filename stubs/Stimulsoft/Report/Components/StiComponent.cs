// Stand-in for the Stimulsoft reports library, which is not to be had here: the component tree (components, containers, panels, texts).
using System.Collections.ObjectModel;
using System.Drawing;
using Stimulsoft.Base.Drawing;
using Stimulsoft.Report.Components.TextFormats;

namespace Stimulsoft.Report.Components
{
    public enum StiDockStyle { None, Left, Right, Top, Bottom, Fill }

    public enum StiPrintOnType { AllPages, OnlyFirstPage, OnlyLastPage }

    /// <summary>Any element of a page: its name, size, docking, style name and print settings as set.</summary>
    public abstract class StiComponent
    {
        public string Name { get; set; } = "";
        public StiContainer Parent { get; internal set; }
        public string ComponentStyle { get; set; } = "";
        public bool UseParentStyles { get; set; }
        public bool Enabled { get; set; } = true;
        public double Width { get; set; }
        public double Height { get; set; }
        public bool CanGrow { get; set; }
        public bool CanShrink { get; set; }
        public StiDockStyle DockStyle { get; set; }
        public StiPrintOnType PrintOn { get; set; }
    }

    /// <summary>A component that holds others.</summary>
    public abstract class StiContainer : StiComponent
    {
        protected StiContainer()
        {
            Components = new StiComponentsCollection(this);
        }

        public StiComponentsCollection Components { get; }
    }

    /// <summary>The children of a container, in the order added; adding one sets its Parent.</summary>
    public class StiComponentsCollection : Collection<StiComponent>
    {
        private readonly StiContainer _owner;

        public StiComponentsCollection(StiContainer owner)
        {
            _owner = owner;
        }

        protected override void InsertItem(int index, StiComponent item)
        {
            base.InsertItem(index, item);
            item.Parent = _owner;
        }

        protected override void SetItem(int index, StiComponent item)
        {
            base.SetItem(index, item);
            item.Parent = _owner;
        }
    }

    public class StiPanel : StiContainer
    {
        public StiBorder Border { get; set; } = new StiBorder();
        public StiBrush Brush { get; set; }
        public Font Font { get; private set; }
        public StiTextHorAlignment HorAlignment { get; private set; }
        public StiVertAlignment VertAlignment { get; private set; }

        /// <summary>Sets the font of the panel and of every text inside it.</summary>
        public void SetFont(Font font)
        {
            Font = font;
            foreach (StiText texto in TextsIn(this)) texto.Font = font;
        }

        public void SetHorAlign(StiTextHorAlignment alignment)
        {
            HorAlignment = alignment;
            foreach (StiText texto in TextsIn(this)) texto.HorAlignment = alignment;
        }

        public void SetVertAlign(StiVertAlignment alignment)
        {
            VertAlignment = alignment;
            foreach (StiText texto in TextsIn(this)) texto.VertAlignment = alignment;
        }

        private static System.Collections.Generic.IEnumerable<StiText> TextsIn(StiContainer container)
        {
            foreach (StiComponent filho in container.Components)
            {
                if (filho is StiText texto) yield return texto;
                else if (filho is StiContainer interno)
                    foreach (StiText t in TextsIn(interno)) yield return t;
            }
        }
    }

    /// <summary>A text cell: its text or expression, format, alignment, font, border and conditions.</summary>
    public class StiText : StiComponent
    {
        public string Text { get; set; } = "";
        public StiFormatService TextFormat { get; set; }
        public StiTextHorAlignment HorAlignment { get; set; }
        public StiVertAlignment VertAlignment { get; set; } = StiVertAlignment.Top;
        public int MaxNumberOfLines { get; set; }
        public bool WordWrap { get; set; }
        public Font Font { get; set; }
        public StiBorder Border { get; set; } = new StiBorder();
        public StiBrush Brush { get; set; }
        public StiConditionsCollection Conditions { get; } = new StiConditionsCollection();
    }

    public class StiConditionsCollection : Collection<StiCondition>
    {
    }

    [System.Flags]
    public enum StiConditionPermissions { None = 0, TextColor = 1 }

    public enum StiFilterCondition { Containing }

    /// <summary>Highlights a cell when Column meets Condition against Value1.</summary>
    public class StiCondition
    {
        public StiConditionPermissions Permissions { get; set; }
        public Color BackColor { get; set; }
        public Color TextColor { get; set; }
        public string Column { get; set; } = "";
        public StiFilterCondition Condition { get; set; }
        public string Value1 { get; set; } = "";
    }
}
