/*
 * Holds the input data of a mixed apartment module, which serves domestic hot water (ECS) and
 * heating (CH) from one intergroup network, as public auto-properties with no logic. XmlSerializer
 * writes and reads every public property under the XmlRoot element name, except the two marked
 * XmlIgnore, which stay null after a load until a caller fills them. Most properties carry a
 * RentaRo attribute whose Title and Value strings describe them. No constructor or initializer
 * sets anything, so a new instance holds zeros, zero enum values and nulls until assigned.
 */
using RE2020.GARTARADecoration;
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using RE2020.T5_Elvilio;

// TitreVList resolves registered data types as "RE2020." + name, so the class stands in namespace RE2020.
namespace RE2020
{
    // The enums of this module stand in 01_Tas_Logements.cs, whose member names the engines use.

    [XmlRoot("T5_Elvilio_ModuleAppartement_Mixte")]
    public class ModuleAppartementRE2020MixteData : 
        IData_Distribution_Intergroupe_Mixte_Extension,
        IRT_Data_Distribution_Intergroupe_Mixte,
        NORBEMEX_Data_Distribution_Intergroupe_Mixte,
        IData_Extension
    {
        #region Propriétés

        #region Membres de NORBEMEX_Data_Base
        /// <summary>
        /// Variable référencée par ParamDeflt :
        /// - Indice de génération
        /// </summary>
        [RentaRo_Link(Title = "Indice de génération", Link = "projet/generation")]
        public int Id_Gen { get; set; }
        #endregion

        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_X
        /// <summary>
        /// Indice unique de la distribution intergroupe mixte
        /// </summary>
        [RentaRo_Property(Title ="Indice unique de la distribution intergroupe mixte")]
        public int Index { get; set; }

        /// <summary>
        /// Nom de la distribution intergroupe mixte
        /// </summary>
        [RentaRo_Property(Title ="Nom de la distribution intergroupe mixte")]
        public string Name { get; set; }

        /// <summary>
        /// Types du réseau de distribution intergroupe chaud
        /// </summary>
        [RentaRo_Property(Title = "Type de réseau de distribution intergroupe chaud")]
        public RT_Type_Prim Type_Prim { get; set; }

        /// <summary>
        /// Identifiant du PCAD associé
        /// Utilisé pour l'obtention des longueurs de tuyauteries associées aux zones de prélèvement
        /// </summary>
        [RentaRo_Link(Title = "Identifiant du PCAD associé", Link = "projet/pcad")]
        public int Id_PCAD { get; set; }

        /// <summary>
        /// Sits beside Type_Prim, so a mixed network records both a hot network type and an ECS
        /// network type.
        /// </summary>
        [RentaRo_Property(Title = "Types du réseau de distribution intergroupe ECS")]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get; set; }
        #endregion

