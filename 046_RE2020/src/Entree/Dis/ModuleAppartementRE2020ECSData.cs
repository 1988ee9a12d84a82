/*
 * Holds the inputs of one intergroup ECS distribution as a plain property bag with no behaviour of
 * its own. It is exported through MEF as an IData_Distribution_Intergroupe_ECS_Extension.
 * XmlSerializer reads and writes it under the root element T5_Elvilio_ModuleAppartement_ECS_Seul,
 * writing each nested enum as the digit string in its XmlEnum attribute. The constructor sets the
 * four enum properties before XmlSerializer assigns element values, so any element missing from
 * the XML keeps that default. RentaRo attributes give each property a title and a default Value
 * string, and nothing in the class checks ranges or units.
 */
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using System.ComponentModel.Composition;
using System.Collections.Generic;


namespace RE2020.Entree.Dis
{
    /// <summary>
    /// Extension de la distribution intergroupe ECS pour le module Appartement RE2020
    /// </summary>
    [Export(typeof(IData_Distribution_Intergroupe_ECS_Extension))]
    [XmlRootAttribute("T5_Elvilio_ModuleAppartement_ECS_Seul")]
    public class ModuleAppartementRE2020ECSData : IData_Distribution_Intergroupe_ECS_Extension, IRT_Data_Distribution_Intergroupe_ECS
    {
        #region Enum

        // Déclaration du mode de fonctionnement en ECS du réseau intergroupe ECS 
        public enum E_Fonctionnement_Reseau_Intergroupe_Mixte
        {
            /// <summary>
            /// Written and read as the text "1". This enum has no member with value 0, so
            /// default(E_Fonctionnement_Reseau_Intergroupe_Mixte) matches none of its names. Text
            /// other than the listed digits makes XmlSerializer fail when reading.
            /// </summary>
            [XmlEnum("1"), RentaRo_EnumAttribute("Fonctionnement en ECS seule")]
            Fonctionnement_ECS_Seule = 1,
            [XmlEnum("2"), RentaRo_EnumAttribute("Fonctionnement en ECS et Chauffage direct")]
            Fonctionnement_ECS_Chauffage_Direct = 2,
            [XmlEnum("3"), RentaRo_EnumAttribute("Fonctionnement en ECS et Chauffage indirect")]
            Fonctionnement_ECS_Chauffage_Indirect = 3
        }

        // Déclaration du mode de maintenir en température le réseau intergroupe mixte 
        public enum E_Maintenir_Reseau_En_Temperature
        {
            /// <summary>
            /// The values 0 and 1 act as a yes/no switch for keeping the network warm. 0 is the
            /// constructor default and is written as "0".
            /// </summary>
            [XmlEnum("0"), RentaRo_EnumAttribute("Pas de maintien en température du réseau intergroupe")]
            Pas_De_Maintien_En_Temperature_Reseau = 0,
            [XmlEnum("1"), RentaRo_EnumAttribute("Maintien en température du réseau intergroupe")]
            Maintien_En_Temperature_Reseau = 1,
        }

        // Déclaration du mode de Régulation circulateur du réseau intergroupe
        public enum E_Mode_Regulation_Circulateur
        {
            /// <summary>
            /// 0 means the network has no circulator. It is the constructor default, so a freshly
            /// built instance writes "0" here.
            /// </summary>
            [XmlEnum("0"), RentaRo_EnumAttribute("Pas de circulateur")]
            Sans_Circulateur = 0,

            [XmlEnum("1"), RentaRo_EnumAttribute("Régulation du circulateur à vitesse constante")]
            Regulation_Circulateur_Vitesse_Cste = 1,

            /// <summary>
            /// Values 2 and 3 both mean variable speed. They differ only in whether the network
            /// differential pressure is held constant (2) or allowed to vary (3).
            /// </summary>
            [XmlEnum("2"), RentaRo_EnumAttribute("Régulation du circulateur à vitesse variable et maintien du réseau à une pression différentielle")]
            Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste = 2,

            [XmlEnum("3"), RentaRo_EnumAttribute("Régulation du circulateur à vitesse variable et variation de la pression différentielle du réseau")]
            Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var = 3,
        }

        // Déclaration de la position du module dans le local
        public enum E_Position_Module
        {
            /// <summary>
            /// Position is stored as "0" for outside and "1" for inside the heated volume. The
            /// constructor starts at outside.
            /// </summary>
            [XmlEnum("0"), RentaRo_EnumAttribute("Hors volume chauffé")]
            Hors_Volume_Chauffe = 0,
            [XmlEnum("1"), RentaRo_EnumAttribute("Dans volume chauffé")]
            Dans_Volume_Chauffe = 1
        }

        // Déclaration du statut des données de l'échangeur ECS
        public enum E_Statut_Donnees_Echangeur_ECS
        {
            [XmlEnum("0"), RentaRo_EnumAttribute("Par défaut")]
            Par_Defaut = 0,
            [XmlEnum("1"), RentaRo_EnumAttribute("Déclaré")]
            Declare = 1
        }

