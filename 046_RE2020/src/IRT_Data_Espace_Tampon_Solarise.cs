using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// La cave n'est par défaut pas solarisée. Cette extension de données permet de modéliser un espace tampon solarisé
    /// en renseignant le taux de surface solarisée T_surf_solarisee.
    /// </summary>
    public interface IRT_Data_Espace_Tampon_Solarise : IRT_Data_Espace_Tampon
    {
        /// <summary>
        /// Collecteur de paroi extérieures de l'espace tampon
        /// </summary>
        Data_Paroi_Ext_ET_Collection Paroi_Ext_ET_Collection { get; }
    }
}
