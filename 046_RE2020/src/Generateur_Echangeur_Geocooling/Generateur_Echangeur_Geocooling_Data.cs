/*
 * Holds the settings of a geocooling heat-exchanger generator with no logic of its own. Its
 * properties are either auto-properties for nominal values (flows, temperature differences,
 * transfer coefficient, circulator power, source return limit, priority, association type) or
 * getters that return constants for the fluids, the operating mode and a minimum temperature. MEF
 * exports it as IData_Generateur_Instantane_Extension, so an importer of that interface receives
 * this object. XmlSerializer reads and writes it under the Gen_Echangeur_Geocooling root element.
 */
using CstbEditor.Attributes;
using RE2020.Data;
using RE2020.Extensions;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using static RE2020.Extensions.Data_Objet_Base;

namespace Generateur_Echangeur_Geocooling
{
    /// <summary>
    /// The export contract is the interface type, not the class, so MEF matches it only against
    /// imports of IData_Generateur_Instantane_Extension. XmlSerializer rejects a document whose
    /// root element has another name, so changing the XmlRoot name stops existing files from
    /// loading.
    /// </summary>
    [Export(typeof(IData_Generateur_Instantane_Extension))]
    [XmlRoot("Gen_Echangeur_Geocooling")]
    public class Generateur_Echangeur_Geocooling_Data : Data_Objet_Base, IData_Generateur_Instantane_Extension
    {

        #region Propriétés
        [RentaRo_Property(Title = "Type d'association avec les autres générateurs de froid: 0 - base + complément, 1 - alterné", Value = "0", Min = "0", Max = "1")]
        public E_Type_Association Type_Association { get; set; }

        [RentaRo_Property(Title = "Présence d'un échangeur intermédiaire de géocooling", Value = "0", Min = "0", Max = "1")]
        public E_Is_Echangeur_Intermediaire Is_Echangeur_Intermediaire { get; set; }

        /// <summary>
        /// Because of XmlIgnore, loading from XML leaves Rdim at the int default 0, not the
        /// attribute's Value of 1, until something assigns it.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Nombre de générateur identique", Value = "1", Min = "1")]
        public int Rdim { get; set; }

        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr { get; set; }
        //Lien vers la génération associée
        [RentaRo.RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }
        [RentaRo_Property(Title = "Ecart de température nominal aux bornes de l’échangeur côté distribution", Unit = "°C", Value = "5", Min = "0")]
        public double Delta_Theta_aval { get; set; }
        /// <summary>
        /// The C# default and the declared Value are both 0 for qv_nom_aval, qv_nom_amont and
        /// UA_geo_nom, so an unedited instance describes an exchanger with no flow and no transfer.
        /// </summary>
        [RentaRo_Property(Title = "Débit volumique nominal circulant dans l’échangeur de geocooling côté distribution", Unit = "m3/h", Value = "0", Min = "0")]
        public double qv_nom_aval { get; set; }
        /// <summary>
        /// The declared range of 0 to 25 °C matches Theta_r_source_lim on
        /// Geocooling_NonClimatise_Generation_Data.
        /// </summary>
        [RentaRo_Property(Title = "Température limite de retour d’eau côté source pour la désactivation de la fonction geocooling", Unit = "°C", Value = "0", Min = "0", Max = "25")]
        public double Theta_r_source_lim { get; set; }
        [RentaRo_Property(Title = "Ecart de température nominal aux bornes de l’échangeur côté la source amont", Unit = "°C", Value = "5", Min = "0")]
        public double Delta_Theta_amont { get; set; }
        [RentaRo_Property(Title = "Coefficient de transfert thermique de l’échangeur de geocooling aux débits nominaux de part et d’autre", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_geo_nom { get; set; }
        [RentaRo_Property(Title = "Débit volumique nominal circulant dans l’échangeur de geocooling côté source géothermique", Unit = "m^3/h", Value = "0", Min = "0")]
        public double qv_nom_amont { get; set; }
        [RentaRo_Property(Title = "Puissance du circulateur du circuit primaire associée à l’échangeur de geocooling (le cas échéant) ", Unit = "W", Value = "0", Min = "0")]
        public double Pcprim_nom { get; set; }

        /// <summary>
        /// Both fluids are fixed to eau and have no setter, and XmlSerializer handles only
        /// read-write properties, so these values never appear in the XML.
        /// </summary>
        public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.eau; } }

        public RT_Id_Fl_Amont Id_Fl_Amont { get { return RT_Id_Fl_Amont.eau; } }

        /// <summary>
        /// Val_Temp_Aval has no RentaRo attribute but does have a setter, so XmlSerializer writes
        /// it as an array of doubles; it stays null until assigned.
        /// </summary>
        public double[] Val_Temp_Aval { get; set; }

        /// <summary>
        /// Always returns Refroidissement, whatever the other settings hold.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Refroidissement; } }

        /// <summary>
        /// Returns the constant -99 on every call; nothing in this class changes or derives it.
        /// </summary>
        public double Theta_min_av_IGen { get { return -99; } }
        #endregion Properties

        #region Constructors

        public Generateur_Echangeur_Geocooling_Data()
        {
        }

        #endregion Constructors

        #region Destructor

        ~Generateur_Echangeur_Geocooling_Data()
        {
        }

        #endregion Destructor
    }
}
