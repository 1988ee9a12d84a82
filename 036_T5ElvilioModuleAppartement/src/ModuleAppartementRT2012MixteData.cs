/*
 * Describes the input data of a mixed intergroup distribution for apartment modules, where one
 * network carries both domestic hot water and heating. The class is exported through MEF under
 * IData_Distribution_Intergroupe_Mixte_Extension and serializes to XML under the root
 * T5_Elvilio_ModuleAppartement_Mixte. It also implements the heating and ECS intergroup data
 * interfaces, so one object can be handed to either side. Nested enums fix the allowed choices and
 * their XML codes, and the properties carry RentaRo titles and default values for the module's
 * exchangers, pipes, circulator and network. Its only logic is the forwarding done by the explicit
 * Index and Name members.
 */
using System;
using System.Collections.Generic;

using System.ComponentModel.Composition;
using System.Xml.Serialization;


using RT2012.Extensions;
using RT2012.Extensions.Enums;


using RT2012.Extensions.Distribution_Intergroupe_Mixte;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;

using RT2012.Extensions.Base;
using RentaRo;


namespace T5_Elvilio_ModuleAppartement
{
    #region ModuleAppartementRT2012MixteData
    /// <summary>
    /// The XmlRoot name fixes the root element name in saved files; renaming it would stop existing
    /// files from deserializing into this type.
    /// </summary>
    [Export(typeof(IData_Distribution_Intergroupe_Mixte_Extension))]
    [XmlRoot("T5_Elvilio_ModuleAppartement_Mixte")]
    public class ModuleAppartementRT2012MixteData : IData_Distribution_Intergroupe_Mixte_Extension, NORBEMEX_Data_Distribution_Intergroupe_Chaud, NORBEMEX_Data_Distribution_Intergroupe_ECS
    {
        #region Enumérations
        /// <summary>
        /// Members start at 2: Direct is serialized as "2" and Indirect as "3", matching their
        /// numeric values.
        /// </summary>
        public enum E_Fonctionnement_Reseau_Intergroupe_Mixte
        {
            [RentaRo_Enum("Fonctionnement en ECS et Chauffage direct")]
            [XmlEnum("2")]
            Fonctionnement_ECS_Chauffage_Direct = 2,

            [RentaRo_Enum("Fonctionnement en ECS et Chauffage indirect")]
            [XmlEnum("3")]
            Fonctionnement_ECS_Chauffage_Indirect = 3
        }

        /// <summary>
        /// Position of the module relative to the heated volume, written to XML as "0" for outside
        /// and "1" for inside; the default value 0 means outside.
        /// </summary>
        public enum E_Position_Module
        {
            [XmlEnum("0")]
            [RentaRo_Enum("Hors volume chauffé")]
            Hors_Volume_Chauffe = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("Dans volume chauffé")]
            Dans_Volume_Chauffe = 1
        }

