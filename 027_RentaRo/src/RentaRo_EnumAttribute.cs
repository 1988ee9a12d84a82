/*
 * Marks fields with a title string that can be set through the constructor, through Title, or
 * through Data, which reads and writes the same value.
 */
using System;






namespace RentaRo

{
    [AttributeUsage(AttributeTargets.Field)]

    public class RentaRo_EnumAttribute : Attribute

    {

        public string Title { get; set; }

        /// <summary>
        /// The attribute's other spelling, RentaRo_Enum(Data = "..."): the same display title.
        /// </summary>
        public string Data
        {
            get { return Title; }
            set { Title = value; }
        }

        /// <summary>
        /// With this form, Title stays null unless Title or Data is given as a named argument.
        /// </summary>
        public RentaRo_EnumAttribute()
        {
        }

        public RentaRo_EnumAttribute(string aTitle)

        {

            Title = aTitle;

            

        }

    }

}
