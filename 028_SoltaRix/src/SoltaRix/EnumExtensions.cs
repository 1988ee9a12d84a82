/*
 * Turns a value into its label: it looks up the field named by the value's ToString and returns
 * that field's DisplayText, or the ToString text when no attribute is found.
 */
using System;
using System.Linq;

namespace SoltaRix
{
    public static class EnumExtensions
    {
        public static string GetDisplayValue(this object value)
        {
            if (value == null)
            {
                throw new Exception("Traduction enum null");
            }

            // An undefined number such as (TypeLogement)0 has no matching field, so fieldInfo is
            // null and the ToString text is returned.
            var fieldInfo = value.GetType().GetField(value.ToString());
            var descriptionAttributes = fieldInfo?.GetCustomAttributes(typeof(DisplayTextAttribute), false).Cast<DisplayTextAttribute>().FirstOrDefault();

            return descriptionAttributes == null ? value.ToString() ?? throw new Exception("GetDisplayValue attribute null") : descriptionAttributes.Text;
        }
    }
}
