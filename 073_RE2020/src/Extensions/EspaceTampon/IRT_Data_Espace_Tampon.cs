using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions.EspaceTampon
{
    /// <summary>
    /// Données de l'Espace Tampon fournies par l'extension
    /// </summary>
    public interface IRT_Data_Espace_Tampon
    {
        /// <summary>
        /// Retourne Data_Espace_Tampon.Id_Etp
        /// </summary>
        int Index { get; }

        /// <summary>
        /// Retourna  Data_Espace_Tampon.Name
        /// </summary>
        string Name { get; }
    }

    /// <summary>
    /// Données de l'Espace Tampon solarisé fournies par l'extension
    /// </summary>
    public interface IRT_Data_Espace_Tampon_Solarise : IRT_Data_Espace_Tampon
    {
        /// <summary>
        /// Collection des parois extérieures connectées à l'espace tampon solarisé fournies par l'extension
        /// </summary>
        Data_Paroi_Ext_ET_Collection Paroi_Ext_ET_Collection { get; }
    }
}
