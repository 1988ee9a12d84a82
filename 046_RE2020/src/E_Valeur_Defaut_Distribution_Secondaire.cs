using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Enum selection Valeur par défaut ou à saisir  distribution secondaire E / ECS    
    /// </summary>
    public enum E_Valeur_Defaut_Distribution_Secondaire
    {
        /// <summary>
        /// An entered value is code 0. Per its label, the default at code 1 holds only when
        /// nb_dist_2nd_e equals 1.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur à saisir")]
        Valeur_A_Saisir,

        [XmlEnum("1")]
        [RentaRo_Enum("Valeur par défaut (valable si nb_dist_2nd_e égal à 1)")]
        Valeur_Par_Defaut
    }
}
