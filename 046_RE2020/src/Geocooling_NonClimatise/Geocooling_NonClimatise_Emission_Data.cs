/*
 * Holds the settings of a geocooling emitter: emitter type, convective and loss ratios, transfer
 * coefficients at two flow levels, water flows, local fan powers, and the length and loss
 * coefficient of the group's pipe network. Id_dist links it to a distribution entry. MEF exports
 * it as IData_Emission_Rafraichissement_Direct_Extension, and XmlSerializer maps it to the
 * Geocooling_NonClimatise_Emission element. The two indoor setpoints are constants excluded from
 * XML, so only the other values are saved and loaded; no method computes anything.
 */
using CstbEditor.Attributes;
using RE2020.Data;
using RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums;
using System;
using System.ComponentModel.Composition;
using RE2020.Extensions;
using System.Xml.Serialization;
using RentaRo;
using static RE2020.Extensions.Data_Objet_Base;

namespace Geocooling_NonClimatise
{
    [Export(typeof(IData_Emission_Rafraichissement_Direct_Extension))]
    [XmlRoot("Geocooling_NonClimatise_Emission")]
    public class Geocooling_NonClimatise_Emission_Data : Data_Objet_Base, IData_Emission_Rafraichissement_Direct_Extension
    {
        #region Propriétés
        /// <summary>
        /// Because this enum is nested, outside code names it
        /// Geocooling_NonClimatise_Emission_Data.E_Typologie_Emetteur_Fr. Each XmlEnum makes XML
        /// store a digit string from "0" to "6" instead of the member name, so members can be
        /// renamed safely only while each string stays attached to the same meaning.
        /// </summary>
        public enum E_Typologie_Emetteur_Fr
            {
                /// <summary>
                /// Sans_objet carries no RentaRo_Enum text; each of the six other members has one.
                /// </summary>
                [XmlEnum("0")]
                Sans_objet,
                [XmlEnum("1")]
                [RentaRo_Enum("Soufflage d'air froid (ventilo-convecteur ...)")]
                Soufflage_Air_Froid,
                [XmlEnum("2")]
                [RentaRo_Enum("Poutre froide")]
                Poutre_Froide,
                [XmlEnum("3")]
                [RentaRo_Enum("Plafonds rafraîchissants, panneaux rafraïchissants de plafond")]
                Plafonds_Rafraichissants,
                [XmlEnum("4")]
                [RentaRo_Enum("Murs rafraîchissants")]
                Murs_Rafraichissants,
                [XmlEnum("5")]
                [RentaRo_Enum("Planchers rafraîchissants")]
                Plancher_Rafraichissant,
                [XmlEnum("6")]
                [RentaRo_Enum("Valeur de Pem personnalisée")]
                Pem_personnalise,
            }
        //Lien vers la génération associée
        [RentaRo.RentaRo_Link(Title = "Identifiant de la distribution de rafraichissement direct", Link = "projet/generation/Geocooling_NonClimatise_Generation")]
        public int Id_dist { get; set; }

        /// <summary>
        /// The declared Value is 1 (Soufflage_Air_Froid), but the C# default is Sans_objet because
        /// it is the 0 member. A new instance, or one loaded from XML without this element,
        /// therefore reads Sans_objet until it is set.
        /// </summary>
        [RentaRo_Group("Caractéristiques de l'émetteur de froid")]
        [RentaRo_Property(Title = "Type de l'émetteur en refroidissement", Value = "1")]
        public E_Typologie_Emetteur_Fr Typologie_Emetteur_Froid { get; set; }

        /// <summary>
        /// Pem_conv and Pper_em are ratios declared within 0 to 1 with a declared default of 1, yet
        /// both hold 0 until set or loaded.
        /// </summary>
        [RentaRo_Property(Title = "Ratio d'énergie convective sur l'énergie totale transmise", Value = "1", Min = "0", Max = "1")]
        public double Pem_conv { get; set; }

        [RentaRo_Property(Title = "Ratio de pertes au dosde l'émetteur sur l'énergie émise", Value = "1", Min = "0", Max = "1")]
        public double Pper_em { get; set; }

        /// <summary>
        /// Kem_100 and Kem_30 are stored independently; this class imposes no ordering between the
        /// 100% and 30% flow coefficients.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de transfert thermique à 100% débit d'eau froide nominal entre l'émetteur et l'ambiance intérieure", Unit = "W/K", Value = "0", Min = "0")]
        public double Kem_100 { get; set; }

        [RentaRo_Property(Title = "Coefficient de transfert thermique à 30% débit d'eau froide nominal entre l'émetteur et l'ambiance intérieure", Unit = "W/K", Value = "0", Min = "0")]
        public double Kem_30 { get; set; }

        /// <summary>
        /// The getter always returns 26, whatever the attribute's Value says. With no setter and
        /// XmlIgnore, the value is never taken from a file.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Température ambiante de consigne du rafraichissement direct en occupation ", Unit = "°C", Value = "0", Min = "26")]
        public double Theta_cons_occ { get { return 26; } }

        /// <summary>
        /// Returns the constant 30, which is 4 °C above the occupied setpoint of 26. Like that
        /// setpoint, it can be neither set nor loaded.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Température ambiante de consigne du rafraichissement direct en inoccupation ", Unit = "°C", Value = "0", Min = "26")]
        public double Theta_cons_inocc { get { return 30; } }

        /// <summary>
        /// qv_nom_em and qv_resid_em are separate fields that both start at 0; nothing here relates
        /// the minimum flow to the nominal flow.
        /// </summary>
        [RentaRo_Property(Title = "Débit volumique d’eau froide nominal pour l’émission du geocooling  ", Unit = "m^3/h", Value = "0", Min = "0")]
        public double qv_nom_em { get; set; }

        [RentaRo_Property(Title = "Débit volumique d’eau froide minimal en fonctionnement (contrainte circulateur) ", Unit = "m^3/h", Value = "0", Min = "0")]
        public double qv_resid_em { get; set; }

        /// <summary>
        /// The medium-speed and standby fan powers are kept as two values in watts, each 0 until
        /// set.
        /// </summary>
        [RentaRo_Property(Title = "Puissance absorbée par les ventilateurs locaux d’émission du geocooling en moyenne vitesse (MV)", Unit = "W", Value = "0", Min = "0")]
        public double P_vcv_mv_em { get; set; }

        [RentaRo_Property(Title = "Puissance absorbée par les ventilateurs locaux d’émission du geocooling en mode veille", Unit = "W", Value = "0", Min = "0")]
        public double P_vcv_veille_em { get; set; }

        /// <summary>
        /// Lvc and Uvc multiply to W/K, e.g. 20 m × 0.3 W/(m·K) = 6 W/K. With both at their default
        /// of 0, that product is 0.
        /// </summary>
        [RentaRo_Property(Title = "Longueur totale du réseau de distribution du groupe (terminal) en volume chauffé ", Unit = "m", Value = "0", Min = "0")]
        public double Lvc { get; set; }

        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau de distribution du groupe en volume chauffé  ", Unit = "W/m.K", Value = "0", Min = "0")]
        public double Uvc { get; set; }
        #endregion

        #region Constructors

        public Geocooling_NonClimatise_Emission_Data()
        {
        }

        #endregion Constructors

        #region Destructor

        ~Geocooling_NonClimatise_Emission_Data()
        {
        }

        #endregion Destructor
    }
}
