/*
 * Marks a property with a title string, which its only constructor requires.
 */
using System;






namespace RentaRo

{
    [AttributeUsage(AttributeTargets.Property)]

    public class RentaRo_GroupAttribute : Attribute

    {

        public string Title { get; set; }

        public RentaRo_GroupAttribute(string aTitle)

        {

            Title = aTitle;

        }

    }

}
