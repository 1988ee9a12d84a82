/*
 * Declares attribute classes that attach descriptive metadata to enum fields, properties and
 * classes: titles, units, value bounds, links, grouping and matrix layout. Each class holds its
 * values in settable properties that its constructor copies from its arguments, so usages can give
 * values positionally or as named properties. AttributeUsage limits where each one may be placed.
 */
using System;

namespace RE2020.GARTARADecoration
{
    /// <summary>
    /// Restricted to fields, so it can mark enum members with a title.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field)]
    public class RentaRo_EnumAttribute : Attribute
    {
        public string Title { get; set; } = "";

        public RentaRo_EnumAttribute(string aTitle)
        {
            Title = aTitle;
        }
    }

    [AttributeUsage(AttributeTargets.Property)]
    public class RentaRo_GroupAttribute : Attribute
    {
        public string Title { get; set; } = "";

        public RentaRo_GroupAttribute(string aTitle)
        {
            Title = aTitle;
        }
    }

    [AttributeUsage(AttributeTargets.Property)]
    public class RentaRo_LinkAttribute : Attribute
    {
        public string Title { get; set; } = "";
        public string Link { get; set; } = "";

        public RentaRo_LinkAttribute(string aTitle, string aLink)
        {
            Title = aTitle;
            Link = aLink;
        }

        /// <summary>
        /// The parameterless form lets a usage set Title and Link as named properties, with both
        /// starting empty.
        /// </summary>
        public RentaRo_LinkAttribute() : this("", "") { }
    }

    [AttributeUsage(AttributeTargets.Property)]
    public class RentaRo_MatrixAttribute : Attribute
    {
        /// <summary>
        /// The matrix shape defaults to 1 by 1, and uint keeps both counts non-negative.
        /// </summary>
        public uint RowsNumber    { get; set; } = 1;
        public uint ColumnsNumber { get; set; } = 1;
        public string RowsHeader    { get; set; } = "";
        public string ColumnsHeader { get; set; } = "";
        public bool IsColored        { get; set; } = false;

        public RentaRo_MatrixAttribute()
        {

        }
    }

    /// <summary>
    /// Title and unit of a whole data type (the output classes carry it), as RentaRo_Property gives them for a property.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class RentaRo_TypeAttribute : Attribute
    {
        public string Title { get; set; } = "";
        /// <summary>
        /// Unit defaults to "-", the same default RentaRo_PropertyAttribute uses.
        /// </summary>
        public string Unit { get; set; } = "-";

        public RentaRo_TypeAttribute()
        {

        }
    }

    [AttributeUsage(AttributeTargets.Property)]
    public class RentaRo_PropertyAttribute : Attribute
    {
        public string? Title { get; set; }
        public string? Unit { get; set; } = "-";
        public string? Value { get; set; }
        /// <summary>
        /// Min and Max are strings, so the open bounds are the words "-infini" and "+infini" rather
        /// than numeric infinities.
        /// </summary>
        public string? Min { get; set; } = "-infini";
        public string? Max { get; set; } = "+infini";

        /// <summary>
        /// Visible and Enabled are ints that default to 1, while isDirectory and IsConventionnel
        /// are bools that default to false.
        /// </summary>
        public int Visible { get; set; } = 1;
        public bool isDirectory { get; set; } = false;
        public int Enabled { get; set; } = 1;
        public bool IsConventionnel { get; set; } = false;

        /// <summary>
        /// Parameter order puts Max before Min, so positional arguments must follow that order. The
        /// IsDirectory parameter fills the lowercase isDirectory property.
        /// </summary>
        public RentaRo_PropertyAttribute(string? Title = "",
                                           string? Unit = "-",
                                           string? Value = "",
                                           string? Max = "+infini",
                                           string? Min = "-infini",
                                           bool IsDirectory = false,
                                           int Visible = 1,
                                           bool IsConventionnel = false,
                                           int Enabled = 1)
        {
            this.Title = Title;
            this.Unit = Unit;
            this.Value = Value;
            this.Min = Min;
            this.Max = Max;
            this.Visible = Visible;
            this.isDirectory = IsDirectory;
            this.IsConventionnel = IsConventionnel;
            this.Enabled = Enabled;
        }

        /// <summary>
        /// Repeats the optional-parameter defaults, so a bare usage and a call with every default
        /// produce identical values.
        /// </summary>
        public RentaRo_PropertyAttribute() : this("", "-", "", "+infini", "-infini", false, 1, false, 1) 
        { }
    }
}