        /// <summary>
        /// The two-state flags follow one pattern: member 0 means no, member 1 means yes, and the
        /// XmlEnum code is that number as text, so saved files store digits rather than member
        /// names.
        /// </summary>
        public enum E_Maintenir_Reseau_En_Temperature_ECS
        {
            [XmlEnum("0")]
            [RentaRo_Enum("Pas de maintien en température de l'échangeur ECS")]
            Pas_De_Maintien_En_Temperature_Reseau_ECS = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("Maintien en température de l'échangeur ECS")]
            Maintien_En_Temperature_Reseau_ECS = 1
        }

        /// <summary>
        /// The same choice for the heating exchanger; its title says it matters only in direct mode
        /// (Id_Fonction set to Direct).
        /// </summary>
        public enum E_Maintenir_Reseau_En_Temperature_CH
        {
            [XmlEnum("0")]
            [RentaRo_Enum("Pas de maintien en température de l'échangeur CH")]
            Pas_De_Maintien_En_Temperature_Reseau_CH = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("Maintien en température de l'échangeur CH")]
            Maintien_En_Temperature_Reseau_CH = 1
        }

        /// <summary>
        /// Records whether hot water and heating can be produced at the same moment; 0 means they
        /// cannot.
        /// </summary>
        public enum E_Production_ECS_Et_CH
        {
            [XmlEnum("0")]
            [RentaRo_Enum("Pas de production simultanée d'ECS et de chauffage")]
            Pas_De_Production_ECS_Et_CH = 0,
            [RentaRo_Enum("Production simultanée d'ECS et de chauffage")]
            [XmlEnum("1")]
            Production_ECS_Et_CH = 1
        }

        /// <summary>
        /// Tells whether the ECS exchanger coefficients a, b and c are default or declared values.
        /// </summary>
        public enum E_Statut_Donnees_Echangeur_ECS
        {
            [XmlEnum("0")]
            [RentaRo_Enum("Par défaut")]
            Par_Defaut = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("Déclaré")]
            Declare = 1
        }

        /// <summary>
        /// The same status choice, for the CH exchanger coefficients a_CH, b_CH and c_CH.
        /// </summary>
        public enum E_Statut_Donnees_Echangeur_CH
        {
            [RentaRo_Enum("Par défaut")]
            [XmlEnum("0")]
            Par_Defaut = 0,
            [RentaRo_Enum("Déclaré")]
            [XmlEnum("1")]
            Declare = 1
        }

        /// <summary>
        /// Circulator control, coded 0 to 3: no circulator, constant speed, variable speed with
        /// constant differential pressure, and variable speed with varying differential pressure.
        /// </summary>
        public enum E_Mode_Regulation_Circulateur
        {
            [XmlEnum("0")]
            [RentaRo_Enum("Pas de circulateur")]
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
        #endregion

        #region IRT_Import_Data_Mixte Membres
        /// <summary>
        /// Id_Gen and Id_PCAD are tagged as links to the project's generation and PCAD entries
        /// rather than as plain properties.
        /// </summary>
        [RentaRo_Link(Title = "Indice de génération", Link = "projet/generation")]
        public int Id_Gen
        { get; set; }

        /// <summary>
        /// The public Index and Name hold the values. The explicit NORBEMEX_Data_Base members below
        /// read and write them, so both views always show the same value.
        /// </summary>
        [RentaRo_Property(Title = "Indice unique de la distribution intergroupe mixte")]
        public int Index
        { get; set; }

        [RentaRo_Property(Title = "Nom de la distribution intergroupe mixte")]
        public string Name
        { get; set; }
        #endregion

        #region IRT_Data_Distribution_Intergroupe_Chaud Membres
        /// <summary>
        /// Explicit implementation for callers that see the object as NORBEMEX_Data_Base; for
        /// example, setting it to 5 through that interface makes the public Index 5 as well.
        /// </summary>
        [RentaRo_Property(Title = "Indice unique de la distribution intergroupe mixte")]
        int NORBEMEX_Data_Base.Index
        {
            get
            {
                return Index;
            }
            set
            {
                Index = value;
            }
        }

        /// <summary>
        /// Forwards to the public Name in the same way, null included.
        /// </summary>
        [RentaRo_Property(Title = "Nom de la distribution intergroupe mixte")]
        string NORBEMEX_Data_Base.Name
        {
            get
            {
                return Name;
            }
            set
            {
                Name = value;
            }
        }

        /// <summary>
        /// Chooses direct or indirect operation; several CH properties below say in their titles
        /// that they are used only in direct mode.
        /// </summary>
        [RentaRo_Property(
                Title = "Le mode de fonctionnement du réseau intergroupe mixte",
                Value = "1"
            )]
        public E_Fonctionnement_Reseau_Intergroupe_Mixte Id_Fonction
        {
            get;
            set;
        }

        /// <summary>
        /// The maintain-temperature flags pair with q_Maintien_Echangeur_ECS/CH and
        /// Theta_Out_Prim_Maintien_Echangeur_ECS/CH. Going by their titles, those give the flow and
        /// the outlet temperature while an exchanger is kept warm.
        /// </summary>
        [RentaRo_Property(Title = "Indicateur de maintien en température de l'échangeur ECS", Value = "0")]
        public E_Maintenir_Reseau_En_Temperature_ECS Is_Maintenir_Temp_ECS
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Indicateur de maintien en température de l'échangeur CH [MODE DIRECT UNIQUEMENT]", Value = "0")]
        public E_Maintenir_Reseau_En_Temperature_CH Is_Maintenir_Temp_CH
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "La position du module dans le local", Value = "0")]
        public E_Position_Module Id_Position
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Le mode de régulation du circulateur du réseau intergroupe mixte", Value = "0")]
        public E_Mode_Regulation_Circulateur Id_Regulation_Circ
        {
            get;
            set;
        }

        /// <summary>
        /// a, b and c are titled as the order 2, 1 and 0 coefficients of the ECS exchanger. Nothing
        /// in this class evaluates them, and each has an attribute default of 0.
        /// </summary>
        [RentaRo_Property(Title = "Le coefficient d'ordre 2 qui caractérise l'échangeur ECS : a", Value = "0")]
        public double a
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Le coefficient d'ordre 1 qui caractérise l'échangeur ECS : b", Value = "0")]
        public double b
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Le coefficient d'ordre 0 qui caractérise l'échangeur ECS : c", Value = "0")]
        public double c
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Définit le statut des données de l'échangeur ECS: Certifié / Justifié / Par défaut", Value = "0")]
        public E_Statut_Donnees_Echangeur_ECS Statut_Donnees_Echangeur_ECS
        {
            get;
            set;
        }

        /// <summary>
        /// The CH coefficients mirror a, b and c for the heating exchanger and, per their titles,
        /// apply only in direct mode.
        /// </summary>
        [RentaRo_Property(Title = "Le coefficient d'ordre 2 qui caractérise l'échangeur CH [MODE DIRECT UNIQUEMENT] : a", Value = "0")]
        public double a_CH
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Le coefficient d'ordre 1 qui caractérise l'échangeur CH [MODE DIRECT UNIQUEMENT] : b", Value = "0")]
        public double b_CH
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Le coefficient d'ordre 0 qui caractérise l'échangeur CH [MODE DIRECT UNIQUEMENT] : c", Value = "0")]
        public double c_CH
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Définit le statut des données de l'échangeur CH: Certifié / Justifié / Par défaut", Value = "0")]
        public E_Statut_Donnees_Echangeur_CH Statut_Donnees_Echangeur_CH
        {
            get;
            set;
        }

        /// <summary>
        /// Nominal supply temperature of the mixed network; its title gives no unit.
        /// </summary>
        [RentaRo_Property(Title = "Température nominale de départ du réseau intergroupe mixte", Value = "0")]
        public double Theta_In_Prim_Nom
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Débit de maintien en température d'un échangeur ECS", Value = "0")]
        public double q_Maintien_Echangeur_ECS
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Débit de maintien en température d'un échangeur CH [MODE DIRECT UNIQUEMENT]", Value = "0")]
        public double q_Maintien_Echangeur_CH
        {
            get;
            set;
        }

        /// <summary>
        /// Declared as a double although it counts modules, so fractional values are stored exactly
        /// as given.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de modules raccordés au réseau intergroupe", Value = "0")]
        public double Nb_Mod
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Température nominale de sortie du module en mode de maintien en température de l'échangeur ECS", Value = "0")]
        public double Theta_Out_Prim_Maintien_Echangeur_ECS
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Température nominale de sortie du module en mode de maintien en température de l'échangeur CH [MODE DIRECT UNIQUEMENT]", Value = "0")]
        public double Theta_Out_Prim_Maintien_Echangeur_CH
        {
            get;
            set;
        }

        /// <summary>
        /// Insulation thickness and conductivity come in ECS and CH pairs; together with the U and
        /// L pipe values below, they describe the losses inside one module.
        /// </summary>
        [RentaRo_Property(Title = "Epaisseur de l'isolant recouvrant l'échangeur ECS", Value = "0")]
        public double Ep_Iso_Echangeur_ECS
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Conductivité thermique de l'isolant recouvrant l'échangeur ECS", Value = "0")]
        public double Lambda_Iso_Echangeur_ECS
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Epaisseur de l'isolant recouvrant l'échangeur CH [MODE DIRECT UNIQUEMENT]", Value = "0")]
        public double Ep_Iso_Echangeur_CH
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Conductivité thermique de l'isolant recouvrant l'échangeur CH [MODE DIRECT UNIQUEMENT]", Value = "0")]
        public double Lambda_Iso_Echangeur_CH
        {
            get;
            set;
        }

        /// <summary>
        /// Each U/L pair gives a linear loss coefficient and a pipe length for one kind of tube in
        /// a module; only U_Mixte states its unit, W/(m.K).
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de déperditions de tubes ECS dans un module", Value = "0")]
        public double U_ECS
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Longueur des tubes ECS dans un module", Value = "0")]
        public double L_ECS
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Coefficient de déperdition des tubes mixtes dans un module en W/(m.K)", Value = "0")]
        public double U_Mixte
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Longueur des tubes mixtes dans un module", Value = "0")]
        public double L_Mixte
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Coefficient de déperdition des tubes chauffage dans un module", Value = "0")]
        public double U_Chauffage
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Longueur des tubes chauffage dans un module", Value = "0")]
        public double L_Chauffage
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Résistance thermique de l'isolant inclus dans la coque d'un module d'appartement", Value = "0")]
        public double R_Module
        {
            get;
            set;
        }

        /// <summary>
        /// Auxiliary power of one module while running and while stopped.
        /// </summary>
        [RentaRo_Property(Title = "Puissance des auxiliaires de génération en fonctionnement d'un module", Value = "0")]
        public double P_Aux_Fct
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Puissance des auxiliaires de génération à l'arrêt d'un module", Value = "0")]
        public double P_Aux_Arret
        {
            get;
            set;
        }

        /// <summary>
        /// Nominal and residual network flows; only q_Resid states a unit, m3/h.
        /// </summary>
        [RentaRo_Property(Title = "Débit nominal du réseau intergroupe", Value = "0")]
        public double q_Nom
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Débit résiduel du réseau intergroupe en m3/h", Value = "0")]
        public double q_Resid
        {
            get;
            set;
        }

        /// <summary>
        /// Defaults to 0, meaning no simultaneous production.
        /// </summary>
        [RentaRo_Property(Title = "Indicateur de production simultanée d'ECS et de chauffage", Value = "0")]
        public E_Production_ECS_Et_CH Is_prod_ECS_CH
        {
            get;
            set;
        }

        /// <summary>
        /// Uses RT2012.Extensions.Enums.RT_Type_Prim, unlike the Type_Prim of the regulation class,
        /// which is RT_Type_2nd.
        /// </summary>
        [RentaRo_Property(
    Title = "Type de réseau de distribution intergroupe chaud")]
        public RT2012.Extensions.Enums.RT_Type_Prim Type_Prim
        { get; set; }

        [RentaRo_Link(Title = "Identifiant du PCAD associé", Link = "projet/pcad")]
        public int Id_PCAD
        { get; set; }

        /// <summary>
        /// These four lengths split the intergroup network into heated and unheated parts, counting
        /// the horizontal runs from the shaft to the module separately. U_Moy_Vc, U_Moy_H_Vc and
        /// the two Gaines_Modules coefficients below give the matching losses.
        /// </summary>
        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé en volume chauffé", Value = "0")]
        public double L_Vc
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé hors volume chauffé", Value = "0")]
        public double L_H_Vc
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé en volume chauffé allant en horizontal de la gaine au MTA", Value = "0")]
        public double L_Vc_gaine_MTA
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupes situé hors volume chauffé allant en horizontal de la gaine au MTA", Value = "0")]
        public double L_H_Vc_gaine_MTA
        {
            get;
            set;
        }

        /// <summary>
        /// Circulator power; P_Circ_Vc then gives, per its title, the share of auxiliary
        /// consumption released as heat into the heated volume.
        /// </summary>
        [RentaRo_Property(Title = "Puissance du circulateur du réseau intergroupes mixte", Value = "0")]
        public double P_Aux
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Part des consommations d'auxiliaires transmise sous forme de chaleur au volume chauffé", Value = "0")]
        public double P_Circ_Vc
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau sur sa fraction chauffée", Value = "0")]
        public double U_Moy_Vc
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau sur sa fraction hors volume chauffé", Value = "0")]
        public double U_Moy_H_Vc
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau gaines MTA sur sa fraction en volume chauffé", Value = "0")]
        public double U_Moy_Vc_Gaines_Modules
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau gaines MTA sur sa fraction hors volume chauffé", Value = "0")]
        public double U_Moy_H_Vc_Gaines_Modules
        {
            get;
            set;
        }

        /// <summary>
        /// Temperature drop of the mixed network while it is kept warm outside module use.
        /// </summary>
        [RentaRo_Property(Title = "Chute de température lors du maintien en température du réseau mixte hors utilisation des MTA", Value = "0")]
        public double Delta_reseau_mixte_maintien_temperature
        {
            get;
            set;
        }

        /// <summary>
        /// Both collections below are XmlIgnore, so a deserialized object has them null until code
        /// assigns them.
        /// </summary>
        [XmlIgnore]
        public List<RT2012.Extensions.Distribution_Groupe_ECS.NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection
        {
            get;
            set;
        }

        [XmlIgnore]
        public RT2012.Extensions.Distribution_Intergroupe_Chaud.NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud
        {
            get; set;
        }

        #endregion

        /// <summary>
        /// Lies outside the interface regions but is still serialized, since it has no XmlIgnore.
        /// </summary>
        [RentaRo_Property(Title = "Types du réseau de distribution intergroupe ECS")]
        public RT2012.Extensions.RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS
        { get; set; }
    }
    #endregion
}
