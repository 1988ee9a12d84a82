// Brought from 046_RE2020 (Core/Engine/COMETH_Echangeur_Externe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using RT2012.Math_GARTARA;

namespace COMETH
{
    /// <summary>
    /// Echangeur Externe : CH ou ECS avec appoint non séparé
    /// </summary>
    public class COMETH_Echangeur_Externe : COMETH_Objet, NORBEMEX_Entree_Solveur
    {
        /// <summary>
        /// Set by the constructor; enables the second branch of Run_Generique, where a store only
        /// warmer than the inlet water still delivers heat.
        /// </summary>
        private bool m_Is_APPOINT_SEPARE = false;

        public bool Is_Retour_Boucle_Separe { get; set; }

        public int z_retour_boucle { get; set; }

        public double Theta_amb { get; set; }

        public double T_retour_ballon { get; set; }
        public double Qrest { get; set; }
        public double Vp_iter { get; set; }
        public double W_circ_prim { get; set; }
        public bool ForceArretPuisage { get; set; }

        /// <summary>
        /// Thermal power in W: Data.Pth_ech multiplied by 1000.
        /// </summary>
        private double Pth_ech_W;
        private double qv_prim_nom;
        private double qv_prim_min;
        private bool Is_Circ_Vitesse_Variable;
        private double Pw_circ_prim;
        private double Pw_circ_prim_RB;
        /// <summary>
        /// Nominal secondary flow derived from Pth_ech_W; also the reference when the primary flow
        /// is scaled in variable-speed mode.
        /// </summary>
        private double qvecs_nom;
        private double Eff_ecs_nom;
        private double Rd_nom;
        private NORBEMEX_Solveur_Zero m_Solveur_Zero;

        private double m_T_entree_ech;
        private double m_T_sortie_ech;
        private double m_qv_prim;

        private double m_Vpuisage;
        private double m_t_puisage;
        /// <summary>
        /// Fitted once in the constructor and reused by every Run_Generique call.
        /// </summary>
        private double m_UAech;
        private double m_NUT, m_Rd, m_Epsilon;
        private const double m_Rho_Cp_Eau = 1160.674;

        /// <summary>
        /// Constructeur : utilisé pour calcul de l'efficacité de l'échangeur
        /// </summary>
        public COMETH_Echangeur_Externe(COMETH_Data_Echangeur_Externe Data, bool aIs_APPOINT_SEPARE, double Theta_cons)
        {

            Name = Data.Name;
            Is_Retour_Boucle_Separe = Data.Is_Retour_Boucle_Separe;
            z_retour_boucle = Data.z_retour_boucle;

            Pth_ech_W = 1000 * Data.Pth_ech;
            qv_prim_nom = Data.qv_prim_nom;
            qv_prim_min = Data.qv_prim_min;
            Is_Circ_Vitesse_Variable = Data.Is_Circ_Vitesse_Variable;
            Pw_circ_prim = Data.Pw_circ_prim;
            Pw_circ_prim_RB = Data.Pw_circ_prim_RB;

            m_Is_APPOINT_SEPARE = aIs_APPOINT_SEPARE;

            //Efficacité d’un échangeur n’étant pas égale dans la pratique à l’efficacité déduite du modèle à n UNITÉS DE TRANSFERT (NUT), il convient d’adopter une méthode itérative pour affiner le calcul et déterminer UAech par calage itératif.
            //On pose la condition nominale suivante : qvecs_nom=Pth×1000/46 426,96
            qvecs_nom = Pth_ech_W / 46426.96;
            // Target efficiency: 40/(Theta_cons − 15) times the share of the smaller flow, capped
            // at 0.99; e.g. Theta_cons 55 with qv_prim_nom ≥ qvecs_nom gives 40/40 = 1, capped to
            // 0.99.
            Eff_ecs_nom = Math.Min(0.99, 40 / (Theta_cons - 15) * Math.Min(qvecs_nom, qv_prim_nom) / qvecs_nom);
            Rd_nom = Math.Min(qvecs_nom, qv_prim_nom) / Math.Max(qvecs_nom, qv_prim_nom);

            COMETH_SolutionSolveur aSolution = null;
            // Brent zero solver for UAech; Solve below calls back Function_To_Solve on this
            // object, which implements the solver input interface.
            m_Solveur_Zero = new COMETH_Solveur_Zero_Brent(0.01, 100, 0, Pth_ech_W, 0.02 * Pth_ech_W, "Echangeur_Externe :\nIndex :" + Index + "Name :" + Name);
            // Starting guess of half the thermal power in W, handed to the solver as xinit.
            m_UAech = 0.5 * Pth_ech_W;
            ((NORBEMEX_Solveur_Zero_Brent)m_Solveur_Zero).xinit = m_UAech;
            aSolution = m_Solveur_Zero.Solve(this);
            // The root becomes the UAech used by all later runs.
            m_UAech = aSolution.Solution;
            int NbIt = (int)aSolution.NIterations;

        }

