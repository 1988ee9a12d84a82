// Brought from 046_RE2020 (Core/COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;

namespace COMETH
{
    /// <summary>
    /// Hourly mechanical-ventilation results with extra series. The arrays created in the
    /// constructor share one length: one slot per simulated hour, with the same hour at the same
    /// index in every series.
    /// </summary>
    public class COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia : COMETH_Data_Sortie_Ventilation_Mecanique
    {
        /// <summary>
        /// The end-of-hour handler is attached before any array is allocated. Nothing in this
        /// constructor raises the event, so the order has no effect here.
        /// </summary>
        public COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia() : base()
        {
            // Associer l'injection de la sortie ventil meca à la Cadenceur.OnEndHour
            Cadenceur.OnEndHour += Injecte_Data_Sortie_Ventil_Meca_Extension;
            // The length is read once. If Cadenceur.Duree_Simul changes later, the arrays are not
            // resized, so every hourly index must stay below this value. A duration of 0 gives
            // empty arrays, and the marker loop below then does nothing.
            int obj_Taille = Cadenceur.Duree_Simul.Valeur;

            // No values are preset. Booleans start false and numbers start at 0, so an hour that
            // is never written reads as 0. The hybrid class presets some series to NaN instead.
            m_i_relance = new bool[obj_Taille]; 

            m_i_besoins_ch = new bool[obj_Taille];
            m_i_besoins_fr = new bool[obj_Taille];
            Aut_adiab = new int[obj_Taille];
            T_AN = new double[obj_Taille];
            Qm_souf_cond_tot = new double[obj_Taille];
            Qm_souf_spec_tot = new double[obj_Taille];
            Qm_air_neuf_tot = new double[obj_Taille];
            m_Taux_AN = new double[obj_Taille];
            Qm_rep_cond_tot = new double[obj_Taille];
            Qm_rep_spec_tot = new double[obj_Taille];
            Qm_air_extrait = new double[obj_Taille];
            Pvent_rep = new double[obj_Taille];
            Pvent_souf = new double[obj_Taille];
            Theta_extr_1_tot = new double[obj_Taille];
            Theta_extr_2_tot = new double[obj_Taille];
            Theta_extr_3_tot = new double[obj_Taille];
            W_extr_1 = new double[obj_Taille];
            W_extr_2 = new double[obj_Taille];
            W_extr_3 = new double[obj_Taille];
            Qm_eau_pompe_ete = new double[obj_Taille];
            Activation_Bypass = new double[obj_Taille];
            Efficacite_Echangeur = new double[obj_Taille];
            Theta_souf_ag = new double[obj_Taille];
            W_ag = new double[obj_Taille];
            Theta_souf_1 = new double[obj_Taille];
            Theta_souf_mel = new double[obj_Taille];
            Theta_souf_2 = new double[obj_Taille];
            Theta_souf_3 = new double[obj_Taille];
            W_souf_1 = new double[obj_Taille];
            W_souf_mel = new double[obj_Taille];
            W_souf_2 = new double[obj_Taille];
            W_souf_3 = new double[obj_Taille];
            Q_HR = new double[obj_Taille];
            Q_prechaud = new double[obj_Taille];
            Q_prefroid = new double[obj_Taille];
            W_vent = new double[obj_Taille];
            W_aux_adiab = new double[obj_Taille];

            // These series run parallel to the ones above, index by index. The _recalc arrays
            // mirror their first-pass counterparts, so the two can be compared hour by hour.
            // Theta_souf_3 and W_souf_3 have no _recalc counterpart.
            IsPartieII = new bool[obj_Taille];
            T_AN_recalc = new double[obj_Taille];
            P_ZN_h = new double[obj_Taille];
            Sum_Qsys_ch = new double[obj_Taille];
            Sum_Qsys_fr = new double[obj_Taille];
            isReport_ch_h_1 = new bool[obj_Taille];
            isReport_fr_h_1 = new bool[obj_Taille];
            Theta_souf_bouches = new double[obj_Taille];
            Tau_CH_FR = new double[obj_Taille];
            Qm_souf_cond_tot_recalc = new double[obj_Taille];
            Qm_souf_spec_tot_recalc = new double[obj_Taille];
            Qm_air_neuf_tot_recalc = new double[obj_Taille];
            m_Taux_AN_recalc = new double[obj_Taille];
            Qm_rep_cond_tot_recalc = new double[obj_Taille];
            Qm_rep_spec_tot_recalc = new double[obj_Taille];
            Qm_air_extrait_recalc = new double[obj_Taille];
            Pvent_rep_recalc = new double[obj_Taille];
            Pvent_souf_recalc = new double[obj_Taille];
            Theta_extr_1_tot_recalc = new double[obj_Taille];
            Theta_extr_2_tot_recalc = new double[obj_Taille];
            Theta_extr_3_tot_recalc = new double[obj_Taille];
            W_extr_1_recalc = new double[obj_Taille];
            W_extr_2_recalc = new double[obj_Taille];
            W_extr_3_recalc = new double[obj_Taille];
            Qm_eau_pompe_ete_recalc = new double[obj_Taille];
            Efficacite_Echangeur_recalc = new double[obj_Taille];
            Theta_souf_ag_recalc = new double[obj_Taille];
            W_ag_recalc = new double[obj_Taille];
            Theta_souf_1_recalc = new double[obj_Taille];
            Theta_souf_mel_recalc = new double[obj_Taille];
            Theta_souf_2_recalc = new double[obj_Taille];
            W_souf_1_recalc = new double[obj_Taille];
            W_souf_mel_recalc = new double[obj_Taille];
            W_souf_2_recalc = new double[obj_Taille];
            Theta_souf_CH_FR = new double[obj_Taille];
            Q_chaud_recalc = new double[obj_Taille];
            Qsys_lat_fr = new double[obj_Taille];
            Q_froid_recalc = new double[obj_Taille];
            Theta_air_souffle_tot_recalc = new double[obj_Taille];
            W_vent_recalc = new double[obj_Taille];
            W_aux_adiab_recalc = new double[obj_Taille];

            // This column holds no result. Every hour gets the same constant, so the column reads
            // as a divider between the blocks of series around it. Its title points the reader to
            // the parameters on its left.
            Separateur_colonne_csv = new int[obj_Taille]; 
            for (int h_i = 0; h_i < obj_Taille; h_i++)
            {
                // The value is written once here and is not changed by any code in this class.
                Separateur_colonne_csv[h_i] = 99999999;
            }
        }

