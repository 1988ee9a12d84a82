// Stand-in for Infragistics.Win (Infragistics WinForms, not available here): appearances, value
// lists and the layout enums that 060_TelviLin sets.
using System.Collections.Generic;
using System.Drawing;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default, True, False }
    public enum AutoCompleteMode { Default, None, Append, Suggest, SuggestAppend }
    public enum UIElementBorderStyle { Default, None, Solid, Dotted, Dashed, Inset, Raised }
    public enum GradientStyle { Default, None, Vertical, Horizontal }
    public enum GradientAlignment { Default, Element, Client, Form }
    public enum TextTrimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum HeaderStyle { Default, Standard, WindowsXPCommand }

    /// <summary>Colours of a grid part; the grid applies BackColor and ForeColor.</summary>
    public class Appearance
    {
        Color backColor = Color.Empty;

        /// <summary>
        /// Only setting BackColor raises Changed in this stub, so ForeColor and the other
        /// properties never reach a row already shown; the real Appearance has all of its
        /// properties drawn.
        /// </summary>
        public Color BackColor
        {
            get { return backColor; }
            set
            {
                backColor = value;
                Changed?.Invoke(this, System.EventArgs.Empty);
            }
        }
        public Color BackColor2 { get; set; } = Color.Empty;
        public Color BorderColor { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
        public GradientStyle BackGradientStyle { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public string TextHAlignAsString { get; set; }

        internal System.EventHandler Changed;
    }

    public class ValueListItem
    {
        public ValueListItem(object dataValue)
        {
            DataValue = dataValue;
        }

        public object DataValue { get; }

        public override string ToString()
        {
            return DataValue == null ? string.Empty : DataValue.ToString();
        }
    }

    public class ValueListItemsCollection : List<ValueListItem>
    {
        public ValueListItem Add(object dataValue)
        {
            var item = new ValueListItem(dataValue);
            base.Add(item);
            return item;
        }
    }

    /// <summary>The choices of a drop-down column or cell.</summary>
    public class ValueList
    {
        public ValueListItemsCollection ValueListItems { get; } = new ValueListItemsCollection();
    }
}