        #endregion Enum


        /// <summary>
        /// Public parameterless constructor, which XmlSerializer and MEF instantiation both need.
        /// XmlSerializer runs it first and then assigns only the elements present in the XML, so
        /// these four values survive for absent elements.
        /// </summary>
        public ModuleAppartementRE2020ECSData()
        {
            // Set explicitly because the property would otherwise hold 0, which is not a named
            // member. XmlSerializer refuses to write an enum value with no XmlEnum mapping, so an
            // instance left at 0 could not be saved.
            Id_Fonction = E_Fonctionnement_Reseau_Intergroupe_Mixte.Fonctionnement_ECS_Seule;
            // The next three defaults are all 0, equal to the enum defaults, and agree with the
            // Value "0" in each property's RentaRo attribute.
            Is_Maintenir_Temp_Reseau = E_Maintenir_Reseau_En_Temperature.Pas_De_Maintien_En_Temperature_Reseau;
            Id_Regulation_Circ = E_Mode_Regulation_Circulateur.Sans_Circulateur;
            Id_Position = E_Position_Module.Hors_Volume_Chauffe;
        }
        /// <summary>
        ///   Destructeur d'une instance de la classe. </summary>
        ///////////////////////////////////////////////////////////////////////////
        ~ModuleAppartementRE2020ECSData()
        {
        }



        #region Déclarations

        #region ExigencesBesoinsInformation

        // Mode de fonctionnement du réseau intergroupe 
        [RentaRo_PropertyAttribute(Title = "Le mode de fonctionnement du réseau intergroupe mixte", Value = "1")]
        public E_Fonctionnement_Reseau_Intergroupe_Mixte Id_Fonction { get; set; }

        [RentaRo_PropertyAttribute(Title = "Le mode de fonctionnement du maintien de la température du réseau intergroupe mixte", Value = "0")]
        public E_Maintenir_Reseau_En_Temperature Is_Maintenir_Temp_Reseau { get; set; }

        [RentaRo_PropertyAttribute(Title = "Le mode de régulation du circulateur du réseau intergroupe mixte", Value = "0")]
        public E_Mode_Regulation_Circulateur Id_Regulation_Circ { get; set; }

        [RentaRo_PropertyAttribute(Title = "La position du module dans le local", Value = "0")]
        public E_Position_Module Id_Position { get; set; }

        /// <summary>
        /// a, b and c are plain doubles with no validation. Like the other doubles below, they stay
        /// 0 until set or read, matching the Value "0" of their attributes.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Le coefficient d'ordre 2 qui caractérise l'échangeur", Value = "0")]
        public double a { get; set; }

        [RentaRo_PropertyAttribute(Title = "Le coefficient d'ordre 1 qui caractérise l'échangeur", Value = "0")]
        public double b { get; set; }

        [RentaRo_PropertyAttribute(Title = "Le coefficient d'ordre 0 qui caractérise l'échangeur", Value = "0")]
        public double c { get; set; }

        /// <summary>
        /// Stored as "0" (Par_Defaut) or "1" (Declare), the only two members. The constructor does
        /// not set it, so a new instance starts at Par_Defaut through the zero default.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Définit le statut des données de l'échangeur ECS: Certifié / Justifié / Par défaut", Value = "0")]
        public E_Statut_Donnees_Echangeur_ECS Statut_Donnees_Echangeur_ECS { get; set; }

        #endregion ExigencesBesoinsInformation

        /// <summary>
        /// A double taken straight from its XML element. A value of 0 may mean the element was
        /// absent or was explicitly zero, and this class cannot tell the two apart.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "La température de départ du réseau intergroupe", Value = "0")]
        public double Theta_In_Prim_Nom { get; set; }

        [RentaRo_PropertyAttribute(Title = "Débit de maintien en température d'un échangeur ECS", Value = "0")]
        public double q_Maintien_Echangeur_ECS { get; set; }

        /// <summary>
        /// Stored as a double; this class neither rounds nor checks it.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Nombre de modules raccordés au réseau intergroupe", Value = "0")]
        public double Nb_Mod { get; set; }

        [RentaRo_PropertyAttribute(Title = "Température nominale de sortie du module en mode de maintien en température de l'échangeur ECS", Value = "0")]
        public double Theta_Out_Prim_Maintien_Echangeur_ECS { get; set; }

        /// <summary>
        /// Insulation thickness and conductivity are kept as separate fields, and no derived
        /// resistance is computed in this class.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Epaisseur de l'isolant recouvrant l'échangeur ECS", Value = "0")]
        public double Ep_Iso_Echangeur_ECS { get; set; }

        [RentaRo_PropertyAttribute(Title = "Conductivité thermique de l'isolant recouvrant l'échangeur ECS", Value = "0")]
        public double Lambda_Iso_Echangeur_ECS { get; set; }

