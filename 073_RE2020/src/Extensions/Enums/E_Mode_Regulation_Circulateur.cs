using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    /// <summary>
    /// Modes de régulation du circulateur
    /// </summary>
    public enum E_Mode_Regulation_Circulateur
    {
        /// <summary>
        /// Circulateur sans régulation
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Pas de circulateur")]
        Sans_Circulateur = 0,

        /// <summary>
        /// Régulation du circulateur à vitesse constante
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Régulation du circulateur à vitesse constante")]
        Regulation_Circulateur_Vitesse_Cste = 1,

        /// <summary>
        ///  Circulateur à vitesse variable  maintient à une pression différentielle constante côté réseau en entrée de la régulation
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Régulation du circulateur à vitesse variable et maintien du réseau à une pression différentielle")]
        Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste = 2,


        /// <summary>
        ///  Circulateur à vitesse variable et pression différentiel variable en entrée de la régulation
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Régulation du circulateur à vitesse variable et variation de la pression différentielle du réseau")]
        Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var = 3

    }
}