        /// <summary>
        /// These three are single annual values, not hourly series. They start at 0 and are not set
        /// anywhere in this class.
        /// </summary>
        public double Cef_ven_souf_recalc_annuel;
        public double Q_recup_echangeur_ventil;
        public double Q_recup_echangeur_ventil_recalc_annuel;

        /// <summary>
        /// Each property's Title and Unit are declared through RentaRo_Property. Only T_AN
        /// and the Theta_extr series carry °C. All others are declared "-".
        /// </summary>
        [RentaRo_Property(Title = "m_i_relance", Unit = "-")]
        public bool[] m_i_relance { get; set; }

        [RentaRo_Property(Title = "m_i_besoins_ch", Unit = "-")]
        public bool[] m_i_besoins_ch { get; set; }

        [RentaRo_Property(Title = "m_i_besoins_fr", Unit = "-")]
        public bool[] m_i_besoins_fr { get; set; }

        [RentaRo_Property(Title = "Aut_adiab", Unit = "-")]
        public int[] Aut_adiab { get; set; }

        [RentaRo_Property(Title = "Température d'air neuf", Unit = "°C")]
        public double[] T_AN { get; set; }

        [RentaRo_Property(Title = "Qm_souf_cond_tot", Unit = "-")]
        public double[] Qm_souf_cond_tot { get; set; }

        [RentaRo_Property(Title = "Qm_souf_spec_tot", Unit = "-")]
        public double[] Qm_souf_spec_tot { get; set; }

        [RentaRo_Property(Title = "Qm_air_neuf_tot", Unit = "-")]
        public double[] Qm_air_neuf_tot { get; set; }

        [RentaRo_Property(Title = "m_Taux_AN", Unit = "-")]
        public double[] m_Taux_AN { get; set; }

        [RentaRo_Property(Title = "Qm_rep_cond_tot", Unit = "-")]
        public double[] Qm_rep_cond_tot { get; set; }

        [RentaRo_Property(Title = "Qm_rep_spec_tot", Unit = "-")]
        public double[] Qm_rep_spec_tot { get; set; }

        [RentaRo_Property(Title = "Qm_air_extrait", Unit = "-")]
        public double[] Qm_air_extrait { get; set; }

        [RentaRo_Property(Title = "Pvent_rep", Unit = "-")]
        public double[] Pvent_rep { get; set; }

        [RentaRo_Property(Title = "Pvent_souf", Unit = "-")]
        public double[] Pvent_souf { get; set; }

        [RentaRo_Property(Title = "Theta_extr_1_tot", Unit = "°C")]
        public double[] Theta_extr_1_tot { get; set; }

        [RentaRo_Property(Title = "Theta_extr_2_tot", Unit = "°C")]
        public double[] Theta_extr_2_tot { get; set; }

        [RentaRo_Property(Title = "Theta_extr_3_tot", Unit = "°C")]
        public double[] Theta_extr_3_tot { get; set; }

        [RentaRo_Property(Title = "W_extr_1", Unit = "-")]
        public double[] W_extr_1 { get; set; }

