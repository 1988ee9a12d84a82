/*
 * Holds the input values of one intergroup hot-water distribution network as plain,
 * XML-serializable properties, with no calculation of its own. The class is exported to MEF under
 * IData_Distribution_Intergroupe_ECS_Extension, so any importer of that contract can receive an
 * instance. The constructor fixes the four enum choices, and the RentaRo attributes attach a title
 * and a default value string to each property. The nested enums map each member to a digit string
 * for XML and to a display label. The one list property is not serialized and has to be filled by
 * the caller.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Groupe_ECS;
using System.Xml.Serialization;

namespace T5_Elvilio_ModuleAppartement
{
    /// <summary>
    /// The XmlRoot name only sets the root element name in XML. Export is what lets a MEF container
    /// find the class when it composes parts that import the interface.
    /// </summary>
    [XmlRoot("T5_Elvilio_ModuleAppartement_ECS_Seul")]
    [Export(typeof(RT2012.Extensions.Distribution_Intergroupe_ECS.IData_Distribution_Intergroupe_ECS_Extension))]
    public class ModuleAppartementRT2012ECSData :  IData_Distribution_Intergroupe_ECS_Extension
    {
        /// <summary>
        /// The constructor's defaults match the Value strings of the four enum properties: "1" for
        /// Id_Fonction and "0" for the other three. Every double starts at 0, Name starts null and
        /// Dist_Second_ECS_Collection starts null.
        /// </summary>
        public ModuleAppartementRT2012ECSData()
        {
            // This assignment is needed because 0, the default of any enum field, is not a member
            // of E_Fonctionnement_Reseau_Intergroupe_Mixte. Without it the property would hold 0,
            // and XmlSerializer would throw when writing a value that no XmlEnum maps.
            this.Id_Fonction = E_Fonctionnement_Reseau_Intergroupe_Mixte.Fonctionnement_ECS_Seule;
            // This and the next two assignments set members whose value is 0, which equals the
            // field default. They change nothing at runtime but keep the defaults visible next to
            // the attribute values.
            this.Is_Maintenir_Temp_Reseau = E_Maintenir_Reseau_En_Temperature.Pas_De_Maintien_En_Temperature_Reseau;
            this.Id_Regulation_Circ = E_Mode_Regulation_Circulateur.Sans_Circulateur;
            this.Id_Position = E_Position_Module.Hors_Volume_Chauffe;
        }
        ~ModuleAppartementRT2012ECSData()
        {
            
        }

        #region Accesseurs

        /// <summary>
        /// Value "1" is the same digit that XmlEnum gives Fonctionnement_ECS_Seule, so the
        /// attribute default and the constructor default agree.
        /// </summary>
        [RentaRo_Property(Title = "Le mode de fonctionnement du réseau intergroupe mixte", Value = "1")]
        public E_Fonctionnement_Reseau_Intergroupe_Mixte Id_Fonction { get; set; }

        /// <summary>
        /// Although named like a flag, this is a two-member enum, so XML holds "0" or "1" rather
        /// than true or false.
        /// </summary>
        [RentaRo_Property(Title = "Le mode de fonctionnement du maintien de la température du réseau intergroupe mixte", Value = "0")]
        public E_Maintenir_Reseau_En_Temperature Is_Maintenir_Temp_Reseau { get; set; }

        [RentaRo_Property(Title = "Le mode de régulation du circulateur du réseau intergroupe mixte", Value = "0")]
        public E_Mode_Regulation_Circulateur Id_Regulation_Circ { get; set; }


        [RentaRo_Property(Title = "La position du module dans le local", Value = "0")]
        public E_Position_Module Id_Position { get; set; }

        #endregion

        #region Echangeur ECS
        [RentaRo_Property(Title = "Le coefficient d'ordre 2 qui caractérise l'échangeur", Value = "0")]
        public double a { get; set; }

        [RentaRo_Property(Title = "Le coefficient d'ordre 1 qui caractérise l'échangeur", Value = "0")]
        public double b { get; set; }

        [RentaRo_Property(Title = "Le coefficient d'ordre 0 qui caractérise l'échangeur", Value = "0")]
        public double c { get; set; }

        /// <summary>
        /// Value "0" corresponds to Par_Defaut, the only zero-valued member of
        /// E_Statut_Donnees_Echangeur_ECS.
        /// </summary>
        [RentaRo_Property(Title = "Définit le statut des données de l'échangeur ECS: Certifié / Justifié / Par défaut", Value = "0")]
        public E_Statut_Donnees_Echangeur_ECS Statut_Donnees_Echangeur_ECS { get; set; }

        [RentaRo_Property(Title = "La température de départ du réseau intergroupe", Value = "0")]
        public double Theta_In_Prim_Nom { get; set; }

        [RentaRo_Property(Title = "Débit de maintien en température d'un échangeur ECS", Value = "0")]
        public double q_Maintien_Echangeur_ECS { get; set; }

        [RentaRo_Property(Title = "Nombre de modules raccordés au réseau intergroupe", Value = "0")]
        public double Nb_Mod { get; set; }

        [RentaRo_Property(Title = "Température nominale de sortie du module en mode de maintien en température de l'échangeur ECS", Value = "0")]
        public double Theta_Out_Prim_Maintien_Echangeur_ECS { get; set; }

        [RentaRo_Property(Title = "Epaisseur de l'isolant recouvrant l'échangeur ECS", Value = "0")]
        public double Ep_Iso_Echangeur_ECS { get; set; }

        [RentaRo_Property(Title = "Conductivité thermique de l'isolant recouvrant l'échangeur ECS", Value = "0")]
        public double Lambda_Iso_Echangeur_ECS { get; set; }
        #endregion

        #region Reseau de distribution intergroupe mixte
        [RentaRo_Property(Title = "Coefficient de déperditions de tubes ECS dans un module", Value = "0")]
        public double U_ECS { get; set; }

        [RentaRo_Property(Title = "Longueur des tubes ECS dans un module", Value = "0")]
        public double L_ECS { get; set; }

        [RentaRo_Property(Title = "Résistance thermique de l'isolant inclus dans la coque d'un module d'appartement", Value = "0")]
        public double R_Module { get; set; }

        [RentaRo_Property(Title = "Puissance des auxiliaires de génération en fonctionnement d'un module", Value = "0")]
        public double P_Aux_Fct { get; set; }

        [RentaRo_Property(Title = "Puissance des auxiliaires de génération à l'arrêt d'un module", Value = "0")]
        public double P_Aux_Arret { get; set; }

        [RentaRo_Property(Title = "Débit nominal du réseau intergroupe", Value = "0")]
        public double q_Nom { get; set; }

        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé en volume chauffé", Value = "0")]
        public double L_Vc { get; set; }

        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé hors volume chauffé", Value = "0")]
        public double L_H_Vc { get; set; }

        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé en volume chauffé allant en horizontal de la gaine au MTA", Value = "0")]
        public double L_Vc_gaine_MTA { get; set; }

        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé hors volume chauffé allant en horizontal de la gaine au MTA", Value = "0")]
        public double L_H_Vc_gaine_MTA { get; set; }

        [RentaRo_Property(Title = "Puissance du circulateur du réseau intergroupes mixte en W", Value = "0")]
        public double P_Aux { get; set; }

        [RentaRo_Property(Title = "Part des consommations d'auxiliaires transmises au volume chauffé sous forme de chaleur", Value = "0")]
        public double P_Circ_Vc { get; set; }

        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau sur sa fraction en volume chauffé en W/(m.K)", Value = "0")]
        public double U_Moy_Vc { get; set; }

        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau sur sa fraction hors volume chauffé en W/(m.K)", Value = "0")]
        public double U_Moy_H_Vc { get; set; }

        [RentaRo_Property(Title = "Débit de fuite du réseau intergroupe en m3/h", Value = "0")]
        public double q_Resid { get; set; }

        #endregion
        #region Link
        /// <summary>
        /// Both link properties are plain Int32 values, so they read 0 until a caller assigns them.
        /// The Link path names the project collection each one refers to.
        /// </summary>
        [RentaRo_Link(Title = "Indice de génération", Link = "projet/generation")]
        public Int32 Id_Gen { get; set; }

        [RentaRo_Link(Title = "Identifiant du PCAD associé", Link = "projet/pcad")]
        public Int32 Id_PCAD { get; set; }
        #endregion Link
        #region RT2012.Extensions.IRT_Data_Distribution_Intergroupe_ECS Membres

        /// <summary>
        /// Index and Name have no Value in their attributes, so a fresh instance has Index 0 and
        /// Name null.
        /// </summary>
        [RentaRo_Property(Title = "Indice unique de la distribution intergroupe ECS")]
        public Int32 Index { get; set; }


        [RentaRo_Property(Title = "Nom de la distribution intergroupe ECS")]
        public String Name { get; set; }

        /// <summary>
        /// XmlIgnore skips this list both when writing and when reading. After deserialization it
        /// keeps the constructor's null, so code that reads it must assign a list first or check
        /// for null.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }


        [RentaRo_Property(Title = "Types du réseau de distribution intergroupe ECS")]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get; set; }

        #endregion

        #region Enumération

        /// <summary>
        /// E_Fonctionnement_Reseau_Intergroupe_Mixte
        /// </summary>
        public enum E_Fonctionnement_Reseau_Intergroupe_Mixte
        {
            /// <summary>
            /// The members of all five enums give XmlEnum the same digit as their numeric value, so
            /// XML stores "1", "2" or "3" instead of member names. RentaRo_Enum supplies the label
            /// shown for each choice. The order of the two attributes on a member has no effect.
            /// </summary>
            [RentaRo_Enum("Fonctionnement en ECS seule")]
            [XmlEnum("1")]
            Fonctionnement_ECS_Seule = 1,
            [XmlEnum("2")]
            [RentaRo_Enum("Fonctionnement en ECS et Chauffage direct")]
            Fonctionnement_ECS_Chauffage_Direct = 2,
            [XmlEnum("3")]
            [RentaRo_Enum("Fonctionnement en ECS et Chauffage indirect")]
            Fonctionnement_ECS_Chauffage_Indirect = 3
        }

        /// <summary>
        /// E_Maintenir_Reseau_En_Temperature
        /// </summary>
        public enum E_Maintenir_Reseau_En_Temperature
        {
            /// <summary>
            /// Value 0 means no temperature maintenance of the network, and it is both the
            /// constructor default and the enum's zero default.
            /// </summary>
            [RentaRo_Enum("Pas de maintien en température du réseau intergroupe")]
            [XmlEnum("0")]
            Pas_De_Maintien_En_Temperature_Reseau = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("Maintien en température du réseau intergroupe")]
            Maintien_En_Temperature_Reseau = 1
        }

        /// <summary>
        /// E_Mode_Regulation_Circulateur
        /// </summary>
        public enum E_Mode_Regulation_Circulateur
        {
            /// <summary>
            /// Four regulation modes are defined here. Sans_Circulateur (0) is the default, while
            /// values 1 to 3 choose constant speed, or variable speed with constant or varying
            /// differential pressure.
            /// </summary>
            [RentaRo_Enum("Pas de circulateur")]
            [XmlEnum("0")]
            Sans_Circulateur = 0,
            [RentaRo_Enum("Régulation du circulateur à vitesse constante")]
            [XmlEnum("1")]
            Regulation_Circulateur_Vitesse_Cste = 1,
            [XmlEnum("2")]
            [RentaRo_Enum("Régulation du circulateur à vitesse variable et maintien du réseau à une pression différentielle")]
            Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste = 2,
            [XmlEnum("3")]
            [RentaRo_Enum("Régulation du circulateur à vitesse variable et variation de la pression différentielle du réseau")]
            Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var = 3
        }

        /// <summary>
        /// E_Position_Module
        /// </summary>
        public enum E_Position_Module
        {
            /// <summary>
            /// Hors_Volume_Chauffe has the value 0, so an instance built by XmlSerializer without a
            /// position element still reads as outside the heated volume.
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_Enum("Hors volume chauffé")]
            Hors_Volume_Chauffe = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("Dans volume chauffé")]
            Dans_Volume_Chauffe = 1
        }

        /// <summary>
        /// E_Statut_Donnees_Echangeur_ECS
        /// </summary>
        public enum E_Statut_Donnees_Echangeur_ECS
        {
            /// <summary>
            /// Only two statuses exist, 0 for Par_Defaut and 1 for Declare, so any other number
            /// read from XML fails to map to a member during deserialization.
            /// </summary>
            [RentaRo_Enum("Par défaut")]
            [XmlEnum("0")]
            Par_Defaut = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("Déclaré")]
            Declare = 1
        }

        #endregion

    }
}
