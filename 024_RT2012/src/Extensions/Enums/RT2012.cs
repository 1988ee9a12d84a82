/*
 * Enumerations for the inputs of a building thermal calculation: heating and cooling emitters,
 * wall colour, where a value comes from, hydraulic networks, pumping and flow regulation,
 * hot-water tanks and their insulation, and generator features. Most members carry an XmlEnum
 * attribute whose text is the member's integer written out, so XmlSerializer reads and writes
 * digits rather than member names. Most also carry a RentaRo_Enum attribute holding a French
 * label. Integer values, XmlEnum strings and member order are kept in step by hand in every enum,
 * so a change to one must be mirrored in the others. Stored XML only reads back if the XmlEnum
 * strings stay unchanged.
 */
using System.Xml.Serialization;
using RentaRo;
using System.Runtime.Serialization;

namespace RT2012.Extensions.Enums
{    
    /// <summary>
    /// Catégorie d'émetteur de fraîcheur
    /// </summary>
    [DataContract]
    public enum RT_Categorie_Emetteur_Fr
    {
        /// <summary>
        /// Each XmlEnum string here equals the member's integer, 0 to 8, so the XML text and a cast
        /// to int agree. For example, SoufflageAirSansDiffuseurs is written as "8" and casts to 8.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Plancher rafraîchisant")]
        PlancherRafraichissant = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Plafond rafraîchisant")]
        PlafondRafraichissant = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Mur rafraîchisant")]
        MurRafraichissant = 2,
        /// <summary>
        /// Cooling fan-coil units are split into low (3) and high (4) temperature, while
        /// RT_Categorie_Emetteur_Ch splits them into medium-or-low versus high, so the two category
        /// enums do not line up member for member.
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Ventilo-convecteur basse température")]
        VentiloconvecteurBasseTemperature = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Ventilo-convecteur haute température")]
        VentiloconvecteurHauteTemperature = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Poutres climatiques")]
        PoutresClimatiques = 5,
        /// <summary>
        /// DeplacementAir is 6 here but 11 in RT_Categorie_Emetteur_Ch. A cooling category cast to
        /// the heating enum by integer lands on a different emitter: 6 becomes
        /// VentiloconvecteurHauteTemperature.
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("Déplacement d'air")]
        DeplacementAir = 6,
        [XmlEnum("7")]
        [RentaRo_Enum("Soufflage d'air froid avec diffuseurs")]
        SoufflageAirAvecDiffuseurs = 7,
        [XmlEnum("8")]
        [RentaRo_Enum("Soufflage d'air froid sans diffuseurs")]
        SoufflageAirSansDiffuseurs = 8
    }

    /// <summary>
    /// Type d'émetteur de fraîcheur pour la méthode de calcul D
    /// </summary>
    public enum E_Typologie_Emetteur_Fr
    {
        /// <summary>
        /// Sans_objet is the only member of this enum without a RentaRo_Enum label. It is value 0,
        /// which is what an unassigned field of any C# enum type holds.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Soufflage d'air froid (ventilo-convecteur ...)")]
        Soufflage_Air_Froid = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Poutre froide")]
        Poutre_Froide = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Plafonds rafraîchissants, panneaux rafraïchissants de plafond")]
        Plafonds_Rafraichissants = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Murs rafraîchissants")]
        Murs_Rafraichissants = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Planchers rafraîchissants")]
        Plancher_Rafraichissant = 5,
        /// <summary>
        /// Value 6 is the one member that names no emitter type; its label says a custom Pem value
        /// is used instead.
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("Valeur de Pem personnalisée")]
        Pem_personnalise = 6,
    }

    /// <summary>
    /// Catégorie d'émetteur de chaleur
    /// </summary>
    [DataContract]
    public enum RT_Categorie_Emetteur_Ch
    {
        /// <summary>
        /// Heating categories run 0 to 15 with no gaps, each XmlEnum string equal to the integer,
        /// so PoeleManuel, for instance, serializes as "15".
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Plancher chauffant")]
        PlancherChauffant = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Plafond chauffant")]
        PlafondChauffant = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Radiateur moyenne ou basse température")]
        RadiateurMoyenneOuBasseTemperature = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Radiateur haute température")]
        RadiateurHauteTemperature = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Mur chauffant")]
        MurChauffant = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Ventilo-convecteur moyenne ou basse température")]
        VentiloconvecteurMoyenneOuBasseTemperature = 5,
        [XmlEnum("6")]
        [RentaRo_Enum("Ventilo-convecteur haute température")]
        VentiloconvecteurHauteTemperature = 6,
        [XmlEnum("7")]
        [RentaRo_Enum("Poutres climatiques")]
        PoutresClimatiques = 7,
        [XmlEnum("8")]
        [RentaRo_Enum("Convecteurs")]
        Convecteurs = 8,
        [XmlEnum("9")]
        [RentaRo_Enum("Panneau radiant mural")]
        PanneauRadiantMural = 9,
        /// <summary>
        /// One member, value 10, covers both radiant panels and tubes on the ceiling and infrared
        /// emitters, as its label shows.
        /// </summary>
        [XmlEnum("10")]
        [RentaRo_Enum("Panneau/tube radiant de plafond et/ou infrarouge")]
        PanneauRadiantPlafond = 10,
        [XmlEnum("11")]
        [RentaRo_Enum("Déplacement d'air")]
        DeplacementAir = 11,
        [XmlEnum("12")]
        [RentaRo_Enum("Soufflage d'air chaud avec diffuseur")]
        SoufflageAirAvecDiffuseurs = 12,
        [XmlEnum("13")]
        [RentaRo_Enum("Soufflage d'air chaud sans diffuseurs")]
        SoufflageAirSansDiffuseurs = 13,
        /// <summary>
        /// Stoves and inserts are split only by automatic (14) versus manual (15) operation.
        /// </summary>
        [XmlEnum("14")]
        [RentaRo_Enum("Poêle ou insert automatique")]
        PoeleAutomatique = 14,
        [XmlEnum("15")]
        [RentaRo_Enum("Poêle ou insert manuel")]
        PoeleManuel = 15
    }

    /// <summary>
    /// Défini s'il y a un ventilateur coté émission
    /// </summary>
    public enum E_Ventil_Emission
    {
        /// <summary>
        /// As in E_Typologie_Emetteur_Fr, the 0 member has no label and is what an unset field
        /// holds; the two real choices start at 1.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Sans ventilateur côté émission")]
        Sans_ventilateur_cote_emission = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Avec ventilateur côté émission")]
        Avec_ventilateur_cote_emission = 2
    }

    /// <summary>
    /// Type de visuel
    /// </summary>
    public enum E_Visuel
    {
        /// <summary>
        /// Unlike the enums with a Sans_objet member, 0 here is a real, labelled choice, so a field
        /// never assigned reads as Initial.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Initial")]
        Initial = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Renové")]
        Renove = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Neuf")]
        Neuf = 2
    }

    /// <summary>
    /// Type de couleur des parois opaques
    /// </summary>
    [DataContract]
    public enum RT_Type_Couleur_Paroi
    {
        /// <summary>
        /// Members go from lightest (0) to darkest (3). The label of 0 also marks it as the
        /// default, which matches default(RT_Type_Couleur_Paroi) being Clair.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Clair (blanc, jaune, orange, rouge clair) ou par défaut")]
        Clair = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Moyen (rouge sombre, vert clair, bleu clair, gris clair)")]
        Moyen = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Sombre (brun, vert sombre, bleu vif, gris moyen)")]
        Sombre = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Noir (noir, brun sombre, bleu sombre, gris sombre)")]
        Noir = 3
    }

    /// <summary>
    /// Type de valeur saisie ou valeur par défaut
    /// </summary>
    [XmlType("RT2012.Entree.Bat.E_Valeur_Saisie_Defaut")]
    [DataContract]
    public enum RT_Valeur_Saisie_Defaut
    {
        /// <summary>
        /// The XmlType attribute gives this enum the XML type name
        /// RT2012.Entree.Bat.E_Valeur_Saisie_Defaut in place of its C# name. The member strings "0"
        /// and "1" are not affected by it.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur saisie")]
        Valeur_Saisie = 1
    }

    /// <summary>
    /// Type de valeur certifiée, valeur par défaut ou niveau de température
    /// </summary>
    [DataContract]
    public enum RT_Valeur_Certifiee_Justifiee_Defaut_Ballon
    {
        /// <summary>
        /// The values are default 0, justified 1 and certified 2.
        /// E_Valeur_Certifiee_Defaut_Boucle_Solaire has no justified level, so certified is 1 there
        /// rather than 2.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut_Ballon = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee_Ballon = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee_Ballon = 2
    }

    /// <summary>
    /// Type de valeur certifiée ou valeur par défaut
    /// </summary>
    public enum E_Valeur_Certifiee_Defaut_Boucle_Solaire
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut_Boucle_Solaire = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee_Boucle_Solaire = 1
    }

    /// <summary>
    /// Type de valeur déclarée ou valeur par défaut
    /// </summary>
    [DataContract]
    public enum RT_Valeur_Declaree_Defaut
    {
        /// <summary>
        /// Sans_objet takes 0, which pushes Valeur_Par_Defaut to 2. In RT_Valeur_Saisie_Defaut the
        /// same label sits at 0, so an integer copied from one of these enums to the other changes
        /// its meaning.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2
    }

    /// <summary>
    /// Type du composant ventilation du générateur
    /// </summary>
    public enum E_Ventil_Deperdition
    {
        /// <summary>
        /// Here the labels differ from the member names: 1 is labelled as a certified component and
        /// 2 as a Cdep taken from an ATec or equivalent. RentaRo_Enum attaches the label text, not
        /// the name.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_par_defaut = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Composant certifié")]
        Composant_autoreglable_certife = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Cdep issu de l'ATec ou équivalent")]
        Composant_ATec_ou_equivalent = 2
    }

    /// <summary>
    /// Type de rendement
    /// </summary>
    public enum E_choix_Courbe_Rend
    {
        /// <summary>
        /// Value 0 records that no efficiency data is given. Values 1 and 2 choose between a single
        /// Euro efficiency figure and a full efficiency curve.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Aucune Information")]
        AucuneInfo = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Rendement Euro")]
        RendementEuro = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Courbe Rendement")]
        CourbeRendement = 2
    }

    /// <summary>
    /// Type de Permeabilité de la protection mobile
    /// </summary>
    public enum E_Typologie_PM
    {
        /// <summary>
        /// Per its label, value 0 is also the default choice. Since it is default(E_Typologie_PM)
        /// as well, an unset field reads as open-work shutters.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Volets ajourés et valeur par défaut")]
        Volets_Ajoures = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Lames Verticales")]
        Lames_Verticales = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Volets Persiennes")]
        Volets_Persiennes = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Lames Horizontales")]
        Lames_Horizontales = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("PM perméable")]
        PM_Permeable = 4
    }

    /// <summary>
    /// Mode de calcul des Ubat
    /// </summary>
    [DataContract]
    public enum RT_Mode_de_calcul
    {
        /// <summary>
        /// These members have no explicit values, so the compiler numbers them 0 to 5 in order,
        /// matching the XmlEnum strings. Inserting a member in the middle would shift the integers
        /// of every later member while their XML strings stayed the same.
        /// </summary>
        [XmlEnum("0")]
        Th_B,
        [XmlEnum("1")]
        Th_C,
        [XmlEnum("2")]
        Th_E,
        /// <summary>
        /// Th_BCE and Th_BCDE are ordinary sequential members (3 and 5), not combinations of the
        /// single-letter modes. The enum has no Flags attribute, and Th_B is 0.
        /// </summary>
        [XmlEnum("3")]
        Th_BCE,
        [XmlEnum("4")]
        Th_D,
        [XmlEnum("5")]
        Th_BCDE
    }

    /// <summary>
    /// Type de raccordement hydraulique
    /// </summary>
    [DataContract]
    public enum RT_Config_reseau_hydrau
    {
        /// <summary>
        /// Only value 2 signals an intergroup network. Values 0 and 1 both describe individual
        /// networks and differ only in whether generation sits inside the heated volume.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Réseaux hydrauliques individuels uniquement avec génération située en volume chauffé")]
        VolumeChauffe,        // 0
        [XmlEnum("1")]
        [RentaRo_Enum("Réseaux hydrauliques individuels uniquement avec génération située hors volume chauffé")]
        HorsVolumeChauffe,    // 1
        [XmlEnum("2")]
        [RentaRo_Enum("Présence d'un réseau intergroupe")]
        Intergroupe	          // 2
    }

    /// <summary>
    /// Type du réseau de distribution (Chauffage et ECS)
    /// </summary>
    [DataContract]
    public enum RT_Type_Reseau_distribution
    {
        /// <summary>
        /// Values are implicit, 0 to 2, so the member order must stay as it is for the integers to
        /// keep matching the XmlEnum strings.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Bitube")]
        Bitube,
        [XmlEnum("1")]
        [RentaRo_Enum("Monotube")]
        Monotube,
        [XmlEnum("2")]
        [RentaRo_Enum("Centralisé")]
        Centralise
    }

    /// <summary>
    /// Type de fonctionnement du pompage pour les réseaux intergoupe
    /// </summary>
    [DataContract]
    public enum RT_Type_Prim
    {
        /// <summary>
        /// The label of value 2 speaks of individual networks only, with no intergroup level. That
        /// is the same situation the labels of RT_Config_reseau_hydrau values 0 and 1 describe.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Réseau de distribution fictif sans perte")]
        Reseau_Distribution_Fictif = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Réseau de distribution hydraulique")]
        Reseau_Distribution_Hydraulique = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Réseaux hydrauliques individuels uniquement (pas de niveau intergroupes)")]
        Reseau_Distribution_Hydraulique_Sans_Perte = 2
    }

    /// <summary>
    /// Type de fonctionnement du pompage pour les réseaux
    /// </summary>
    [DataContract]
    public enum RT_Type_2nd
    {
        /// <summary>
        /// Numbering matches the first two members of RT_Type_Prim, but there is no third choice,
        /// so an RT_Type_Prim value of 2 has no counterpart here.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Réseau de distribution fictif")]
        Reseau_Distribution_Fictif = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Réseau de distribution hydraulique")]
        Reseau_Distribution_Hydraulique = 1
    }

    /// <summary>
    /// Type de régulation à vitesse fixe ou variable
    /// </summary>
    [DataContract]
    public enum RT_Gest_2nd_Ch
    {
        /// <summary>
        /// The labels here repeat the member names with underscores instead of French phrases, so
        /// the text attached to values 1 to 3 reads like an identifier.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans Objet")]
        Sans_Objet,
        [XmlEnum("1")]
        [RentaRo_Enum("Temperature_Depart_Constante")]
        Temperature_Depart_Constante,
        [XmlEnum("2")]
        [RentaRo_Enum("Temperature_Retour_Constante")]
        Temperature_Retour_Constante,
        [XmlEnum("3")]
        [RentaRo_Enum("Modulations_En_Fonction_Temperature_Exterieure")]
        Modulations_En_Fonction_Temperature_Exterieure
    }

    /// <summary>
    /// Type de régulation à vitesse fixe ou variable pour la fonction climatisation
    /// </summary>
    [DataContract]
    public enum RT_Gest_2nd_Fr
    {
        /// <summary>
        /// These members have no XmlEnum attributes, so XmlSerializer writes member names such as
        /// Temperature_Depart_Constante instead of digits. They also have no labels. The enum
        /// mirrors the first three members of RT_Gest_2nd_Ch, without the outdoor-temperature
        /// modulation choice.
        /// </summary>
        Sans_Objet,
        Temperature_Depart_Constante,
        Temperature_Retour_Constante
    }

    /// <summary>
    /// Type de fonctionnement du pompage pour les réseaux
    /// </summary>
    [DataContract]
    public enum RT_Gest_Circ_2nd
    {
        /// <summary>
        /// Value 0 means no circulator. Values 1 to 3 go from constant speed to variable speed with
        /// varying differential pressure.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de circulateur")]
        Pas_De_Circulateurs = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Vitesse constante")]
        Vitesse_Constante = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Vitesse variable et maintien du réseau à pression differentielle constante")]
        Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Vitesse variable et variation du réseaux à pression differentielle")]
        Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 3
    }

    /// <summary>
    /// Type d'asservissement à un thermostat
    /// </summary>
    [DataContract]
    public enum RT_Gestion_Thermostat_Ballon
    {
        /// <summary>
        /// Two modes, 0 for permanent heating and 1 for night heating; an unset field reads as
        /// permanent heating.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Chauffage permanent")]
        Chauffage_Permanent = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage de nuit")]
        Chauffage_De_Nuit = 1
    }

    /// <summary>
    /// Type d'IdFouGen Mode1
    /// </summary>
    [DataContract]
    public enum RT_Id_FouGen_Mode1
    {
        /// <summary>
        /// Value 2 is skipped: no member and no XmlEnum string uses it, so an XML value of "2" does
        /// not map to this enum. The label of RT_Type_Ballon.SSC_avec_appoint_chauffage_raccorde
        /// asks for this field to be set to 4, Chauffage_et_ECS.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage")]
        Chauffage = 1,
        [XmlEnum("3")]
        [RentaRo_Enum("ECS")]
        ECS = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Chauffage et ECS")]
        Chauffage_et_ECS = 4
    }

    /// <summary>
    /// Type de régulation des débits terminaux
    /// </summary>
    [DataContract]
    public enum RT_Mode_Reg_Debit
    {
        /// <summary>
        /// Members and values are identical to RT_Mode_Reg_Debit_CTA. Because they are separate
        /// types, a value has to be converted explicitly between them; integers and names both line
        /// up.
        /// </summary>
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
    /// Type de régulation des débits terminaux pour les CTA
    /// </summary>
    [DataContract]
    public enum RT_Mode_Reg_Debit_CTA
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
    /// Type de source de chaleur PAC
    /// </summary>
    [DataContract]
    public enum RT_Type_SourceChaleur
    {
        /// <summary>
        /// Water is 0 and electric is 1, so an unset field of this type reads as Eau.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Eau")]
        Eau = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Électrique")]
        Electrique = 1
    }

    /// <summary>
    /// Type de raccordement d'un échangeur ECS au sein d'un ballon bouclé solaire
    /// </summary>
    [DataContract]
    public enum RT_Raccordement_Generateur_Ballon 
    {
        /// <summary>
        /// Value 0 is labelled as a coil exchanger and 1 as connections at the top and bottom of
        /// the tank. The member name for 0 adds that the exchanger sits in the lower part.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Echangeur serpentin")]
        Echangeur_Partie_Basse = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Piquages en partie haute et basse")]
        Piquages_Haut_Et_Bas = 1
    }

    /// <summary>
    /// Gestion de l'appoint associé à un ou plusieurs ballons ECS
    /// </summary>
    [DataContract]
    public enum RT_Gen_Ballon
    {
        /// <summary>
        /// Per the labels, 0 marks a base tank and 1 a backup tank, for the backup management of
        /// one or more hot-water tanks.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Ballon Base")]
        Base = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Ballon Appoint")]
        Appoint = 1
    }

    /// <summary>
    /// Type de ballon associé à un ou plusieurs ballons ECS
    /// </summary>
    [DataContract]
    public enum RT_Type_Ballon
    {
        /// <summary>
        /// Only value 5 carries a RentaRo_Enum label; members 0 to 4 have no label attribute at
        /// all.
        /// </summary>
        [XmlEnum("0")]
        Base_sans_appoint = 0,
        [XmlEnum("1")]
        Base_plus_appoint_integre = 1,
        [XmlEnum("2")]
        Base_plus_appoint_dans_stockage_separe = 2,
        [XmlEnum("3")]
        Base_plus_appoint_separe_instantanne = 3,
        [XmlEnum("4")]
        SSC_avec_appoint_chauffage_par_systeme_independant = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("SSC avec appoint chauffage raccordé (mettre l'IdFouGen du générateur d'appoint à 4)")]
        SSC_avec_appoint_chauffage_raccorde = 5,
    }

    /// <summary>
    /// Type d'isolant de ballon associé à un ou plusieurs ballons ECS
    /// </summary>
    [DataContract]
    public enum RT_Type_Classe_isolant_ECS
    {
        /// <summary>
        /// Only the first member has an explicit value. The compiler numbers the rest 1 to 6, so
        /// Isole_Classe3 is 3 and serializes as "3".
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Non-isolé")]
        NonIsole_AirLibre = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Isolé classe 1")]
        Isole_Classe1,
        [XmlEnum("2")]
        [RentaRo_Enum("Isolé classe 2")]
        Isole_Classe2,
        [XmlEnum("3")]
        [RentaRo_Enum("Isolé classe 3")]
        Isole_Classe3,
        [XmlEnum("4")]
        [RentaRo_Enum("Isolé classe 4")]
        Isole_Classe4,
        [XmlEnum("5")]
        [RentaRo_Enum("Isolé classe 5")]
        Isole_Classe5,
        [XmlEnum("6")]
        [RentaRo_Enum("Isolé classe 6")]
        Isole_Classe6
    }

    /// <summary>
    /// Type d'isolant de ballon de chauffage
    /// </summary>
    [DataContract]
    public enum RT_Type_Classe_isolant 
    {
        /// <summary>
        /// Here a second uninsulated case takes 1, which shifts every insulation class up by one
        /// compared with RT_Type_Classe_isolant_ECS. Isole_Classe3 is 4 in this enum but 3 there,
        /// so the two must be mapped by member name, not by integer.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Non-isolé (à l'air libre)")]
        NonIsole_AirLibre = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Non-isolé (sous fourreau)")]
        NonIsole_SousFourreau = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Isolé classe 1")]
        Isole_Classe1 = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Isolé classe 2")]
        Isole_Classe2 = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Isolé classe 3")]
        Isole_Classe3 = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Isolé classe 4")]
        Isole_Classe4 = 5,
        [XmlEnum("6")]
        [RentaRo_Enum("Isolé classe 5")]
        Isole_Classe5 = 6,
        [XmlEnum("7")]
        [RentaRo_Enum("Isolé classe 6")]
        Isole_Classe6 = 7
    }

    /// <summary>
    /// Type de modèle de ballon associé à un ou plusieurs ballons ECS
    /// </summary>
    [DataContract]
    public enum RT_Modele_Ballon
    {
        /// <summary>
        /// The labels tie orientation to the tank model: 0, vertical, uses the multizone model, and
        /// 1, horizontal, the single-zone model.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Ballon vertical (modèle multizone)")]
        Vertical = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Ballon horizontal (modèle monozone)")]
        Horizontal = 1
    }

    /// <summary>
    /// Type de ballon associé à un ou plusieurs ballons ECS
    /// </summary>
    [DataContract]
    public enum RT_Nature_Ballon
    {
        /// <summary>
        /// Joule-effect tanks are split by orientation and, for vertical ones, by a 75 L threshold.
        /// Exactly 75 L falls in 2; anything below falls in 3.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Ballon ECS effet Joule horizontal")]
        Ballon_ECS_Effet_Joule_Horizontal = 1,
        
        [XmlEnum("2")]
        [RentaRo_Enum("Ballon ECS effet Joule vertical de volume supérieur ou égal à 75L")]
        Ballon_ECS_Effet_Joule_Vertical_Volume_Superieur_ou_Egal_75L = 2,
        
        [XmlEnum("3")]
        [RentaRo_Enum("Ballon ECS effet Joule vertical de volume inférieur à 75L")]
        Ballon_ECS_Effet_Joule_Vertical_Volume_Inferieur_75L = 3,
        
        [XmlEnum("4")]
        [RentaRo_Enum("Ballon solaire")]
        Ballon_Solaire = 4,
        
        [XmlEnum("5")]
        [RentaRo_Enum("Autre type de ballon")]
        Autre_Ballon = 5
    }

    /// <summary>
    /// Niveau de température (emetteur chauffage)
    /// </summary>
    [DataContract]
    public enum RT_Niveau_Temperature
    {
        /// <summary>
        /// No explicit values and no XmlEnum: by order the members are 0 Basse, 1 Moyenne and 2
        /// Haute, and XmlSerializer writes their names.
        /// </summary>
        Basse,
        Moyenne,
        Haute
    }

    /// <summary>
    /// Date d'installation du chaudière ou de la chaudière
    /// </summary>
    [DataContract]
    public enum RT_Date_Installation
    {
        /// <summary>
        /// Three installation periods numbered 0 to 2; default(RT_Date_Installation) is Avant1980.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Avant 1980")]
        Avant1980 = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("1981 à 2000")]
        Entre1981et2000 = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Après 2000")]
        Apres2000 = 2
    }

    /// <summary>
    /// Type de combustible pour la chaudière biomasse
    /// </summary>
    [DataContract]
    public enum RT_TypesCombustiblesBois
    {
        /// <summary>
        /// Value 0 stands for no wood fuel. The three wood forms follow as 1 pellets, 2 logs and 3
        /// chips.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        sansObjet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Bois granulés")]
        BoisGranules = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Bois bûches")]
        BoisBuches = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("Bois plaquettes")]
        BoisPlaquettes = 3
    }

    /// <summary>
    /// Type de ventilation du générateur
    /// </summary>
    public enum E_Ventilation_Generateur_Combustion
    {
        /// <summary>
        /// Values 0 and 1 split on whether a fan or other circulation device is present in the
        /// combustion circuit. Value 2 is a separate case for flue dampers, not a combination of
        /// the first two.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Absence de ventilateur ou d'autre dispositif de cirulation dans le circuit de combustion")]
        Absence_de_ventilateur = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Présence de ventilateurs ou d'autre dispositif de cirulation dans le circuit de combustion")]
        Presence_de_ventilation = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Présence de clapets sur le conduit des fumées")]
        Clapet = 2
    }
}
