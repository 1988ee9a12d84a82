/*
 * Holds the input parameters of a rooftop autonomous unit and plugs them into the host as a
 * mechanical ventilation extension. Editable values are auto-properties tagged with RentaRo
 * metadata (title, unit, Value, Min/Max, groups) and are written to XML by the XmlSerializer
 * attributes. The two six-value night-cooling arrays are not serialized directly: each has a
 * hidden string twin that Outils_Data.InstancePartagee converts to and from text. A few
 * getter-only properties return fixed answers (ventilation type, air ratio, well ids) and are left
 * out of the XML.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;

namespace T5_Obdelio_UAT_RA
{
    /// <summary>
    /// Export registers the class with MEF only under IData_Ventilation_Mecanique_Extension,
    /// although it implements several other interfaces. XmlRoot sets the root element name when an
    /// instance is serialized on its own.
    /// </summary>
    [XmlRoot("T5_Obdelio_UAT_RA")]
    [Export(typeof(IData_Ventilation_Mecanique_Extension))]
    public class T5_Obdelio_UAT_RA_Data : Data_Object_Base, IData_Ventilation_Mecanique_Extension, IData_Ventilation_Mecanique_DAV, NORBEMEX_Data_Ventilation_Mecanique, IRT_Data_Ventilation_Mecanique, IData_Extension
    {
        /// <summary>
        /// The Value strings in these attributes are only metadata. The auto-properties themselves
        /// start at the C# default (0 or the enum member with value 0) unless something applies
        /// those strings.
        /// </summary>
        [RentaRo_Property(Title = "Type de l'unité de toiture", Unit = "-", Value = "0"), RentaRo_GroupAttribute("Caractéristiques générales de l'Unité Autonome de Toiture")]
        public E_Type_UT_DF Id_Type_UT_DF { get; set; }

        [RentaRo_Property(Title = "Type de regulation du débit de l'unité de toiture", Unit = "-", Value = "0")]
        public E_Type_Regulation_Debit Id_Regulation_Debit { get; set; }

        /// <summary>
        /// For example, this starts at 0.0 in code, not the 40.0 written in the attribute, until it
        /// is set.
        /// </summary>
        [RentaRo_Property(Title = "Température nominale d'air soufflé en chauffage", Unit = "°C", Value = "40.0")]
        public double T_sou_nom_chaud { get; set; }

        [RentaRo_Property(Title = "Température nominale d'air soufflé en refroidissement", Unit = "°C", Value = "15.0")]
        public double T_sou_nom_froid { get; set; }


        [RentaRo_Property(Title = "Mode de régulation du taux d'air neuf", Unit = "-", Value = "0"), RentaRo_Group("Paramètres de régulation du taux d'air neuf")]
        public E_Type_Regulation Type_regul_AN { get; set; }
        
        [RentaRo_Property(Title = "Température de l’air neuf en dessous de laquelle le taux d’air neuf est minimal", Unit = "°C", Value = "0")]
        public double T_ENC { get; set; }

        [RentaRo_Property(Title = "Température de l’air neuf au dessus de laquelle le taux d’air neuf est minimal", Unit = "°C", Value = "0")]
        public double T_ENF { get; set; }

        /// <summary>
        /// The fan powers are in watts, with Min = "0" declared as the lower bound in the metadata;
        /// nothing in this class enforces it.
        /// </summary>
        [RentaRo_Property(Title = "Puissance de ventilateurs en soufflage correspondant au debit nominal en occupation", Unit = "W", Value = "0", Min = "0"), RentaRo_Group("Puissances absorbées par les ventilateurs et auxiliaires de la centrale")]
        public double Pvent_souf_CH { get; set; }

        [RentaRo_Property(Title = "Puissance de ventilateurs en reprise correspondant au debit nominal en occupation", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_rep_CH { get; set; }

        [RentaRo_Property(Title = "Puissance de ventilateurs en soufflage correspondant au debit minimal (zone neutre) en occupation", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_souf_ZN_occ { get; set; }

        [RentaRo_Property(Title = "Puissance de ventilateurs en soufflage correspondant au debit minimal (zone neutre) en inoccupation", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_souf_ZN_inocc { get; set; }

        [RentaRo_Property(Title = "Puissance de ventilateurs en reprise correspondant au debit minimal (zone neutre) en occupation", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_rep_ZN_occ { get; set; }

        [RentaRo_Property(Title = "Puissance de ventilateurs en reprise correspondant au debit minimal (zone neutre) en inoccupation", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_rep_ZN_inocc { get; set; }

        /// <summary>
        /// Always reports Oui and has no setter; XmlIgnore keeps this fixed value out of the saved
        /// XML, so it cannot be overridden from a file.
        /// </summary>
        [RentaRo_Property(Title = "Présence d'un système de rafraichissement adiabatique", Value = "0", Min = "0", Max = "1"), XmlIgnore]
        public RT_Oui_Non Is_adiab
        {
            get { return RT_Oui_Non.Oui; }
        }

        [RentaRo_Group("Paramètrage de la fonction de rafraichissement adiabatique"), RentaRo_Property(Title = "Type de rafraichissement adiabatique ", Value="0", Min = "0", Max = "1")]
        public E_Type_Rafraichissement_Adiab Type_adiab { get; set; }

        /// <summary>
        /// The humidification efficiency is a ratio bounded to 0..1 by the metadata. The 0.8 is
        /// attribute text only; the property itself begins at 0.
        /// </summary>
        [RentaRo_Property(Title = "Rendement nominal d'humidification",Value = "0.8", Min = "0", Max = "1")]
        public double N_nom { get; set; }

        /// <summary>
        /// Theta_i_Base and the two deltas after it are told apart only by their names and
        /// attribute values (22, 1 and 5), since all three carry the same title.
        /// </summary>
        [RentaRo_Property(Title = "Temperature de régulation en mode rafraichissement adiabatique", Unit="C°", Value = "22")]
        public double Theta_i_Base { get; set; }

        [RentaRo_Property(Title = "Temperature de régulation en mode rafraichissement adiabatique", Unit="C°", Value = "1")]
        public double Delta_Theta_i1 { get; set; }

        [RentaRo_Property(Title = "Temperature de régulation en mode rafraichissement adiabatique", Unit="C°", Value = "5")]
        public double Delta_Theta_i2 { get; set; }


        [RentaRo_Property(Title = "Type de l'échangeur.", Value = "0"), RentaRo_Group("Caractéristiques de l'échangeur")]
        public RT_Type_Echangeur_Ventilation Type_Echangeur { get; set; }

        [RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur.", Value = "0")]
        public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur { get; set; }

        /// <summary>
        /// Epsilon is declared in 0..1 for the simple exchanger model, while UA only has a lower
        /// bound of 0.
        /// </summary>
        [RentaRo_Property(Title = "Efficacite de l'echangeur pour une représentation simple en mode ventilation seule", Value = "0", Min = "0", Max = "1")]
        public double Epsilon { get; set; }

        [RentaRo_Property(Title = "Coefficient d'échange global de l'échangeur pour une representation detaillee", Value = "0", Min = "0")]
        public double UA { get; set; }

        [RentaRo_Property(Title = "Type de l'échangeur détaillé", Value = "0")]
        public RT_Type_Echangeur_Detaille Type_Echangeur_Detaille { get; set; }

        [RentaRo_Property(Title = "Presence d'un by-pass", Value = "0")]
        public RT_Oui_Non Is_ByPass { get; set; }

        [RentaRo_Property(Title = "Puissance de l'echangeur (échangeurs à roue)", Unit="W", Value = "0", Min = "0")]
        public double Pelec_ech { get; set; }

        [RentaRo_Property(Title = "Sécurité antigel de l'échangeur", Value = "0")]
        public RT_Oui_Non Is_Antigel { get; set; }

        [RentaRo_Property(Title = "Température limite basse de sortie coté rejet de l’échangeur (fonction antigel)", Unit = "°C", Value = "0")]
        public double T_s_ech_rep_LIM { get; set; }


        [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0"), RentaRo_Group("Paramètres de régulation du bypass de l'échangeur")]
        public double T_ext_bp_hiver { get; set; }

        [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0")]
        public double T_int_bp_hiver { get; set; }

        [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
        public double T_ext_bp_ete { get; set; }

        [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
        public double T_int_bp_ete { get; set; }



        /// <summary>
        /// Stores only the integer id of the linked buffer-space record. The Link path tells the
        /// RentaRo tooling where such records live.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link="projet/batiment/espace_tampon"), RentaRo_Group("Espace tampon")]
        public int Id_Et { get; set; }


        /// <summary>
        /// Is_Raf_noc is the serialized form of the night-cooling mode; its title gives the codes
        /// 0, 1 and 2.
        /// </summary>
        [RentaRo_Property(Title = "Présence d'une fonction de rafraichissement nocturne associée au bouche-conduit (0 : Pas de rafnoc, 1 : rafnoc seulement en été, 2 : rafnoc toute l'année", Value = "0"),RentaRo_Group("Rafraichissement nocturne")]
        public RT_Type_Rafnoc Is_Raf_noc{ get; set; }

        /// <summary>
        /// Is_Rafnoc is an integer view of the same value, cast both ways with no range check.
        /// Setting it to 5, for instance, stores an enum holding 5 whether or not a member has that
        /// value. XmlIgnore keeps the value from being written twice.
        /// </summary>
        [XmlIgnore]
        public int Is_Rafnoc
        {
            get { return (int)Is_Raf_noc; }
            set { Is_Raf_noc = (RT_Type_Rafnoc)value; }
        }

        /// <summary>
        /// The metadata describes six rows, named in RowsHeader. The array is null until it is
        /// assigned or loaded, and it is skipped by XML so that only the string twin is saved.
        /// </summary>
        [RentaRo_Property(Title = "Paramètre pour le rafraichissement nocturne en Mi Saison", Value = "0"), RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
        [XmlIgnore]
        public double[] Param_Rafnoc_MiSaison { get; set; }

        /// <summary>
        /// At save time the getter turns the current array into text; at load time the setter
        /// replaces the whole array with the parsed result. The XmlElement name makes the file
        /// element carry the array's name, and the Browsable and EditorBrowsable flags hide this
        /// helper from property grids and IntelliSense.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never), Browsable(false), XmlElement("Param_Rafnoc_MiSaison")]
        public String Param_Rafnoc_MiSaison_DTO
        {
            get
            {
                return Outils_Data.InstancePartagee.ConvertDoubleArrayToString(Param_Rafnoc_MiSaison);
            }
            set
            {
                Param_Rafnoc_MiSaison = Outils_Data.InstancePartagee.ConvertStringToDoubleArray(value);
            }
        }

        /// <summary>
        /// The summer counterpart of Param_Rafnoc_MiSaison, with the same six-row layout and the
        /// same split between the array and its XML string.
        /// </summary>
        [RentaRo_Property(Title = "Paramètre pour le rafraichissement nocturne en été", Value = "0")]
        [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
        [XmlIgnore]
        public double[] Param_Rafnoc_Ete { get; set; }

        /// <summary>
        /// It converts through the same shared helper as Param_Rafnoc_MiSaison_DTO, so both arrays
        /// use one text format in the file.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never), Browsable(false), XmlElement("Param_Rafnoc_Ete")]
        public String Param_Rafnoc_Ete_DTO
        {
            get
            {
                return Outils_Data.InstancePartagee.ConvertDoubleArrayToString(Param_Rafnoc_Ete);
            }
            set
            {
                Param_Rafnoc_Ete = Outils_Data.InstancePartagee.ConvertStringToDoubleArray(value);
            }
        }

        /// <summary>
        /// These are the fan powers in watts used during night cooling, for extraction and then
        /// supply.
        /// </summary>
        [RentaRo_Property(Title = "Puissance électrique du ventilateur de reprise en rafraichissement nocturne", Unit="W", Value = "0", Min = "0")]
        public double Pvent_rafnoc_rep { get; set; }

        [RentaRo_Property(Title = "Puissance électrique du ventilateur de soufflage en rafraichissement nocturne", Unit="W", Value = "0", Min = "0")]
        public double Pvent_rafnoc_souf { get; set; }

        /// <summary>
        /// The ventilation type is fixed to CTA_DAV; with no setter and XmlIgnore, it is neither
        /// stored nor loaded.
        /// </summary>
        [XmlIgnore]
        public RT_Type_Ven_Meca Type_Ventilation_Mecanique
        {
            get { return RT_Type_Ven_Meca.CTA_DAV; }
        }

        /// <summary>
        /// The fresh-air ratio is always reported as 1.
        /// </summary>
        [XmlIgnore]
        public double T_aux_AN
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Always 0, meaning no linked climatic well; it is not serialized.
        /// </summary>
        [XmlIgnore]
        public int Id_Puits_Climatique
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Always 0 (no hydraulic well) and not serialized.
        /// </summary>
        [XmlIgnore]
        public int Id_Puits_Hydraulique
        {
            get
            {
                return 0;
            }
        }

    };
}
