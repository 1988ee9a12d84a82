using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// Collection de parois externes des espaces tampons.
    /// </summary>
    public interface IMoteur_Paroi_Ext_Espace_Tampon_Collection: IList<IMoteur_Paroi_Ext_Espace_Tampon>
    {
        /// <summary>
        /// Somme des Aue de la collection des parois externes des espaces tampons.
        /// </summary>
        double Aue_Total { get; }
    }
}