        [RentaRo_Property(Title = "W_extr_2", Unit = "-")]
        public double[] W_extr_2 { get; set; }

        [RentaRo_Property(Title = "W_extr_3", Unit = "-")]
        public double[] W_extr_3 { get; set; }

        [RentaRo_Property(Title = "Qm_eau_pompe_ete", Unit = "-")]
        public double[] Qm_eau_pompe_ete { get; set; }

        [RentaRo_Property(Title = "Activation_Bypass", Unit = "-")]
        public double[] Activation_Bypass { get; set; }

        [RentaRo_Property(Title = "Efficacite_Echangeur", Unit = "-")]
        public double[] Efficacite_Echangeur { get; set; }

        [RentaRo_Property(Title = "Theta_souf_ag", Unit = "-")]
        public double[] Theta_souf_ag { get; set; }

        [RentaRo_Property(Title = "W_ag", Unit = "-")]
        public double[] W_ag { get; set; }

        [RentaRo_Property(Title = "Theta_souf_1", Unit = "-")]
        public double[] Theta_souf_1 { get; set; }

        [RentaRo_Property(Title = "Theta_souf_mel", Unit = "-")]
        public double[] Theta_souf_mel { get; set; }

        [RentaRo_Property(Title = "Theta_souf_2", Unit = "-")]
        public double[] Theta_souf_2 { get; set; }

        [RentaRo_Property(Title = "Theta_souf_3", Unit = "-")]
        public double[] Theta_souf_3 { get; set; }

        [RentaRo_Property(Title = "W_souf_1", Unit = "-")]
        public double[] W_souf_1 { get; set; }

        [RentaRo_Property(Title = "W_souf_mel", Unit = "-")]
        public double[] W_souf_mel { get; set; }

        [RentaRo_Property(Title = "W_souf_2", Unit = "-")]
        public double[] W_souf_2 { get; set; }

        [RentaRo_Property(Title = "W_souf_3", Unit = "-")]
        public double[] W_souf_3 { get; set; }

        [RentaRo_Property(Title = "Q_HR", Unit = "-")]
        public double[] Q_HR { get; set; }

        [RentaRo_Property(Title = "Q_prechaud", Unit = "-")]
        public double[] Q_prechaud { get; set; }

        [RentaRo_Property(Title = "Q_prefroid", Unit = "-")]
        public double[] Q_prefroid { get; set; }

        [RentaRo_Property(Title = "W_vent", Unit = "-")]
        public double[] W_vent { get; set; }

        [RentaRo_Property(Title = "W_aux_adiab", Unit = "-")]
        public double[] W_aux_adiab { get; set; }

        [RentaRo_Property(Title = "IsPartieII", Unit = "-")]
        public bool[] IsPartieII { get; set; }

        [RentaRo_Property(Title = "T_AN_recalc", Unit = "°C")]
        public double[] T_AN_recalc { get; set; }

        [RentaRo_Property(Title = "P_ZN_h", Unit = "-")]
        public double[] P_ZN_h { get; set; }

        [RentaRo_Property(Title = "Sum_Qsys_ch", Unit = "-")]
        public double[] Sum_Qsys_ch { get; set; }

        [RentaRo_Property(Title = "Sum_Qsys_fr", Unit = "-")]
        public double[] Sum_Qsys_fr { get; set; }

        [RentaRo_Property(Title = "isReport_ch_h_1", Unit = "-")]
        public bool[] isReport_ch_h_1 { get; set; }

        [RentaRo_Property(Title = "isReport_fr_h_1", Unit = "-")]
        public bool[] isReport_fr_h_1 { get; set; }

        [RentaRo_Property(Title = "Theta_souf_bouches", Unit = "-")]
        public double[] Theta_souf_bouches { get; set; }

        [RentaRo_Property(Title = "Tau_CH_FR", Unit = "-")]
        public double[] Tau_CH_FR { get; set; }

        [RentaRo_Property(Title = "Qm_souf_cond_tot_recalc", Unit = "-")]
        public double[] Qm_souf_cond_tot_recalc { get; set; }

        [RentaRo_Property(Title = "Qm_souf_spec_tot_recalc", Unit = "-")]
        public double[] Qm_souf_spec_tot_recalc { get; set; }

        [RentaRo_Property(Title = "Qm_air_neuf_tot_recalc", Unit = "-")]
        public double[] Qm_air_neuf_tot_recalc { get; set; }

        [RentaRo_Property(Title = "m_Taux_AN_recalc", Unit = "-")]
        public double[] m_Taux_AN_recalc { get; set; }

        [RentaRo_Property(Title = "Qm_rep_cond_tot_recalc", Unit = "-")]
        public double[] Qm_rep_cond_tot_recalc { get; set; }

