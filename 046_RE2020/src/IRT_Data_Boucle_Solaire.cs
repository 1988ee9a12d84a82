/*
 * Extends the generator data with read-only Alpha, Beta and a masks collection.
 */
using System.Xml.Serialization;

namespace RE2020
{
    public interface IRT_Data_Boucle_Solaire: IRT_Data_Generateur
    {
        double Alpha { get; }
        double Beta { get;  }
        Data_Masque_Collection Masque_Collection { get; }
    }
}
