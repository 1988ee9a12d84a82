/*
 * Computes, each hour, the primary looped intergroup hot-water distribution served by digital
 * boilers. Run first takes the hottest secondary-group temperature as the primary flow
 * temperature. It then derives the loop losses, the pump and boiler auxiliary consumption, and the
 * power asked of the primary system. Parameters come from the data object assigned to Data and are
 * read through pData. The secondary-group collection supplies temperatures, the switch-on flag and
 * the required secondary power, and results stay in the public properties for the caller to read
 * after Run.
 */
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Enums;
using RT2012.Extensions.EspaceTampon;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using T5_Valtador_Computing_Chaudiere_Numerique_Distribution;

namespace T5_Valtador_Computing_Chaudiere_Numerique_Distribution
{
    /// <summary>
    /// The export metadata names the data class by its full name, which pairs this engine with
    /// T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data.
    /// </summary>
    [Export(typeof(IMoteur_Distribution_Intergroupe_ECS_Extension))]
    [ExportMetadata("DataType", "T5_Valtador_Computing_Chaudiere_Numerique_Distribution.T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data")]
    public class T5_Valtador_Computing_Chaudiere_Numerique_Distribution : IMoteur_Distribution_Intergroupe_ECS_Extension
    {
        private const double m_Rho_Cp_Eau = 1160.674;

        private int m_id_encl_e; // Identificateur de l'enclenchement du reseau intergroupe bouclé primaire

        private double m_theta_depart_prim_e;
        private double m_theta_retour_prim_e;

        /// <summary>
        /// The cast uses as, so if Data holds another type pData is null and every calculation step
        /// throws NullReferenceException.
        /// </summary>
        private T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data pData
        {
            get { return Data as T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data; }
        }

        #region IMoteur_Distribution_Intergroupe_ECS_Extension Membres

        [XmlIgnore]
        public NORBEMEX_Data_Distribution_Intergroupe_ECS Data { get; set; }

        #endregion

        #region COMETH_Data_Distribution_Intergroupe_ECS


        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }
        /// <summary>
        /// Sum of the maintenance losses left after boiler recovery and the secondary groups'
        /// required power, in W; it is set at the end of each Run.
        /// </summary>
        public Double Phi_Sys_Prim_Ecs { get; private set; }

        #endregion

        #region IMoteur_Distribution_Intergroupe_ECS Membres

        public int Index { get; set; }

        public double theta_moy_prim_e { get; private set; }

        public double W_aux_e { get; private set; }

        public double W_rechauf_e { get; private set; }

        public double phi_pertes_vc_prim_e { get; private set; }

        public double phi_pertes_hvc_prim_e { get; private set; }

        public int id_encl_e { get { return m_id_encl_e; } }

        public Dictionary<int, double> Rat_Bes_Gr_Ecs { get; set; }

        public Dictionary<int, double> Rat_Surf_Gr_Ecs { get; set; }

        public Double Adess_e { get; set; }

        public Double Sum_Agr_e { get; set; }

        public int Id_Et { get; set; }

        public List<int> List_Gr { get; set; }

