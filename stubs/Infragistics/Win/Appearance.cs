// A small stand-in replacement for the Infragistics WinForms controls, written for this project,
// built on WinForms controls. This file holds the shared Infragistics.Win types: the appearance
// object the designers fill in and the enums they set.
using System;
using System.Drawing;

namespace Infragistics.Win
{
    /// <summary>A three-state boolean: Default leaves the setting to the control.</summary>
    public enum DefaultableBoolean
    {
        Default = 0,
        True,
        False
    }

    // Designer-only enums: the values the designers set. They are stored but not drawn.
    public enum UIElementBorderStyle { Default = 0, Solid, Dotted }

    public enum GradientStyle { Default = 0, Horizontal, Vertical }

    public enum GradientAlignment { Default = 0, Element }

    public enum TextTrimming { Default = 0, EllipsisCharacter }

    public enum HeaderStyle { Default = 0, WindowsXPCommand }

    /// <summary>
    /// Colours and font settings of a part of a control. Of these, the grid draws a row's
    /// BackColor and a column header's FontData.Bold; the rest are kept as set.
    /// </summary>
    public class Appearance
    {
        private Color backColor = Color.Empty;

        public Appearance()
        {
            FontData = new FontData(this);
        }

        /// <summary>Raised when a drawn setting (BackColor, FontData.Bold) changes.</summary>
        internal event EventHandler Changed;

        public Color BackColor
        {
            get { return backColor; }
            set
            {
                backColor = value;
                OnChanged();
            }
        }

        public Color BackColor2 { get; set; }

        public Color BorderColor { get; set; }

        public Color ForeColor { get; set; }

        public GradientStyle BackGradientStyle { get; set; }

        public GradientAlignment BackGradientAlignment { get; set; }

        public TextTrimming TextTrimming { get; set; }

        public string TextHAlignAsString { get; set; }

        public FontData FontData { get; private set; }

        internal void OnChanged()
        {
            Changed?.Invoke(this, EventArgs.Empty);
        }
    }

    /// <summary>Font settings of an <see cref="Appearance"/>.</summary>
    public class FontData
    {
        private readonly Appearance owner;
        private DefaultableBoolean bold;

        internal FontData(Appearance owner)
        {
            this.owner = owner;
        }

        public DefaultableBoolean Bold
        {
            get { return bold; }
            set
            {
                bold = value;
                owner.OnChanged();
            }
        }

        /// <summary>Bold as text ("True", "False", "Default"), as the designers write it.</summary>
        public string BoldAsString
        {
            get { return bold.ToString(); }
            set
            {
                DefaultableBoolean parsed;
                Bold = Enum.TryParse(value, true, out parsed) ? parsed : DefaultableBoolean.Default;
            }
        }

        public string ItalicAsString { get; set; }
    }
}