        [RentaRo_Property(Title = "Qm_rep_spec_tot_recalc", Unit = "-")]
        public double[] Qm_rep_spec_tot_recalc { get; set; }

        [RentaRo_Property(Title = "Qm_air_extrait_recalc", Unit = "-")]
        public double[] Qm_air_extrait_recalc { get; set; }

        [RentaRo_Property(Title = "Pvent_rep_recalc", Unit = "-")]
        public double[] Pvent_rep_recalc { get; set; }

        [RentaRo_Property(Title = "Pvent_souf_recalc", Unit = "-")]
        public double[] Pvent_souf_recalc { get; set; }

        [RentaRo_Property(Title = "Theta_extr_1_tot_recalc", Unit = "°C")]
        public double[] Theta_extr_1_tot_recalc { get; set; }

        [RentaRo_Property(Title = "Theta_extr_2_tot_recalc", Unit = "°C")]
        public double[] Theta_extr_2_tot_recalc { get; set; }

        [RentaRo_Property(Title = "Theta_extr_3_tot_recalc", Unit = "°C")]
        public double[] Theta_extr_3_tot_recalc { get; set; }

        [RentaRo_Property(Title = "W_extr_1_recalc", Unit = "-")]
        public double[] W_extr_1_recalc { get; set; }

        [RentaRo_Property(Title = "W_extr_2_recalc", Unit = "-")]
        public double[] W_extr_2_recalc { get; set; }

        [RentaRo_Property(Title = "W_extr_3_recalc", Unit = "-")]
        public double[] W_extr_3_recalc { get; set; }

        [RentaRo_Property(Title = "Qm_eau_pompe_ete_recalc", Unit = "-")]
        public double[] Qm_eau_pompe_ete_recalc { get; set; }

        [RentaRo_Property(Title = "Efficacite_Echangeur_recalc", Unit = "-")]
        public double[] Efficacite_Echangeur_recalc { get; set; }

        [RentaRo_Property(Title = "Theta_souf_ag_recalc", Unit = "-")]
        public double[] Theta_souf_ag_recalc { get; set; }

        [RentaRo_Property(Title = "W_ag_recalc", Unit = "-")]
        public double[] W_ag_recalc { get; set; }

        [RentaRo_Property(Title = "Theta_souf_1_recalc", Unit = "-")]
        public double[] Theta_souf_1_recalc { get; set; }

        [RentaRo_Property(Title = "Theta_souf_mel_recalc", Unit = "-")]
        public double[] Theta_souf_mel_recalc { get; set; }

        [RentaRo_Property(Title = "Theta_souf_2_recalc", Unit = "-")]
        public double[] Theta_souf_2_recalc { get; set; }

        [RentaRo_Property(Title = "W_souf_1_recalc", Unit = "-")]
        public double[] W_souf_1_recalc { get; set; }

        [RentaRo_Property(Title = "W_souf_mel_recalc", Unit = "-")]
        public double[] W_souf_mel_recalc { get; set; }

        [RentaRo_Property(Title = "W_souf_2_recalc", Unit = "-")]
        public double[] W_souf_2_recalc { get; set; }

        [RentaRo_Property(Title = "Theta_souf_CH_FR", Unit = "-")]
        public double[] Theta_souf_CH_FR { get; set; }

        [RentaRo_Property(Title = "Q_chaud_recalc", Unit = "-")]
        public double[] Q_chaud_recalc { get; set; }

        [RentaRo_Property(Title = "Qsys_lat_fr", Unit = "-")]
        public double[] Qsys_lat_fr { get; set; }

        [RentaRo_Property(Title = "Q_froid_recalc", Unit = "-")]
        public double[] Q_froid_recalc { get; set; }

        [RentaRo_Property(Title = "Theta_air_souffle_tot_recalc", Unit = "-")]
        public double[] Theta_air_souffle_tot_recalc { get; set; }

        [RentaRo_Property(Title = "W_vent_recalc", Unit = "-")]
        public double[] W_vent_recalc { get; set; }

        [RentaRo_Property(Title = "W_aux_adiab_recalc", Unit = "-")]
        public double[] W_aux_adiab_recalc { get; set; }

        /// <summary>
        /// The title tells the reader of an exported table to look at the columns on the left. This
        /// matches the divider role of the constant filled in above.
        /// </summary>
        [RentaRo_Property(Title = "Regarder les paramètres de gauche", Unit = "-")]
        public int[] Separateur_colonne_csv { get; set; }

        /// <summary>
        /// Runs through Cadenceur.OnEndHour, once each time that event fires at the end of a
        /// simulated hour.
        /// </summary>
        private void Injecte_Data_Sortie_Ventil_Meca_Extension(object sender, EventArgs e)
        {
            if (IsAssociatedToVentilationMecaniqueExtension) { }

        }
    }
}
