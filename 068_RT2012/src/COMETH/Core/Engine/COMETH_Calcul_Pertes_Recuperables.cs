// Brought from 046_RE2020 (Core/Engine/COMETH_Calcul_Pertes_Recuperables.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using RT2012.Extensions.Groupe;

namespace COMETH
{
    /// <summary>
    /// Turns one group's distribution, storage, generation and ventilation losses into recoverable
    /// internal gains for a time step. Receive_* methods add the entry keyed by the group id set
    /// through Copy, while the properties and Get_Phi_From_Vent_Loc overwrite values. Run applies a
    /// recovery fraction to each loss and sums the results into m_Phi_int. It then splits that into
    /// the convective part Phi_int_conv and the radiative remainder Phi_int_rad, and zeroes the
    /// inputs for the next step. Run's EventHandler signature lets it be subscribed directly to an
    /// event.
    /// </summary>
    public class COMETH_Calcul_Pertes_Recuperables : COMETH_Objet, IMoteur_Calcul_Pertes_Recuperable
    {
        #region

        private double m_Phi_pertes_vc_2nd_e;

        private double m_Phi_pertes_vc_prim_e;

        private double m_Phi_Vent_loc_amb; // Ventilation localisée (VMC des locaux humides et hotte de cuisson)
        private double m_Phi_Aux_Vc_2nd; // Circulation chauffage en zones fonctionnelles
        private double m_Phi_circ_prim_amb; //Circulation chauffage réseau primaire 
        private double m_Phi_pertes_vc_2nd; //Pertes eau chaude sanitaire réseau secondaire
        private double m_Phi_pertes_vc_prim; //Pertes distribution primaire
        /// <summary>
        /// Filled only through the Phi_vc_sto setter, since no Receive method feeds it.
        /// </summary>
        private double m_Phi_vc_sto; //Pertes ballons de stockage
        private double m_Phi_gen_amb; //PErtes génération
        /// <summary>
        /// Group id used as the key in every Receive lookup; it is 0 until Copy runs. A key missing
        /// from the dictionary makes the indexer throw KeyNotFoundException.
        /// </summary>
        private int m_IdGr;
        //Pertes apports récupérés vers la VMC
        private double m_Phi_vent_loc_recup;
        private double m_Phi_circ_2nd_recup;
        private double m_Phi_circ_prim_recup;
        private double m_Phi_pertes_2nd_recup;
        private double m_Phi_pertes_prim_recup;
        private double m_Phi_pertes_2nd_e_recup;
        private double m_Phi_pertes_prim_e_recup;
        private double m_Phi_pertes_sto_recup;
        private double m_Phi_pertes_gen_recup;

        //Résultat des apports internes
        private double m_Phi_int;
        private double m_Phi_int_conv;
        private double m_Phi_int_rad;


        #endregion

        #region Receive

        public void Receive_Pertes_vc_Prim_e(Dictionary<int, double> aQreq_Ch)
        {
            // Adds rather than overwrites, so several senders within one step sum up until Run
            // resets the value.
            m_Phi_pertes_vc_prim_e += aQreq_Ch[m_IdGr];
        }
        public void Receive_Pertes_vc_Prim(Dictionary<int, double> aPertes)
        {
            m_Phi_pertes_vc_prim += aPertes[m_IdGr];
        }

        public void Receive_Pertes_vc_Circ_Prim(Dictionary<int, double> aPertes)
        {
            m_Phi_circ_prim_amb += aPertes[m_IdGr];
        }

        public void Receive_Pertes_Gen_amb(Dictionary<int, double> aPertes)
        {
            m_Phi_gen_amb += aPertes[m_IdGr];
        }

        /// <summary>
        /// PCAD losses go into the generation accumulator and so share its 0.6 recovery fraction
        /// and 0.5 convective share.
        /// </summary>
        public void Receive_Pertes_PCAD_amb(Dictionary<int, double> aPertes)
        {
            m_Phi_gen_amb += aPertes[m_IdGr];
        }
        #endregion
        #region Getters_Setters
        public double Phi_int_conv { get { return m_Phi_int_conv; } }
        public double Phi_int_rad { get { return m_Phi_int_rad; } }

        /// <summary>
        /// Sommation des puissances thermiques des VHV du GRS (the group's local fans), as COMETH_Groupe
        /// does through Phi_Vent_loc_amb.
        /// </summary>
        public void Get_Phi_From_Vent_Loc(IMoteur_Groupe a_COMETH_Groupe)
        {
            // Overwrites the value instead of adding to it.
            m_Phi_Vent_loc_amb = a_COMETH_Groupe.Ventilateur_local_Collection.Phi_Vent_Loc_vc;
        }

        public double Phi_Vent_loc_amb { get => m_Phi_Vent_loc_amb; set => m_Phi_Vent_loc_amb = value; }
        /// <summary>
        /// Not cleared by Reset_Entree_composant, so it keeps its value across runs until set
        /// again. It joins the local ventilation term with full recovery.
        /// </summary>
        public double Phi_th_BA_vc { get; set; }

        public double Phi_Aux_Vc_2nd { get => m_Phi_Aux_Vc_2nd; set => m_Phi_Aux_Vc_2nd = value; }

        public double Phi_circ_prim_amb { get => m_Phi_circ_prim_amb; set => m_Phi_circ_prim_amb = value; }

