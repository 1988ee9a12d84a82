/*
 * Exterior opaque wall data: index, name and its Data_Masque_Collection.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions.PlugOut
{
    public interface IRT_Data_Paroi_Opaque_Ext
    {
        int Index { get; }
        string Name { get; }
        Data_Masque_Collection Masque_Collection { get; }

    }
}
