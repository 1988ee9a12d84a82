using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Entree.Pv
{
    /// <summary>
    /// Classe des énumérations pour les modes de l'option de saisie RT2012 dans les Pv
    /// </summary>
    public enum E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv
    {
        /// <summary>
        /// Valeur par defaut
        /// </summary>
        [XmlEnum("0"), RentaRo_EnumAttribute("Valeur par défaut")]
        Valeur_Par_Defaut_Pv = 0,

        /// <summary>
        /// Valeur déclarée
        /// </summary>
        [XmlEnum("1"), RentaRo_EnumAttribute("Valeur déclarée")]
        Valeur_Declaree_Pv = 1,

        /// <summary>
        /// Valeur justifiée
        /// </summary>
        [XmlEnum("2"), RentaRo_EnumAttribute("Valeur justifiée")]
        Valeur_Justifiee_Pv = 2,

        /// <summary>
        /// Valeur certifiée
        /// </summary>
        [XmlEnum("3"), RentaRo_EnumAttribute("Valeur certifiée")]
        Valeur_Certifiee_Pv = 3
    }
}
