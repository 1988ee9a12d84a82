/*
 * Holds the input parameters of one direct-cooling emitter fed by the geocooling distribution, as
 * a property bag with no logic of its own. The Export attribute lets the composition container
 * find it under the emission extension interface, and XmlRoot plus the XmlEnum values fix its XML
 * form. RentaRo attributes give each field its label, unit, default and bounds. The distribution
 * engine reads qv_nom_em from every attached record on its first hour, and Index and Name are
 * forwarded to Data_Object_Base through explicit interface members.
 */
using System;
using System.Xml.Serialization;
using RentaRo;
using System.ComponentModel.Composition;
using RT2012.Extensions;

namespace T5_BRINETIX_Geocooling_NonClimatise
{
    /// <summary>
    /// Exported under the extension interface alone, so the container resolves instances by that
    /// contract.
    /// </summary>
    [Export(typeof(IData_Emission_Rafraichissement_Direct_Extension))]
    [XmlRoot("T5_BRINETIX_Geocooling_NonClimatise_Emission")]
    public class T5_BRINETIX_Geocooling_NonClimatise_Emission_Data : Data_Object_Base, IData_Emission_Rafraichissement_Direct_Extension
    {
        #region constructeur destructeur
        public T5_BRINETIX_Geocooling_NonClimatise_Emission_Data()
        {

        }

        ~T5_BRINETIX_Geocooling_NonClimatise_Emission_Data()
        {
        }
        #endregion

        #region membres de IData_Emission_Rafraichissement_Direct_Extension

        /// <summary>
        /// Number of the distribution record this emitter belongs to; the RentaRo link points the
        /// editor at the geocooling generation objects.
        /// </summary>
        [RentaRo.RentaRo_Link(Title = "Identifiant de la distribution de rafraichissement direct", Link = "projet/generation/T5_BRINETIX_Geocooling_NonClimatise_Generation")]
        public int Id_dist { get; set; }

        /// <summary>
        /// The XmlEnum tags write the digits 0 to 6 rather than member names, so renaming a member
        /// keeps existing XML readable while renumbering breaks it.
        /// </summary>
        [RentaRo_Group("Caractéristiques de l'émetteur de froid")]
        [RentaRo_Property(Title = "Type de l'émetteur en refroidissement", Value = "1")]
        public E_Typologie_Emetteur_Fr Typologie_Emetteur_Froid { get; set; }

        #region enum Typologie_Emetteur_Fr

        /// <summary>
        /// Enumérateur
        /// </summary>
        public enum E_Typologie_Emetteur_Fr
        {
            /// <summary>
            /// Sans_objet is the only member without a RentaRo_Enum label.
            /// </summary>
            [XmlEnum("0")]
            Sans_objet = 0,
            [RentaRo.RentaRo_Enum("Soufflage d'air froid (ventilo-convecteur ...)")]
            [XmlEnum("1")]
            Soufflage_Air_Froid = 1,
            [XmlEnum("2")]
            [RentaRo.RentaRo_Enum("Poutre froide")]
            Poutre_Froide = 2,
            [XmlEnum("3")]
            [RentaRo.RentaRo_Enum("Plafonds rafraîchissants, panneaux rafraïchissants de plafond")]
            Plafonds_Rafraichissants = 3,
            [XmlEnum("4")]
            [RentaRo.RentaRo_Enum("Murs rafraîchissants")]
            Murs_Rafraichissants = 4,
            [XmlEnum("5")]
            [RentaRo.RentaRo_Enum("Planchers rafraîchissants")]
            Plancher_Rafraichissant = 5,
            [XmlEnum("6")]
            [RentaRo.RentaRo_Enum("Valeur de Pem personnalisée")]
            Pem_personnalise = 6
        }
        #endregion


     

        /// <summary>
        /// Both ratios default to 1, and the attribute bounds them to 0..1.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Ratio d'énergie convective sur l'énergie totale transmise", Value = "1", Min = "0", Max = "1")]
        public double Pem_conv { get; set; }

