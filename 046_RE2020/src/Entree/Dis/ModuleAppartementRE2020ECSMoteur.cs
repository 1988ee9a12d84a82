/*
 * Computes, for each simulated hour, the primary-network energy, losses and circulator power of a
 * set of apartment hot-water modules fed by an intergroup network. Init_OnNewHour reads the
 * secondary groups in Dist_Second_ECS_Collection and turns their weighted temperatures into a
 * total hot-water power. It solves the exchanger outlet temperature by Newton iteration on
 * Calcul_Id_Fin, then splits the hour into a drawing part and a standby part to build module
 * losses, mean flow, return temperature and network losses, and publishes them through
 * Phi_Sys_Prim_Ecs, W_aux_e and the other output properties. Every intermediate lives in a private
 * field, so each hour overwrites the last, and a few (a, b, c, P_ECS_Mod) carry over when their
 * branch is skipped. When debug output is on, Initialise must run before the hourly calls because
 * it creates the XML sheet each hour appends to, and Termine saves it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml.Linq;

using RE2020.Extensions;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Enums;

namespace RE2020.Entree.Dis
{
    /// <summary>
    /// Exported through MEF under the intergroup hot-water engine interface; the DataType metadata
    /// names the data class, which is also the only type the Data setter accepts.
    /// </summary>
    [Export(typeof(IMoteur_Distribution_Intergroupe_ECS_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Dis.ModuleAppartementRE2020ECSData")]
    public class ModuleAppartementRE2020ECSMoteur : RE2020.Extensions.Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension
    {
        #region Propriétés

        //propriétés sorties calendrier
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Temps_de_simulation)] public ISortieMoteur<int> TempsSimulation { get; set; }
        /// <summary>
        /// Calendar and climate outputs are read only through Valeur: TempsSimulation indexes each
        /// group's i_ecs array, NumMois and NumJour label debug rows, Temp_Eau is the cold-water
        /// temperature of Eq. 43 and of the outlet temperature, Temp_Ext sets Theta_H_Vc, and
        /// Mode_Calcul names the saved debug file.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Mois)]  public ISortieMoteur<RT_Mois> NumMois { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour)] public ISortieMoteur<int> NumJour { get; set; }

        //propriétés sorties climat
        [RT_SortieClimat(RT_Types_SortiesClimat.Temperature_eau_froide)] public ISortieMoteur<double> Temp_Eau { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Temperature_exterieure)] public ISortieMoteur<double> Temp_Ext { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Mode_calcul)] public ISortieMoteur<E_Mode_de_calcul> Mode_Calcul { get; set; }

        #endregion

        #region Constantes

        /// <summary>
        /// Added to the insulation resistance in Eq. 17; with no insulation (R_Echangeur_ECS = 0)
        /// the exchanger conductance is 0.3 / 0.13 ≈ 2.31.
        /// </summary>
        const double Cst_Rsi = 0.13; //résistance superficielle interne de l'air

        #endregion

        #region Variables

        /// <summary>
        /// Fixed draw flow of one module (0.72), scaled by Nb_Mod into q_ECS; it does not depend on
        /// the groups' demand, so only Theta_2nde makes P_ECS vary from hour to hour.
        /// </summary>
        private double q_ECS_Mod;
        private double q_ECS;
        /// <summary>
        /// Hot-water power from Eq. 43; its sign picks the iterative branch (&gt; 0) or the fixed
        /// 5-degree drop branch, and it divides the groups' summed demand to give Temps_ECS.
        /// </summary>
        private double P_ECS;
        private double Theta_2nde;
        /// <summary>
        /// Per-module power; rewritten only when Nb_Mod &gt; 0, so otherwise the previous hour's
        /// value feeds Eq. 50.
        /// </summary>
        private double P_ECS_Mod;
        /// <summary>
        /// Exchanger UA from the quadratic of Eq. 50; set to 0 in the no-draw branch and, when 0,
        /// DTLM stays 0 instead of being divided.
        /// </summary>
        private double UA_Hx_ECS_Mod;
        /// <summary>
        /// Target log-mean temperature difference P_ECS_Mod / UA_Hx_ECS_Mod, which the Newton loop
        /// matches by moving Delta_Temperature_Sortie.
        /// </summary>
        private double DTLM;
        /// <summary>
        /// The inlet-side difference is primary inlet minus Theta_2nde and stays fixed during the
        /// loop; the outlet-side difference on the next line is the unknown, later added to the
        /// cold-water temperature to give Theta_Out_Prim_ECS.
        /// </summary>
        private double Delta_Temperature_Entree;
        private double Delta_Temperature_Sortie;
        private double Theta_In_Prim_ECS;
        private double Theta_Out_Prim_ECS;
        private double q_Prim_ECS;
        private double Q_Prim_ECS;
        /// <summary>
        /// Fraction of the hour spent drawing (summed group demand / P_ECS); Temps_Statique is its
        /// complement, and a value above 1 raises an exception.
        /// </summary>
        private double Temps_ECS;
        /// <summary>
        /// Standby-side flow, inlet and return temperatures of Eq. 55–57; the inlet is always the
        /// nominal inlet, and the flow and return are scaled by the integer value of
        /// Is_Maintenir_Temp_Reseau.
        /// </summary>
        private double q_Prim_Statique_ECS;
        private double Theta_Out_Prim_Statique_ECS;
        private double Theta_In_Prim_Statique_ECS;
        private double Q_Prim_Statique_ECS;
        private double Temps_Statique;
        /// <summary>
        /// Reset to the fixed 0.3 every hour; it is not read from the data object.
        /// </summary>
        private double S_Echangeur_ECS;
        private double R_Echangeur_ECS;
        private double H_Echangeur_ECS;
        private double H_Tubes_ECS;
        private double H_Module;
        /// <summary>
        /// Total module loss (Eq. 60), the sum of the drawing and standby losses weighted by their
        /// time fractions.
        /// </summary>
        private double Phi_Module;
        private double Phi_Module_ECS;
        private double Phi_Module_Statique;
        /// <summary>
        /// Mean of drawing-mode inlet and outlet (Eq. 62), used only in Phi_Module_ECS.
        /// </summary>
        private double Theta_Moyenne_ECS;
        /// <summary>
        /// Air temperature around the module: 20 °C in the heated volume, the outdoor temperature
        /// elsewhere.
        /// </summary>
        private double Theta_Amb;
        private double Theta_Vc;
        private double Theta_H_Vc;
        private double Theta_Moyenne_Statique;
        /// <summary>
        /// Time-weighted primary flow over the hour (Eq. 65); it drives Mod_Circ and decides
        /// whether the duct losses are computed at all.
        /// </summary>
        private double q_Moyen;
        /// <summary>
        /// Flow-weighted return temperature of the primary side (Eq. 66), averaged with the nominal
        /// inlet in Eq. 76.
        /// </summary>
        private double Theta_Out_Prim;
        private double C_Aux_Gene;
        private double C_Aux_Gene_Mod;
        /// <summary>
        /// Recovered heat, computed only for a module in the heated volume; it is written to the
        /// debug rows but is not part of Phi_Sys_Prim_Ecs.
        /// </summary>
        private double Phi_Recup;
        private double Phi_Recup_Mod;
        private double Mod_Pertes; //Coefficient de pondération des déperditions du module
        private double Mod_Circ; //Coefficient de pondération de la consommation du circulateur du module
        /// <summary>
        /// Primary drawing energy plus standby energy plus module losses; the network losses are
        /// added to it to form Phi_Sys_Prim_Ecs.
        /// </summary>
        private double Q_Totale;
        /// <summary>
        /// Summed Phi_Sys_2nd_Ecs of all groups, kept for the debug rows.
        /// </summary>
        private double Somme_besoins;
        private double phi_pertes_vc_gaines_MTA;
        private double phi_pertes_hvc_gaines_MTA;
        /// <summary>
        /// Quadratic coefficients for Eq. 50; they keep the previous call's values when the
        /// exchanger data status is neither Par_Defaut nor Declare, or when P_ECS ≤ 0.
        /// </summary>
        private double a;
        private double b;
        private double c;
        #endregion

        /// <summary>
        /// Set only through the Data property; every calculation and the Index property dereference
        /// it, so it must be assigned before Initialise or Init_OnNewHour.
        /// </summary>
        private ModuleAppartementRE2020ECSData _ModuleAppartementRE2020ECSData;

        /// <summary>
        /// Surface du corps de chauffe du module de production
        /// </summary>
        double S_Module;

        /// <summary>
        /// Does nothing; state comes from Data, Initialise and the hourly handler.
        /// </summary>
        public ModuleAppartementRE2020ECSMoteur()
        {
        }
        #region Private

        private void SupprimerFichierDebug()
        {
        }

        /// <summary>
        /// Returns the residual of the log-mean temperature difference, DTLM − (ΔT_in − ΔT_out) /
        /// ln(ΔT_in / ΔT_out), from the current field values; the Newton loop in Init_OnNewHour
        /// drives it toward 0.
        /// </summary>
        private double Calcul_Id_Fin()
        {
            double log7 = 0;
            // With a zero outlet difference the ratio stays 0 and no logarithm is taken.
            if (Delta_Temperature_Sortie != 0)
            {
                log7 = Delta_Temperature_Entree / Delta_Temperature_Sortie;
            }

            // The logarithm is taken only for a positive ratio; otherwise the raw ratio stays the
            // divisor. A divisor of 0 gives an infinite or NaN double rather than an exception,
            // and equal differences give ln(1) = 0 with a zero numerator, i.e. NaN.
            if (log7 > 0)
            {
                log7 = Math.Log(log7);
            }

            // Example: DTLM 30, ΔT_in 20, ΔT_out 40 gives 30 − (−20) / ln(0.5) = 30 − 28.85 ≈
            // 1.15.
            return DTLM - (Delta_Temperature_Entree - Delta_Temperature_Sortie) / log7;
        }

        #endregion //Private

        #region IMoteur_Distribution_Intergroupe_ECS_Extension Membres

        /// <summary>
        /// Accepts only a ModuleAppartementRE2020ECSData; any other value, null included, fails the
        /// type test and the previous instance is kept.
        /// </summary>
        public NORBEMEX_Data_Distribution_Intergroupe_ECS Data
        {
            get
            {
                return _ModuleAppartementRE2020ECSData;
            }
            set
            {
                if (value is ModuleAppartementRE2020ECSData)
                {
                    _ModuleAppartementRE2020ECSData = (ModuleAppartementRE2020ECSData)value;
                }
            }
        }

        /// <summary>
        /// Forwards to the data object, so reading or writing it before Data is set throws
        /// NullReferenceException.
        /// </summary>
        public int Index
        {
            get
            {
                return _ModuleAppartementRE2020ECSData.Index;
            }
            set
            {
                _ModuleAppartementRE2020ECSData.Index = value;
            }
        }

        public double Adess_e
        {
            get;
            set;
        }

        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {
        }

        /// <summary>
        /// Secondary groups served by these modules; Init_OnNewHour enumerates it three times
        /// (temperature weighting, drawing time, draw flags) and indexes it by position, so it must
        /// be set before the first hour.
        /// </summary>
        public IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get; set; }

        public int Id_Et { get; set; }

        public void Init()
        {

        }

        public List<int> List_Gr { get; set; }


        /// <summary>
        /// Flux total d'énergie primaire circulant dans le réseau secondaire
        /// </summary>
        public double Phi_Sys_Prim_Ecs
        {
            // Set once per hour at the end of Init_OnNewHour as Q_Totale plus both network losses.
            get;
            private set;
        }

        public Dictionary<int, double> Rat_Bes_Gr_Ecs { get; set; }

        public Dictionary<int, double> Rat_Surf_Gr_Ecs { get; set; }

        public void Run()
        {
        }

        public double Sum_Agr_e { get; set; }

        /// <summary>
        /// Puissance électrique de circulation
        /// </summary>
        public double W_aux_e
        {
            // Mod_Circ × P_Aux, so 0 when the regulation mode is Sans_Circulateur.
            get;
            private set;
        }

        /// <summary>
        /// Besoins en réchauffement de l'installation
        /// </summary>
        public double W_rechauf_e
        {
            // Constant 0: no reheating need is reported.
            get { return 0.0; }
        }

        /// <summary>
        /// Reset to 0 and set to 1 by the hydraulic-service loop in Init_OnNewHour each hour.
        /// </summary>
        public int id_encl_e
        {
            get;
            private set;
        }

        /// <summary>
        /// Pertes thermiques du réseau HTVC (réseau energie primaire)
        /// </summary>
        public double phi_pertes_hvc_prim_e
        {
            // Eq. 74: duct and network losses outside the heated volume, both driven by
            // theta_moy_prim_e − Theta_H_Vc, which follows the outdoor temperature.
            get;
            private set;
        }

        /// <summary>
        /// Pertes thermiques du réseau VC (réseau energie primaire)
        /// </summary>
        public double phi_pertes_vc_prim_e
        {
            // Eq. 75: duct and network losses inside the heated volume, against the fixed 20 °C
            // Theta_Vc.
            get;
            private set;
        }

        public double theta_moy_prim_e
        {
            // Mean of the hour's return temperature Theta_Out_Prim and the nominal inlet (Eq. 76);
            // set by Init_OnNewHour, not by Calcul_Theta_moy_prim_e.
            get;
            private set;
        }

        public double B2nd
        {
            get;
            set;
        }

        #endregion

        #region Calculs
        /// <summary>
        /// Hourly handler holding the whole calculation: it recomputes every field from the data
        /// object, the calendar and climate outputs and the groups' current theta_2nd_e,
        /// Phi_Sys_2nd_Ecs and i_ecs, and leaves its results in the public properties. The steps
        /// run in equation order and later ones read fields set by earlier ones, so reordering them
        /// changes results.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {

            #region Initialisation des variables d'environnement

            q_ECS_Mod = 0.72; // On ne considère pas le module pour le calcul (utilisateur)
            q_ECS = q_ECS_Mod * _ModuleAppartementRE2020ECSData.Nb_Mod; // ponderation en fonction du nbr de mod
            S_Echangeur_ECS = 0.3;

            R_Echangeur_ECS = 0;

            if (_ModuleAppartementRE2020ECSData.Lambda_Iso_Echangeur_ECS > 0) //valeur arbitraire supérieure à 0
            {
                // Insulation resistance is thickness over conductivity; a zero or negative
                // conductivity leaves R at 0, as for a bare exchanger.
                R_Echangeur_ECS = _ModuleAppartementRE2020ECSData.Ep_Iso_Echangeur_ECS / _ModuleAppartementRE2020ECSData.Lambda_Iso_Echangeur_ECS;
            }

            H_Echangeur_ECS = 0;

            int i;
            double rep = 0.0;

            //Eq. 17
            rep = Cst_Rsi + R_Echangeur_ECS;
            if (rep != 0)
            {
                // Eq. 17 conductance is surface over (0.13 + R). Example: thickness 0.02 with
                // conductivity 0.04 gives R = 0.5 and H = 0.3 / 0.63 ≈ 0.48.
                H_Echangeur_ECS = S_Echangeur_ECS / rep;
            }

            //Eq. 23
            H_Tubes_ECS = _ModuleAppartementRE2020ECSData.U_ECS * _ModuleAppartementRE2020ECSData.L_ECS;

            //Eq. 15
            rep = 0.26 + _ModuleAppartementRE2020ECSData.R_Module;

            // Eq. 15 uses a fixed 0.8 surface over 0.26 plus R_Module; with R_Module = 0, H_Module
            // = 0.8 / 0.26 ≈ 3.08.
            H_Module = 0;
            S_Module = 0.8;
            if (rep != 0)
            {
                H_Module = S_Module / rep;
            }

            //Eq. 13
            Theta_Vc = 20; // Données réglementaires 

            // Only the heated-volume position puts the module at 20 °C ambient; every other
            // position uses the outdoor temperature. Theta_H_Vc is the outdoor temperature in both
            // branches.
            switch (_ModuleAppartementRE2020ECSData.Id_Position)
            {
                case ModuleAppartementRE2020ECSData.E_Position_Module.Dans_Volume_Chauffe:
                    Theta_Amb = Theta_Vc; // Cf. spécifications éléments de production individuels, DTB-17-E-82199-CST-03-Rev2.0.
                    Theta_H_Vc = Temp_Ext.Valeur;
                    break;

                default:
                    Theta_H_Vc = Temp_Ext.Valeur;
                    Theta_Amb = Theta_H_Vc; // Cf. spécifications éléments de production individuels, DTB-17-E-82199-CST-03-Rev2.0.
                    break;
            }

            #endregion //Initialisation des variables d'environnement

            #region Calcul du besoin en ECS

            Theta_2nde = 0;
            double loc_pondrement = 0;
            // This local is also reused later as scratch for the Newton derivative and for the Eq.
            // 53 denominator.
            double loc_sum_besoins_ecs = 0;
            Somme_besoins = 0;
            //Eq. 44
            foreach (IMoteur_Distribution_Groupe_ECS dis_gr in Dist_Second_ECS_Collection)
            {
                // Eq. 44: demand-weighted mean of the groups' secondary temperatures. Example: 55
                // °C with 2000 and 60 °C with 1000 give (110000 + 60000) / 3000 ≈ 56.7 °C.
                loc_pondrement += dis_gr.theta_2nd_e * dis_gr.Phi_Sys_2nd_Ecs;
                loc_sum_besoins_ecs += dis_gr.Phi_Sys_2nd_Ecs;
                Somme_besoins += dis_gr.Phi_Sys_2nd_Ecs;
            }

            if (loc_sum_besoins_ecs > 0)
            {
                Theta_2nde = loc_pondrement / loc_sum_besoins_ecs;
            }
            else
            {
                // With no demand the secondary temperature falls back to cold water, which makes
                // P_ECS exactly 0 and selects the no-draw branch.
                Theta_2nde = Temp_Eau.Valeur;
            }

            //Eq. 43
            P_ECS = 1163 * q_ECS * (Theta_2nde - Temp_Eau.Valeur);


            // Eq. 43 uses 1163, which equals the 1000 × 1.163 written under Cst_Rho_Eau and
            // Cst_Cp_Eau in the debug rows. Example: 2 modules (q_ECS 1.44), 55 °C and 10 °C give
            // P_ECS ≈ 75362 and P_ECS_Mod ≈ 37681; a zero or negative count skips the split.
            if (_ModuleAppartementRE2020ECSData.Nb_Mod > 0)
            {
                P_ECS_Mod = P_ECS / _ModuleAppartementRE2020ECSData.Nb_Mod;
            }

            #endregion

            #region Calcul du débit et de la temperature du réseau énergie primaire en ECS

            // Draw branch: choose exchanger coefficients, bound the nominal inlet, then solve the
            // outlet temperature. The bounds below write back into the data object, so they
            // persist into later hours and into Eq. 56, Eq. 76 and the Eq. 66 fallback.
            if (P_ECS > 0)
            {
                if (_ModuleAppartementRE2020ECSData.Statut_Donnees_Echangeur_ECS == ModuleAppartementRE2020ECSData.E_Statut_Donnees_Echangeur_ECS.Par_Defaut)
                {
                    // Default exchanger curve; it goes with a nominal inlet of at least 75 °C,
                    // which the next statement enforces.
                    a = -0.000000955020000000;
                    b = 0.079436630000000000;
                    c = -407.547140000000000000;

                    //On impose la température MTA selon la règle par défaut (temp_nom >= 75°C) avec les coeffcients des 
                    //droites déterminées avec les températures de 75°C
                    _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom = Math.Max(75, _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom);
                }
                else if (_ModuleAppartementRE2020ECSData.Statut_Donnees_Echangeur_ECS == ModuleAppartementRE2020ECSData.E_Statut_Donnees_Echangeur_ECS.Declare)
                {
                    // Declared coefficients are scaled by 0.8, which scales UA by 0.8 and raises
                    // DTLM by 1 / 0.8 = 1.25 for the same power.
                    a = _ModuleAppartementRE2020ECSData.a * 0.8;
                    b = _ModuleAppartementRE2020ECSData.b * 0.8;
                    c = _ModuleAppartementRE2020ECSData.c * 0.8;
                }

                // A 50 °C lower bound applies for every status, after the 75 °C bound of the
                // default case.
                if (_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom < 50) 
                { 
                    _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom = 50; 
                }

                //Eq. 50
                UA_Hx_ECS_Mod = a * Math.Pow(P_ECS_Mod, 2) + b * P_ECS_Mod + c;

                //Début algorithme itératif

                Delta_Temperature_Sortie = 1;
                // Example with the default coefficients and P_ECS_Mod ≈ 37681: UA ≈ −1356 + 2993 −
                // 408 ≈ 1230, so DTLM ≈ 30.6. The outlet difference starts at 1 as the Newton
                // seed.
                DTLM = 0;

                if (UA_Hx_ECS_Mod != 0)
                {
                    DTLM = P_ECS_Mod / UA_Hx_ECS_Mod;
                }

                double erreur, ecart;
                double compteur = 0;
                double somme_log = 0;
                // Iteration starts from the nominal inlet after the bounds above, so ΔT_in is
                // fixed for the whole loop.
                Theta_In_Prim_ECS = _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom;
                Delta_Temperature_Entree = Theta_In_Prim_ECS - Theta_2nde;

                erreur = Calcul_Id_Fin();
                ecart = Math.Abs(erreur);

                // Newton iteration on Calcul_Id_Fin: it stops when |residual| ≤ 0.01 or after 5000
                // passes, with no error raised if it never converges. A NaN residual also stops
                // it, since NaN > 0.01 is false.
                while ((compteur < 5000) && (ecart > 0.01))
                {
                    if (Delta_Temperature_Sortie != 0)
                    {
                        // With r = ΔT_in / ΔT_out, (−r + ln r + 1) / (ln r)² is the derivative of
                        // the residual with respect to ΔT_out, so the update is a Newton step.
                        somme_log = Delta_Temperature_Entree / Delta_Temperature_Sortie;
                        // For a non-positive ratio no step is taken, so the outlet difference
                        // stays put and the residual does not change on later passes.
                        if (somme_log > 0)
                        {
                            loc_sum_besoins_ecs = (-somme_log + Math.Log(somme_log) + 1) / Math.Pow(Math.Log(somme_log), 2);
                            Delta_Temperature_Sortie -= Calcul_Id_Fin() / loc_sum_besoins_ecs;
                        }
                    }

                    compteur++;
                    erreur = Calcul_Id_Fin();
                    ecart = Math.Abs(erreur);
                }

                // The outlet temperature is the solved difference added to the cold-water
                // temperature.
                Theta_Out_Prim_ECS = Delta_Temperature_Sortie + Temp_Eau.Valeur;
            }
            else
            {
                // No-draw branch: a fixed 5-degree drop from the nominal inlet and zeroed UA; the
                // nominal inlet is not bounded here.
                Theta_In_Prim_ECS = _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom;
                Theta_Out_Prim_ECS = Theta_In_Prim_ECS - 5;
                UA_Hx_ECS_Mod = 0;
                Delta_Temperature_Sortie = 0;
            }




            // EQUATION 53 
            loc_sum_besoins_ecs = 1163 * (Theta_In_Prim_ECS - Theta_Out_Prim_ECS);
            // Eq. 53 primary flow = P_ECS / (1163 × (inlet − outlet)). Example: 75362 over a
            // 20-degree drop gives about 3.24. In the no-draw branch the drop is 5, so the flow is
            // P_ECS / 5815, i.e. 0 when P_ECS is 0.
            if (loc_sum_besoins_ecs != 0)
            {
                q_Prim_ECS = P_ECS / loc_sum_besoins_ecs;
            }
            else
            {
                q_Prim_ECS = 0;
            }

            Temps_ECS = 0;
            // Same sum as Somme_besoins, recomputed into Temps_ECS before it is divided by P_ECS.
            foreach (IMoteur_Distribution_Groupe_ECS dis_gr in Dist_Second_ECS_Collection)
            {
                Temps_ECS += dis_gr.Phi_Sys_2nd_Ecs;
            }

            // Example: demand 37681 over P_ECS 75362 gives 0.5 of the hour drawing; a zero P_ECS
            // forces 0, so the whole hour counts as standby. Because Eq. 54 multiplies q_Prim_ECS
            // back by 1163 × drop, Q_Prim_ECS works out to the groups' summed demand whenever the
            // drop is non-zero.
            if (P_ECS != 0)
            {
                Temps_ECS = Temps_ECS / P_ECS;
            }
            else
            {
                Temps_ECS = 0;
            }

            // A summed demand larger than P_ECS would exceed the hour; the hourly calculation then
            // stops with ArgumentException instead of clamping.
            if (Temps_ECS > 1)
            {
                throw new System.ArgumentException("Période supérieure à 1 heure", "Temps_ECS");
            }

            // EQUATION 54
            Q_Prim_ECS =
                1163 *
                q_Prim_ECS *
                (Theta_In_Prim_ECS - Theta_Out_Prim_ECS) *
                Temps_ECS;


            #endregion //Calcul du débit et de la temperature du réseau

            #region Calcul du débit et de la temperature du réseau énergie primaire  du méthode en statique

            /*Eq 55*/
            q_Prim_Statique_ECS = (_ModuleAppartementRE2020ECSData.q_Maintien_Echangeur_ECS) * (int)_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau * _ModuleAppartementRE2020ECSData.Nb_Mod;

            /*Eq 56*/
            Theta_In_Prim_Statique_ECS =
                _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom;

            /*Eq 57*/
            Theta_Out_Prim_Statique_ECS =
                _ModuleAppartementRE2020ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS *
                (int)_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau;

            //Correction de valeur si pas d'entrée dans la colonne maintien en Temperature dans Moteur MTA
            if (Theta_Out_Prim_Statique_ECS == 0)
            {
                // Eq. 55 and Eq. 57 multiply by the integer value of Is_Maintenir_Temp_Reseau, so
                // a member whose value is 0 zeroes both the standby flow and this return
                // temperature; a zero return is replaced by the inlet, making the standby mean
                // equal to the nominal inlet.
                Theta_Out_Prim_Statique_ECS = Theta_In_Prim_Statique_ECS;
            }

            /*Eq 58*/
            Temps_Statique =
                1 - Temps_ECS;

            /*Eq 59*/
            Q_Prim_Statique_ECS =
                0;
            #endregion //Calcul du débit et de la temperature du réseau énergie primaire  du méthode en statique

            #region Calcul des pertes du module : Phi_Module (pertes en ECS + statique)

            /*Eq 62*/
            Theta_Moyenne_ECS =
                (Theta_In_Prim_ECS +
                Theta_Out_Prim_ECS) /
                2;

            /*Eq 61*/
            Phi_Module_ECS = 0;

            // Eq. 61: module conductance plus exchanger and tubes in series, times (mean −
            // ambient), module count and drawing time; either series term at 0 leaves the loss at
            // 0, and a mean below ambient gives a negative term. Example: 3.08 + 1 / (1/2.31 +
            // 1/1) ≈ 3.78, then × 45 × 2 × 0.5 ≈ 170.
            if ((H_Echangeur_ECS != 0) && (H_Tubes_ECS != 0))
            {
                Phi_Module_ECS =
                    (H_Module +
                    1 / ((1 / H_Echangeur_ECS) + (1 / H_Tubes_ECS))) *
                    (Theta_Moyenne_ECS - Theta_Amb) *
                    _ModuleAppartementRE2020ECSData.Nb_Mod *
                    Temps_ECS;
            }

            /*Eq 64*/
            Theta_Moyenne_Statique =
                (Theta_In_Prim_Statique_ECS +
                Theta_Out_Prim_Statique_ECS) /
                2;

            /*Eq 63*/
            Phi_Module_Statique = 0;

            // Eq. 63 applies the same conductance over the standby part of the hour, and only when
            // Maintien_En_Temperature_Reseau is selected.
            if ((H_Echangeur_ECS != 0) && (H_Tubes_ECS != 0) && _ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau == ModuleAppartementRE2020ECSData.E_Maintenir_Reseau_En_Temperature.Maintien_En_Temperature_Reseau)
            {
                Phi_Module_Statique =
                    (H_Module +
                    1 / ((1 / H_Echangeur_ECS) + (1 / H_Tubes_ECS))) *
                    (Theta_Moyenne_Statique - Theta_Amb) *
                    _ModuleAppartementRE2020ECSData.Nb_Mod *
                    Temps_Statique;
            }

            /*Eq 60*/
            Phi_Module =
                Phi_Module_ECS +
                Phi_Module_Statique;

            Q_Totale = Q_Prim_ECS + Q_Prim_Statique_ECS + Phi_Module; //Grandeur enregistrée pour entête «Phi_e»

            #endregion

            #region Calcul des énergies, débits et températures moyens

            /*Eq 65*/
            if (q_Prim_Statique_ECS == 0)
            {
                // Eq. 65 swaps a zero standby flow for the residual flow only after Eq. 55–63 have
                // used the zero, so it changes the mean flow and return temperature but not the
                // losses above.
                q_Prim_Statique_ECS = _ModuleAppartementRE2020ECSData.q_Resid;
            }

            // Example: 3.24 for 0.5 of the hour and a residual 0.2 for the other 0.5 give q_Moyen
            // = 1.62 + 0.1 = 1.72.
            q_Moyen = q_Prim_ECS * Temps_ECS + q_Prim_Statique_ECS * Temps_Statique;

            /*Eq 66*/
            double rep_66 = q_Prim_ECS + q_Prim_Statique_ECS;
            // Eq. 66 weights the two return temperatures by their flows, without the time
            // fractions. Example: 54 °C at 3.24 and 75 °C at 0.2 give (174.96 + 15) / 3.44 ≈ 55.2
            // °C.
            if (rep_66 != 0)
            {
                Theta_Out_Prim =
                    (Theta_Out_Prim_ECS * q_Prim_ECS + Theta_Out_Prim_Statique_ECS * q_Prim_Statique_ECS) /
                    (q_Prim_ECS + q_Prim_Statique_ECS);
            }
            else
            {
                // With both flows at 0 the return is taken as 5 degrees under the nominal inlet,
                // the same drop as the no-draw branch.
                Theta_Out_Prim = _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom - 5;
            }

            #endregion //Calcul des énergies, débits et températures moyens

            #region Calcul des consommations du module : Pca_e (pertes en ECS + statique)

            // EQUATION 67 
            C_Aux_Gene_Mod = _ModuleAppartementRE2020ECSData.P_Aux_Fct * Temps_ECS + _ModuleAppartementRE2020ECSData.P_Aux_Arret * Temps_Statique;

            //EQUATION 68
            C_Aux_Gene = _ModuleAppartementRE2020ECSData.Nb_Mod * C_Aux_Gene_Mod;

            #endregion

            #region Calcul des récupérations thermiques du module : Rg_e

            /*Eq 70*/
            Phi_Recup_Mod = 0;
            // Eq. 70 counts half of Phi_Module plus the per-module auxiliary use as recovered,
            // only in the heated volume; Eq. 69 then multiplies the result by Nb_Mod.
            if (_ModuleAppartementRE2020ECSData.Id_Position == ModuleAppartementRE2020ECSData.E_Position_Module.Dans_Volume_Chauffe)
            {
                Phi_Recup_Mod =
                    0.5 *
                    (Phi_Module + C_Aux_Gene_Mod);
            }

            /*Eq 69*/
            Phi_Recup = _ModuleAppartementRE2020ECSData.Nb_Mod * Phi_Recup_Mod;

            #endregion

            #region Calcul des coefficients Mod_Pertes et Mod_Circ
            /*Eq 71*/
            Mod_Pertes = 1; // Données réglementaires

            /*Eq 72*/
            Mod_Circ = 0;

            // Eq. 72 picks the circulator factor from the regulation mode; a mode not listed, or a
            // variable-speed mode with q_Nom = 0, leaves 0. Mod_Pertes is fixed at 1, so constant
            // speed gives 1.
            switch (_ModuleAppartementRE2020ECSData.Id_Regulation_Circ)
            {
                case ModuleAppartementRE2020ECSData.E_Mode_Regulation_Circulateur.Sans_Circulateur:
                    Mod_Circ = 0;
                    break;

                case ModuleAppartementRE2020ECSData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Cste:
                    Mod_Circ = Mod_Pertes;
                    break;

                case ModuleAppartementRE2020ECSData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste:
                    if (_ModuleAppartementRE2020ECSData.q_Nom != 0)
                    {
                        // Example: q_Moyen / q_Nom = 0.5 gives 0.5^(2/3) ≈ 0.63.
                        Mod_Circ =
                        Mod_Pertes *
                        Math.Pow((q_Moyen / _ModuleAppartementRE2020ECSData.q_Nom), 2.0 / 3.0);
                    }
                    break;

                case ModuleAppartementRE2020ECSData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var:
                    if (_ModuleAppartementRE2020ECSData.q_Nom != 0)
                    {
                        // Example: ratio 0.5 gives (0.25 + 0.125)^0.67 = 0.375^0.67 ≈ 0.52.
                        Mod_Circ =
                        Mod_Pertes *
                        Math.Pow(0.5 * (q_Moyen / _ModuleAppartementRE2020ECSData.q_Nom) + 0.5 * Math.Pow((q_Moyen / _ModuleAppartementRE2020ECSData.q_Nom), 2), 0.67);
                    }
                    break;
            }

            #endregion

            #region Calcul du service de l’hydraulique
            // The loop stops at the first group drawing at the current time step. id_encl_e is
            // reset to 0 each hour, so it is 1 only for hours with a draw.
            id_encl_e = 0;
            for (i = 0; (i < Dist_Second_ECS_Collection.Count) && (id_encl_e == 0); i++)
            {
                // TempsSimulation.Valeur indexes each group's i_ecs directly, so it must be a
                // valid index for every group; only the value 1 counts as a draw.
                if (Dist_Second_ECS_Collection[i].i_ecs[TempsSimulation.Valeur] == 1)
                {
                    id_encl_e = 1;
                }
            }
            #endregion //Calcul du service de l’hydraulique

            /*Eq 76*/
            theta_moy_prim_e = (Theta_Out_Prim + _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom) / 2.0;

            // The duct terms use this hour's mean primary temperature from Eq. 76. With no mean
            // flow they are 0, while the Eq. 75 and Eq. 74 network terms are still computed.
            if (q_Moyen == 0)
            {
                phi_pertes_vc_gaines_MTA = 0;
                phi_pertes_hvc_gaines_MTA = 0;
            }
            else
            {
                /*Eq 73*/
                phi_pertes_vc_gaines_MTA = Mod_Pertes * _ModuleAppartementRE2020ECSData.U_Moy_Vc * _ModuleAppartementRE2020ECSData.L_Vc_gaine_MTA * Math.Max(0, theta_moy_prim_e - Theta_Vc);

                //Cf. spécifications éléments de distribution hydraulique de chauffage et ECS individuels, DTB - 17 - E - 82202 - CST - 03 - Rev6.1, DMBioclimatique_20070326.xls.           
                /*Eq 74*/
                phi_pertes_hvc_gaines_MTA = Mod_Pertes * _ModuleAppartementRE2020ECSData.U_Moy_H_Vc * _ModuleAppartementRE2020ECSData.L_H_Vc_gaine_MTA * Math.Max(0, theta_moy_prim_e - Theta_H_Vc);
            }
            


            /*Eq 75*/
            phi_pertes_vc_prim_e = phi_pertes_vc_gaines_MTA + Mod_Pertes * _ModuleAppartementRE2020ECSData.U_Moy_Vc * _ModuleAppartementRE2020ECSData.L_Vc * Math.Max(0, theta_moy_prim_e - Theta_Vc);

            /*Eq 74*/
            phi_pertes_hvc_prim_e = phi_pertes_hvc_gaines_MTA + Mod_Pertes * _ModuleAppartementRE2020ECSData.U_Moy_H_Vc * _ModuleAppartementRE2020ECSData.L_H_Vc * Math.Max(0, theta_moy_prim_e - Theta_H_Vc);

            // Eq. 73–75 use Math.Max(0, …), so a primary mean below its surroundings gives no loss
            // rather than a gain. Example: mean 65 °C, U_Moy_Vc 0.3 and L_Vc 10 against 20 °C give
            // 0.3 × 10 × 45 = 135 for the network term of Eq. 75.
            W_aux_e = Mod_Circ * _ModuleAppartementRE2020ECSData.P_Aux;

            #region calcul Produite ecs
            // Energy asked of the intergroup network: Q_Totale plus both network losses; recovered
            // heat and auxiliary consumption are not included.
            Phi_Sys_Prim_Ecs =
                Q_Totale +
                phi_pertes_vc_prim_e +
                phi_pertes_hvc_prim_e;
            #endregion

            // Appends one XML row per hour to the shared workbook, which
            // Entetes_Colonnes_File_XML_Debug (called from Initialise) must have created first.
            if (_ModuleAppartementRE2020ECSData.TypeSortieExcel != E_TypeSortieExcel.Non_EcrireFichier) Donnees_Colonnes_File_XML_Debug();
        }

        /// <summary>
        /// Call once before the hourly handler: it creates the debug sheet when debug output is on,
        /// then forces ECS-only operation and the heated-volume position onto the data object,
        /// overriding the input, so the heated-volume branches of Init_OnNewHour (20 °C ambient,
        /// heat recovery) are the ones taken.
        /// </summary>
        public void Initialise()
        {
            if (_ModuleAppartementRE2020ECSData.TypeSortieExcel != E_TypeSortieExcel.Non_EcrireFichier) Entetes_Colonnes_File_XML_Debug();
            _ModuleAppartementRE2020ECSData.Id_Fonction = ModuleAppartementRE2020ECSData.E_Fonctionnement_Reseau_Intergroupe_Mixte.Fonctionnement_ECS_Seule;
            _ModuleAppartementRE2020ECSData.Id_Position = ModuleAppartementRE2020ECSData.E_Position_Module.Dans_Volume_Chauffe;
        }

        /// <summary>
        /// End-of-run handler: when debug output is on it saves the workbook under a name built
        /// from the calculation mode, holding whatever rows the hourly calls appended.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
            if (_ModuleAppartementRE2020ECSData.TypeSortieExcel != E_TypeSortieExcel.Non_EcrireFichier) Debogage.classeursEcsSeul.Save("Res_T5_Elvilio_Mod_Appart_ECS_" + Convert.ToString(Mode_Calcul.Valeur) + ".xml");            
        }

        #endregion //Calculs

        #region Fichier Debug
        /// <summary>
        /// Writes the tab-separated header of the text debug file and closes the caller's stream,
        /// so each call needs a fresh writer. Keep its columns in the same order as
        /// Donnees_Colonnes_File_Debug when editing either.
        /// </summary>
        public void Entetes_Colonnes_File_Debug(StreamWriter NomDuStream)
        {
            string str;
            str = "Mois";
            str += "\tJour";
            str += "\tPas de temps";
            str += "\tDebit de puisage module";
            str += "\tDebit de puisage total";
            str += "\tNombre de modules";
            str += "\tS_echangeur_ECS";
            str += "\tlambda isolant echangeur ECS";
            str += "\tR_Echangeur_ECS";
            str += "\tCst_Rsi";
            str += "\tH_Echangeur_ECS";
            str += "\tH_Tubes_ECS";
            str += "\t_ModuleAppartementRE2020ECSData.U_ECS";
            str += "\t_ModuleAppartementRE2020ECSData.L_ECS";
            str += "\tH_Module";
            str += "\t_ModuleAppartementRE2020ECSData.S_Module";
            str += "\t_ModuleAppartementRE2020ECSData.Id_Position";
            str += "\tTheta_Amb";
            str += "\tTheta_Vc";
            str += "\tTheta_H_Vc";
            str += "\tTemp_Ext.Valeur";
            str += "\tSomme_besoins";
            str += "\tTheta_2nde";
            str += "\tTemp_Eau.Valeur";
            str += "\tP_ECS";
            // Header names for the two constants whose values, 1000 and 1.163, the row writers
            // emit.
            str += "\tCst_Rho_Eau";
            str += "\tCst_Cp_Eau";
            str += "\tP_ECS_Mod";
            str += "\tUA_Hx_ECS_Mod";
            str += "\t_ModuleAppartementRE2020ECSData.a";
            str += "\t_ModuleAppartementRE2020ECSData.b";
            str += "\t_ModuleAppartementRE2020ECSData.c";
            str += "\tDelta_Temperature_Sortie";
            str += "\tTheta_Out_Prim_ECS";
            str += "\tTheta_In_Prim_ECS";
            str += "\t_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom";
            str += "\tq_Prim_ECS";
            str += "\tTemps_ECS";
            str += "\tQ_Prim_ECS";
            str += "\t_ModuleAppartementRE2020ECSData.q_Maintien_Echangeur_ECS";
            str += "\t_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau";
            str += "\tq_Prim_Statique_ECS";
            str += "\tTheta_Out_Prim_Statique_ECS";
            str += "\t_ModuleAppartementRE2020ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS";
            str += "\tTheta_In_Prim_Statique_ECS";
            str += "\t_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom";
            str += "\tTemps_Statique";
            str += "\tQ_Prim_Statique_ECS";
            str += "\tPhi_Module_ECS";
            str += "\tTheta_Moyenne_Statique";
            str += "\tPhi_Module_Statique";
            str += "\tPhi_Module";
            str += "\tq_Moyen";
            str += "\tTheta_Out_Prim";
            str += "\tC_Aux_Gene_Mod";
            str += "\t_ModuleAppartementRE2020ECSData.P_Aux_Fct";
            str += "\t_ModuleAppartementRE2020ECSData.P_Aux_Arret";
            str += "\tC_Aux_Gene";
            str += "\tC_Aux_Gene_Mod";
            str += "\tPhi_Recup_Mod";
            str += "\tPhi_Recup";
            str += "\tMod_Pertes";
            str += "\tMod_Circ";
            str += "\t_ModuleAppartementRE2020ECSData.Id_Regulation_Circ";
            str += "\ttheta_moy_prim_e";
            str += "\t_ModuleAppartementRE2020ECSData.U_Moy_Vc";
            str += "\t_ModuleAppartementRE2020ECSData.L_Vc";
            str += "\t_ModuleAppartementRE2020ECSData.L_H_Vc";
            str += "\t_ModuleAppartementRE2020ECSData.U_Moy_H_Vc";
            str += "\t_ModuleAppartementRE2020ECSData.P_Aux";
            str += "\tW_aux_e";
            str += "\tphi_pertes_hvc_prim_e";
            str += "\tphi_pertes_vc_prim_e";
            str += "\tQ_Totale";
            str += "\tPhi_Sys_Prim_Ecs";

            NomDuStream.WriteLine(str);

            // Fermeture du fichier txt
            NomDuStream.Close();
        }

        /// <summary>
        /// Initialises the shared workbook with a sheet for ECS-only intergroup output and appends
        /// a header row; cells are positional, so their order must match
        /// Donnees_Colonnes_File_XML_Debug exactly.
        /// </summary>
        public void Entetes_Colonnes_File_XML_Debug()
        {
            Debogage.InitialiserTableauXML(ref Debogage.classeursEcsSeul, "Intergroupe ECS Seul");

            // Takes the first Worksheet and its first Table in the spreadsheet namespace
            // Debogage.ss; XElement.Element returns null if either is missing.
            XElement donneesFeuille = Debogage.classeursEcsSeul.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");

            //Ajout d'une ligne pour les noms des colonnes
            XElement ligneCourante = new XElement(Debogage.ss + "Row");

            ligneCourante.Add(Debogage.CreerCelluleXML("Mois"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Jour"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Pas de temps"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Debit de puisage module"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Debit de puisage total"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Nombre de modules"));
            ligneCourante.Add(Debogage.CreerCelluleXML("S_echangeur_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("lambda isolant echangeur ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("R_Echangeur_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Cst_Rsi"));
            ligneCourante.Add(Debogage.CreerCelluleXML("H_Echangeur_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("H_Tubes_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.U_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.L_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("H_Module"));
            // The value written under this label is the class field S_Module, fixed at 0.8.
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.S_Module"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Id_Position"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Theta_Amb"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Theta_Vc"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Theta_H_Vc"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Temp_Ext.Valeur"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Somme_besoins"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Theta_2nde"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Temp_Eau.Valeur"));
            ligneCourante.Add(Debogage.CreerCelluleXML("P_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Cst_Rho_Eau"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Cst_Cp_Eau"));
            ligneCourante.Add(Debogage.CreerCelluleXML("P_ECS_Mod"));
            ligneCourante.Add(Debogage.CreerCelluleXML("UA_Hx_ECS_Mod"));
            // These three columns show the data object's a, b, c; Eq. 50 uses the class fields,
            // which hold the defaults or the values scaled by 0.8.
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.a"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.b"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.c"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Delta_Temperature_Sortie"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Theta_Out_Prim_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Theta_In_Prim_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom"));
            ligneCourante.Add(Debogage.CreerCelluleXML("q_Prim_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Temps_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Q_Prim_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.q_Maintien_Echangeur_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau"));
            ligneCourante.Add(Debogage.CreerCelluleXML("q_Prim_Statique_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Theta_Out_Prim_Statique_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Theta_In_Prim_Statique_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Temps_Statique"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Q_Prim_Statique_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Phi_Module_ECS"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Theta_Moyenne_Statique"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Phi_Module_Statique"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Phi_Module"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Q_Totale"));
            ligneCourante.Add(Debogage.CreerCelluleXML("q_Moyen"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Theta_Out_Prim"));
            ligneCourante.Add(Debogage.CreerCelluleXML("C_Aux_Gene_Mod"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.P_Aux_Fct"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.P_Aux_Arret"));
            ligneCourante.Add(Debogage.CreerCelluleXML("C_Aux_Gene"));
            // C_Aux_Gene_Mod appears twice, in both the header and the row, so the positions stay
            // aligned.
            ligneCourante.Add(Debogage.CreerCelluleXML("C_Aux_Gene_Mod"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Phi_Recup_Mod"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Phi_Recup"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Mod_Pertes"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Mod_Circ"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Id_Regulation_Circ"));
            ligneCourante.Add(Debogage.CreerCelluleXML("theta_moy_prim_e"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.U_Moy_Vc"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.L_Vc"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.L_H_Vc"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.U_Moy_H_Vc"));
            ligneCourante.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.P_Aux"));
            ligneCourante.Add(Debogage.CreerCelluleXML("W_aux_e"));
            ligneCourante.Add(Debogage.CreerCelluleXML("phi_pertes_hvc_prim_e"));
            ligneCourante.Add(Debogage.CreerCelluleXML("phi_pertes_vc_prim_e"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Q_Totale"));
            ligneCourante.Add(Debogage.CreerCelluleXML("Phi_Sys_Prim_Ecs"));

            donneesFeuille.Add(ligneCourante);
        }

        /// <summary>
        /// Builds one tab-separated data row with invariant culture, so decimals use a point
        /// whatever the machine's locale, then closes the caller's stream as the header writer
        /// does.
        /// </summary>
        public void Donnees_Colonnes_File_Debug(StreamWriter NomDuStream)
        {
                string str;
                str = Convert.ToString(NumMois.Valeur, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(NumJour.Valeur, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(TempsSimulation.Valeur, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(q_ECS_Mod, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(q_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Nb_Mod, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(S_Echangeur_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Lambda_Iso_Echangeur_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(R_Echangeur_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Cst_Rsi, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(H_Echangeur_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(H_Tubes_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.U_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.L_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(H_Module, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(S_Module, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Id_Position, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Theta_Amb, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Theta_Vc, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Theta_H_Vc, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Temp_Ext.Valeur, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Somme_besoins, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Theta_2nde, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Temp_Eau.Valeur, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(P_ECS, CultureInfo.InvariantCulture);
                // Constants written under Cst_Rho_Eau and Cst_Cp_Eau; their product is the 1163
                // used in Eq. 43, 53 and 54.
                str += "\t" + Convert.ToString(1000.0, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(1.163, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(P_ECS_Mod, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(UA_Hx_ECS_Mod, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.a, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.b, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.c, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Delta_Temperature_Sortie, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Theta_Out_Prim_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Theta_In_Prim_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(q_Prim_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Temps_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Q_Prim_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.q_Maintien_Echangeur_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(q_Prim_Statique_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Theta_Out_Prim_Statique_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Theta_In_Prim_Statique_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Temps_Statique, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Q_Prim_Statique_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Phi_Module_ECS, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Theta_Moyenne_Statique, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Phi_Module_Statique, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Phi_Module, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Q_Totale, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(q_Moyen, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Theta_Out_Prim, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(C_Aux_Gene_Mod, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.P_Aux_Fct, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.P_Aux_Arret, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(C_Aux_Gene, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(C_Aux_Gene_Mod, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Phi_Recup_Mod, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Phi_Recup, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Mod_Pertes, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Mod_Circ, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Id_Regulation_Circ, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(theta_moy_prim_e, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.U_Moy_Vc, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.L_Vc, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.L_H_Vc, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.U_Moy_H_Vc, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.P_Aux, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(W_aux_e, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(phi_pertes_hvc_prim_e, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(phi_pertes_vc_prim_e, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Q_Totale, CultureInfo.InvariantCulture);
                str += "\t" + Convert.ToString(Phi_Sys_Prim_Ecs, CultureInfo.InvariantCulture);

                NomDuStream.WriteLine(str);

                // Fermeture du fichier txt
                NomDuStream.Close();
        }

        /// <summary>
        /// Appends one data row to the table made by Entetes_Colonnes_File_XML_Debug from the
        /// fields left by the current Init_OnNewHour call, so it must run after the calculation, as
        /// the handler's last statement does.
        /// </summary>
        public void Donnees_Colonnes_File_XML_Debug()
            {
                XElement donneesFeuille = Debogage.classeursEcsSeul.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");

                //Ajout d'une ligne pour les données
                XElement ligneCourante = new XElement(Debogage.ss + "Row");

                ligneCourante.Add(Debogage.CreerCelluleXML(Convert.ToString(NumMois.Valeur)));
                // Day and time step go through Convert.ToInt16, which throws OverflowException
                // above 32767.
                ligneCourante.Add(Debogage.CreerCelluleXML((int)Convert.ToInt16(NumJour.Valeur)));
                ligneCourante.Add(Debogage.CreerCelluleXML((int)Convert.ToInt16(TempsSimulation.Valeur)));
                ligneCourante.Add(Debogage.CreerCelluleXML(q_ECS_Mod, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(q_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.Nb_Mod, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(S_Echangeur_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.Lambda_Iso_Echangeur_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(R_Echangeur_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Cst_Rsi, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(H_Echangeur_ECS, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(H_Tubes_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.U_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.L_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(H_Module, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(S_Module, -1));
                // Enum values go in as text through Convert.ToString, which gives the member name.
                ligneCourante.Add(Debogage.CreerCelluleXML(Convert.ToString(_ModuleAppartementRE2020ECSData.Id_Position)));
                ligneCourante.Add(Debogage.CreerCelluleXML(Theta_Amb, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Theta_Vc, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Theta_H_Vc, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Convert.ToDouble(Temp_Ext.Valeur), -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Somme_besoins, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Theta_2nde, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Convert.ToDouble(Temp_Eau.Valeur), -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(P_ECS, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(1000.0, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(1.163, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(P_ECS_Mod, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(UA_Hx_ECS_Mod, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.a, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.b, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.c, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Delta_Temperature_Sortie, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Theta_Out_Prim_ECS, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Theta_In_Prim_ECS, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(q_Prim_ECS, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Temps_ECS, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Q_Prim_ECS, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.q_Maintien_Echangeur_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Convert.ToString(_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau)));
                ligneCourante.Add(Debogage.CreerCelluleXML(q_Prim_Statique_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Theta_Out_Prim_Statique_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Theta_In_Prim_Statique_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Temps_Statique, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Q_Prim_Statique_ECS, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Phi_Module_ECS, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Theta_Moyenne_Statique, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Phi_Module_Statique, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Phi_Module, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Q_Totale, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(q_Moyen, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Theta_Out_Prim, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(C_Aux_Gene_Mod, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.P_Aux_Fct, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.P_Aux_Arret, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(C_Aux_Gene, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(C_Aux_Gene_Mod, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Phi_Recup_Mod, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Phi_Recup, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Mod_Pertes, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Mod_Circ, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(Convert.ToString(_ModuleAppartementRE2020ECSData.Id_Regulation_Circ)));
                ligneCourante.Add(Debogage.CreerCelluleXML(theta_moy_prim_e, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.U_Moy_Vc, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.L_Vc, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.L_H_Vc, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.U_Moy_H_Vc, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.P_Aux, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(W_aux_e, -1));
                ligneCourante.Add(Debogage.CreerCelluleXML(phi_pertes_hvc_prim_e, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(phi_pertes_vc_prim_e, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Q_Totale, 2));
                ligneCourante.Add(Debogage.CreerCelluleXML(Phi_Sys_Prim_Ecs, 2));

                donneesFeuille.Add(ligneCourante);
        }

        #endregion //Fichier Debug

    }
}
