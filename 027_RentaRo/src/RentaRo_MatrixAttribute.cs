/*
 * Marks a property with matrix dimensions, header strings and a colour flag, all set through named
 * arguments on the single parameterless constructor.
 */
using System;






namespace RentaRo

{
    [AttributeUsage(AttributeTargets.Property)]

    public class RentaRo_MatrixAttribute  : Attribute

    {

        public uint RowsNumber { get; set; }

        public uint ColumnsNumber { get; set; }

        public string RowsHeader { get; set; }

        public string ColumnsHeader { get; set; }

        public bool IsColored { get; set; }

        /// <summary>
        /// The defaults describe a one-by-one matrix with empty headers and colouring off.
        /// </summary>
        public RentaRo_MatrixAttribute()

        {

            RowsNumber = 1;

            ColumnsNumber = 1;

            RowsHeader = "";

            ColumnsHeader = "";

            IsColored = false;

        }

    }

}
