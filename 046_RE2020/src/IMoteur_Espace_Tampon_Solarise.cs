/*
 * Contract exposing one settable collection of external walls, which can be replaced as a whole.
 */
using System.Xml.Serialization;

namespace RE2020
{
    public interface IMoteur_Espace_Tampon_Solarise
    {
        // Paroi_Ext_Espace_Tampon_Collection
        IMoteur_Paroi_Ext_Espace_Tampon_Collection Paroi_Ext_Espace_Tampon_Collection { get; set; }
    }
}
