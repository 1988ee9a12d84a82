using System.Xml.Serialization;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// Énumération du statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage 
    /// </summary>
    public enum E_Existe_Valeur_Certifiee
    {
        /// <summary>
        /// Id 0 - Sans objet
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Sans objet")]
        Sans_objet,


        /// <summary>
        /// Id 1- Il existe des valeurs de performance certifiées ou mesurées
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Il existe des valeurs de performance certifiées ou mesurées")]
        Val_Perf_Certifiee_ou_Mesuree,


        /// <summary>
        /// Id 2 - Il n’existe aucune valeur certifiée ou mesurée
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Il n’existe aucune valeur certifiée ou mesurée")]
        Aucune_Val_Per_Certifiee_ou_Mesuree
    }
}
