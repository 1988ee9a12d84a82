using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions.EspaceTampon
{
    /// <summary>
    /// Sunlit buffer space that exposes its outer walls to the engine.
    /// </summary>
    public interface IMoteur_Espace_Tampon_Solarise
    {
        /// <summary>
        /// Collection des parois extérieures de l'espace tampon solarisé
        /// </summary>
        IMoteur_Paroi_Ext_Espace_Tampon_Collection Paroi_Ext_Espace_Tampon_Collection { get; set; } 
    }
}
