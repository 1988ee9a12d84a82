using RE2020.Extensions.Base;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data;
using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions.PlugOut
{
    /// <summary>
    /// Interface du masque exporté vers les extensions
    /// </summary>
    public interface NORBEMEX_Data_Masque : NORBEMEX_Data_Base
    {
        /// <summary>
        /// Répond vrai si les données passées en paramètre sont identiques à cette instance
        /// </summary>
        /// <param name="aNORBEMEX_Masque">masque à comparer</param>
        /// <returns></returns>
        bool Equals_Instance(NORBEMEX_Data_Masque aNORBEMEX_Masque);
    }
}
