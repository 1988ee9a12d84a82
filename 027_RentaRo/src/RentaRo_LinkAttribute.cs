/*
 * Marks a property with a title string and a link string, both publicly settable.
 */
using System;






namespace RentaRo

{
    [AttributeUsage(AttributeTargets.Property)]

    public class RentaRo_LinkAttribute : Attribute

    {

        public string Title { get; set; }

        public string Link { get; set; }

        public RentaRo_LinkAttribute(string aTitle, string aLink)

        {

            Title = aTitle;

            Link = aLink;

        }

        /// <summary>
        /// Sets both strings to empty rather than leaving them null.
        /// </summary>
        public RentaRo_LinkAttribute() : this("", "") { }

    }

}