        /// <summary>
        /// Fonction déterminant UAech
        /// </summary>
        /// <param name="x">UAech</param>
        /// <returns> ( Ecart à l'efficacité de l’échangeur </returns>
        public double Function_To_Solve(double x)
        {
            //Calcul de l'efficacité
            Calcul_Efficacite(qvecs_nom, x);

            //Ecart à l'efficacité de l’échangeur
            return Eff_ecs_nom - m_Epsilon;
        }

        /// <summary>
        /// Fonction d'initialisation à chaque nouvelle heure
        /// </summary>
        public void Init_OnNewHour()
        {
            // Clears the hourly accumulators so draw volume, remaining heat and circulator energy
            // of the new hour start from zero.
            m_Vpuisage = 0;
            Vp_iter = 0;
            Qrest = 0;
            W_circ_prim = 0;
            m_t_puisage = 0;
        }

        /// <summary>
        /// Calcul d'efficacité de l'échangeur
        /// </summary>
        public void Calcul_Efficacite(double aqv, double aUAech)
        {
            //Calcul du NUT
            m_NUT = aUAech / (m_Rho_Cp_Eau * Math.Min(aqv, qv_prim_nom));

            //Calcul du Rd
            m_Rd = Math.Min(aqv, qv_prim_nom) / Math.Max(aqv, qv_prim_nom);

            //Calcul de l'efficacité
            if (m_Rd == 1.0)
            {
                // Balanced flows: the general formula would give 0/0, so its limit NUT/(NUT+1) is
                // used; e.g. NUT 1 gives 0.5.
                m_Epsilon = m_NUT / (m_NUT + 1);
            }
            else
            {
                // Counter-flow effectiveness with flow ratio Rd; e.g. NUT 1, Rd 0.5: exp(-0.5) ≈
                // 0.607, (1 − 0.607)/(1 − 0.303) ≈ 0.56.
                m_Epsilon = (1 - Math.Exp(-1 * m_NUT * (1 - m_Rd))) / (1 - m_Rd * Math.Exp(-1 * m_NUT * (1 - m_Rd)));
            }
        }

        /// <summary>
        /// Calcul de la consommation du circulateur dans la boucle ECS éxterne
        /// </summary>
        public void Calcul_Conso_Circulateur()
        {
            // m_t_puisage and m_qv_prim come from the latest Run_Generique call, so this reflects
            // that run.
            if (m_t_puisage > 0)
            {
                if (!Is_Circ_Vitesse_Variable)
                {
                    W_circ_prim = Pw_circ_prim * m_t_puisage;
                }
                else
                {
                    // Variable speed: power scaled by (m_qv_prim / qv_prim_nom)^0.6667; e.g. half
                    // the nominal flow gives about 0.63 of Pw_circ_prim per unit of running time.
                    W_circ_prim = Pw_circ_prim * Math.Pow(m_qv_prim / qv_prim_nom, 0.6667) * m_t_puisage;
                }
            }

            // The rest of the time, 1 − m_t_puisage, is charged at Pw_circ_prim_RB and added to
            // W_circ_prim.
            W_circ_prim = W_circ_prim + (1 - m_t_puisage) * Pw_circ_prim_RB;
        }


