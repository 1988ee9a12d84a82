/*
 * Settable type of IMoteur_Paroi_Opaque.Data, which uses an int[] Id_Mas where
 * IRT_Data_Paroi_Opaque holds a Masque_Collection.
 */
using RE2020.Extensions.PlugOut;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public interface NORBEMEX_Data_Paroi_Opaque
    {
        int Index { get; set; }
        string Name { get; set; }
        double Ak { get; set; }
        double Alpha { get; set; }
        double Beta { get; set; }

        int[] Id_Mas { get; set; }
    }
}
