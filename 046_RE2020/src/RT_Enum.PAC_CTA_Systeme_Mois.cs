/*
 * Declares the enumerations for heat pumps, hot-water tanks, air handling, mobile protection,
 * noise exposure, emitters and circuits, plus months and weekdays. Every public enum is marked
 * [DataContract]. Most public enums give each member an [XmlEnum] code equal to its own number
 * written as text, so XmlSerializer exchanges digits rather than names. Internal enums carry no
 * attributes. Values are explicit, so reordering members keeps their numbers, but renumbering
 * changes what stored codes mean.
 */
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// EXTENSION RT - DATA PAC
    /// </summary>
    internal enum RT_Date_Installation
    {
        /// <summary>
        /// Values start at 0, so a default-initialized field of this type reads as Avant1980.
        /// </summary>
        Avant1980 = 0,
        Entre1981et2000 = 1,
        Apres2000 = 2,
    }

    /// <summary>
    /// EXTENSION RT - PAC
    /// </summary>
    internal enum RT_Niveau_Temperature
    {
        /// <summary>
        /// The levels are ordered 0 to 2, so integer comparisons follow Basse &lt; Moyenne &lt;
        /// Haute.
        /// </summary>
        Basse = 0,
        Moyenne = 1,
        Haute = 2,
    }

    /// <summary>
    /// EXTENSION RT - PAC
    /// </summary>
    internal enum RT_Modele_Ballon
    {
        Vertical = 0,
        Horizontal = 1,
    }

    /// <summary>
    /// EXTENSION RT - PAC
    /// </summary>
    internal enum RT_Detail_Echangeur_PH
    {
        /// <summary>
        /// Zero is Detaillee, so an unset value selects the detailed variant.
        /// </summary>
        Detaillee = 0,
        Simplifiee = 1,
    }

    /// <summary>
    /// EXTENSION RT - PAC
    /// </summary>
    [DataContract]
    public enum RT_Certificat_Efficacite_Echangeur
    {
        /// <summary>
        /// The three proof levels are coded 0 to 2. XmlSerializer writes only the XmlEnum text, and
        /// the RentaRo_Enum attribute carries the French description of each level.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Efficacité de l'échangeur declarée par le fabricant")]
        Efficacite_Echangeur_Declaree = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Efficacité de l'échangeur justifiée par un essai effectué par un laboratoire indépendant et accrédité sur la base d’une norme ou d’un projet de norme européenne ou ISO")]
        Efficacite_Echangeur_Justifiee = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Efficacité de l'échangeur issue d'une certification")]
        Efficacite_Echangeur_Certifiee = 2
    }

    /// <summary>
    /// EXTENSION RT - PAC
    /// </summary>
    [DataContract]
    public enum RT_Echangeur
    {
        /// <summary>
        /// Sans_objet at 0 has no RentaRo_Enum text, unlike the three flow arrangements coded 1 to
        /// 3.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Ecoulements à contre courant")]
        Ecoulements_a_contre_courant = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Ecoulements à courants parallèles")]
        Ecoulements_a_courants_paralleles = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Ecoulements à courants croisés avec les deux fluides brassés")]
        Ecoulements_a_courants_croises = 3,
    }

    /// <summary>
    /// EXTENSION RT - PAC
    /// </summary>
    internal enum RT_N_Puisage
    {
        /// <summary>
        /// These are four bands coded 0 to 3. Only the names give the limits, and nothing here
        /// converts a count into a band.
        /// </summary>
        Inferieur_a_10 = 0,
        Entre_11_et_50 = 1,
        Entre_51_et_200 = 2,
        Superieur_a_201 = 3,
    }

    /*********************ECS************************/
    /// <summary>
    /// EXTENSION RT 
    /// </summary>
    internal enum RT_Gen_Ballon
    {
        /// <summary>
        /// Distinguishes the base tank (0) from the backup tank (1). The default is Base.
        /// </summary>
        Base = 0,
        Appoint = 1,
    }

    /// <summary>
    /// EXTENSION RE2020
    /// </summary>
    [DataContract]
    public enum RT_Ouvrable
    {   
        /// <summary>
        /// Non_Ouvrable is 0, so an unset value means not openable.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Non ouvrable")]
        Non_Ouvrable = 0,
        [RentaRo_Enum("Ouvrable")]
        [XmlEnum("1")]
        Ouvrable = 1,
    }

    /*********************CTA************************/
    internal enum RT_Mode_Reg_Debit_CTA
    {
        /// <summary>
        /// Member names and numbers match the public RT_Mode_Reg_Debit below, so an integer cast
        /// between the two keeps its meaning only while both lists stay identical.
        /// </summary>
        Sans_objet = 0,
        Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,
        Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,
        Regulation_Debit_Variable = 3
    }

    /// <summary>
    /// This is the serialized counterpart of RT_Mode_Reg_Debit_CTA, with codes "0" to "3". Only
    /// Sans_objet lacks a French text.
    /// </summary>
    [DataContract]
    public enum RT_Mode_Reg_Debit
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Régulation à débit constant et fonctionnement continu")]
        Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Régulation à débit constant et fonctionnement intermittent")]
        Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Régulation à débit variable")]
        Regulation_Debit_Variable = 3
    }

    /// <summary>
    /// EXTENSION RE2020
    /// ENUM PROTECTION MOBILE
    /// </summary>
    [DataContract]
    public enum RT_Choix_PM_GPM
    {
        /// <summary>
        /// There are ten choices coded 0 to 9. Zero means no mobile protection, and the others pair
        /// a shade type with a management mode. For example, Venitien_avec_gestion_Sun_Tracking is
        /// 7 and is written as "7".
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de protection mobile")]
        Pas_de_protection_mobile = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Autre cas avec gestion Automatique")]
        Autre_cas_avec_gestion_Automatique = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Autre cas avec gestion Manuelle Non Motorisée")]
        Autre_cas_avec_gestion_Manuelle_Non_Motorisee = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Autre cas avec gestion Manuelle Motorisée")]
        Autre_cas_avec_gestion_Manuelle_Motorisee = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Store enroulable avec gestion Automatique")]
        Store_enroulable_avec_gestion_Automatique = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Store enroulable avec gestion Manuelle Non Motorisée")]
        Store_enroulable_avec_gestion_Manuelle_Non_Motorisee = 5,
        [XmlEnum("6")]
        [RentaRo_Enum("Store enroulable avec gestion Manuelle Motorisée")]
        Store_enroulable_avec_gestion_Manuelle_Motorisee = 6,
        [XmlEnum("7")]
        [RentaRo_Enum("Vénitien avec gestion Sun Tracking")]
        Venitien_avec_gestion_Sun_Tracking = 7,
        [XmlEnum("8")]
        [RentaRo_Enum("Vénitien avec gestion Manuelle Lame Fixe")]
        Venitien_avec_gestion_Manuelle_Lame_Fixe = 8,
        [XmlEnum("9")]
        [RentaRo_Enum("Vénitien avec gestion Automatique 45 Fixe")]
        Venitien_avec_gestion_Automatique_45_Fixe = 9,
    }

    /// <summary>
    /// EXTENSION RE2020
    /// </summary>
    [DataContract]
    public enum RT_Niveau_Exposition_Bruit
    {
        /// <summary>
        /// BR1 to BR3 map to 1 to 3, with Sans_objet at 0. The RentaRo_Enum text repeats the member
        /// name.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("BR1")]
        BR1 = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("BR2")]
        BR2 = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("BR3")]
        BR3 = 3,
    }

    /// <summary>
    /// The member for presence-regulated emitters is listed first, but its value is 1. Autres_cas
    /// is 0, so a default value reads as Autres_cas. The accented letters in the first name are
    /// valid in C# identifiers.
    /// </summary>
    [DataContract]
    public enum RT_Bool_Presence
    {
        [XmlEnum("1")]
        tous_les_emetteurs_sont_régules_selon_la_présence_dans_la_piece = 1,
        [XmlEnum("0")]
        Autres_cas = 0,
    }

    /*********************Système************************/
    internal enum RT_Config_reseau_hydrau
    {
        /// <summary>
        /// Three network placements, coded 0 to 2.
        /// </summary>
        VolumeChauffe = 0,
        HorsVolumeChauffe = 1,
        Intergroupe = 2,
    }

    internal enum RT_Categorie_Emetteur_Ch
    {
        /// <summary>
        /// Sixteen heating emitter kinds, numbered 0 to 15.
        /// </summary>
        PlancherChauffant = 0,
        PlafondChauffant = 1,
        RadiateurMoyenneOuBasseTemperature = 2,
        RadiateurHauteTemperature = 3,
        MurChauffant = 4,
        VentiloconvecteurMoyenneOuBasseTemperature = 5,
        VentiloconvecteurHauteTemperature = 6,
        PoutresClimatiques = 7,
        Convecteurs = 8,
        PanneauRadiantMural = 9,
        PanneauRadiantPlafond = 10,
        DeplacementAir = 11,
        SoufflageAirAvecDiffuseurs = 12,
        SoufflageAirSansDiffuseurs = 13,
        PoeleAutomatique = 14,
        PoeleManuel = 15,
    }

    internal enum RT_Categorie_Emetteur_Fr
    {
        /// <summary>
        /// This is the cooling counterpart of RT_Categorie_Emetteur_Ch, but shared names have
        /// different numbers. PoutresClimatiques is 5 here and 7 there, and DeplacementAir is 6
        /// here and 11 there, so converting between the two needs a match by name, not an integer
        /// cast.
        /// </summary>
        PlancherRafraichissant = 0,
        PlafondRafraichissant = 1,
        MurRafraichissant = 2,
        VentiloconvecteurBasseTemperature = 3,
        VentiloconvecteurHauteTemperature = 4,
        PoutresClimatiques = 5,
        DeplacementAir = 6,
        SoufflageAirAvecDiffuseurs = 7,
        SoufflageAirSansDiffuseurs = 8,
    }

    internal enum RT_Gest_2nd_Ch
    {
        /// <summary>
        /// Values 0 to 2 match RT_Gest_2nd_Fr. Only heating adds 3, for modulation by outside
        /// temperature.
        /// </summary>
        Sans_Objet = 0,
        Temperature_Depart_Constante = 1,
        Temperature_Retour_Constante = 2,
        Modulations_En_Fonction_Temperature_Exterieure = 3,
    }

    internal enum RT_Gest_2nd_Fr
    {
        /// <summary>
        /// A 3 cast from RT_Gest_2nd_Ch names no member here.
        /// </summary>
        Sans_Objet = 0,
        Temperature_Depart_Constante = 1,
        Temperature_Retour_Constante = 2,
    }

    internal enum RT_Gest_Circ_2nd
    {
        /// <summary>
        /// Zero means no circulator. Values 1 to 3 go from constant speed to variable speed, first
        /// with constant differential pressure and then with varying differential pressure.
        /// </summary>
        Pas_De_Circulateurs = 0,
        Vitesse_Constante = 1,
        Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 2,
        Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 3,
    }

    /*********************Mois************************/
    /// <summary>
    /// EXTENSION RT 
    /// </summary>
    [DataContract]
    public enum RT_Mois
    {        
        /// <summary>
        /// Months run from 1 to 12 like DateTime.Month, so (RT_Mois)date.Month converts directly.
        /// default(RT_Mois) is 0, which names no month. With no XmlEnum, XmlSerializer writes
        /// member names such as "Janvier".
        /// </summary>
        Janvier = 1,      Fevrier = 2,        Mars = 3,        Avril = 4,        Mai = 5,        Juin = 6,        Juillet = 7,        Aout = 8,        Septembre = 9,        Octobre = 10,        Novembre = 11,        Decembre = 12
    }

    /// <summary>
    /// EXTENSION RT 
    /// </summary>
    [DataContract]
    public enum RT_Jour
    {        
        /// <summary>
        /// Monday is 1 and Sunday is 7. System.DayOfWeek numbers Monday to Saturday the same way
        /// but gives Sunday 0, so a direct cast turns Sunday into 0, which names no day.
        /// </summary>
        Lundi = 1,
        Mardi = 2,
        Mercredi = 3,
        Jeudi = 4,
        Vendredi = 5,
        Samedi = 6,
        Dimanche = 7
    }
}