        /// <summary>
        /// Works out how much of the request aQreq the store covers through the exchanger and
        /// returns the remainder, also setting T_retour_ballon, Vp_iter and Qrest; the store
        /// temperature picks full service, partial service with a separate backup, or no draw.
        /// </summary>
        public double Run_Generique(double aTheta_depart,
                                    double aTheta_entrant,
                                    double aTheta_sortie_ballon,
                                    double aQreq,
                                    double aV_zone_min,
                                    double aqv_aval,
                                    double at_circulateur)
        {
            Double Theta_depart = aTheta_depart;
            Double Theta_entrant = aTheta_entrant;

            Double qv_aval = aqv_aval;
            Double Theta_sortie_ballon = aTheta_sortie_ballon;

            m_t_puisage = at_circulateur;
            if (!Is_Circ_Vitesse_Variable)
            {
                m_qv_prim = qv_prim_nom;
            }
            else
            {
                // Variable speed: primary flow follows demand in proportion to the nominal flows,
                // never below qv_prim_min; e.g. aqv_aval at half qvecs_nom gives half qv_prim_nom
                // unless that is under the minimum.
                Double Ratio_qv = qv_aval / qvecs_nom;
                m_qv_prim = Math.Max(Ratio_qv * qv_prim_nom, qv_prim_min);
            }

            // Efficiency at the actual secondary flow, using the fitted UAech.
            Calcul_Efficacite(qv_aval, m_UAech);
            // Primary inlet temperature needed to lift water from Theta_entrant to Theta_depart;
            // e.g. ε 0.8, qv_aval not above the primary flow, rise 40 K: inlet = Theta_entrant +
            // 50.
            m_T_entree_ech = Theta_entrant + 1 * qv_aval / (m_Epsilon * Math.Min(qv_aval, m_qv_prim)) * (Theta_depart - Theta_entrant);

            // Store at or above the required inlet: full service; draw volume is the heat over the
            // store's temperature drop, capped by aV_zone_min, and what that volume cannot carry
            // stays in Qrest.
            if (Theta_sortie_ballon >= m_T_entree_ech)
            {
                if (Is_Circ_Vitesse_Variable)
                {
                    // Variable speed uses the store outlet as the hot inlet for the return
                    // temperature, fixed speed uses the computed required inlet.
                    m_T_sortie_ech = Theta_sortie_ballon - m_Epsilon * Math.Min(qv_aval, m_qv_prim) * (Theta_sortie_ballon - Theta_entrant) / m_qv_prim;
                }
                else
                {
                    m_T_sortie_ech = m_T_entree_ech - m_Epsilon * Math.Min(qv_aval, m_qv_prim) * (m_T_entree_ech - Theta_entrant) / m_qv_prim;
                }
                T_retour_ballon = m_T_sortie_ech;
                m_Vpuisage = aQreq / (m_Rho_Cp_Eau * (Theta_sortie_ballon - T_retour_ballon));
                Vp_iter = Math.Min(m_Vpuisage, aV_zone_min);
                Qrest = aQreq - Vp_iter * m_Rho_Cp_Eau * (Theta_sortie_ballon - T_retour_ballon);
            }
            else if (m_Is_APPOINT_SEPARE && Theta_sortie_ballon > Theta_entrant)
            {
                // Separate backup and store warmer than the inlet water: the store feeds the
                // exchanger directly, part of the request may stay in Qrest, and ForceArretPuisage
                // is raised.
                m_T_entree_ech = Theta_sortie_ballon;
                m_T_sortie_ech = Theta_sortie_ballon - m_Epsilon * Math.Min(qv_aval, m_qv_prim) * (Theta_sortie_ballon - Theta_entrant) / m_qv_prim;
                T_retour_ballon = m_T_sortie_ech;
                m_Vpuisage = aQreq / (m_Rho_Cp_Eau * (Theta_sortie_ballon - T_retour_ballon));
                Vp_iter = Math.Min(m_Vpuisage, aV_zone_min);
                Qrest = aQreq - Vp_iter * m_Rho_Cp_Eau * (Theta_sortie_ballon - T_retour_ballon);
                ForceArretPuisage = true;
            }
            else
            {
                // Otherwise no exchange: both sides sit at ambient, nothing is drawn and the whole
                // request is returned.
                m_T_entree_ech = Theta_amb;
                m_T_sortie_ech = Theta_amb;
                m_Vpuisage = 0;
                Vp_iter = 0;
                Qrest = aQreq;
                T_retour_ballon = m_T_sortie_ech;
            }
            return Qrest;
        }
    }
}
