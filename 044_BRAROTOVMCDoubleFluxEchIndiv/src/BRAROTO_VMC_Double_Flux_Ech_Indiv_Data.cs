/*
 * Holds the user-entered parameters of the ventilation unit, read from XML under the
 * BRAROTO_VMC_Double_Flux_Ech_Indiv root and exported as a ventilation data extension. RentaRo
 * attributes give each value a title, unit, default, bounds and display group. The engine reads
 * fan powers, efficiency, bypass and antifreeze settings and duct parameters in Convert_Data and
 * hourly through pData. The night-cooling arrays reach XML only through string properties, and the
 * final group returns fixed values describing the unit type.
 */
using System.ComponentModel.Composition;
using System.Xml.Serialization;

using RentaRo;

using RT2012.Extensions;

namespace BRAROTO_VMC_Double_Flux_Ech_Indiv
{
    [Export(typeof(IData_Ventilation_Mecanique_Extension))]
    [XmlRootAttribute("BRAROTO_VMC_Double_Flux_Ech_Indiv")]
    public class BRAROTO_VMC_Double_Flux_Ech_Indiv_Data
        : Data_Object_Base
        , IData_Ventilation_Mecanique_Extension
    {
        #region Méthode Utilisée par le progamme
        /// <summary>
        /// Base and peak powers are blended in Convert_Data by the time share at peak, giving one
        /// constant supply power and one constant extract power for the whole run.
        /// </summary>
        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en base", Unit = "W", Value = "0", Min = "0")]
        [RentaRo_Group("Puissance du système de ventilation mécanique")]
        public double Pvent_base_souf { get; set; }

        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en pointe", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_pointe_souf { get; set; }

        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en base", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_base_rep { get; set; }

        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en pointe", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_pointe_rep { get; set; }

        [RentaRo_Property(Title = "Certification de l'efficacité des échangeurs.", Value = "0")]
        [RentaRo_Group("Caractéristiques de l'échangeur equivalent")]
        public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur { get; set; }

        /// <summary>
        /// Used as ε in the exchanger step, restored whenever bypass ends, and divided by in the
        /// antifreeze limit. Antifreeze runs only when the hourly efficiency is nonzero, which
        /// keeps this value nonzero there.
        /// </summary>
        [RentaRo_Property(Title = "Efficacite de l'echangeur equivalent", Value = "0", Min = "0", Max = "1")]
        public double Epsilon_eq { get; set; }

        /// <summary>
        /// Oui makes the engine test the bypass conditions every hour; otherwise ε stays at
        /// Epsilon_eq.
        /// </summary>
        [RentaRo_Group("Caractéristiques du ByPass")]
        [RentaRo_Property(Title = "Presence d'un by-pass", Value = "0")]
        public RT_Oui_Non Is_ByPass { get; set; }

        /// <summary>
        /// Oui enables the antifreeze step, which also needs an extract terminal allowing heating
        /// and an active exchanger.
        /// </summary>
        [RentaRo_Property(Title = "La centrale de traitement d'air contient une sécurité antigel", Value = "0")]
        public RT_Oui_Non Is_Antigel { get; set; }

        /// <summary>
        /// The hiver pair applies when any extract terminal allows heating, the ete pair otherwise.
        /// Both pairs also require outdoor air colder than the indoor mean.
        /// </summary>
        [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0")]
        public double T_ext_bp_hiver { get; set; }

        [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0")]
        public double T_int_bp_hiver { get; set; }
        
        [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
        public double T_ext_bp_ete { get; set; }

        [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
        public double T_int_bp_ete { get; set; }


        [RentaRo_Property(Title = "Ratio de prise en compte de la présence de locaux non chauffés pour la partie des conduits correspondante", Unit = "-", Value = "0", Min = "0")]
        public double b { get; set; }

        /// <summary>
        /// Used with 0.02 added in the indoor duct segments, for extract here and for supply below.
        /// A resistance of 0 therefore still gives a finite conductance.
        /// </summary>
        [RentaRo_Property(Title = "Résistance thermique de la partie des réseaux située dans le volume chauffé", Unit = "m2.K/W", Value = "0", Min = "0")]
        public double R_rep_int { get; set; }

        [RentaRo_Property(Title = "Résistance thermique de la partie des réseaux située dans le volume chauffé", Unit = "m2.K/W", Value = "0", Min = "0")]
        public double R_souf_int { get; set; }

        /// <summary>
        /// Share of the duct area counted in the indoor segments; 0 makes their exponent 0, so
        /// those segments exchange nothing.
        /// </summary>
        [RentaRo_Property(Title = "Proportion des conduits en volume chauffé correspondant au conduits collectifs verticaux", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public double Phi_conduit_coll_vert { get; set; }

        /// <summary>
        /// Lower limit for extract air leaving the exchanger; the antifreeze step raises the supply
        /// inlet to hold the exchanger output at or above it.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale en dessous de laquelle l'air repris par l'échangeur ne doit pas descendre", Unit = "°C", Value = "0", Min = "-10", Max = "10")]
        public double T_sec_h_rep_LIM { get; set; }


        /// <summary>
        /// Returned to the host unchanged through the engine's Id_Et.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        [RentaRo_Group("Espace tampon")]
        public int Id_Et { get; set; }

        [XmlIgnore()]
        public RT_Type_Rafnoc Is_Raf_noc { get; set; }
        
        /// <summary>
        /// Always derived from Is_Raf_noc by an integer cast; assigned values are discarded.
        /// </summary>
        [XmlIgnore]
        public int Is_Rafnoc 
        {
            get
            {
                return (int)Is_Raf_noc;
            }

            set
            {
            }
        }


        /// <summary>
        /// XML carries the array as one string element, converted by the shared Outils_Data helpers
        /// in both directions. The array itself is XmlIgnore, and this string property is hidden
        /// from editors.
        /// </summary>
        [XmlElement("Param_Rafnoc_MiSaison")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Param_Rafnoc_MiSaison_DTO
        {
            get
            {
               return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDoubleArrayToString(Param_Rafnoc_MiSaison);
            }
            set
            {
               Param_Rafnoc_MiSaison = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDoubleArray(value);
            }
        }

        

        /// <summary>
        /// Six rows, named in RowsHeader, edited as a matrix; the summer array below has the same
        /// layout.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
        [RentaRo_Property(Title="Paramètre pour le rafraichissement nocturne en Mi Saison", Value = "0")]
        public double[] Param_Rafnoc_MiSaison { get; set; }


       

        [XmlElement("Param_Rafnoc_Ete")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Param_Rafnoc_Ete_DTO
        {
            get
            {
                return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDoubleArrayToString(Param_Rafnoc_Ete);
            }
            set
            {
                Param_Rafnoc_Ete = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDoubleArray(value);
            }
        }

        [XmlIgnore]
        [RentaRo_Property(Title="Paramètre pour le rafraichissement nocturne en été", Value = "0")]
        [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
        public double[] Param_Rafnoc_Ete { get; set; }


        [RentaRo_Property(Title = "Puissance électrique du ventilateur de reprise en rafraichissement nocturne", Unit="W", Value = "0", Min = "0")]
        public double Pvent_rafnoc_rep { get; set; }

        [RentaRo_Property(Title = "Puissance électrique du ventilateur de soufflage en rafraichissement nocturne", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_rafnoc_souf { get; set; }

        #endregion

        #region Méthode Depreciée

        /// <summary>
        /// These read-only values are fixed and not serialized. They are a simplified exchanger,
        /// individual double-flow type, UA 0, T_aux_AN 1, and zero Id_Puits_Climatique and
        /// Id_Puits_Hydraulique.
        /// </summary>
        [XmlIgnore()]
        public RT_Type_Echangeur_Ventilation Type_Echangeur
        {
            get { return RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Simplifie; }
        }

        [XmlIgnore()]
        public double UA
        {
            get { return 0.0; }
        }

        [XmlIgnore()]
        public RT_Type_Echangeur_Detaille Type_Echangeur_Detaille
        {
            get { return RT_Type_Echangeur_Detaille.Ech_Double_Flux_Indiv; }
        }

        [XmlIgnore()]
        public RT_Type_Ven_Meca Type_Ventilation_Mecanique
        {
            get {return RT_Type_Ven_Meca.VMC_Double_Flux; }
        }

        [XmlIgnore()]
        public double T_aux_AN
        {
            get { return 1.0; }
        }

        [XmlIgnore()]
        public int Id_Puits_Climatique
        {
            get { return 0; }
        }

        [XmlIgnore()]
        public int Id_Puits_Hydraulique
        {
            get { return 0; }
        }

        #endregion
    }
}
