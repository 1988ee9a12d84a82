/*
 * All four members are settable, unlike the distribution contract whose Name and ids are
 * read-only.
 */
using System;

namespace RT2012.Extensions
{
    public interface IRT_Data_Emission_Rafraichissement_Direct
    {
        int Index { get; set; }

        string Name { get; set; }
         
        int Id_dist { get; set; }

        double Pem_conv { get; set; }
    }
}
