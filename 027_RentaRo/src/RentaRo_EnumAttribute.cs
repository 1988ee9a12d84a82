using System;






namespace RentaRo

{
    /// <summary>
    /// Targets fields so each enumeration member can carry its own display title.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field)]

    public class RentaRo_EnumAttribute : Attribute

    {

        public string Title { get; set; }

        public RentaRo_EnumAttribute(string aTitle)

        {

            Title = aTitle;

            

        }

    }

}
