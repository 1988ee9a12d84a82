using RentaRo;
using System.Xml.Serialization;

namespace RT2012.Entree.Ecl
{
    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment d'intustrie
    /// </summary>
    public enum E_Locaux_Industrie_3_8
    {
        /// <summary>
        /// Bureaux
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Bureau standard")]
        Bureau = 0,
        /// <summary>
        /// Circulation ou accueil
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Circulation ou accueil")]
        Circulation_Accueil = 1,
        /// <summary>
        /// Production
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Aire de production")]
        Production = 2,
        /// <summary>
        /// Sanitaires/Vestiaires
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Sanitaires ou vestiaires")]
        Sanitaires_Vestaires = 3,
        /// <summary>
        /// Service
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Local de service")]
        Service = 4,
        /// <summary>
        /// Douches collectives
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("Douches collectives ")]
        Douches_Collectives = 5
    }
    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment d'intustrie 8h-18
    /// </summary>
    public enum E_Locaux_Industrie_8h_18
    {
        /// <summary>
        /// Bureaux
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Bureau standard")]
        Bureau = 0,
        /// <summary>
        /// Circulation ou accueil
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Circulation ou accueil")]
        Circulation_Accueil = 1,
        /// <summary>
        /// Production
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Aire de production")]
        Production = 2,
        /// <summary>
        /// Sanitaires/Vestiaires
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Sanitaires ou vestiaires")]
        Sanitaires_Vestaires = 3,
        /// <summary>
        /// Service
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Local de service")]
        Service = 4,
        /// <summary>
        /// Douches collectives
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("Douches collectives")]
        Douches_Collectives = 5
    }

    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment de restauration
    /// </summary>
    public enum E_Locaux_Restaurant_1_Repas_5_7
    {
        /// <summary>
        /// Salle de restauration
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Salle de restauration")]
        Salle_De_Restaurant = 0,
        /// <summary>
        /// Cuisine
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Cuisine")]
        Cuisine = 1,
        /// <summary>
        /// Locaux de services
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Locaux de services")]
        Service = 2
    }
    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment de restauration
    /// </summary>
    public enum E_Locaux_Restaurant_2_Repas_jour_6_7
    {
        /// <summary>
        /// Salle de restauration
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Salle de restauration")]
        Salle_De_Restaurant = 0,
        /// <summary>
        /// Cuisine
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Cuisine")]
        Cuisine = 1,
        /// <summary>
        /// Locaux de services
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Locaux de services")]
        Service = 2
    }
    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment de restauration
    /// </summary>
    public enum E_Locaux_Restaurant_2_Repas_jour_7_7
    {
        /// <summary>
        /// Salle de restauration
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Salle de restauration")]
        Salle_De_Restaurant = 0,
        /// <summary>
        /// Cuisine
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Cuisine")]
        Cuisine = 1,
        /// <summary>
        /// Locaux de services
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Locaux de services")]
        Service = 2
    }
    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment de restauration
    /// </summary>
    public enum E_Locaux_Restaurant_3_Repas_jour_5_7
    {
        /// <summary>
        /// Salle de restauration
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Salle de restauration")]
        Salle_De_Restaurant = 0,
        /// <summary>
        /// Cuisine
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Cuisine")]
        Cuisine = 1,
        /// <summary>
        /// Locaux de services
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Locaux de services")]
        Service = 2
    }
    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment de restauration
    /// </summary>
    public enum E_Locaux_Restauration_Continue
    {
        /// <summary>
        /// Salle de restauration
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Salle de restauration")]
        Salle_De_Restaurant = 0,
        /// <summary>
        /// Cuisine
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Cuisine")]
        Cuisine = 1,
        /// <summary>
        /// Locaux de services
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Locaux de services")]
        Service = 2
    }
    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment d'enseignement secondaire (jour)
    /// </summary>
    public enum E_Locaux_Secondaire_Jour
    {
        /// <summary>
        /// Salle de classe
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Salle de classe")]
        Salle_De_Classe = 0,
        /// <summary>
        /// Salle de réunion
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Salle de réunion")]
        Salle_De_Reunion = 1,
        /// <summary>
        /// Salle d'enseignement informatique
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Salle d'enseignement informatique")]
        Salle_Enseignement_Informatique = 2,
        /// <summary>
        /// Salle de conférence ou salle polyvalente
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Salle de conférence ou salle polyvalente")]
        Salle_Conference_Polyvalente = 3,
        /// <summary>
        /// Bureau
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Bureau standard")]
        Bureau_Standard = 4,
        /// <summary>
        /// Centre de documentation
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("Centre de documentation")]
        Centre_Documentation = 5,
        /// <summary>
        /// Salle des professeurs
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("Salle des professeurs")]
        Salle_Des_Prof = 6,
        /// <summary>
        /// Accés/hall ou circulation
        /// </summary>
        [XmlEnum("7")]
        [RentaRo_Enum("Local de circulation ou d'accueil")]
        Circulation_Accueil = 7,
        /// <summary>
        /// Sanitaires collectifs
        /// </summary>
        [XmlEnum("8")]
        [RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 8,
    }
    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment d'enseignement secondaire (nuit)
    /// </summary>
    public enum E_Locaux_Secondaire_Nuit
    {
        /// <summary>
        /// Douches collectives
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Douches Collectives")]
        Douches_Collectives = 0,
        /// <summary>
        /// Sanitaires collectifs
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 1,
        /// <summary>
        /// circulation
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Local de circulation")]
        Circulation = 2,
        /// <summary>
        /// chambre
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Chambre sans cuisine ni salle de bain")]
        Chambre = 3
    }
    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment Aéroport
    /// </summary>
    public enum E_Locaux_Transport_Aerogare
    {
        /// <summary>
        /// Voyageurs
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Voyageurs")]
        Voyageurs = 0,
        /// <summary>
        /// Galerie circulation
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Galerie circulation")]
        Galerie_Circulation = 1,
        /// <summary>
        /// Commerces
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Service")]
        Commerces = 2,
        /// <summary>
        /// Bureau
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Local de bureau")]
        Bureau = 3,
        /// <summary>
        /// Inspection/filtrage
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Inspection, filtrage")]
        Inspection_filtrage = 4,
        /// <summary>
        /// Sanitaires/vestiaires
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("Sanitaires, vestiaires")]
        Sanitaires_Vestaires = 5,
    }
    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment tribunal
    /// </summary>
    public enum E_Locaux_Tribunal
    {
        /// <summary>
        /// Bureau standard
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Bureau standard")]
        Bureau = 0,
        /// <summary>
        /// Accueil ou salle des pas perdus
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Accueil ou salle des pas perdus")]
        Accueil = 1,
        /// <summary>
        /// Attente gardée
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Attente gardée")]
        Attente_Gardee = 2,
        /// <summary>
        /// Salle d'audience correctionnelle
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Salle d'audience correctonelle")]
        Audience_Correctionnelle = 3,
        /// <summary>
        /// Salle d'audience civile
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Salle d'audience civile")]
        Audience_Civile = 4,
        /// <summary>
        /// Bibliothèque
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("Bibliothèque")]
        Bibliotheque = 5,
        /// <summary>
        /// Circulation
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("Circulation")]
        Circulation = 6,
        /// <summary>
        /// Locaux de service
        /// </summary>
        [XmlEnum("7")]
        [RentaRo_Enum("Locaux de service")]
        Service = 7,
        /// <summary>
        /// Sanitaires/Vestiaires
        /// </summary>
        [XmlEnum("8")]
        [RentaRo_Enum("Sanitaires ou vestiaires")]
        Sanitaires_Vestaires = 8
    }
    /// <summary>
    /// Liste les valeurs de locaux pour bâtiment universitaire
    /// </summary>
    public enum E_Locaux_Universite
    {
        /// <summary>
        /// Salle de classe
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Salle de classe")]
        Salle_De_Classe = 0,
        /// <summary>
        /// Amphi, salle de conférence
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Amphithéatre, salle de conférence")]
        Amphi_Conference = 1,
        /// <summary>
        /// Salle d'enseignement informatique
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Salle d'enseignement informatique")]
        Salle_Enseignement_Informatique = 2,
        /// <summary>
        /// Centre de documentation
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Centre de documentation")]
        Centre_Documentation = 3,
        /// <summary>
        /// Bureau
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Bureau")]
        Bureau = 4,
        /// <summary>
        /// Salle de réunion
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("Salle de réunion")]
        Salle_De_Reunion = 5,
        /// <summary>
        /// Accés/hall ou circulation
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("Accès, hall d'entrée ou circulation")]
        Acces_Hall_Circulation = 6,
        /// <summary>
        /// Sanitaires collectifs
        /// </summary>
        [XmlEnum("7")]
        [RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 7,
    }
}
