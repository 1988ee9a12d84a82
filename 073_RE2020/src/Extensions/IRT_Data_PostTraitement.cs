/*
 * Holds only a settable Index and Name, and does not extend IObjetBase, which declares the same
 * pair.
 */
using RentaRo;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IRT_Data_PostTraitement
    {
        int Index { get; set; }
        string Name { get; set; }
    }

}
