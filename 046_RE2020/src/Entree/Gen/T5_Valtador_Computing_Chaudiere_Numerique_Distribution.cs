/*
 * Computes, for each hour, the heat losses and auxiliary electricity of a looped primary hot-water
 * distribution, and the heat that the primary must deliver to the groups in
 * Dist_Second_ECS_Collection. Run first sets the primary mean temperature from the hottest
 * secondary departure temperature. It then computes the losses, the circulator and heater
 * electricity, and finally Phi_Sys_Prim_Ecs. The order matters, because the losses read
 * theta_moy_prim_e and m_id_encl_e. Inputs come from pData, which casts Data with as, so a wrongly
 * typed Data yields null and throws on first use.
 */
using System;
using RE2020.Extensions;
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using RE2020.Entree.Gen;
using System.Collections.Generic;
using RE2020.Extensions.Enums;
using static System.Math;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    [global::System.ComponentModel.Composition.Export(typeof(RE2020.Extensions.Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension))]
    [global::System.ComponentModel.Composition.ExportMetadata("DataType", "RE2020.Entree.Gen.T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data")]
    public class T5_Valtador_Computing_Chaudiere_Numerique_Distribution :

        IMoteur_Distribution_Intergroupe_ECS_Extension

    {
        #region Constantes

        private const double m_Rho_Cp_Eau = 1160.674;

        #endregion Constantes

        #region Sorties climat
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }
        #endregion

        #region accesseur pData
        private T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data pData { get { return Data as T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data; } }
        #endregion

        #region IMoteur_Distribution_Intergroupe_ECS_Extension

        [XmlIgnore]
        public NORBEMEX_Data_Distribution_Intergroupe_ECS Data { get; set; }

        public int Index { set; get; }

        public double Phi_Sys_Prim_Ecs { get; private set; }

        #endregion IMoteur_Distribution_Intergroupe_ECS_Extension

        #region Points reseau intergroupe ecs

        public double theta_moy_prim_e { get; private set; }
        public double W_aux_e { get; private set; }
        public double W_rechauf_e { get; private set; }
        public double phi_pertes_vc_prim_e { get; private set; }
        public double phi_pertes_hvc_prim_e { get; private set; }

        private int m_id_encl_e;
        public int id_encl_e { get { return m_id_encl_e; } }

        public Dictionary<int, double> Rat_Bes_Gr_Ecs { get; set; }
        public Dictionary<int, double> Rat_Surf_Gr_Ecs { get; set; }
        public double Adess_e { get; set; }
        public double Sum_Agr_e { get; set; }
        public int Id_Et { get; set; }
        public List<int> List_Gr { get; set; }
        public IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get; set; }
        public double B2nd { get; set; }
        /// <summary>
        /// Explicit interface member that returns the same value as the public Index.
        /// </summary>
        int IMoteur_Distribution_Intergroupe_ECS.Index { get { return this.Index; } }

        #endregion

        #region Variables locales

        private double m_theta_depart_prim_e;
        private double m_theta_retour_prim_e;

        #endregion Variables locales

        /// <summary>
        /// Seeds theta_moy_prim_e with the collection's departure temperature; Run later overwrites
        /// it with a computed mean.
        /// </summary>
        public void Init()
        {
            this.theta_moy_prim_e = Dist_Second_ECS_Collection.Theta_depart_prim_e;
        }

        /// <summary>
        /// m_id_encl_e is read before the three steps that follow, because the losses and the
        /// circulator use it. The demand step comes last because it sums the two losses.
        /// </summary>
        private void Calcul_Energies_Pertes()
        {
            // Récupération de l'id de l'enclenchement
            m_id_encl_e = this.Dist_Second_ECS_Collection.Id_encl_e;

            // Calcul des pertes thermiques de la distribution bouclée
            this.Calcul_Pertes_Thermiques_Distribution_Bouclee();

            // Calcul consommation electrique des circulateurs
            this.Calcul_Consommation_Electrique_Circulateurs();

            // Calcul consommation des réchauffeur boucles
            this.Calcul_Consommations_Electriques_Rechauffeur_Boucle();

            // Besoins ECS primaires augmentés des pertes du réseau primaire calculés par les générateurs thermiques
            this.Calcul_Besoins_ECS_Augmentes_des_Pertes_du_Reseau_Primaire_Bouclee();
        }

        private void Calcul_Pertes_Thermiques_Distribution_Bouclee()
        {
            // Calcul des pertes thermiques de la distribution bouclée
            double lThetaiVC = 20;
            // Both losses are U_prim_e times a loop length times a temperature gap, multiplied by
            // m_id_encl_e, so they are 0 when that id is 0. The vc loss uses a fixed 20 °C
            // surrounding temperature. The hvc loss uses 20 + B2nd·(Theta_ext − 20), so B2nd = 0.5
            // and Theta_ext = 0 give 10 °C.
            double lL_vc_prim_bcl_e = pData.L_vc_prim_bcl_e;
            double lL_hvc_prim_bcl_e = pData.L_hvc_prim_bcl_e;

            // formule issue de (V90index45- fichier excel 1 550 60 orange doc systeme, qui corrige (V90index44- definition v5)
            phi_pertes_vc_prim_e = pData.U_prim_e * lL_vc_prim_bcl_e * (theta_moy_prim_e - lThetaiVC) * m_id_encl_e;
            phi_pertes_hvc_prim_e = pData.U_prim_e * lL_hvc_prim_bcl_e * (theta_moy_prim_e - (lThetaiVC + B2nd * (Theta_ext.Valeur - lThetaiVC))) * m_id_encl_e;
        }

        private void Calcul_Consommation_Electrique_Circulateurs()
        {
            // With Circ_sur_felec4, the circulator draws P_circ_prim_e only when m_id_encl_e is 1.
            // With any other management type it draws it every hour.
            if (pData.Type_gest_circ_e == E_Type_Gestion_Circulateurs.Circ_sur_felec4)
            {
                if (m_id_encl_e == 1)
                { W_aux_e = pData.P_circ_prim_e; }
                else
                { W_aux_e = 0; }
            }
            else
            { W_aux_e = pData.P_circ_prim_e; }
        }

        /// <summary>
        /// Loop heater electricity is Paux_chaudiere, taken unchanged every hour.
        /// </summary>
        private void Calcul_Consommations_Electriques_Rechauffeur_Boucle()
        {
            W_rechauf_e = pData.Paux_chaudiere;
        }
        private void Calcul_Besoins_ECS_Augmentes_des_Pertes_du_Reseau_Primaire_Bouclee()
        {
            // Available generator power follows theta_moy_prim_e. It is Pnom_chaudiere·Rdim·1000
            // up to Theta_max_Pmax, then (Alpha_Pfou·theta + Beta_Pfou)·Rdim up to Theta_max, and
            // 0 above that.
            double lPn_Gen_Ecs_delivree = 0;
            if (this.theta_moy_prim_e <= pData.Theta_max_Pmax)
            { lPn_Gen_Ecs_delivree = pData.Pnom_chaudiere * pData.Rdim * 1000; }
            else if (pData.Theta_max_Pmax < this.theta_moy_prim_e && this.theta_moy_prim_e <= pData.Theta_max)
            { lPn_Gen_Ecs_delivree = (pData.Alpha_Pfou * this.theta_moy_prim_e + pData.Beta_Pfou) * pData.Rdim; }
            else
            { lPn_Gen_Ecs_delivree = 0; }

            // Only the losses that the available power cannot cover are added. Losses of 3000 with
            // 2000 available add 1000, while 3500 available adds 0 because of Max.
            double lphi_pertes_ds = Max(0, this.phi_pertes_vc_prim_e + this.phi_pertes_hvc_prim_e - lPn_Gen_Ecs_delivree);

            this.Phi_Sys_Prim_Ecs = lphi_pertes_ds + this.Dist_Second_ECS_Collection.Phi_ds_req_Ecs;
        }

        private void Calcul_Temperatures()
        {
            double lTheta_Max = 0;
            // Finds the hottest secondary departure temperature. The search starts at 0, so an
            // empty collection or only negative values give 0.
            for (int i = 0; i < Dist_Second_ECS_Collection.Count; i++)
            {
                if (Dist_Second_ECS_Collection[i].theta_2nd_e > lTheta_Max)
                    lTheta_Max = Dist_Second_ECS_Collection[i].theta_2nd_e;
            }
            Calcul_Theta_moy_prim_e(lTheta_Max);
        }

        /// <summary>
        /// The return temperature is taken as 5 below departure, so the mean is departure minus
        /// 2.5: a departure of 60 gives a return of 55 and a mean of 57.5.
        /// </summary>
        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {
            m_theta_depart_prim_e = aTheta_Depart_Prim_e;
            m_theta_retour_prim_e = m_theta_depart_prim_e - 5;

            this.theta_moy_prim_e = (m_theta_depart_prim_e + m_theta_retour_prim_e) / 2;
        }

        #region IMoteur_Extension Membres

        public void Initialise()
        {
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        public void Run()
        {
            this.Calcul_Temperatures();
            this.Calcul_Energies_Pertes();
        }

        public void Termine(object sender, EventArgs e)
        {
        }

        #endregion IMoteur_Extension Membres
    }
}