        #region Membres de IRT_Data_Distribution_Intergroupe_Mixte
        /// <summary>
        /// Liste des classes filles : doit appeler les méthodes de la classe mère
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }

        /// <summary>
        /// Excluded from XML like the collection above, so it is null after deserialization until a
        /// caller assigns it.
        /// </summary>
        [XmlIgnore]
        public NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }
        #endregion

        #region Variables privées du modèle XML

        #region XML visible
        /// <summary>
        /// Only property here whose attribute Value is "1" rather than "0". The Value is attribute
        /// metadata, so it does not change the zero default of a new instance.
        /// </summary>
        [RentaRo_Property (Title = "Le mode de fonctionnement du réseau intergroupe mixte", Value = "1")]
        public E_Fonctionnement_Reseau_Intergroupe_Mixte Id_Fonction { get; set; }

        /// <summary>
        /// The ECS and CH exchangers each have their own maintenance flag, where the ECS-only
        /// module data keeps one flag for the whole network.
        /// </summary>
        [RentaRo_Property (Title = "Indicateur de maintien en température de l'échangeur ECS", Value = "0")]
        public E_Maintenir_Reseau_En_Temperature_ECS Is_Maintenir_Temp_ECS { get; set; }

        /// <summary>
        /// The title limits this to direct mode, but nothing here ties it to Id_Fonction, so a
        /// value set in another mode is still kept and serialized.
        /// </summary>
        [RentaRo_Property (Title = "Indicateur de maintien en température de l'échangeur CH (MODE DIRECT UNIQUEMENT)", Value = "0")]
        public E_Maintenir_Reseau_En_Temperature_CH Is_Maintenir_Temp_CH { get; set; }

        [RentaRo_Property (Title = "La position du module dans le local", Value = "0")]
        public E_Position_Module Id_Position { get; set; }

        [RentaRo_Property (Title = "Le mode de régulation du circulateur du réseau intergroupe mixte", Value = "0")]
        public E_Mode_Regulation_Circulateur Id_Regulation_Circ { get; set; }




        /// <summary>
        /// a, b and c are the order 2, 1 and 0 coefficients of the ECS exchanger. The same triple
        /// for the heating exchanger is held apart in a_CH, b_CH and c_CH.
        /// </summary>
        [RentaRo_Property (Title = "Le coefficient d'ordre 2 qui caractérise l'échangeur ECS : a", Value = "0")]
        public double a { get; set; }

        [RentaRo_Property (Title = "Le coefficient d'ordre 1 qui caractérise l'échangeur ECS : b", Value = "0")]
        public double b { get; set; }

        [RentaRo_Property (Title = "Le coefficient d'ordre 0 qui caractérise l'échangeur ECS : c", Value = "0")]
        public double c { get; set; }

        /// <summary>
        /// Status of the a, b, c triple above; the heating triple has its own status in
        /// Statut_Donnees_Echangeur_CH.
        /// </summary>
        [RentaRo_Property (Title = "Définit le statut des données de l'échangeur ECS: Certifié / Justifié / Par défaut", Value = "0")]
        public E_Statut_Donnees_Echangeur_ECS Statut_Donnees_Echangeur_ECS { get; set; }



        /// <summary>
        /// Heating counterpart of a. Like every property tagged direct mode only, it is stored
        /// whatever Id_Fonction holds.
        /// </summary>
        [RentaRo_Property (Title = "Le coefficient d'ordre 2 qui caractérise l'échangeur CH (MODE DIRECT UNIQUEMENT) : a", Value = "0")]
        public double a_CH { get; set; }

        [RentaRo_Property (Title = "Le coefficient d'ordre 1 qui caractérise l'échangeur CH (MODE DIRECT UNIQUEMENT) : b", Value = "0")]
        public double b_CH { get; set; }

        [RentaRo_Property (Title = "Le coefficient d'ordre 0 qui caractérise l'échangeur CH (MODE DIRECT UNIQUEMENT) : c", Value = "0")]
        public double c_CH { get; set; }

        /// <summary>
        /// Status of a_CH, b_CH and c_CH, kept separate from the ECS exchanger status.
        /// </summary>
        [RentaRo_Property (Title = "Définit le statut des données de l'échangeur CH: Certifié / Justifié / Par défaut", Value = "0")]
        public E_Statut_Donnees_Echangeur_CH Statut_Donnees_Echangeur_CH { get; set; }


        /// <summary>
        /// Nominal supply temperature of the mixed network, one value shared by the ECS and heating
        /// sides.
        /// </summary>
        [RentaRo_Property (Title = "Température nominale de départ du réseau intergroupe mixte", Value = "0")]
        public double Theta_In_Prim_Nom { get; set; }
        #endregion
        #endregion
        #endregion

        #region Membres de NORBEMEX_Donnees_Communes_ECS

        /// <summary>
        /// Flow used while the ECS exchanger is kept warm; pairs with
        /// Theta_Out_Prim_Maintien_Echangeur_ECS below.
        /// </summary>
        [RentaRo_Property (Title = "Débit de maintien en température d'un échangeur ECS", Value = "0")]
        public double q_Maintien_Echangeur_ECS { get; set; }

        #endregion
        #region Membres de NORBEMEX_Donnees_Communes_Chaud

        /// <summary>
        /// Heating counterpart of q_Maintien_Echangeur_ECS; pairs with
        /// Theta_Out_Prim_Maintien_Echangeur_CH.
        /// </summary>
        [RentaRo_Property (Title = "Débit de maintien en température d'un échangeur CH (MODE DIRECT UNIQUEMENT)", Value = "0")]
        public double q_Maintien_Echangeur_CH { get; set; }

        #endregion

        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_X
        /// <summary>
        /// Module count for the network.
        /// </summary>
        [RentaRo_Property (Title = "Nombre de modules raccordés au réseau intergroupe", Value = "0")]
        public double Nb_Mod { get; set; }

        /// <summary>
        /// Module outlet temperature while the ECS exchanger is kept warm.
        /// </summary>
        [RentaRo_Property (Title = "Température nominale de sortie du module en mode de maintien en température de l'échangeur ECS", Value = "0")]
        public double Theta_Out_Prim_Maintien_Echangeur_ECS { get; set; }

        /// <summary>
        /// Module outlet temperature while the CH exchanger is kept warm, in direct mode per its
        /// title.
        /// </summary>
        [RentaRo_Property (Title = "Température nominale de sortie du module en mode de maintien en température de l'échangeur CH (MODE DIRECT UNIQUEMENT)", Value = "0")]
        public double Theta_Out_Prim_Maintien_Echangeur_CH { get; set; }
        #endregion



        #region Propriétés d'un module d'appartement ECS
        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_ECS
        /// <summary>
        /// Thickness and conductivity below describe the insulation of the ECS exchanger; the CH
        /// exchanger has its own pair further down.
        /// </summary>
        [RentaRo_Property (Title = "Epaisseur de l'isolant recouvrant l'échangeur ECS", Value = "0")]
        public double Ep_Iso_Echangeur_ECS { get; set; }

        [RentaRo_Property (Title = "Conductivité thermique de l'isolant recouvrant l'échangeur ECS", Value = "0")]
        public double Lambda_Iso_Echangeur_ECS { get; set; }
        #endregion
        #endregion

        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_ECS
        /// <summary>
        /// Heating-exchanger insulation, paired with Lambda_Iso_Echangeur_CH.
        /// </summary>
        [RentaRo_Property (Title = "Epaisseur de l'isolant recouvrant l'échangeur CH (MODE DIRECT UNIQUEMENT)", Value = "0")]
        public double Ep_Iso_Echangeur_CH { get; set; }

        [RentaRo_Property (Title = "Conductivité thermique de l'isolant recouvrant l'échangeur CH (MODE DIRECT UNIQUEMENT)", Value = "0")]
        public double Lambda_Iso_Echangeur_CH { get; set; }

        /// <summary>
        /// U_ECS is a loss coefficient per tube length and L_ECS the matching length. The same
        /// pairing repeats for mixed tubes and heating tubes below.
        /// </summary>
        [RentaRo_Property (Title = "Coefficient de déperditions de tubes ECS dans un module", Value = "0")]
        public double U_ECS { get; set; }

        [RentaRo_Property (Title = "Longueur des tubes ECS dans un module", Value = "0")]
        public double L_ECS { get; set; }
        #endregion

        #region Propriétés d'un module d'appartement mixte
        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_Mixte

        /// <summary>
        /// Only tube coefficient whose unit is given, W/(m.K): a value of 0.2 over an L_Mixte of 5
        /// m gives 1 W/K.
        /// </summary>
        [RentaRo_Property (Title = "Coefficient de déperdition des tubes mixtes dans un module en W/(m.K)", Value = "0")]
        public double U_Mixte { get; set; }

        [RentaRo_Property (Title = "Longueur des tubes mixtes dans un module", Value = "0")]
        public double L_Mixte { get; set; }

        /// <summary>
        /// Coefficient for the heating-only tubes inside a module, paired with L_Chauffage.
        /// </summary>
        [RentaRo_Property (Title = "Coefficient de déperdition des tubes chauffage dans un module", Value = "0")]
        public double U_Chauffage { get; set; }

        [RentaRo_Property (Title = "Longueur des tubes chauffage dans un module", Value = "0")]
        public double L_Chauffage { get; set; }
        #endregion
        #endregion

        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_X
        /// <summary>
        /// Thermal resistance of the module shell insulation, one value for the whole module.
        /// </summary>
        [RentaRo_Property (Title = "Résistance thermique de l'isolant inclus dans la coque d'un module d'appartement", Value = "0")]
        public double R_Module { get; set; }

        /// <summary>
        /// Running and stopped auxiliary powers of one module are kept as two values.
        /// </summary>
        [RentaRo_Property (Title = "Puissance des auxiliaires de génération en fonctionnement d'un module", Value = "0")]
        public double P_Aux_Fct { get; set; }

        [RentaRo_Property (Title = "Puissance des auxiliaires de génération à l'arrêt d'un module", Value = "0")]
        public double P_Aux_Arret { get; set; }
        #endregion









        #region Propriétés d'un réseau de distribution intergroupe X

        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_X
        /// <summary>
        /// Nominal and residual flows below describe the whole intergroup network, not one module.
        /// </summary>
        [RentaRo_Property (Title = "Débit nominal du réseau intergroupe", Value = "0")]
        public double q_Nom { get; set; }

        /// <summary>
        /// Expressed in m3/h per its title.
        /// </summary>
        [RentaRo_Property (Title = "Débit résiduel du réseau intergroupe en m3/h", Value = "0")]
        public double q_Resid { get; set; }
        #endregion

        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_Mixte
        /// <summary>
        /// Flag for whether ECS and heating are produced at the same time.
        /// </summary>
        [RentaRo_Property (Title = "Indicateur de production simultanée d'ECS et de chauffage", Value = "0")]
        public E_Production_ECS_Et_CH Is_prod_ECS_CH { get; set; }
        #endregion
        #endregion

        #region Propriétés spécifiques d'un réseau de distribution intergroupe mixte
        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_Mixte
        /// <summary>
        /// Network lengths inside and outside the heated volume. The horizontal runs from the shaft
        /// to the modules are kept in the two gaine_MTA lengths below.
        /// </summary>
        [RentaRo_Property (Title = "Longueur de réseau de distribution intergroupes situé en volume chauffé", Value = "0")]
        public double L_Vc { get; set; }

        [RentaRo_Property (Title = "Longueur de réseau de distribution intergroupes situé hors volume chauffé", Value = "0")]
        public double L_H_Vc { get; set; }

        /// <summary>
        /// Horizontal run from the shaft to the modules inside the heated volume; its loss
        /// coefficient is U_Moy_Vc_Gaines_Modules.
        /// </summary>
        [RentaRo_Property (Title = "Longueur de réseau de distribution intergroupes situé en volume chauffé allant en horizontal de la gaine au MTA", Value = "0")]
        public double L_Vc_gaine_MTA { get; set; }

        /// <summary>
        /// Outside-heated-volume counterpart of L_Vc_gaine_MTA; its loss coefficient is
        /// U_Moy_H_Vc_Gaines_Modules.
        /// </summary>
        [RentaRo_Property (Title = "Longueur de réseau de distribution intergroupes situé hors volume chauffé allant en horizontal de la gaine au MTA", Value = "0")]
        public double L_H_Vc_gaine_MTA { get; set; }

        /// <summary>
        /// Circulator power of the mixed network, distinct from the per-module P_Aux_Fct and
        /// P_Aux_Arret.
        /// </summary>
        [RentaRo_Property (Title = "Puissance du circulateur du réseau intergroupes mixte", Value = "0")]
        public double P_Aux { get; set; }

        /// <summary>
        /// Share of auxiliary consumption released as heat into the heated volume.
        /// </summary>
        [RentaRo_Property (Title = "Part des consommations d'auxiliaires transmise sous forme de chaleur au volume chauffé", Value = "0")]
        public double P_Circ_Vc { get; set; }

        /// <summary>
        /// Average loss coefficients for the main network inside and outside the heated volume,
        /// matching L_Vc and L_H_Vc.
        /// </summary>
        [RentaRo_Property (Title = "Coefficient de déperdition linéaire moyen du réseau sur sa fraction chauffée", Value = "0")]
        public double U_Moy_Vc { get; set; }

        [RentaRo_Property (Title = "Coefficient de déperdition linéaire moyen du réseau sur sa fraction hors volume chauffé", Value = "0")]
        public double U_Moy_H_Vc { get; set; }

        /// <summary>
        /// Loss coefficients for the shaft-to-module runs are held apart from U_Moy_Vc and
        /// U_Moy_H_Vc, so each length pair has its own coefficient.
        /// </summary>
        [RentaRo_Property (Title = "Coefficient de déperdition linéaire moyen du réseau gaines MTA sur sa fraction en volume chauffé", Value = "0")]
        public double U_Moy_Vc_Gaines_Modules { get; set; }

        [RentaRo_Property (Title = "Coefficient de déperdition linéaire moyen du réseau gaines MTA sur sa fraction hors volume chauffé", Value = "0")]
        public double U_Moy_H_Vc_Gaines_Modules { get; set; }
        #endregion
        #endregion

        #region XML invisible
        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_Mixte
        /// <summary>
        /// This sits in the region named XML invisible, but it has no XmlIgnore, so XmlSerializer
        /// still writes and reads it like the other properties.
        /// </summary>
        [RentaRo_Property (Title = "Chute de température lors du maintien en température du réseau mixte hors utilisation des MTA", Value = "0")]
        public double Delta_reseau_mixte_maintien_temperature { get; set; }
        #endregion
        #endregion
    }
}
