using RentaRo;
using System.Xml.Serialization;

namespace RT2012.Entree.Emi
{
    /// <summary>
    /// Liste les valeurs possibles pour la Classe Spatiale 
    /// pour le mode chauffage
    /// </summary>
    public enum E_Classe_Spatiale_Ch
    {
        /// <summary>
        /// Valeur personalisée
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur personalisée")]
        Valeur_a_Saisir = 0,
        /// <summary>
        /// Classe A non conventional justifiée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Classe A")]
        Classe_A = 1,
        /// <summary>
        /// Classe B1 non conventional justifiée
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Classe B1")]
        Classe_B1 = 2,
        /// <summary>
        /// Classe B2 non conventional justifiée
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Classe B2")]
        Classe_B2 = 3,
        /// <summary>
        /// Classe B3 non conventional justifiée
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Classe B3")]
        Classe_B3 = 4,
        /// <summary>
        /// Classe C non conventional justifiée
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("Classe C")]
        Classe_C = 5,
        /// <summary>
        /// Valeur par défaut de la variation spatiale pour les poeles et les inserts
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("Valeur par défaut de la variation spatiale pour les poeles et les inserts")]
        Valeur_Par_defaut_Poele_Ou_Insert = 6
    }

    /// <summary>
    /// Liste les valeurs possibles pour la Classe Spatiale
    /// pour le mode Froid
    /// </summary>
    public enum E_Classe_Spatiale_Fr
    {
        /// <summary>
        /// Valeur personalisée
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur personalisée")]
        Valeur_a_Saisir = 0,
        /// <summary>
        /// Classe A non conventional justifiée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Classe A")]
        Classe_A = 1,
        /// <summary>
        /// Classe B non conventional justifiée
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Classe B")]
        Classe_B = 2,
        /// <summary>
        /// Classe C non conventional justifiée
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Classe C")]
        Classe_C = 3
    }

    /// <summary>
    /// Enumère les valeurs possibles pour certains types de régulation d'ambiance par émetteur.
    /// Ces valeurs correspondent à tous les régulateurs et émétteurs, mais sans les deux cas de 
    /// régulateur et émetteur électrique direct.
    /// </summary>
    enum E_Reg_Emetteur_Fr
    {
        /// <summary>
        /// Valeur à saisir
        /// </summary>
        /// <remarks>
        /// Dans ce cas, la valeur est saisie directement
        /// dans les entrées d'environnement des températures de consigne :
        ///  - température de confort hiver
        ///  - température de consigne abaissée
        /// </remarks>
        Valeur_a_Saisir = E_Reg_Emetteur_Ch.Valeur_a_Saisir,
        /// <summary>
        /// Couple régulateur/émétteur ne permettant pas un arrêt total de la régulation
        /// </summary>
        Couple_Reg_Emetteur_Sans_Arret_Total_Emission = E_Reg_Emetteur_Ch.Couple_Reg_Emetteur_Sans_Arret_Total_Emission,
        /// <summary>
        /// Couple régulateur/émétteur  permettant un arrêt total de la régulation
        /// </summary>
        Couple_Reg_Emetteur_Avec_Arret_Total_Emission = E_Reg_Emetteur_Ch.Couple_Reg_Emetteur_Avec_Arret_Total_Emission,
        /// <summary>
        /// Régulation terminale certifée
        /// </summary>
        Regulation_Terminale_Certifiee = 3
    }

    /// <summary>
    /// Enumère les valeurs possibles pour certains types de régulation d'ambiance par émetteur.
    /// Ces valeurs correspondent à tous les régulateurs et émétteurs, mais avec les deux cas de 
    /// régulateur et émetteur électrique direct.
    /// </summary>
    enum E_Reg_Emetteur_Ch
    {
        /// <summary>
        /// Valeur à saisir
        /// </summary>
        /// <remarks>
        /// Dans ce cas, la valeur est saisie directement
        /// dans les entrées d'environnement des températures de consigne :
        ///  - température de confort hiver
        ///  - température de consigne abaissée
        /// </remarks>
        Valeur_a_Saisir = 0,
        /// <summary>
        /// Couple régulateur/émétteur ne permettant pas un arrêt total de la régulation
        /// </summary>
        Couple_Reg_Emetteur_Sans_Arret_Total_Emission = 1,
        /// <summary>
        /// Couple régulateur/émétteur  permettant un arrêt total de la régulation
        /// </summary>
        Couple_Reg_Emetteur_Avec_Arret_Total_Emission = 2,
        /// <summary>
        /// Régulation terminale électrique directe (panneau radiant électrique) 
        /// couplée à un réequlateur permettant un arrêt total de la régulation
        /// </summary>
        Emetteur_Elect_Direct_Avec_Regulation = 3,
        /// <summary>
        /// Régulation certifiée
        /// </summary>
        Regulation_Terminale_Certifiee = 4,
        /// <summary>
        /// Régulation thermostatique certifiée
        /// </summary>
        Regulation_Termostatique_Certifiee = 5
    }

    /// <summary>
    /// Liste des statuts de calcul de variation temporelle chaud
    /// </summary>
    public enum E_Statut_Variation_Temporelle_Chaud
    {
        /// <summary>
        /// Utilisation de la valeur certifiée
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee = 0,
        /// <summary>
        /// Utilisation de la valeur justifiée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,
        /// <summary>
        /// Utilisation de la valeur par défaut
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2,
        /// <summary>
        /// Valeur conventinalle pour les poèles et les inserts
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Valeur conventionnelle pour les poêles et les inserts")]
        Valeur_Conventionnelle_Pour_Poele_Et_Insert = 3
    }

    /// <summary>
    /// Liste des statuts de calcul de variation temporelle
    /// </summary>
    public enum E_Statut_Variation_Temporelle_Froid
    {
        /// <summary>
        /// Utilisation de la valeur certifiée
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee = 0,
        /// <summary>
        /// Utilisation de la valeur justifiée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,
        /// <summary>
        /// Utilisation de la valeur par défaut
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2
    }

    /// <summary>
    /// Liste le type d'appareil sanitaire.
    /// </summary>
    public enum E_Type_Appareil_Sanitaire
    {
        /// <summary>
        /// Autre usages qu'Usage de type Residentiel
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Douche seule
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Douche(s) seule(s)")]
        Douche_Seule = 1,
        /// <summary>
        /// Baignoir sabot
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Baignoire sabot (V inf 125L)")]
        Baignoire_Sabot = 2,
        /// <summary>
        /// Baignoire standard
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Baignoire standard (V sup 125L) et (V inf 175L)")]
        Baignoire_Standard = 3,
        /// <summary>
        /// Grande baignoire
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Grande baignoire")]
        Grande_Baignoire = 4
    }

    /// <summary>
    /// Type de calcul
    /// </summary>
    public enum E_Type_Calcul
    {
        /// <summary>
        /// Calcul détaillé
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Calcul détaillé")]
        Calcul_Detaille = 0,
        /// <summary>
        /// Calcul simplifié
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Calcul simplifié")]
        Calcul_Simplifie = 1
    }

    /// <summary>
    /// Variantes des émetteurs pour les modes chauffage et froid
    /// </summary>
    /// <devdoc>
    /// Les niveaux de valeurs correspondent aux dispositions suivantes :
    ///   - 0 : Désactivation du chauffage et du refroidissement
    ///   - 1 : Chauffage uniquement
    ///   - 2 : Refroidissement uniquement
    ///   - 3 : Chauffage / Refroidissement
    /// </devdoc>
    enum E_Type_Fonction_Emetteur
    {
        /// <summary>
        /// Désactivation du chauffage et du refroidissement
        /// </summary>
        Emetteur_Desactive = 0,
        /// <summary>
        /// Chauffage uniquement
        /// </summary>
        Chaud_Uniquement = 1,
        /// <summary>
        /// Refroidissement uniquement
        /// </summary>
        Froid_Uniquement = 2,
        /// <summary>
        /// Chauffage / Refroidissement
        /// </summary>
        Chaud_Froid = 3
    }

    /// <summary>
    /// Types de régulations d'ambiance
    /// </summary>
    public enum E_Type_Regulation
    {
        /// <summary>
        /// Thermostat d'ambiance
        /// </summary>
        [XmlEnum("0")]
        Thermostat_ambiance = 0,
        /// <summary>
        /// Régulation manuelle
        /// </summary>
        [XmlEnum("1")]
        Regulation_manuelle = 1
    }

    /// <summary>
    /// Couple régulateur/émetteur
    /// </summary>
    public enum E_Couple_Regulateur_Emetteur
    {
        /// <summary>
        /// Couple régulateur/émetteur ne permettant pas un arrêt total de l'émission
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Couple régulateur/émetteur ne permettant pas un arrêt total de l’émission")]
        Ne_Permet_pas_arret_total_emission = 0,
        /// <summary>
        /// Couple régulateur/émetteur  permettant un arrêt total de l'émission
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Couple régulateur/émetteur  permettant un arrêt total de l’émission")]
        Permet_arret_total_emission = 1
    }

    /// <summary>
    /// Type de régulation du ventilo-convecteur local
    /// </summary>
    enum E_Mode_Gestion_Ventil_Loc
    {
        /// <summary>
        /// Aucun ventilo dans le local
        /// </summary>
        Pas_Ventilateurs = 0,
        /// <summary>
        /// Ventilo convecteur avec régulation manuelle
        /// </summary>
        Ventilo_Convecteur_Regulation_Manuelle = 1,
        /// <summary>
        /// Ventilo convecteur avec régulation automatique
        /// </summary>
        Ventilo_Convecteur_Regulation_Automatique = 2
    }

    /// <summary>
    /// Régulation du poêle ou de l'insert
    /// </summary>
    public enum E_Regulation_Poele_Insert
    {
        /// <summary>
        /// Régulation avec thermostat d'ambiance
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Régulation avec thermostat d'ambiance")]
        Avec_Thermostat_Ambiance = 0,
        /// <summary>
        /// Régulation manuelle
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Régulation manuelle")]
        Regulation_Manuelle = 1
    }

    ///<summary>
    /// Liste le choix du nombre de niveaux desservi pour un réseau de bouclage
    /// </summary>
    public enum E_Nombre_Niveaux_Desservis
    {
        /// <summary>
        /// Desservi Type 1 correspond au choix : Un niveau desservi
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Un niveau")]
        Un_Niveau_Desservi = 0,
        ///<summary>
        /// Desservi Type 2 correpond au choix : Plusieurs niveaux desservi
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Plusieurs niveaux")]
        Deux_Niveau_Desservi = 1
    }
}
