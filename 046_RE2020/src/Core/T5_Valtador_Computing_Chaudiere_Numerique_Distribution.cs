/*
 * Computes, each hour, the heat a boiler-fed looped primary ECS network must supply and its
 * auxiliary consumptions. Run first sets the primary temperatures from the hottest secondary
 * group: the departure, a return 5 °C lower, and their mean. It then uses that mean for the loop
 * losses and for the boiler power available to cover them. Losses not covered by that power are
 * added to the secondary collection's requirement to give Phi_Sys_Prim_Ecs.
 * Dist_Second_ECS_Collection and Data must be set before Run, since every step reads them.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Core
{
    class T5_Valtador_Computing_Chaudiere_Numerique_Distribution : IMoteur_Distribution_Intergroupe_ECS_Extension
    {
        const double m_Rho_Cp_Eau = 1160.674;

        int m_id_encl_e;
        double m_theta_depart_prim_e, m_theta_retour_prim_e;

        public NORBEMEX_Data_Distribution_Intergroupe_ECS Data { get; set; }

       
        /// <summary>
        /// Explicit interface member that forwards to the settable public Index.
        /// </summary>
        int IMoteur_Distribution_Intergroupe_ECS.Index { get => (Index); }
        public int Index { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }
        private T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data pData { get { return Data as T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data; } }

        public double Phi_Sys_Prim_Ecs { get; private set; }

        public double theta_moy_prim_e { get; private set; }
        
        public double W_aux_e { get; private set; }

        public double W_rechauf_e { get; private set; }

        public double phi_pertes_vc_prim_e { get; private set; }

        public double phi_pertes_hvc_prim_e { get; private set; }

        public int id_encl_e { get { return m_id_encl_e; } }

        public Dictionary<int, double> Rat_Bes_Gr_Ecs { get; set; }

        public Dictionary<int, double> Rat_Surf_Gr_Ecs { get; set; }

        public double Adess_e { get; set; }

        public double Sum_Agr_e { get; set; }

        public int Id_Et { get; set; }

        public List<int> List_Gr { get; set; }

        public IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get; set; }

        public double B2nd { get; set; } = 0;

        /// <summary>
        /// Seeds the mean primary temperature from the collection's departure temperature; Run
        /// overwrites it through Calcul_Temperatures.
        /// </summary>
        public void Init()
        {
            theta_moy_prim_e = Dist_Second_ECS_Collection.Theta_depart_prim_e;
        }

        private void Calcul_Energies_Pertes()
        {
            // This value multiplies both loss terms and gates the circulators, so when it is 0 the
            // loop losses are zero.
            m_id_encl_e = Dist_Second_ECS_Collection.Id_encl_e;

            Calcul_Pertes_Thermiques_Distribution_Bouclee();
            Calcul_Consommation_Electrique_Circulateurs();
            Calcul_Consommations_Electriques_Rechauffeur_Boucle();
            Calcul_Besoins_ECS_Augmentes_des_Pertes_du_Reseau_Primaire_Bouclee();
        }

        void Calcul_Pertes_Thermiques_Distribution_Bouclee()
        {
            double Theta_aux = 20;
            double L_vc = pData.L_vc_prim_bcl_e;
            double L_hvc = pData.L_hvc_prim_bcl_e;

            // Losses in the heated volume use a fixed 20 °C surrounding. Losses in the unheated
            // volume shift that reference toward Theta_ext by B2nd: B2nd 0.5 and Theta_ext 0 give
            // 10 °C, so a 52.5 °C mean gives a 42.5 K gap instead of 32.5 K.
            phi_pertes_vc_prim_e = pData.U_prim_e * L_vc * (theta_moy_prim_e - Theta_aux) * m_id_encl_e;
            phi_pertes_hvc_prim_e = pData.U_prim_e * L_hvc * (theta_moy_prim_e - (Theta_aux + (B2nd * (Theta_ext.Valeur - Theta_aux)))) * m_id_encl_e;
        }

        void Calcul_Consommation_Electrique_Circulateurs()
        {
            // With holiday circulator shutdown, pump power counts only when the flag equals 1;
            // under any other management it is always counted.
            if (pData.Type_gest_circ_e == E_Type_Gestion_Circulateurs.Arret_Circulateurs_En_Vacances)
            {
                if (m_id_encl_e == 1)
                    W_aux_e = pData.P_circ_prim_e;
                else
                    W_aux_e = 0;
            }
            else W_aux_e = pData.P_circ_prim_e;
        }
        void Calcul_Consommations_Electriques_Rechauffeur_Boucle()
        {
            W_rechauf_e = pData.Paux_chaudiere;
        }
        void Calcul_Besoins_ECS_Augmentes_des_Pertes_du_Reseau_Primaire_Bouclee()
        {
            //Calcul Pfou
            double Pfou = 0;
            // Available boiler power falls with the mean temperature: nominal power times Rdim
            // times 1000 up to Theta_max_Pmax, then the linear law times Rdim up to Theta_max, and
            // zero above that.
            if (theta_moy_prim_e <= pData.Theta_max_Pmax)
            {
                Pfou = pData.Pnom_chaudiere * pData.Rdim * 1000;
            }
            else if (pData.Theta_max_Pmax < theta_moy_prim_e && theta_moy_prim_e <= pData.Theta_max)
            {
                Pfou = (pData.Alpha_Pfou * theta_moy_prim_e + pData.Beta_Pfou) * pData.Rdim;
            }
            else
            {
                Pfou = 0;
            }

            //Pertes thermiques de la boucle - couvertes par Pfou
            double Phi_ds_pertes_non_couvertes_Ecs = Math.Max(0, phi_pertes_vc_prim_e + phi_pertes_hvc_prim_e - Pfou);

            // Only losses exceeding Pfou are added; the Math.Max above keeps surplus boiler power
            // from lowering the secondary requirement.
            Phi_Sys_Prim_Ecs = Phi_ds_pertes_non_couvertes_Ecs + Dist_Second_ECS_Collection.Phi_ds_req_Ecs;
        }
        void Calcul_Temperatures()
        {
            //Théta max
            double Theta_2nd_Gr_max = 0;
            // Because the maximum starts at 0, an empty collection or group temperatures that are
            // all non-positive give a departure of 0.
            for (int Id_Gr = 0; Id_Gr < (Dist_Second_ECS_Collection.Count); Id_Gr++)
            {
                if ((Dist_Second_ECS_Collection[Id_Gr].theta_2nd_e) > Theta_2nd_Gr_max)
                {
                    Theta_2nd_Gr_max = Dist_Second_ECS_Collection[Id_Gr].theta_2nd_e;
                }
            }

            //Valeur de la nouvelle des temperature du réseau primaire
            Calcul_Theta_moy_prim_e(Theta_2nd_Gr_max);
        }

        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {
            m_theta_depart_prim_e = aTheta_Depart_Prim_e;
            // The return is taken 5 °C below the departure, so a 55 °C departure gives a 50 °C
            // return and a 52.5 °C mean.
            m_theta_retour_prim_e = m_theta_depart_prim_e - 5;
            theta_moy_prim_e = (m_theta_depart_prim_e + m_theta_retour_prim_e) / 2;
        }

        public void Initialise()
        {

        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {

        }

        public void Run()
        {
            // Temperatures must be updated before the losses, since every loss and the power limit
            // read theta_moy_prim_e.
            Calcul_Temperatures();
            Calcul_Energies_Pertes();
        }

        public void Termine(object sender, EventArgs e)
        {

        }
    }


}
