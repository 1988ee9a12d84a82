/*
 * Marks a property with a title, a unit, a value and bounds, all kept as strings, plus a
 * visibility number and two flags. Each constructor fills a different subset of these.
 */
using System;






namespace RentaRo

{
    [AttributeUsage(AttributeTargets.Property)]

    public class RentaRo_PropertyAttribute : Attribute

    {

        public string Title { get; set; }

        public string Unit { get; set; }

        public string Value { get; set; }

        public string Min { get; set; }

        public string Max { get; set; }

        public int Visible { get; set; }

        public bool isDirectory { get; set; }

        public bool IsConventionnel { get; set; }

        /// <summary>
        /// The maximum comes before the minimum in the parameter list, so swapping them at a use
        /// site inverts the bounds. Visible is fixed at 1 and isDirectory at false.
        /// </summary>
        public RentaRo_PropertyAttribute(string aTitle, string aUnit,

            string aValue, string aMax, string aMin, bool aIsConventionnel = false)

        {

            Title = aTitle;

            Unit = aUnit;

            Value = aValue;

            Min = aMin;

            Max = aMax;

            Visible = 1;

            isDirectory = false;

            IsConventionnel = aIsConventionnel;

        }

        /// <summary>
        /// This form takes visibility and isDirectory but has no parameter for IsConventionnel, so
        /// it stays false.
        /// </summary>
        public RentaRo_PropertyAttribute(string aTitle, string aUnit,

            string aValue, string aMax, string aMin, int aVisible, bool aisDirectory)

        {

            Title = aTitle;

            Unit = aUnit;

            Value = aValue;

            Min = aMin;

            Max = aMax;

            Visible = aVisible;

            isDirectory = aisDirectory;

        }

        /// <summary>
        /// Chains to the first constructor: empty title and value, unit "-", and the bounds
        /// "+infini" and "-infini" as plain strings.
        /// </summary>
        public RentaRo_PropertyAttribute() : this("", "-", "", "+infini", "-infini", false) { }

    }

}