        public IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get; set; }

        public Double B2nd { get; set; }

        /// <summary>
        /// The explicit interface member returns the same value as the public Index.
        /// </summary>
        int IMoteur_Distribution_Intergroupe_ECS.Index
        {
            get { return Index; }
        }

        /// <summary>
        /// Seeds theta_moy_prim_e from the collection's primary flow temperature; Run replaces it
        /// through Calcul_Temperatures, so this value only matters before the first Run.
        /// </summary>
        public void Init()
        {
            theta_moy_prim_e = Dist_Second_ECS_Collection.Theta_depart_prim_e;
        }
        #endregion


        /// <summary>
        /// Calcul des pertes et énergies à partir des températures
        /// </summary>
        private void Calcul_Energies_Pertes()
        {
            // Copied first because every following step scales or branches on it: with 0 the loop
            // losses are zero, and in holiday-stop mode the pump power is zero too.
            m_id_encl_e = Dist_Second_ECS_Collection.Id_encl_e;

            Calcul_Pertes_Thermiques_Distribution_Bouclee();
            Calcul_Consommation_Electrique_Circulateurs();
            Calcul_Consommations_Electriques_Rechauffeur_Boucle();
            // Must run after the loss step, since it subtracts recovered boiler power from
            // phi_pertes_vc_prim_e and phi_pertes_hvc_prim_e.
            Calcul_Besoins_ECS_Augmentes_des_Pertes_du_Reseau_Primaire_Bouclee();
        }


        /// <summary>
        /// Calcul des pertes thermiques du réseau de distribution bouclée 
        /// </summary>
        private void Calcul_Pertes_Thermiques_Distribution_Bouclee()
        {

            double Theta_int = 20.0;

            double Leq = pData.L_vc_prim_bcl_e;
            double Lhvc = pData.L_hvc_prim_bcl_e;

            // Example: with U 0.2 W/mK, 50 m and theta_moy 57.5, this gives 0.2 × 50 × 37.5 = 375
            // W when id_encl_e is 1.
            phi_pertes_vc_prim_e = pData.U_prim_e * Leq * (theta_moy_prim_e - Theta_int) * m_id_encl_e;
            // Outside the heated volume the ambient is interpolated toward outdoors: with B2nd 0.5
            // and Theta_ext 0 it is 20 + 0.5 × (0 − 20) = 10, so at theta_moy 57.5 the drop is
            // 47.5 K.
            phi_pertes_hvc_prim_e = pData.U_prim_e * Lhvc * (theta_moy_prim_e - (Theta_int + B2nd * (Theta_ext.Valeur - Theta_int))) * m_id_encl_e;
        }

        /// <summary>
        /// Calcul de la consommation électrique des circulateurs 
        /// </summary>
        private void Calcul_Consommation_Electrique_Circulateurs()
        {

            // With the circulators stopped in holidays the pumps only draw power while the network
            // is switched on; otherwise they run every hour.
            if ((pData.Type_gest_circ_e == E_Type_Gestion_Circulateurs.Arret_Circulateurs_En_Vacances))
            {
                if (m_id_encl_e == 1)
                {
                    W_aux_e = pData.P_circ_prim_e;
                }
                else
                {
                    W_aux_e = 0;
                }
            }
            else
                W_aux_e = pData.P_circ_prim_e;
        }

        /// <summary>
        /// Calcul de la consommation électrique de la chaudière numérique
        /// </summary>
        private void Calcul_Consommations_Electriques_Rechauffeur_Boucle()
        {
            // Constant auxiliary power taken from the data, applied whether or not the loop is
            // switched on.
            W_rechauf_e = pData.Paux_chaudiere;
        }

        /// <summary>
        /// Augmentation des besoins d'ECS par les pertes du réseau primaire bouclé
        /// </summary>
        private void Calcul_Besoins_ECS_Augmentes_des_Pertes_du_Reseau_Primaire_Bouclee()
        {
            double c_Phi_rec_e = 0.0; // Puissance thermique délivrée au retour de la boucle

            // Three bands on the loop mean temperature. At or below Theta_max_Pmax, all Rdim
            // boilers give nominal power converted from kW to W: Pnom 0.5 kW and Rdim 2 give 1000
            // W. Up to Theta_max a linear fit applies, and above it nothing is recovered.
            if (theta_moy_prim_e <= pData.Theta_max_Pmax)
            {
                c_Phi_rec_e = pData.Pnom_chaudiere * pData.Rdim * 1000.0;
            }
            else if (pData.Theta_max_Pmax < theta_moy_prim_e && theta_moy_prim_e <= pData.Theta_max)
            {
                // This fit gives one boiler's power, so it is multiplied by Rdim like the
                // nominal-power band.
                c_Phi_rec_e = (pData.Alpha_Pfou * theta_moy_prim_e + pData.Beta_Pfou) * pData.Rdim;
            }
            else
            {
                c_Phi_rec_e = 0;
            }

            // Clamped at zero so that recovery beyond the loop losses never lowers the secondary
            // demand: 375 W of losses against 1000 W recovered gives 0.
            double Phi_pertes_mnt_e = Math.Max(0, phi_pertes_vc_prim_e + phi_pertes_hvc_prim_e - c_Phi_rec_e);

            Phi_Sys_Prim_Ecs = Phi_pertes_mnt_e + Dist_Second_ECS_Collection.Phi_ds_req_Ecs;
        }

        /// <summary>
        /// Calcul des températures de départ et retour selon le modèle RT2012
        /// </summary>
        private void Calcul_Temperatures()
        {
            //Récupération de la température max du réseau secondaire
            double te_2 = 0.0;
            // Starts from 0.0, so an empty collection or all non-positive secondary temperatures
            // give a flow temperature of 0.
            for (int i = 0; i < Dist_Second_ECS_Collection.Count; i++)
            {
                if (Dist_Second_ECS_Collection[i].theta_2nd_e > te_2)
                    te_2 = Dist_Second_ECS_Collection[i].theta_2nd_e;
            }
            Calcul_Theta_moy_prim_e(te_2);
        }
        public void Calcul_Theta_moy_prim_e(Double aTheta_Depart_Prim_e)
        {
            m_theta_depart_prim_e = aTheta_Depart_Prim_e;
            // The return is fixed 5 K below the flow, so the mean is the flow minus 2.5: a flow of
            // 60 gives a return of 55 and a mean of 57.5.
            m_theta_retour_prim_e = m_theta_depart_prim_e - 5.0;
            theta_moy_prim_e = (m_theta_depart_prim_e + m_theta_retour_prim_e) / 2.0;
        }


        /// <summary>
        /// Initialise, Init_OnNewHour and Termine are empty; all the work happens in Init and Run.
        /// </summary>
        public void Initialise()
        {
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        public void Run()
        {
            // Temperatures come first because every loss term and the recovery band depend on
            // theta_moy_prim_e.
            Calcul_Temperatures();
            Calcul_Energies_Pertes();

        }

        public void Termine(object sender, EventArgs e)
        {
        }
    }
}
