/*
 * Opaque wall input data, all settable: Ak, Alpha and Beta as doubles plus a
 * Data_Masque_Collection.
 */
using System;
using RT2012.Extensions.PlugOut;

namespace RT2012.Extensions
{
    public interface IRT_Data_Paroi_Opaque
    {
        int Index { get; set; }

        string Name { get; set; }

        double Ak { get; set; }

        double Alpha { get; set; }

        double Beta { get; set; }

        Data_Masque_Collection Masque_Collection { get; set; }
    }
}
