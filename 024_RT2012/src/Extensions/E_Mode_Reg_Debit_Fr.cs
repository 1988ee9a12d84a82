using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Modes de Régulation du Débit
    /// </summary>
    enum E_Mode_Reg_Debit_Fr
    {
        /// <summary>
        ///  2.1-Régulation Débit constant et fonctionnement continu
        /// </summary>
        Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,

        /// <summary>
        ///  2.2-Régulation Débit constant et fonctionnement intermittent
        /// </summary>
        Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,

        /// <summary>
        ///  2.2- Régulation avec débit variable
        /// </summary>
        Regulation_Debit_Variable = 3
    }
}