        [RentaRo.RentaRo_Property(Title = "Ratio de pertes au dosde l'émetteur sur l'énergie émise", Value = "1", Min = "0", Max = "1")]
        public double Pper_em { get; set; }

        /// <summary>
        /// Conductance in W/K between emitter and room at full and at 30 % of nominal cold-water
        /// flow, both defaulting to 0.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Coefficient de transfert thermique à 100% débit d'eau froide nominal entre l'émetteur et l'ambiance intérieure", Unit = "W/K", Value = "0", Min = "0")]
        public double Kem_100 { get; set; }

        [RentaRo.RentaRo_Property(Title = "Coefficient de transfert thermique à 30% débit d'eau froide nominal entre l'émetteur et l'ambiance intérieure", Unit = "W/K", Value = "0", Min = "0")]
        public double Kem_30 { get; set; }

        /// <summary>
        /// Read-only and excluded from XML, so every emitter reports 26 °C whatever was stored; the
        /// unoccupied set point below is fixed at 30 °C the same way.
        /// </summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Température ambiante de consigne du rafraichissement direct en occupation ", Unit = "°C", Value = "0", Min = "26")]
        public double Theta_cons_occ
        {
            get
            {
                return 26;
            }
        }

        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Température ambiante de consigne du rafraichissement direct en inoccupation ", Unit = "°C", Value = "0", Min = "26")]
        public double Theta_cons_inocc
        {
            get
            {
                return 30;
            }
        }

        /// <summary>
        /// The distribution adds this up over all its emitters once, on its first hour; the total
        /// scales circulator power and the supply-side heat balance.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Débit volumique d’eau froide nominal pour l’émission du geocooling  ", Unit = "m^3/h", Value = "0", Min = "0")]
        public double qv_nom_em { get; set; }

        [RentaRo.RentaRo_Property(Title = "Débit volumique d’eau froide minimal en fonctionnement (contrainte circulateur) ", Unit = "m^3/h", Value = "0", Min = "0")]
        public double qv_resid_em { get; set; }

        /// <summary>
        /// Fan powers in W at medium speed and in standby, both defaulting to 0.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Puissance absorbée par les ventilateurs locaux d’émission du geocooling en moyenne vitesse (MV)", Unit = "W", Value = "0", Min = "0")]
        public double P_vcv_mv_em { get; set; }

        [RentaRo.RentaRo_Property(Title = "Puissance absorbée par les ventilateurs locaux d’émission du geocooling en mode veille", Unit = "W", Value = "0", Min = "0")]
        public double P_vcv_veille_em { get; set; }

        /// <summary>
        /// Lvc and Uvc describe this emitter's own terminal network; the intergroup network uses
        /// Lvc_tot and Uvc_moy on the distribution record instead.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Longueur totale du réseau de distribution du groupe (terminal) en volume chauffé ", Unit = "m", Value = "0", Min = "0")]
        public double Lvc { get; set; }

        [RentaRo.RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau de distribution du groupe en volume chauffé  ", Unit = "W/m.K", Value = "0", Min = "0")]
        public double Uvc { get; set; }


        #endregion

        #region Membres de IData_Emission_Rafraichissement_Direct

        /// <summary>
        /// Both explicit Index members read and write the same base.Index, so a value set through
        /// one interface is seen through the other.
        /// </summary>
        int NORBEMEX_Data_Emission_Rafraichissement_Direct.Index
        {
            get
            {
               return base.Index;
            }
            set
            {
                base.Index = value ;
            }
        }

        #endregion

        #region Membres de IData_Emission_Rafraichissement_Direct

        int IRT_Data_Emission_Rafraichissement_Direct.Index
        {
            get
            {
               return base.Index;
            }
            set
            {
                base.Index = value ;
            }
        }

        string IRT_Data_Emission_Rafraichissement_Direct.Name
        {
            get
            {
                return base.Name;
            }
            set
            {
                base.Name = value;
            }
        }

        #endregion
    }
}