        /// <summary>
        /// U_ECS and L_ECS sit side by side, but this class does not combine them.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Coefficient de déperditions de tubes ECS dans un module", Value = "0")]
        public double U_ECS { get; set; }

        [RentaRo_PropertyAttribute(Title = "Longueur des tubes ECS dans un module", Value = "0")]
        public double L_ECS { get; set; }

        [RentaRo_PropertyAttribute(Title = "Résistance thermique de l'isolant inclus dans la coque d'un module d'appartement", Value = "0")]
        public double R_Module { get; set; }

        /// <summary>
        /// Running and stopped auxiliary powers are separate fields, and this class does not choose
        /// between them.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Puissance des auxiliaires de génération en fonctionnement d'un module", Value = "0")]
        public double P_Aux_Fct { get; set; }

        [RentaRo_PropertyAttribute(Title = "Puissance des auxiliaires de génération à l'arrêt d'un module", Value = "0")]
        public double P_Aux_Arret { get; set; }

        [RentaRo_PropertyAttribute(Title = "Débit nominal du réseau intergroupe", Value = "0")]
        public double q_Nom { get; set; }

        /// <summary>
        /// Network length is split between inside (L_Vc) and outside (L_H_Vc) the heated volume.
        /// The two MTA fields below hold horizontal gaine-to-MTA lengths with the same
        /// inside/outside split.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Longueur de réseau de distribution intergroupes situé en volume chauffé", Value = "0")]
        public double L_Vc { get; set; }

        [RentaRo_PropertyAttribute(Title = "Longueur de réseau de distribution intergroupes situé hors volume chauffé", Value = "0")]
        public double L_H_Vc { get; set; }

        [RentaRo_PropertyAttribute(Title = "Longueur de réseau de distribution intergroupes situé en volume chauffé allant en horizontal de la gaine au MTA", Value = "0")]
        public double L_Vc_gaine_MTA { get; set; }

        [RentaRo_PropertyAttribute(Title = "Longueur de réseau de distribution intergroupes situé hors volume chauffé allant en horizontal de la gaine au MTA", Value = "0")]
        public double L_H_Vc_gaine_MTA { get; set; }

        /// <summary>
        /// The title gives watts; the value is stored as entered, with no conversion.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Puissance du circulateur du réseau intergroupes mixte en W", Value = "0")]
        public double P_Aux { get; set; }

        /// <summary>
        /// A share with no range check; the class keeps any double, including values outside 0 to
        /// 1.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Part des consommations d'auxiliaires transmises au volume chauffé sous forme de chaleur", Value = "0")]
        public double P_Circ_Vc { get; set; }

        /// <summary>
        /// U_Moy_Vc and U_Moy_H_Vc follow the same inside/outside split as L_Vc and L_H_Vc. Their
        /// titles give the unit W/(m.K).
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Coefficient de déperdition linéaire moyen du réseau sur sa fraction en volume chauffé en W/(m.K)", Value = "0")]
        public double U_Moy_Vc { get; set; }

        [RentaRo_PropertyAttribute(Title = "Coefficient de déperdition linéaire moyen du réseau sur sa fraction hors volume chauffé en W/(m.K)", Value = "0")]
        public double U_Moy_H_Vc { get; set; }

        /// <summary>
        /// The title gives m3/h; the value is stored unchanged.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Débit de fuite du réseau intergroupe en m3/h", Value = "0")]
        public double q_Resid { get; set; }

        /// <summary>
        /// Indice de génération 
        ///</summary>
        [RentaRo_LinkAttribute(Title = "Indice de génération", Link = "projet/generation")]
        public int Id_Gen { get; set; }

        /// <summary>
        /// Identifiant de la distribution primaire associée à la distribution intergroupe
        /// </summary>
        [RentaRo_LinkAttribute(Title = "Identifiant du PCAD associé", Link = "projet/pcad")]
        public int Id_PCAD { get; set; }

        /// <summary>
        /// L'indice unique de la distribution intergroupe ECS
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Indice unique de la distribution intergroupe ECS")]
        public int Index { get; set; }

        /// <summary>
        /// Le nom de la distribution intergroupe ECS
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Nom de la distribution intergroupe ECS")]
        public string Name { get; set; }

        /// <summary>
        /// Les types du réseau de distribution intergroupe ECS
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Types du réseau de distribution intergroupe ECS")]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get; set; }

        #endregion Déclarations

        /// <summary>
        /// XmlIgnore keeps this list out of the XML. No initializer or constructor sets it, so it
        /// is null after construction or deserialization until assigned.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }

        /// <summary>
        /// Has no XmlIgnore, so XmlSerializer writes and reads it as an element. Unlike the
        /// properties above, it carries no RentaRo attribute.
        /// </summary>
        public int TypeSortieExcel { get; set; }
    }
}
