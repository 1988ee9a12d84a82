// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Intergroupe_ECS.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using COMETH.Data.Sortie.Dis.Data_Distribution;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.Distribution_Groupe_ECS;
namespace COMETH
{
    /// <summary>
    /// Primary domestic hot water distribution above its group circuits. Init picks a temperature
    /// routine and an energy routine from the integer network type, and Run invokes them each hour
    /// after reading climate values. Every result reads the group collection's figures (departure
    /// temperature, demand, Id_encl_e, V_ef_ECS), so it reflects whatever state that collection
    /// last reached.
    /// </summary>
    public class COMETH_Distribution_Intergroupe_ECS : COMETH_Objet, IMoteur_Distribution_Intergroupe_ECS, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region prive

        private delegate void D_Calcul_Energies_Pertes();
        private delegate void D_Calcul_Temperatures();
        /// <summary>
        /// Created empty in the constructor and filled by Transfert_Data.
        /// </summary>
        private IMoteur_Distribution_Groupe_ECS_Collection m_Dist_Second_ECS_Collection;
        private List<int> m_List_Gr = new List<int>();
        private Dictionary<int, double> m_Rat_Surf_Gr_Ecs = new Dictionary<int, double>();
        private Dictionary<int, double> m_Rat_Bes_Gr_Ecs = new Dictionary<int, double>();
        private Dictionary<int, double> m_Waux_prim = new Dictionary<int, double>(0);
        private Dictionary<int, double> m_Waux_prim_e = new Dictionary<int, double>(0);

        private Dictionary<int, double> m_Pertes_ecs = new Dictionary<int, double>(0);

        /// <summary>
        /// Used only as a divisor when computing the looped flow rate qv_boucle_e.
        /// </summary>
        const double m_Rho_Cp_Eau = 1160.674;
        private double m_l_vc_prim_bcl_e;
        private double m_l_hvc_prim_bcl_e;
        private double m_l_vc_prim_trac_e;
        private double m_l_hvc_prim_trac_e;
        private double m_u_prim_e;
        private double m_b_prim_e;
        /// <summary>
        /// 0 means no heater, and 1 means the heater covers the primary losses. Any other value
        /// leaves the heater consumption and the need at their previous values.
        /// </summary>
        private int m_is_rechauf_prim_e;
        /// <summary>
        /// 0 means no network, 1 a looped network, 2 a traced network; any other value makes Init
        /// throw.
        /// </summary>
        private int m_type_reseau_primaire_e;
        /// <summary>
        /// A value of 1 makes circulator power depend on m_id_encl_e; any other value always counts
        /// full power.
        /// </summary>
        private int m_type_gest_circ_prim_e;
        private double m_p_circ_prim_e;
        private int m_Id_Et;
        private double m_Phi_Sys_Prim_Ecs;
        private double m_theta_moy_prim_e;
        private double m_W_aux_e;
        private double m_W_rechauf_e;
        private double m_phi_pertes_vc_prim_e;
        private double m_phi_pertes_hvc_prim_e;
        private int m_fonction_prim;
        /// <summary>
        /// Copied from the group collection at each energy step; the shown collection yields only 0
        /// or 1. It multiplies every primary loss, so 0 sets them all to zero.
        /// </summary>
        private int m_id_encl_e;
        private double m_phi_aux_vc;
        private double m_Pcirc_vc_e;
        private double m_theta_eau_froide;
        private double m_theta_ext;
        private double m_theta_depart_prim_e;
        private double m_theta_retour_prim_e;
        private double m_l_vc_prim_e;
        private double m_l_hvc_prim_e;
        private double m_c_circ_prim_e;
        private double m_c_trac_prim_e;
        private double m_Adess_e;
        private double m_Sum_Agr_e;
        private COMETH_Data_Sortie_Distribution_Intergroupe m_Data_Sortie_Distribution_Intergroupe;
        /// <summary>
        /// Both delegates stay null until Init assigns them.
        /// </summary>
        D_Calcul_Energies_Pertes Calcul_Energies_Pertes;
        D_Calcul_Energies_Pertes Calcul_Temperatures;

        #endregion prive

        #region public NORBEMEX_Data_Distribution_Intergroupe_ECS Data { get; set; }

