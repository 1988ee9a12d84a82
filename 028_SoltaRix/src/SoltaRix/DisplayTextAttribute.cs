/*
 * Attaches a label to an enum member; GetDisplayValue reads it back by reflection.
 */
using System;

namespace SoltaRix
{
    [AttributeUsage(AttributeTargets.Field)]
    public class DisplayTextAttribute : Attribute
    {
        public DisplayTextAttribute(string text)
        {
            Text = text;
        }

        public string Text { get; }
    }
}
