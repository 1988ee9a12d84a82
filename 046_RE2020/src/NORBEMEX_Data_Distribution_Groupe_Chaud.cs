/*
 * Heating group distribution data with a BoucheConduit connection flag and its IdBoucheConduit.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface NORBEMEX_Data_Distribution_Groupe_Chaud : NORBEMEX_Data_Distribution_Groupe
    {
        bool IsConnectedToBoucheConduit { get; set; }

        int IdBoucheConduit { get; set; }
    }
}
