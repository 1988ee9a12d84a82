/*
 * Gives read-only access to a generation's regulation settings and its direct cooling
 * distribution.
 */
namespace RE2020.Core.Engine
{
    interface NORBEMEX_Generation : IObjetBase
    {
        NORBEMEX_Gestion_Regulation_Generation IGestion_Regulation_Generation { get;  }
        NORBEMEX_Data_Distribution_Rafraichissement_Direct Dist_Raf_Direct { get; }
    }
}
