/*
 * Settable data for a Paroi_Opaque. NORBEMEX_Data_Paroi_Opaque has the same Index, Name, Ak, Alpha
 * and Beta, but uses an int[] Id_Mas in place of Masque_Collection.
 */
using RE2020.Extensions.PlugOut;
using System.Xml.Serialization;

namespace RE2020.Extensions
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
