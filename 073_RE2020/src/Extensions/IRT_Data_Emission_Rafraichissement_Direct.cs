/*
 * Data contract for an emission item with a settable Index, Name, Id_dist and Pem_conv.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IRT_Data_Emission_Rafraichissement_Direct
    {
        int Index { get; set; }

        string Name { get; set; }

        int Id_dist { get; set; }

        double Pem_conv {  get; set; }
    }
}
