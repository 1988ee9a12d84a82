using RE2020.Extensions.Base;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data;
using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions.EspaceTampon
{
    /// <summary>
    /// Interface des données des parois exterieures pour le calcul des espaces tampons exportées vers les extensions
    /// </summary>
    public interface NORBEMEX_Data_Paroi_Ext_Espace_Tampon
    {
        /// <summary>
        /// Mask identifiers that shade this wall. Several can apply.
        /// </summary>
        int[] Id_Mas { get; set; }
        /// <summary>
        /// Orientation identifier of the wall.
        /// </summary>
        int Id_Ori { get; set; }
        double Rouv_max { get; set; }
        double Swe_ap { get; set; }
        double Swe_sp { get; set; }
        double Tle_ap { get; set; }
        double Tle_sp { get; set; }
        double Uue { get; set; }
        double Aue { get; set; }
        double Beta { get; set; }
    } 
}
