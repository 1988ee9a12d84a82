/*
 * Holds the settings of an intergroup geocooling distribution loop. These cover the upstream
 * source link, pipe length and loss coefficient, a buffer-space factor, nominal circulator power
 * and regulation mode, the intermediate exchanger flag, the supply setpoint with its hysteresis,
 * the source return limit and the exchanger's nominal values. MEF exports it as
 * IData_Distribution_Rafraichissement_Direct_Extension, and XmlSerializer maps it to
 * Geocooling_NonClimatise_Generation; the emission class's Id_dist link path ends with this same
 * name. The only computed member is the upstream fluid, which is fixed to water.
 */
using CstbEditor.Attributes;
using RE2020.Data;
using RE2020.Extensions;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using static RE2020.Extensions.Data_Objet_Base;

namespace Geocooling_NonClimatise
{
    /// <summary>
    /// Renaming this XmlRoot would make it differ from the Id_dist link path in
    /// Geocooling_NonClimatise_Emission_Data, and XmlSerializer would reject files that use the old
    /// root name.
    /// </summary>
    [Export(typeof(IData_Distribution_Rafraichissement_Direct_Extension))]
    [XmlRoot("Geocooling_NonClimatise_Generation")]
    public class Geocooling_NonClimatise_Generation_Data : Data_Objet_Base, IData_Distribution_Rafraichissement_Direct_Extension
    {
        #region Propriétés
        //Lien vers la génération associée
        [RentaRo.RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }


        /// <summary>
        /// Always eau, with no setter and excluded from XML, so no instance or file can change it.
        /// </summary>
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont { get { return RT_Id_Fl_Amont.eau; } }

        /// <summary>
        /// Lvc_tot and Uvc_moy multiply to a W/K value for the whole intergroup network, e.g. 50 m
        /// × 0.2 W/(m·K) = 10 W/K.
        /// </summary>
        [RentaRo_Property(Title = "Longueur totale de distribution intergroupes de l’installation de geocooling en volume rafraichi", Unit = "m", Value = "0", Min = "0")]
        public double Lvc_tot { get; set; }

        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau de distribution intergroupes de geocooling", Unit = "W/m.K", Value = "0", Min = "0")]
        public double Uvc_moy { get; set; }

        /// <summary>
        /// Declared default 1 and range 0 to 1, but a new instance holds 0 until it is set or
        /// loaded.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de prise en compte du passage de la distribution dans un espace tampon ", Unit = "-", Value = "1", Min = "0", Max = "1")]
        public double b_dist { get; set; }

        [RentaRo_Property(Title = "Puissance électrique consommée par le ou les circulateurs de la distribution intergroupes au débit nominal", Unit = "W", Value = "0", Min = "0")]
        public double Pcirc_nom { get; set; }

        [RentaRo_Property(Title = "Mode de régulation du circulateur de distribution du geocooling ", Unit = "W", Value = "0", Min = "0")]
        public E_Mode_Regul id_circ { get; set; }

        [RentaRo_Property(Title = "Présence d'un échangeur intermédiaire de géocooling", Unit = "-", Value = "0",Min = "0", Max = "1")]
        public E_Presence_Echangeur_Intermediaire Is_Echangeur_Intermediaire { get; set; }

        /// <summary>
        /// Declared within 15 to 25 °C with default 15; the hysteresis below is declared within 0
        /// to 2 °C with default 1. Both are stored as given, with no range check in this class.
        /// </summary>
        [RentaRo_Property(Title = "Température départ d’eau froide de consigne pour la fonction geocooling", Unit = "°C", Value = "15", Min = "15", Max = "25")]
        public double Theta_d_geo_nom { get; set; }

        [RentaRo_Property(Title = "Hystérésis de la régulation sur la température départ du système de geocooling ", Unit = "°C", Value = "1", Min = "0", Max = "2")]
        public double Delta_Theta_hyst_geo { get; set; }

        [RentaRo_Property(Title = "Température limite de retour d’eau côté source pour la désactivation de la fonction geocooling", Unit = "°C", Value = "0", Min = "0", Max = "25")]
        public double Theta_r_source_lim { get; set; }

        /// <summary>
        /// The declared default is 3 °C here, whereas Generateur_Echangeur_Geocooling_Data declares
        /// 5 °C for its Delta_Theta_amont.
        /// </summary>
        [RentaRo_Property(Title = "Ecart de température nominal aux bornes de l’échangeur côté la source amont", Unit = "°C", Value = "3", Min = "0")]
        public double Delta_Theta_amont { get; set; }

        [RentaRo_Property(Title = "Coefficient de transfert thermique de l’échangeur de geocooling aux débits nominaux de part et d’autre", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_geo_nom { get; set; }

        [RentaRo_Property(Title = "Débit volumique nominal circulant dans l’échangeur de geocooling côté source géothermique", Unit = "m^^3/h", Value = "0", Min = "0")]
        public double qv_nom_geo { get; set; }
        #endregion

        #region Constructors

        public Geocooling_NonClimatise_Generation_Data()
        {
        }

        #endregion Constructors

        #region Destructor

        ~Geocooling_NonClimatise_Generation_Data()
        {
        }

        #endregion Destructor
    }
}
