/*
 * Adds only the cooling secondary management mode to the CTA regulation.
 */
#pragma warning disable CA1806, CA1069, CS8981

namespace RE2020.Core.Engine
{
    interface NORBEMEX_Gestion_Regulation_CTA_Froid : NORBEMEX_Gestion_Regulation_CTA, IObjetBase
    {
        RT_Gest_2nd_Fr Gest_2nd_Fr { get; set; }
    }
}