        public IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get => m_Dist_Second_ECS_Collection; set => m_Dist_Second_ECS_Collection = value; }
        public double l_vc_prim_bcl_e { get => m_l_vc_prim_bcl_e; set => m_l_vc_prim_bcl_e = value; }
        public double l_hvc_prim_bcl_e { get => m_l_hvc_prim_bcl_e; set => m_l_hvc_prim_bcl_e = value; }
        public double l_vc_prim_trac_e { get => m_l_vc_prim_trac_e; set => m_l_vc_prim_trac_e = value; }
        public double l_hvc_prim_trac_e { get => m_l_hvc_prim_trac_e; set => m_l_hvc_prim_trac_e = value; }
        public double u_prim_e { get => m_u_prim_e; set => m_u_prim_e = value; }
        public double B2nd { get => m_b_prim_e; set => m_b_prim_e = value; }
        public int is_rechauf_prim_e { get => m_is_rechauf_prim_e; set => m_is_rechauf_prim_e = value; }
        public int type_reseau_primaire_e { get => m_type_reseau_primaire_e; set => m_type_reseau_primaire_e = value; }
        public int type_gest_circ_prim_e { get => m_type_gest_circ_prim_e; set => m_type_gest_circ_prim_e = value; }
        public double p_circ_prim_e { get => m_p_circ_prim_e; set => m_p_circ_prim_e = value; }
        public int Id_Et { get => m_Id_Et; set => m_Id_Et = value; }
        public List<int> List_Gr { get => m_List_Gr; set => m_List_Gr = value; }
        public double Phi_Sys_Prim_Ecs { get => m_Phi_Sys_Prim_Ecs; }
        public double theta_moy_prim_e { get => m_theta_moy_prim_e;}
        public double W_aux_e { get => m_W_aux_e; }
        public double W_rechauf_e { get => m_W_rechauf_e;  }
        public double phi_pertes_vc_prim_e { get => m_phi_pertes_vc_prim_e; }
        public double phi_pertes_hvc_prim_e { get => m_phi_pertes_hvc_prim_e; }
        public int fonction_prim { get => m_fonction_prim; }
        public int id_encl_e { get => m_id_encl_e; }
        public Dictionary<int, double> Rat_Bes_Gr_Ecs { get => m_Rat_Bes_Gr_Ecs; set => m_Rat_Bes_Gr_Ecs = value; }
        public Dictionary<int, double> Rat_Surf_Gr_Ecs { get => m_Rat_Surf_Gr_Ecs; set => m_Rat_Surf_Gr_Ecs = value; }
        public double phi_aux_vc { get => m_phi_aux_vc; set => m_phi_aux_vc = value; }
        public bool Has_Been_Set_From_PCAD { get; set; }
        public double Theta_depart_prim_e { get => m_theta_depart_prim_e; set => m_theta_depart_prim_e = value; }
        public double Theta_retour_prim_e { get => m_theta_retour_prim_e; set => m_theta_retour_prim_e = value; }
        public double qv_boucle_e { get; set; }
        public double Qw_rechauboucle { get; set; }
        public double V_ef_e { get; set; }
        public double Adess_e { get => m_Adess_e; set => m_Adess_e = value; }
        public double Sum_Agr_e { get => m_Sum_Agr_e; set => m_Sum_Agr_e = value; }
        public COMETH_Data_Sortie_Distribution_Intergroupe Data_Sortie_Distribution_Intergroupe { get => m_Data_Sortie_Distribution_Intergroupe; set => m_Data_Sortie_Distribution_Intergroupe = value; }


        #endregion public


        /// <summary>
        /// Starts with an empty group collection. B is fixed at 1, so the looped loss to the second
        /// zone uses the outdoor temperature. The hourly output hook is subscribed only when an
        /// output record is given.
        /// </summary>
        public COMETH_Distribution_Intergroupe_ECS(NORBEMEX_Distribution_Intergroupe_ECS aDist_Primaire_ECS, COMETH_Data_Sortie_Distribution_Intergroupe aData_Sortie_Distribution_Intergroupe)
        {
            m_Dist_Second_ECS_Collection = new COMETH_Distribution_Groupe_ECS_Collection();
            this.Name = "COMETH_Distribution_Intergroupe_ECS";

            this.Copy(aDist_Primaire_ECS);
            m_b_prim_e = 1.0;

            if (aData_Sortie_Distribution_Intergroupe != null)
            {
                this.Cadenceur.OnEndHour += Injecte_Data_Sortie;
                m_Data_Sortie_Distribution_Intergroupe = aData_Sortie_Distribution_Intergroupe;


            }


        }

        /// <summary>
        /// Builds one group engine per input group and adds its output record to the shared output
        /// list, in the same order. The output records are added only when an output object was
        /// passed to the constructor.
        /// </summary>
        public void Transfert_Data(NORBEMEX_Distribution_Intergroupe_ECS aDist_Primaire_ECS)
        {
            foreach (NORBEMEX_Data_Distribution_Groupe_ECS lDist_Second_ECS_data in aDist_Primaire_ECS.Dist_Second_ECS_Collection)
            {
                COMETH_Distribution_Groupe_ECS lDist_Second_ECS = new COMETH_Distribution_Groupe_ECS(lDist_Second_ECS_data as COMETH_Data_Distribution_Groupe_ECS);

                m_Dist_Second_ECS_Collection.Add(lDist_Second_ECS);

                if (m_Data_Sortie_Distribution_Intergroupe != null)
                    m_Data_Sortie_Distribution_Intergroupe.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe.Data_Sortie_Distribution_Collection.Add(lDist_Second_ECS.Data_Sortie_Distribution_Groupe_Ecs);
            }
        }


        /// <summary>
        /// Must be called before Run, because Run invokes both delegates assigned here.
        /// </summary>
        public void Init()
        {
            m_fonction_prim = 3;


            switch (m_type_reseau_primaire_e)
            {
                case 0:
                    Calcul_Energies_Pertes = Calcul_Energies_Pertes_Sans_Reseau;
                    Calcul_Temperatures = Calcul_Temperatures_Distribution_Sans_Reseau;


                    break;
                case 1:
                    Calcul_Energies_Pertes = Calcul_Energies_Pertes_Avec_Reseau_Boucle;
                    Calcul_Temperatures = Calcul_Temperatures_Distribution_Bouclee;
                    break;
                case 2:
                    Calcul_Energies_Pertes = Calcul_Energies_Pertes_Avec_Reseau_Trace;
                    Calcul_Temperatures = Calcul_Temperatures_Distribution_Tracee;
                    break;

                default:
                    throw new SimulationException("m_type_reseau_primaire_e (type du reseau de distribution primaire ECS) non valide");

            }


            // Seeds the mean temperature with the hottest group departure, so the mean holds a
            // value before the first Run.
            m_theta_moy_prim_e = m_Dist_Second_ECS_Collection.Theta_depart_prim_e;

        }

        #region distributionSansReseaux


        /// <summary>
        /// With no network, departure is the hottest group departure, return is the cold water
        /// temperature, and the mean equals the departure.
        /// </summary>
        private void Calcul_Temperatures_Distribution_Sans_Reseau()
        {
            m_theta_depart_prim_e = m_Dist_Second_ECS_Collection.Theta_depart_prim_e;
            m_theta_retour_prim_e = m_theta_eau_froide;
            m_theta_moy_prim_e = m_theta_depart_prim_e;
        }

        #endregion distributionSansReseaux

        #region distributionAvecReseaux

        //bouclee


        void Calcul_Temperatures_Distribution_Bouclee()
        {
            Calcul_Theta_moy_prim_e(m_Dist_Second_ECS_Collection.Theta_depart_prim_e);
        }


        /// <summary>
        /// Uses a fixed drop of 5: a departure of 60 gives a return of 55 and a mean of 57.5.
        /// </summary>
        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {
            m_theta_depart_prim_e = aTheta_Depart_Prim_e;
            m_theta_retour_prim_e = m_theta_depart_prim_e - 5;
            m_theta_moy_prim_e = (m_theta_depart_prim_e + m_theta_retour_prim_e) / 2;

        }

        void Calcul_Pertes_Thermiques_Distribution_Bouclee()
        {


            double lTheta_z0 = 20;
            m_l_vc_prim_e = m_l_vc_prim_bcl_e;
            m_l_hvc_prim_e = m_l_hvc_prim_bcl_e;
            // Looped loss compares the mean with 20, with no clamp, so a mean below 20 gives a
            // negative loss. Example: u 0.3, length 10 and mean 57.5 give 0.3 × 10 × 37.5 = 112.5.
            m_phi_pertes_vc_prim_e = m_u_prim_e * m_l_vc_prim_e * (m_theta_moy_prim_e - lTheta_z0) * m_id_encl_e;
            // The reference here is 20 + b × (outdoor − 20). With b = 1 it is the outdoor
            // temperature, so an outdoor temperature of 0 leaves a gap of 57.5.
            m_phi_pertes_hvc_prim_e = m_u_prim_e * m_l_hvc_prim_e * (m_theta_moy_prim_e - (lTheta_z0 + m_b_prim_e * (m_theta_ext - lTheta_z0))) * m_id_encl_e;

        }

        void Calcul_Consommation_Electrique_Circulateurs()
        {

            // With management type 1, the circulator counts only when m_id_encl_e is 1.
            if (m_type_gest_circ_prim_e == 1)
            {
                if (m_id_encl_e == 1)
                {
                    m_c_circ_prim_e = m_p_circ_prim_e * 1;

                }
                else
                {
                    m_c_circ_prim_e = 0;
                }
            }
            else
            {
                m_c_circ_prim_e = m_p_circ_prim_e * 1;// DEPEND DU J-type
            }

            m_W_aux_e = m_c_circ_prim_e;

            // Scales the circulator use by m_Pcirc_vc_e into phi_aux_vc.
            m_phi_aux_vc = m_Pcirc_vc_e * m_W_aux_e;
        }
        #endregion distributionAvecReseaux

        #region commun

        /// <summary>
        /// Reads the two loss terms, so it must run after they are computed.
        /// </summary>
        void Calcul_Consommations_Electriques_Rechauffeur_Boucle()
        {
            if (m_is_rechauf_prim_e == 0)
            {
                m_W_rechauf_e = 0;
            }
            else if (m_is_rechauf_prim_e == 1)
            {
                m_W_rechauf_e = m_phi_pertes_vc_prim_e + m_phi_pertes_hvc_prim_e;
            }
        }

        /// <summary>
        /// Without a heater the losses are added to the demand; with a heater they are left out,
        /// since the heater's consumption already equals them.
        /// </summary>
        void Calcul_Besoins_ECS_Augmentes_des_Pertes_du_Reseau_Primaire_Bouclee()
        {
            if (m_is_rechauf_prim_e == 0)
            {
                m_Phi_Sys_Prim_Ecs = m_Dist_Second_ECS_Collection.Phi_ds_req_Ecs + m_phi_pertes_vc_prim_e + m_phi_pertes_hvc_prim_e;
            }
            else if (m_is_rechauf_prim_e == 1)
            {
                m_Phi_Sys_Prim_Ecs = m_Dist_Second_ECS_Collection.Phi_ds_req_Ecs;
            }
        }

        #endregion commun

        #region reseauxtraces

        /// <summary>
        /// Temperatures follow the same rule as with no network.
        /// </summary>
        void Calcul_Temperatures_Distribution_Tracee()
        {
            m_theta_depart_prim_e = m_Dist_Second_ECS_Collection.Theta_depart_prim_e;
            m_theta_retour_prim_e = m_theta_eau_froide;
            m_theta_moy_prim_e = m_theta_depart_prim_e;

        }

        void Calcul_Pertes_Thermiques_Distribution_Tracee()
        {
            double lTheta_z0 = 20;
            m_l_vc_prim_e = m_l_vc_prim_trac_e;
            m_l_hvc_prim_e = m_l_hvc_prim_trac_e;
            // Traced losses use the departure temperature rather than the mean, and the traced
            // lengths. With b = 1 the second term's gap is departure minus outdoor.
            m_phi_pertes_vc_prim_e = m_u_prim_e * m_l_vc_prim_e * (m_theta_depart_prim_e - lTheta_z0) * m_id_encl_e;
            m_phi_pertes_hvc_prim_e = m_u_prim_e * m_l_hvc_prim_e * m_b_prim_e * (m_theta_depart_prim_e - m_theta_ext) * m_id_encl_e;

        }

        void Calcul_Consommations_Electriques_Traceurs()
        {
            // Tracer consumption equals the total loss; for example, losses of 80 and 40 give 120.
            m_c_trac_prim_e = m_phi_pertes_vc_prim_e + m_phi_pertes_hvc_prim_e;
            m_W_aux_e = m_c_trac_prim_e;
            m_phi_aux_vc = m_Pcirc_vc_e * m_W_aux_e;
        }

        /// <summary>
        /// Need is the demand alone, because the tracer's consumption covers the losses.
        /// </summary>
        void Calcul_Besoins_ECS_Augmentes_des_Pertes_du_Reseau_Primaire_Tracee()
        {
            //Bilan pour le besoin recalculé
            m_Phi_Sys_Prim_Ecs = m_Dist_Second_ECS_Collection.Phi_ds_req_Ecs;
        }
        #endregion reseauxtraces



        /// <summary>
        /// No-network step: the primary losses and phi_aux_vc are zero and the need is the group
        /// demand; V_ef_e is still taken from the groups.
        /// </summary>
        void Calcul_Energies_Pertes_Sans_Reseau()
        {
            m_id_encl_e = m_Dist_Second_ECS_Collection.Id_encl_e;
            m_phi_pertes_vc_prim_e = 0;
            m_phi_pertes_hvc_prim_e = 0;
            m_Phi_Sys_Prim_Ecs = m_Dist_Second_ECS_Collection.Phi_ds_req_Ecs;

            m_phi_aux_vc = 0;

            qv_boucle_e = 0;
            Qw_rechauboucle = 0;
            V_ef_e = m_Dist_Second_ECS_Collection.V_ef_ECS;

        }





        /// <summary>
        /// Order: enclosure flag, losses, circulator, heater, need, then flow. Every later step
        /// reads the losses.
        /// </summary>
        void Calcul_Energies_Pertes_Avec_Reseau_Boucle()
        {
            m_id_encl_e = m_Dist_Second_ECS_Collection.Id_encl_e;
            Calcul_Pertes_Thermiques_Distribution_Bouclee();
            Calcul_Consommation_Electrique_Circulateurs();
            Calcul_Consommations_Electriques_Rechauffeur_Boucle();
            Calcul_Besoins_ECS_Augmentes_des_Pertes_du_Reseau_Primaire_Bouclee();
            // Flow is the total loss divided by the constant times the departure−return gap. With
            // computed temperatures the gap is 5, so a loss of 580.337 gives 580.337 / (1160.674 ×
            // 5) = 0.1. Equal departure and return temperatures give an infinite or NaN flow.
            qv_boucle_e = (m_phi_pertes_vc_prim_e + m_phi_pertes_hvc_prim_e) / (m_Rho_Cp_Eau * (m_theta_depart_prim_e - m_theta_retour_prim_e));
            Qw_rechauboucle = m_phi_pertes_vc_prim_e + m_phi_pertes_hvc_prim_e;
            V_ef_e = m_Dist_Second_ECS_Collection.V_ef_ECS;
        }







        /// <summary>
        /// Same order as the looped step, with no flow and no heater term.
        /// </summary>
        void Calcul_Energies_Pertes_Avec_Reseau_Trace()
        {
            m_id_encl_e = m_Dist_Second_ECS_Collection.Id_encl_e;
            Calcul_Pertes_Thermiques_Distribution_Tracee();
            Calcul_Consommations_Electriques_Traceurs();
            Calcul_Besoins_ECS_Augmentes_des_Pertes_du_Reseau_Primaire_Tracee();
            qv_boucle_e = 0;
            Qw_rechauboucle = 0;
            V_ef_e = m_Dist_Second_ECS_Collection.V_ef_ECS;
        }



        public void Run()
        {
            // Not risk on external var as they are simulation invariant 
            m_theta_eau_froide = Climat.Teau.Valeur;
            m_theta_ext = Climat.Theta_ext.Valeur;

            // When temperatures were set from outside through the public properties, they are kept
            // and only the energy terms are recomputed. The flag holds for this hour only.
            if (!Has_Been_Set_From_PCAD)
            {
                Calcul_Temperatures.Invoke();
            }
            Has_Been_Set_From_PCAD = false;
            // Energies come after temperatures, because every loss formula reads the departure or
            // mean temperature kept above.
            Calcul_Energies_Pertes();

        }

        /// <summary>
        /// Copies the Index and the network parameters; B and the output record are set by the
        /// constructor.
        /// </summary>
        private void Copy(NORBEMEX_Distribution_Intergroupe_ECS aDist_Primaire_ECS)
        {
            //COMETH_Objet
            Index = aDist_Primaire_ECS.Index;

            //NORBEMEX_Distribution_Intergroupe_ECS

            m_l_vc_prim_bcl_e = aDist_Primaire_ECS.l_vc_prim_bcl_e;
            m_l_hvc_prim_bcl_e = aDist_Primaire_ECS.l_hvc_prim_bcl_e;
            m_l_vc_prim_trac_e = aDist_Primaire_ECS.l_vc_prim_trac_e;
            m_l_hvc_prim_trac_e = aDist_Primaire_ECS.l_hvc_prim_trac_e;
            m_u_prim_e = aDist_Primaire_ECS.u_prim_e;
            m_Id_Et = aDist_Primaire_ECS.Id_Et;
            m_is_rechauf_prim_e = aDist_Primaire_ECS.is_rechauf_prim_e;
            m_type_reseau_primaire_e = aDist_Primaire_ECS.type_reseau_primaire_e;
            m_type_gest_circ_prim_e = aDist_Primaire_ECS.type_gest_circ_prim_e;
            m_p_circ_prim_e = aDist_Primaire_ECS.p_circ_prim_e;

        }
        /// <summary>
        /// Hourly hook, subscribed only when an output record was given; it reads the current
        /// simulation hour.
        /// </summary>
        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            int lT = Cadenceur.T_Simul.Valeur;

            // RE2020-only part left out: the outputs O_Phi_Pertes_Hvc, O_Phi_Pertes_Vc, O_Theta_Depart, O_Theta_Retour, O_Waux, absent from 068's COMETH_Data_Sortie_Distribution_Intergroupe.


        }
    }
}
