/*
 * Extends group distribution data with a settable IsConnectedToBoucheConduit flag and the matching
 * IdBoucheConduit identifier.
 */
using RT2012.Extensions.Distribution_Groupe;
using System.ComponentModel.Composition;

namespace RT2012.Extensions.Distribution_Groupe_Chaud
{
    public interface NORBEMEX_Data_Distribution_Groupe_Chaud : NORBEMEX_Data_Distribution_Groupe
    {
        bool IsConnectedToBoucheConduit {get; set; }
        int IdBoucheConduit { get; set; }
    }
}
