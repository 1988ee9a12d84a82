using RE2020.GARTARADecoration;
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Root element name when this class is the document root. Existing files rely on this string,
    /// not on the class name, so renaming the class keeps them readable but changing the string
    /// does not.
    /// </summary>
    [XmlRoot("T5_Elvilio_ModuleAppartement_ECS_Seul")]
    public class ModuleAppartementRE2020ECSData :
        IData_Distribution_Intergroupe_ECS_Extension,
        IRT_Data_Distribution_Intergroupe_ECS,
        NORBEMEX_Data_Distribution_Intergroupe_ECS,
        IData_Extension
    {
        /// <summary>
        /// Every enum in this class is written by its XmlEnum number, not by member name. Renaming
        /// a member keeps files compatible; renumbering one does not. This enum has no member for
        /// 0, which is the default of an unassigned field.
        /// </summary>
        public enum E_Fonctionnement_Reseau_Intergroupe_Mixte
        {
            [XmlEnum("1")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Fonctionnement en ECS seule")]
            Fonctionnement_ECS_Seule = 1,

            [XmlEnum("2")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Fonctionnement en ECS et Chauffage direct")]
            Fonctionnement_ECS_Chauffage_Direct = 2,

            [XmlEnum("3")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Fonctionnement en ECS et Chauffage indirect")]
            Fonctionnement_ECS_Chauffage_Indirect = 3
        }

        public enum E_Maintenir_Reseau_En_Temperature
        {
            [XmlEnum("0")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Pas de maintien en température du réseau intergroupe")]
            Pas_De_Maintien_En_Temperature_Reseau = 0,

            [XmlEnum("1")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Maintien en température du réseau intergroupe")]
            Maintien_En_Temperature_Reseau = 1
        }

        /// <summary>
        /// 0 means no circulator. 2 and 3 are both variable speed; they differ in whether the
        /// network differential pressure is held constant or left to vary.
        /// </summary>
        public enum E_Mode_Regulation_Circulateur
        {
            [XmlEnum("0")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Pas de circulateur")]
            Sans_Circulateur = 0,

            [XmlEnum("1")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Régulation du circulateur à vitesse constante")]
            Regulation_Circulateur_Vitesse_Cste = 1,

            [XmlEnum("2")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Régulation du circulateur à vitesse variable et maintien du réseau à une pression différentielle")]
            Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste = 2,

            [XmlEnum("3")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Régulation du circulateur à vitesse variable et variation de la pression différentielle du réseau")]
            Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var = 3,
        }

        public enum E_Position_Module
        {
            [XmlEnum("0")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Hors volume chauffé")]
            Hors_Volume_Chauffe = 0,

            [XmlEnum("1")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Dans volume chauffé")]
            Dans_Volume_Chauffe = 1,
        }

        /// <summary>
        /// Only two states exist: 0 for default data and 1 for declared data.
        /// </summary>
        public enum E_Statut_Donnees_Echangeur_ECS
        {
            [XmlEnum("0")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Par défaut")]
            Par_Defaut = 0,

            [XmlEnum("1")]
            [RE2020.GARTARADecoration.RentaRo_Enum("Déclaré")]
            Declare = 1,
        };

        /// <summary>
        /// Id_Fonction must be set here because its default 0 matches no member, and XmlSerializer
        /// cannot write an enum value outside its XmlEnum list. The other three assignments restate
        /// their 0 defaults and agree with the Value strings of their attributes.
        /// </summary>
        public ModuleAppartementRE2020ECSData()
        {
            Id_Fonction = E_Fonctionnement_Reseau_Intergroupe_Mixte.Fonctionnement_ECS_Seule;
            Is_Maintenir_Temp_Reseau = E_Maintenir_Reseau_En_Temperature.Pas_De_Maintien_En_Temperature_Reseau;
            Id_Regulation_Circ = E_Mode_Regulation_Circulateur.Sans_Circulateur;
            Id_Position = E_Position_Module.Hors_Volume_Chauffe;
        }
        ~ModuleAppartementRE2020ECSData()
        {
        }

        #region Propriétés générales
        #region XML visible
        /// <summary>
        /// Value "1" mirrors the constructor default above, so both should change together.
        /// </summary>
        [RentaRo_Property (Title = "Le mode de fonctionnement du réseau intergroupe mixte", Value = "1")]
        public E_Fonctionnement_Reseau_Intergroupe_Mixte Id_Fonction { get; set; }

        /// <summary>
        /// 0 means no temperature maintenance, 1 means maintained. This is a single flag for the
        /// whole network, unlike the mixed module, which keeps separate ECS and CH flags.
        /// </summary>
        [RentaRo_Property (Title = "Le mode de fonctionnement du maintien de la température du réseau intergroupe mixte", Value = "0")]
        public E_Maintenir_Reseau_En_Temperature Is_Maintenir_Temp_Reseau { get; set; }

        [RentaRo_Property (Title = "Le mode de régulation du circulateur du réseau intergroupe mixte", Value = "0")]
        public E_Mode_Regulation_Circulateur Id_Regulation_Circ { get; set; }

        [RentaRo_Property (Title = "La position du module dans le local", Value = "0")]
        public E_Position_Module Id_Position { get; set; }

        /// <summary>
        /// Order 2, 1 and 0 coefficients of the ECS exchanger, all starting at 0.
        /// Statut_Donnees_Echangeur_ECS records whether they are default or declared figures.
        /// </summary>
        [RentaRo_Property (Title = "Le coefficient d'ordre 2 qui caractérise l'échangeur", Value = "0")]
        public double a { get; set; }

        [RentaRo_Property (Title = "Le coefficient d'ordre 1 qui caractérise l'échangeur", Value = "0")]
        public double b { get; set; }

        [RentaRo_Property (Title = "Le coefficient d'ordre 0 qui caractérise l'échangeur", Value = "0")]
        public double c { get; set; }



        /// <summary>
        /// The title lists three states, but the enum offers only 0 and 1.
        /// </summary>
        [RentaRo_Property(Title = "Définit le statut des données de l'échangeur ECS: Certifié / Justifié / Par défaut", Value = "0")]
        public E_Statut_Donnees_Echangeur_ECS Statut_Donnees_Echangeur_ECS { get; set; }
        #endregion

        #region XML invisible
        /// <summary>
        /// Still serialized: with XmlSerializer, only [XmlIgnore] keeps a public read-write
        /// property out of the XML. The region name has no effect on output.
        /// </summary>
        [RentaRo_Property (Title = "La température de départ du réseau intergroupe", Value = "0")]
        public double Theta_In_Prim_Nom { get; set; }
        #endregion
        #endregion

        #region Membres de NORBEMEX_Donnees_Communes_ECS
        /// <summary>
        /// A flow used while the ECS exchanger is kept warm. It pairs with
        /// Theta_Out_Prim_Maintien_Echangeur_ECS below, which is the outlet temperature in that
        /// same mode.
        /// </summary>
        [RentaRo_Property (Title = "Débit de maintien en température d'un échangeur ECS", Value = "0")]
        public double q_Maintien_Echangeur_ECS { get; set; }

        #endregion

        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_X
        /// <summary>
        /// Held as a double although it counts modules. Nothing here checks that it is a whole
        /// number or greater than zero.
        /// </summary>
        [RentaRo_Property (Title = "Nombre de modules raccordés au réseau intergroupe", Value = "0")]
        public double Nb_Mod { get; set; }

        [RentaRo_Property (Title = "Température nominale de sortie du module en mode de maintien en température de l'échangeur ECS", Value = "0")]
        public double Theta_Out_Prim_Maintien_Echangeur_ECS { get; set; }
        #endregion

        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_ECS
        /// <summary>
        /// Thickness and conductivity together describe the exchanger insulation. Both default to
        /// 0, so an unset pair describes no insulation data at all.
        /// </summary>
        [RentaRo_Property (Title = "Epaisseur de l'isolant recouvrant l'échangeur ECS", Value = "0")]
        public double Ep_Iso_Echangeur_ECS { get; set; }

        [RentaRo_Property (Title = "Conductivité thermique de l'isolant recouvrant l'échangeur ECS", Value = "0")]
        public double Lambda_Iso_Echangeur_ECS { get; set; }

        /// <summary>
        /// Per-module pipe loss coefficient. It goes with L_ECS, the pipe length inside one module,
        /// not with the network lengths L_Vc and L_H_Vc.
        /// </summary>
        [RentaRo_Property (Title = "Coefficient de déperditions de tubes ECS dans un module", Value = "0")]
        public double U_ECS { get; set; }

        [RentaRo_Property (Title = "Longueur des tubes ECS dans un module", Value = "0")]
        public double L_ECS { get; set; }

        /// <summary>
        /// Shell insulation resistance of one module. It is distinct from Id_Position, which only
        /// says whether the module sits inside the heated volume.
        /// </summary>
        [RentaRo_Property (Title = "Résistance thermique de l'isolant inclus dans la coque d'un module d'appartement", Value = "0")]
        public double R_Module { get; set; }

        /// <summary>
        /// Running power. It pairs with P_Aux_Arret, the standby power of the same module; both are
        /// per module, not for the whole network.
        /// </summary>
        [RentaRo_Property (Title = "Puissance des auxiliaires de génération en fonctionnement d'un module", Value = "0")]
        public double P_Aux_Fct { get; set; }

        [RentaRo_Property (Title = "Puissance des auxiliaires de génération à l'arrêt d'un module", Value = "0")]
        public double P_Aux_Arret { get; set; }
        #endregion

        #region Variables exposées aux classes filles

        /// <summary>
        /// Le débit nominal du réseau intergroupe
        /// </summary>
        [RentaRo_Property(Title = "Débit nominal du réseau intergroupe", Value = "0")]
        public double q_Nom { get; set; }

        /// <summary>
        /// La somme des linéaires du réseau intergroupe en volume chauffé
        /// </summary>
        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé en volume chauffé", Value = "0")]
        public double L_Vc { get; set; }

        /// <summary>
        /// La somme des linéaires du réseau intergroupe hors volume chauffé
        /// </summary>
        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé hors volume chauffé", Value = "0")]
        public double L_H_Vc { get; set; }

        /// <summary>
        /// Longueur de réseau de distribution intergroupes situé en volume chauffé allant en horizontal de la gaine au MTA
        /// On prends en compte le fait que tous les modules puissent être géré (uniquement au chauffage donc les MTA sont 
        /// en CH)
        /// </summary>
        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé en volume chauffé allant en horizontal de la gaine au MTA", Value = "0")]
        public double L_Vc_gaine_MTA { get; set; }

        /// <summary>
        /// Longueur de réseau de distribution intergroupes situé hors volume chauffé allant en horizontal de la gaine au MTA
        /// </summary>
        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé hors volume chauffé allant en horizontal de la gaine au MTA", Value = "0")]
        public double L_H_Vc_gaine_MTA { get; set; }

        /// <summary>
        /// La puissance du circulateur du réseau intergroupes mixte (indicateur transitoire)
        /// </summary>
        [RentaRo_Property(Title = "Puissance du circulateur du réseau intergroupes mixte en W", Value = "0")]
        public double P_Aux { get; set; }

        /// <summary>
        /// La part des consommations d'auxiliaires qui seront transmises sous forme de chaleur au volume chauffé
        /// </summary>
        [RentaRo_Property(Title = "Part des consommations d'auxiliaires transmises au volume chauffé sous forme de chaleur", Value = "0")]
        public double P_Circ_Vc { get; set; }

        /// <summary>
        /// Le coefficient de déperditions linéaires du réseau intergroupes mixte en volume chauffé
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau sur sa fraction en volume chauffé en W/(m.K)", Value = "0")]
        public double U_Moy_Vc { get; set; }

        /// <summary>
        /// Le coefficient de déperditions linéaires du réseau intergroupes mixte hors volume chauffé
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau sur sa fraction hors volume chauffé en W/(m.K)", Value = "0")]
        public double U_Moy_H_Vc { get; set; }

        /// <summary>
        /// Le débit de fuite du réseau en m3/h
        /// </summary>
        [RentaRo_Property(Title = "Débit de fuite du réseau intergroupe en m3/h", Value = "0")]
        public double q_Resid { get; set; }

        /// <summary>
        /// Indice de génération
        /// </summary>
        [RentaRo_Link(Title = "Indice de génération", Link = "projet/generation")]
        public int Id_Gen { get; set; }

        /// <summary>
        /// Identifiant du PCAD associé
        /// Utilisé pour l'obtention des longueurs de tuyauteries associées aux zones de prélèvement
        /// </summary>
        [RentaRo_Link(Title="Identifiant du PCAD associé", Link="projet/pcad")]
        public int Id_PCAD { get; set; }

        /// <summary>
        /// Indice unique de la distribution intergroupe ECS
        /// </summary>
        [RentaRo_Property(Title ="Indice unique de la distribution intergroupe ECS")]
        public int Index { get; set; }

        /// <summary>
        /// Nom de la distribution intergroupe ECS
        /// </summary>
        [RentaRo_Property(Title ="Nom de la distribution intergroupe ECS")]
        public string Name { get; set; }

        /// <summary>
        /// Types du réseau de distribution intergroupe ECS
        /// </summary>
        [RentaRo_Property(Title = "Types du réseau de distribution intergroupe ECS")]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get; set; }
        #endregion

        /// <summary>
        /// Liste des classes filles : doit appeler les méthodes de la classe mère
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }
    }
}
