/*
 * Pile_Combustible generator record, holding data only. It carries a nominal performance point, an
 * optional second point with its status, the alpha coefficients, secondary characteristics for two
 * start phases, a position and _t_arret_seuil. The constructor sets no m_Name and no defaults, so
 * every number starts at zero.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Generateur_Pile_Combustible : COMETH_Data_Generateur
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Pile_Combustible() 
        {
        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public double Tnom { get; set; }
        public double T_autre { get; set; }

        public E_Type_Pile Type_Pile { get; set; }
        public double _t_arret_seuil { get; set; }
        public E_Position_Gen Id_Pos_Gen { get; set; }
        public double p_Qpg { get; set; }

        // Point nominal
        public E_Valeur_Certifie_Justifiee_Declaree Statut_nom { get; set; }
        public double P_th_nom { get; set; }
        public double R_th_nom { get; set; }
        public double R_elec_nom { get; set; }

        // Autre point
        public RT_Oui_Non Is_Perf_Autre_Point { get; set; }
        /// <summary>
        /// Statut_Autre_Point and the three values after it are stored whether or not
        /// Is_Perf_Autre_Point is set. Nothing here clears them or checks them against that flag.
        /// </summary>
        public E_Valeur_Certifie_Justifiee_Declaree Statut_Autre_Point { get; set; }
        public double P_th_autre { get; set; }
        public double R_th_autre { get; set; }
        public double R_elec_autre { get; set; }

        /// <summary>
        /// Plain stored inputs, not derived here from the nominal or other-point values.
        /// </summary>
        public double alpha_P_th { get; set; }
        public double alpha_R_th { get; set; }
        public double alpha_R_elec { get; set; }


        // Carac secondaires
        public RT_Valeur_Declaree_Defaut Statut_Carac_Secondaires { get; set; }
        /// <summary>
        /// The start data comes in two sets with suffixes _1 and _2. Each set has t_dem, t_dem_cur,
        /// Pcons_gaz_dem, Welec_dem and P_th_dem values, and only the second set also carries
        /// Pprelec_dem_2.
        /// </summary>
        public double Pwaux_nom { get; set; }
        public double Pwaux_0 { get; set; }
        public double Phi_th_stab_30 { get; set; }
        public double t_dem_1 { get; set; }
        public double t_dem_cur_1 { get; set; }
        public double t_dem_2 { get; set; }
        public double t_dem_cur_2 { get; set; }
        public double Pcons_gaz_dem_1 { get; set; }
        public double Welec_dem_1 { get; set; }
        public double P_th_dem_1 { get; set; }
        public double Pcons_gaz_dem_2 { get; set; }
        public double Welec_dem_2 { get; set; }
        public double P_th_dem_2 { get; set; }
        public double Pprelec_dem_2 { get; set; }

        /// <summary>
        /// Defaults to false, and nothing in this record sets it.
        /// </summary>
        public bool Demarrage { get; set; }

        /// <summary>
        /// Hides the base Id_Saisonnier_ECS with separate storage. Code holding this object as
        /// COMETH_Data_Generateur reads the base value, not this one, and both start at Annuel.
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;       
    }
}
