/*
 * Declares enums for storage tanks and their generators: tank and heat-source type, generator
 * usage mode, pipe insulation class, accumulator kind, thermostat schedule, connection,
 * installation period, calculation mode, and tank model and nature. Numbers follow declaration
 * order except where set explicitly, and every XmlEnum text matches its member's number, so the
 * XML stores plain numbers.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    #region Enumérations Ballon
    /// <summary>
    /// Members 0 to 4 have no RentaRo label; only the last one does. That label asks for the backup
    /// generator's IdFouGen to be set to 4, the number that RT_Id_FouGen_Mode1 gives to
    /// Chauffage_et_ECS.
    /// </summary>
    [DataContract]
    public enum RT_Type_Ballon
    {
        [XmlEnum("0")]
        Base_sans_appoint,
        [XmlEnum("1")]
        Base_plus_appoint_integre,
        [XmlEnum("2")]
        Base_plus_appoint_dans_stockage_separe,
        [XmlEnum("3")]
        Base_plus_appoint_separe_instantanne,
        [XmlEnum("4")]
        SSC_avec_appoint_chauffage_par_systeme_independant,
        [XmlEnum("5")]
        [RentaRo_EnumAttribute("SSC avec appoint chauffage raccordé (mettre l'IdFouGen du générateur d'appoint à 4)")]
        SSC_avec_appoint_chauffage_raccorde
    }
    /// <summary>
    /// Eau is 0, so an unset heat source reads as water rather than electric.
    /// </summary>
    [DataContract]
    public enum RT_Type_SourceChaleur
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Eau")]
        Eau,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Électrique")]
        Electrique
    }

    /// <summary>
    /// The values are 0, 1, 3 and 4, with no 2: ECS is pinned to 3, and Chauffage_et_ECS follows
    /// implicitly at 4. Casting 2 to this enum gives an unnamed value, which XmlSerializer rejects
    /// when writing.
    /// </summary>
    [DataContract]
    public enum RT_Id_FouGen_Mode1
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Chauffage")]
        Chauffage,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("ECS")]
        ECS = 3,
        [XmlEnum("4")]
        [RentaRo_EnumAttribute("Chauffage et ECS")]
        Chauffage_et_ECS
    }
    /// <summary>
    /// Two non-insulated cases (open air and under sheath) take 0 and 1, so insulation class n has
    /// the value n + 1. For example, Isole_Classe6 is 7.
    /// </summary>
    [DataContract]
    public enum RT_Type_Classe_isolant
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Non-isolé (à l'air libre)")]
        NonIsole_AirLibre,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Non-isolé (sous fourreau)")]
        NonIsole_SousFourreau,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Isolé classe 1")]
        Isole_Classe1,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Isolé classe 2")]
        Isole_Classe2,
        [XmlEnum("4")]
        [RentaRo_EnumAttribute("Isolé classe 3")]
        Isole_Classe3,
        [XmlEnum("5")]
        [RentaRo_EnumAttribute("Isolé classe 4")]
        Isole_Classe4,
        [XmlEnum("6")]
        [RentaRo_EnumAttribute("Isolé classe 5")]
        Isole_Classe5,
        [XmlEnum("7")]
        [RentaRo_EnumAttribute("Isolé classe 6")]
        Isole_Classe6
    }
    /// <summary>
    /// Here there is only one non-insulated member, so each class sits one lower than in
    /// RT_Type_Classe_isolant. For example, Isole_Classe1 is 1 here but 2 there, and an integer
    /// cast between the two enums shifts the class by one.
    /// </summary>
    [DataContract]
    public enum RT_Type_Classe_isolant_ECS
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Non-isolé")]
        NonIsole_AirLibre,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Isolé classe 1")]
        Isole_Classe1,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Isolé classe 2")]
        Isole_Classe2,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Isolé classe 3")]
        Isole_Classe3,
        [XmlEnum("4")]
        [RentaRo_EnumAttribute("Isolé classe 4")]
        Isole_Classe4,
        [XmlEnum("5")]
        [RentaRo_EnumAttribute("Isolé classe 5")]
        Isole_Classe5,
        [XmlEnum("6")]
        [RentaRo_EnumAttribute("Isolé classe 6")]
        Isole_Classe6
    }
    /// <summary>
    /// This enum has no RentaRo labels, so only the member names and the XML numbers 0 to 2 tell
    /// the three accumulator kinds apart.
    /// </summary>
    [DataContract]
    public enum RT_Type_Accumulateur_ECS
    {
        [XmlEnum("0")]
        Ballon_Eau_Chaude_Sanitaire,
        [XmlEnum("1")]
        Accumulateur_Eau_Technique_Echangeur_Immerge,
        [XmlEnum("2")]
        Accumulateur_Eau_Technique_Echangeur_Externe,
    }
    /// <summary>
    /// Chauffage_Permanent is 0, which is the value an unset field of this type takes.
    /// </summary>
    [DataContract]
    public enum RT_Gestion_Thermostat_Ballon
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Chauffage permanent")]
        Chauffage_Permanent,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Chauffage de nuit")]
        Chauffage_De_Nuit,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Chauffage de jour")]
        Chauffage_De_Jour
    }
    [DataContract]
    public enum RT_Raccordement_Generateur_Ballon
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Echangeur serpentin")]
        Echangeur_Partie_Basse,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Piquages en partie haute et basse")]
        Piquages_Haut_Et_Bas
    }
    [DataContract]
    public enum RT_Gen_Ballon
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Ballon Base")]
        Base,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Ballon Appoint")]
        Appoint
    }
    [DataContract]
    public enum RT_Date_Installation
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Avant 1980")]
        Avant1980,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("1981 à 2000")]
        Entre1981et2000,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Après 2000")]
        Apres2000
    }
    /// <summary>
    /// The calculation modes carry no RentaRo labels; they are identified only by their member
    /// names and the XML numbers 0 to 3.
    /// </summary>
    [DataContract]
    public enum RT_Mode_de_calcul
    {
        [XmlEnum("0")]
        Th_B,
        [XmlEnum("1")]
        Th_D,
        [XmlEnum("2")]
        Th_D_et_C,
        [XmlEnum("3")]
        Th_DBC
    }
    #endregion Enumérations Ballon

    #region Enumérations accumulateur ECS
    /// <summary>
    /// Vertical is 0, so an unset field of this type selects the multizone model; Horizontal is the
    /// single-zone model, according to the labels.
    /// </summary>
    [DataContract]
    public enum RT_Modele_Ballon
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Ballon vertical (modèle multizone)")]
        Vertical,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Ballon horizontal (modèle monozone)")]
        Horizontal
    }

    /// <summary>
    /// Sans_objet is set explicitly to 0 and has no label. The two vertical Joule-effect members
    /// are split by a 75 L volume: at or above it is 2, below it is 3.
    /// </summary>
    [DataContract]
    public enum RT_Nature_Ballon
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Ballon ECS effet Joule horizontal")]
        Ballon_ECS_Effet_Joule_Horizontal,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Ballon ECS effet Joule vertical de volume supérieur ou égal à 75L")]
        Ballon_ECS_Effet_Joule_Vertical_Volume_Superieur_ou_Egal_75L,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Ballon ECS effet Joule vertical de volume inférieur à 75L")]
        Ballon_ECS_Effet_Joule_Vertical_Volume_Inferieur_75L,
        [XmlEnum("4")]
        [RentaRo_EnumAttribute("Ballon solaire")]
        Ballon_Solaire,
        [XmlEnum("5")]
        [RentaRo_EnumAttribute("Autre type de ballon")]
        Autre_Ballon
    }
    #endregion Enumérations accumulateur ECS
}
