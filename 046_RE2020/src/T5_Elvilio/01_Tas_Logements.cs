/// <summary>
/// RE2020.T5_Elvilio.E_Fonctionnement_Reseau_Intergroupe_Mixte
/// RE2020.T5_Elvilio.E_Maintenir_Reseau_En_Temperature_CH
/// RE2020.T5_Elvilio.E_Maintenir_Reseau_En_Temperature_ECS
/// RE2020.T5_Elvilio.E_Mode_Regulation_Circulateur
/// RE2020.T5_Elvilio.E_Position_Module
/// RE2020.T5_Elvilio.E_Production_ECS_Et_CH
/// RE2020.T5_Elvilio.E_Statut_Donnees_Echangeur_CH
/// RE2020.T5_Elvilio.E_Statut_Donnees_Echangeur_ECS
/// </summary>
namespace RE2020.T5_Elvilio
{
    using RE2020.GARTARADecoration;
    using RE2020.GARTARADecoration;
    using System.Xml.Serialization;

    #region TAS Module
    /// <summary>
    /// État du caractère mixte de l'intergroupe (Table S25)
    /// </summary>
    public enum E_Fonctionnement_Reseau_Intergroupe_Mixte
    {
        #region Field

        // Réseau 2
        [XmlEnum("2")]
        [RentaRo_Enum("Fonctionnement en ECS et Chauffage direct")]
        Fonctionnement_ECS_Chauffage_Direct = 2,

        // Réseau 3
        [XmlEnum("3")]
        [RentaRo_Enum("Fonctionnement en ECS et Chauffage indirect")]
        Fonctionnement_ECS_Chauffage_Indirect = 3
        #endregion

    }

    /// <summary>
    /// Présence ou non de maintien en température de l'echangeur CH (Table S9)
    /// </summary>
    public enum E_Maintenir_Reseau_En_Temperature_CH
    {
        #region Field

        // Mottage 0
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de maintien en température de l'échangeur CH")]
        Pas_De_Maintien_En_Temperature_Reseau_CH = 0,

        // Montage 1
        [XmlEnum("1")]
        [RentaRo_Enum("Maintien en température de l'échangeur CH")]
        Maintien_En_Temperature_Reseau_CH = 1
        #endregion

    }

    /// <summary>
    /// Présence ou non de maintien en température de l'echangeur ECS (Table S10)
    /// </summary>
    public enum E_Maintenir_Reseau_En_Temperature_ECS
    {
        #region Field

        // Mottage 0
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de maintien en température de l'échangeur ECS")]
        Pas_De_Maintien_En_Temperature_Reseau_ECS = 0,

        // Montage 1
        [XmlEnum("1")]
        [RentaRo_Enum("Maintien en température de l'échangeur ECS")]
        Maintien_En_Temperature_Reseau_ECS = 1
        #endregion

    }

    /// <summary>
    /// Mode de régulation du circulateur
    /// </summary>
    public enum E_Mode_Regulation_Circulateur
    {
        #region Field

        // Vitesse 0
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de circulateur")]
        Sans_Circulateur = 0,

        // Vitesse 1
        [XmlEnum("1")]
        [RentaRo_Enum("Régulation du circulateur à vitesse constante")]
        Regulation_Circulateur_Vitesse_Cste = 1,

        // Vitesse 2
        [XmlEnum("2")]
        [RentaRo_Enum("Régulation du circulateur à vitesse variable et maintien du réseau à une pression différentielle")]
        Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste = 2,

        // Vitesse 3
        [XmlEnum("3")]
        [RentaRo_Enum("Régulation du circulateur à vitesse variable et variation de la pression différentielle du réseau")]
        Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var = 3
        #endregion

    }

    /// <summary>
    /// Position du module dans le bàtiment
    /// </summary>
    public enum E_Position_Module
    {
        #region Field

        // Hors de la zone chauffée 0
        [XmlEnum("0")]
        [RentaRo_Enum("Hors volume chauffé")]
        Hors_Volume_Chauffe = 0,

        // Dans la zone chauffée 1
        [XmlEnum("1")]
        [RentaRo_Enum("Dans volume chauffé")]
        Dans_Volume_Chauffe = 1
        #endregion

    }

    /// <summary>
    /// Fonctionnement en simultané de l'ECS et du CH (Table S27)
    /// </summary>
    public enum E_Production_ECS_Et_CH
    {
        #region Field

        // Simuntané 0
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de production simultanée d'ECS et de chauffage")]
        Pas_De_Production_ECS_Et_CH = 0,

        //  Simultané 1
        [XmlEnum("1")]
        [RentaRo_Enum("Production simultanée d'ECS et de chauffage")]
        Production_ECS_Et_CH = 1
        #endregion

    }

    /// <summary>
    /// XmlSerializer reads and writes the XmlEnum text, "0" or "1", not the member name. Renaming a
    /// member is therefore harmless to stored files, but changing a code string breaks reading
    /// them. A code outside these two makes deserialization throw. Par_Defaut is 0, so an
    /// unassigned field is written as "0" (Par défaut) rather than left out.
    /// </summary>
    public enum E_Statut_Donnees_Echangeur_CH
    {
        #region Field

        // Bureau d etude 0
        [XmlEnum("0")]
        [RentaRo_Enum("Par défaut")]
        Par_Defaut = 0,

        // Fabriquant 1
        [XmlEnum("1")]
        [RentaRo_Enum("Déclaré")]
        Declare = 1
        #endregion

    }

    /// <summary>
    /// This has the same codes, labels and numeric values as the CH status, but is a separate type.
    /// A CH status cannot be assigned to an ECS field without an explicit cast. Such a cast keeps
    /// the meaning because both use 0 for Par_Defaut and 1 for Declare.
    /// </summary>
    public enum E_Statut_Donnees_Echangeur_ECS
    {
        #region Field

        // Bureau d etude 0
        [XmlEnum("0")]
        [RentaRo_Enum("Par défaut")]
        Par_Defaut = 0,

        // Fabriquant 1
        [XmlEnum("1")]
        [RentaRo_Enum("Déclaré")]
        Declare = 1
        #endregion

    }
    #endregion

}