        public double Phi_pertes_vc_2nd { get => m_Phi_pertes_vc_2nd; set => m_Phi_pertes_vc_2nd = value; }
        public double Phi_pertes_vc_prim { get => m_Phi_pertes_vc_prim; set => m_Phi_pertes_vc_prim = value; }
        public double Phi_pertes_vc_2nd_e { get => m_Phi_pertes_vc_2nd_e; set => m_Phi_pertes_vc_2nd_e = value; }
        public double Phi_pertes_vc_prim_e { get => m_Phi_pertes_vc_prim_e; set => m_Phi_pertes_vc_prim_e = value; }
        public double Phi_vc_sto { get => m_Phi_vc_sto; set => m_Phi_vc_sto = value; }
        public double Phi_gen_amb { get => m_Phi_gen_amb; set => m_Phi_gen_amb = value; }


        #endregion

        //Coefficients de calcul
        private double m_P_vent_loc_recup = 1;
        /// <summary>
        /// Fractions of each loss counted as recovered. Secondary heating distribution is taken
        /// whole, while primary distribution, circulation, ECS, storage and generation losses keep
        /// 0.6.
        /// </summary>
        private double m_P_circ_chfr_recup = 0.6;
        private double m_P_dist_chfr_recup_primaire = 0.6;
        private double m_P_dist_chfr_recup_secondaire = 1;
        private double m_P_dist_ECS_recup = 0.6;
        private double m_P_sto_recup = 0.6;
        private double m_P_gen_recup = 0.6;

        /// <summary>
        /// Convective shares of each recovered gain, with the remainder treated as radiative; local
        /// ventilation gains are wholly convective.
        /// </summary>
        private double m_P_vent_loc_conv = 1;
        private double m_P_circ_chfr_conv = 0.5;
        private double m_P_dist_chfr_conv = 0.5;
        private double m_P_dist_ECS_conv = 0.5;
        private double m_P_sto_conv = 0.5;
        private double m_P_gen_conv = 0.5;

        #region Constructeur

        public COMETH_Calcul_Pertes_Recuperables()
        {
            Reset_Entree_composant();
        }

        #endregion

        #region Initialisation

        /// <summary>
        /// Must run before any Receive call so that lookups use this group's id.
        /// </summary>
        public void Copy(int aId_Gr)
        {
            m_IdGr = aId_Gr;
        }
        #endregion

        #region Run

        /// <summary>
        /// The reset comes last, so outputs stay readable after Run while inputs restart from zero
        /// for the next step.
        /// </summary>
        public void Run(object sender, System.EventArgs e)
        {
            Attribution_Pertes_recuperables_localisees();
            Calcul_apports_internes_recuperables();
            Reset_Entree_composant();
        }



        private void Reset_Entree_composant()
        {
            m_Phi_Vent_loc_amb = 0;
            m_Phi_Aux_Vc_2nd = 0;
            m_Phi_pertes_vc_2nd = 0;
            m_Phi_pertes_vc_2nd_e = 0;
            m_Phi_vc_sto = 0;
            m_Phi_gen_amb = 0;
            m_Phi_pertes_vc_prim = 0;
            m_Phi_pertes_vc_prim_e = 0;
            m_Phi_circ_prim_amb = 0;
        }

        private void Attribution_Pertes_recuperables_localisees()
        {
            m_Phi_vent_loc_recup = m_P_vent_loc_recup * (m_Phi_Vent_loc_amb + Phi_th_BA_vc);
            m_Phi_circ_2nd_recup = m_P_circ_chfr_recup * m_Phi_Aux_Vc_2nd;
            m_Phi_pertes_2nd_recup = m_P_dist_chfr_recup_secondaire*  m_Phi_pertes_vc_2nd;
            m_Phi_pertes_2nd_e_recup = m_P_dist_ECS_recup * m_Phi_pertes_vc_2nd_e;
            m_Phi_pertes_sto_recup = m_P_sto_recup * m_Phi_vc_sto;
            m_Phi_pertes_gen_recup = m_P_gen_recup * m_Phi_gen_amb;
            // Primary circulation uses the same 0.6 fraction as secondary circulation.
            m_Phi_circ_prim_recup = m_P_circ_chfr_recup * m_Phi_circ_prim_amb;
            m_Phi_pertes_prim_recup = m_P_dist_chfr_recup_primaire * m_Phi_pertes_vc_prim;
            m_Phi_pertes_prim_e_recup = m_P_dist_ECS_recup * m_Phi_pertes_vc_prim_e;
        }

        private void Calcul_apports_internes_recuperables()
        {
            // Primary and secondary parts of each kind are grouped because they share one
            // convective share. For example, a generation loss of 10 alone gives m_Phi_int 6,
            // convective 3 and radiative 3, while local ventilation of 10 alone gives 10, 10 and
            // 0.
            double a = m_Phi_circ_2nd_recup + m_Phi_circ_prim_recup;
            double b = m_Phi_pertes_2nd_recup + m_Phi_pertes_prim_recup;
            double c = m_Phi_pertes_2nd_e_recup + m_Phi_pertes_prim_e_recup;
            //Apports recupérables
            m_Phi_int = m_Phi_vent_loc_recup + a + b + c + m_Phi_pertes_sto_recup + m_Phi_pertes_gen_recup;

            //Apport récupérable convectif de la VMC en sortie d'une Double Flux (on applique le coefficient de récupération pour les apports venant du bâtiment)
            m_Phi_int_conv = m_P_vent_loc_conv * m_Phi_vent_loc_recup
                + m_P_circ_chfr_conv * a
                + m_P_dist_chfr_conv * b
                + m_P_dist_ECS_conv * c
                + m_P_sto_conv * m_Phi_pertes_sto_recup
                + m_P_gen_conv * m_Phi_pertes_gen_recup;

            //Apport récupérable Radiatifs de la VMC en sortie d'une Double Flux
            m_Phi_int_rad = m_Phi_int - m_Phi_int_conv;
        }


        #endregion
    }
}
