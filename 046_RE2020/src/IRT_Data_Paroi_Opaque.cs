/*
 * Declares the data of an opaque wall: index, name, Ak, Alpha, Beta and mask collection, all
 * settable.
 */
using RE2020.GARTARADecoration;
using System;

namespace RE2020
{          
    public interface IRT_Data_Paroi_Opaque 
    {
        int Index { get; set; }

        string Name { get; set; }

        double Ak {  get; set; }

        double Alpha {  get; set; }

        double Beta { get; set; }

        Data_Masque_Collection Masque_Collection { get; set; }
    }
}
