/*
 * Computes, once per simulated hour, the heat that a set of hot-water modules draws from a primary
 * loop, and exposes the result through the interface properties that the rest of the engine reads.
 * Init_OnNewHour first reads the stored temperature and the needs of each group in
 * Dist_Second_ECS_Collection and sizes the power per module. It then solves for the primary return
 * temperature with a Newton iteration built on Calcul_Id_Fin. Finally it splits the hour into
 * drawing and standby fractions, which weight the module losses, the pipe losses and the
 * circulator consumption. Data and the group collection must be set before the hourly call, and
 * the results stay in fields until the next call, where the debug writers echo them.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Globalization;
using System.Xml.Linq;

namespace RE2020.Core
{
    internal class ModuleAppartementRE2020ECSMoteur : IMoteur_Distribution_Intergroupe_ECS_Extension
    {
        /// <summary>
        /// Surface resistance added to the exchanger insulation resistance before dividing the 0.3
        /// exchanger surface; with no insulation H_Echangeur_ECS is 0.3 / 0.13 ≈ 2.31.
        /// </summary>
        private const double Cst_Rsi = 0.13d;
        /// <summary>
        /// This field and most below hold one hour's intermediate results; Init_OnNewHour
        /// overwrites them on each call and the debug writers read them afterwards, so they always
        /// reflect the last hour computed.
        /// </summary>
        private double q_ECS_Mod;
        private double q_ECS;
        private double P_ECS;
        private double Theta_2nde;
        /// <summary>
        /// Power per module, P_ECS divided by Nb_Mod; it is the variable of the exchanger
        /// polynomial, and it keeps the previous hour's value when Nb_Mod is not positive.
        /// </summary>
        private double P_ECS_Mod;
        /// <summary>
        /// Exchanger conductance per module, evaluated from a·P² + b·P + c at P_ECS_Mod; set to 0
        /// in the no-demand branch.
        /// </summary>
        private double UA_Hx_ECS_Mod;
        /// <summary>
        /// Target log-mean temperature difference, P_ECS_Mod / UA_Hx_ECS_Mod, that the Newton loop
        /// matches; it stays 0 when the conductance is 0.
        /// </summary>
        private double DTLM;
        /// <summary>
        /// Primary inlet minus stored secondary temperature, fixed during the iteration; only
        /// Delta_Temperature_Sortie moves, and the solved value becomes the return temperature
        /// relative to mains water.
        /// </summary>
        private double Delta_Temperature_Entree;
        private double Delta_Temperature_Sortie;
        /// <summary>
        /// Primary inlet and outlet temperatures while drawing; their difference sets the primary
        /// flow q_Prim_ECS and their mean sets the module losses while drawing.
        /// </summary>
        private double Theta_In_Prim_ECS;
        private double Theta_Out_Prim_ECS;
        private double q_Prim_ECS;
        private double Q_Prim_ECS;
        /// <summary>
        /// Fraction of the hour spent drawing, between 0 and 1 after the check in Init_OnNewHour;
        /// Temps_Statique is its complement.
        /// </summary>
        private double Temps_ECS;
        private double q_Prim_Statique_ECS;
        private double Theta_Out_Prim_Statique_ECS;
        private double Theta_In_Prim_Statique_ECS;
        private double Q_Prim_Statique_ECS;
        private double Temps_Statique;
        /// <summary>
        /// Exchanger and tube conductances are combined in series in the module loss terms, which
        /// are skipped when either of them is zero.
        /// </summary>
        private double S_Echangeur_ECS;
        private double R_Echangeur_ECS;
        private double H_Echangeur_ECS;
        private double H_Tubes_ECS;
        /// <summary>
        /// Module casing conductance, 0.8 / (0.26 + R_Module); added in parallel to the
        /// exchanger-tube series term.
        /// </summary>
        private double H_Module;
        private double Phi_Module;
        private double Phi_Module_ECS;
        private double Phi_Module_Statique;
        private double Theta_Moyenne_ECS;
        private double Theta_Amb;
        private double Theta_Vc;
        private double Theta_H_Vc;
        private double Theta_Moyenne_Statique;
        /// <summary>
        /// Hour-averaged primary flow: drawing flow weighted by Temps_ECS plus standby flow
        /// weighted by Temps_Statique; it drives Mod_Circ and gates the sheath losses.
        /// </summary>
        private double q_Moyen;
        private double Theta_Out_Prim;
        private double C_Aux_Gene;
        private double C_Aux_Gene_Mod;
        /// <summary>
        /// Heat recovered by the heated space: half of the module losses plus half of the auxiliary
        /// consumption, counted only when the module sits in the heated volume.
        /// </summary>
        private double Phi_Recup;
        private double Phi_Recup_Mod;
        /// <summary>
        /// Loss modulation factor, reset to 1 each hour; it scales the circulator factor and every
        /// primary pipe loss.
        /// </summary>
        private double Mod_Pertes;
        private double Mod_Circ;
        /// <summary>
        /// Module demand on the primary: Q_Prim_ECS + Q_Prim_Statique_ECS + Phi_Module.
        /// </summary>
        private double Q_Totale;
        /// <summary>
        /// Sum of the groups' Phi_Sys_2nd_Ecs for the hour, kept for the debug output.
        /// </summary>
        private double Somme_besoins;
        /// <summary>
        /// Losses of the sheath runs inside and outside the heated volume; they are zero in any
        /// hour with no average primary flow.
        /// </summary>
        private double phi_pertes_vc_gaines_MTA;
        private double phi_pertes_hvc_gaines_MTA;
        /// <summary>
        /// Exchanger polynomial coefficients in P_ECS_Mod. They are assigned only for the default
        /// and declared statuses, so any other status reuses the values left by an earlier hour,
        /// which are 0 before the first assignment.
        /// </summary>
        private double a;
        private double b;
        private double c;
        /// <summary>
        /// Module casing surface, set to 0.8 each hour.
        /// </summary>
        private double S_Module;
        /// <summary>
        /// Typed data object behind Data; it holds every input, and Init_OnNewHour also writes an
        /// adjusted nominal inlet temperature back into it.
        /// </summary>
        private ModuleAppartementRE2020ECSData _ModuleAppartementRE2020ECSData;
        /// <summary>
        /// Leaves all state unset; Data, Dist_Second_ECS_Collection and the engine outputs must be
        /// assigned before Init_OnNewHour runs.
        /// </summary>
        public ModuleAppartementRE2020ECSMoteur()
        {
        }

        private void SupprimerFichierDebug()
        {
        }

        /// <summary>
        /// Residual of the Newton solve: the target DTLM minus the log-mean of the two differences,
        /// (ΔIn − ΔOut) / ln(ΔIn/ΔOut). Example: ΔIn 20, ΔOut 1 and DTLM 30 give 30 − 19 / ln 20 ≈
        /// 30 − 6.34 = 23.66. It reads only fields, so Init_OnNewHour sets all three before each
        /// call.
        /// </summary>
        private double Calcul_Id_Fin()
        {
            // Ratio starts as the quotient of the two differences and becomes its natural
            // logarithm only when it is positive.
            double Ratio = 0;
            if (Delta_Temperature_Sortie != 0d)
            {
                Ratio = Delta_Temperature_Entree / Delta_Temperature_Sortie;
            }

            if (Ratio > 0d)
            {
                Ratio = Math.Log(Ratio);
            }

            return DTLM - (Delta_Temperature_Entree - Delta_Temperature_Sortie) / Ratio;
        }

        /// <summary>
        /// Accepts only a ModuleAppartementRE2020ECSData; any other value, including null, leaves
        /// the current data object unchanged.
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
        /// Reads and writes straight through to the data object, so Data must be set before Index
        /// is used.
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

        /// <summary>
        /// The body is empty and the argument is ignored; theta_moy_prim_e is set by Init_OnNewHour
        /// instead.
        /// </summary>
        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {
        }

        /// <summary>
        /// Groups read each hour: theta_2nd_e and Phi_Sys_2nd_Ecs give the stored temperature and
        /// the demand, and the i_ecs arrays give id_encl_e. It is enumerated twice and indexed once
        /// per hour.
        /// </summary>
        public IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection
        {
            get;
            set;
        }
        public int Id_Et
        {
            get;
            set;
        }

        /// <summary>
        /// Performs no work; all hourly results come from Init_OnNewHour.
        /// </summary>
        public void Init()
        {
        }

        public List<int> List_Gr
        {
            get;
            set;
        }

        /// <summary>
        /// Main hourly output: Q_Totale plus the primary pipe losses inside and outside the heated
        /// volume. Only Init_OnNewHour sets it.
        /// </summary>
        public double Phi_Sys_Prim_Ecs
        {
            get;
            private set;
        }

        public Dictionary<int, double> Rat_Bes_Gr_Ecs
        {
            get;
            set;
        }

        public Dictionary<int, double> Rat_Surf_Gr_Ecs
        {
            get;
            set;
        }

        /// <summary>
        /// Performs no work; all hourly results come from Init_OnNewHour.
        /// </summary>
        public void Run()
        {
        }

        public double Sum_Agr_e
        {
            get;
            set;
        }

        /// <summary>
        /// Circulator consumption for the hour, Mod_Circ × P_Aux from the data object.
        /// </summary>
        public double W_aux_e
        {
            get;
            private set;
        }
        /// <summary>
        /// Always 0 for this module.
        /// </summary>
        public double W_rechauf_e
        {
            get
            {
                return 0d;
            }
        }
        /// <summary>
        /// 1 when at least one group has its i_ecs flag set for the current simulation step,
        /// otherwise 0.
        /// </summary>
        public int id_encl_e
        {
            get;
            private set;
        }
        public double phi_pertes_hvc_prim_e
        {
            get;
            private set;
        }
        public double phi_pertes_vc_prim_e
        {
            get;
            private set;
        }
        public double theta_moy_prim_e
        {
            get;
            private set;
        }
        public double B2nd
        {
            get;
            set;
        }

        /// <summary>
        /// Hourly calculation, wired as an event handler; sender and e are not read. The order of
        /// the steps matters. The stored temperature is needed for P_ECS, and P_ECS for the
        /// exchanger solve. The primary flow is needed for the time fractions, and q_Moyen for the
        /// circulator factor and the sheath losses. Theta_In_Prim_Nom is written back into the data
        /// object, so the floors applied here stay in force for later hours and appear in the debug
        /// output.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Reinitialisation

            int i;                          // Variable utilisees pout les boucles
            // Scratch accumulator reused for three separate sums within this method.
            double sum1;

            // Debit de puisage moyen d'un module - Annexe A
            q_ECS_Mod = 0.72d;

            // debit de puisage total
            q_ECS = q_ECS_Mod * _ModuleAppartementRE2020ECSData.Nb_Mod;

            // Surface d'echangeur
            // Surface de l'echangeur - Annexe J - Tableau J.2
            S_Echangeur_ECS = 0.3;

            // Resistance interne de l'echangeur de chaleur
            R_Echangeur_ECS = 0d;
            // Insulation resistance is thickness over conductivity; a conductivity of zero or
            // below leaves it at 0, so only Cst_Rsi remains. Example: 0.02 / 0.04 = 0.5 gives
            // H_Echangeur_ECS = 0.3 / 0.63 ≈ 0.48.
            if (_ModuleAppartementRE2020ECSData.Lambda_Iso_Echangeur_ECS > 0d)
            {
                R_Echangeur_ECS = _ModuleAppartementRE2020ECSData.Ep_Iso_Echangeur_ECS / _ModuleAppartementRE2020ECSData.Lambda_Iso_Echangeur_ECS;
            }

            // Resistance thermique en surface interne de l'echangeur
            H_Echangeur_ECS = 0d;
            double divD = 0d;
            divD = Cst_Rsi + R_Echangeur_ECS;
            if (divD != 0d) H_Echangeur_ECS = S_Echangeur_ECS / divD;

            //resitance interne des tubes
            H_Tubes_ECS = _ModuleAppartementRE2020ECSData.U_ECS * _ModuleAppartementRE2020ECSData.L_ECS;

            // resistance du tube du module
            S_Module = 0.8;
            // Same pattern for the casing: with R_Module 0.54 the divisor is 0.8, so H_Module is
            // 1.0.
            divD = 0.26d + _ModuleAppartementRE2020ECSData.R_Module;
            H_Module = 0d;
            if (divD != 0d) H_Module = S_Module / divD;

            // calcul de la temperature ambiante
            Theta_Vc = 20;
            // Inside the heated volume the module sees the fixed indoor value of 20; otherwise it
            // sees the outdoor temperature. In both cases Theta_H_Vc is the outdoor value, used
            // later for the pipe losses outside the heated volume.
            if (_ModuleAppartementRE2020ECSData.Id_Position == ModuleAppartementRE2020ECSData.E_Position_Module.Dans_Volume_Chauffe)
            {
                Theta_Amb = Theta_Vc;
                Theta_H_Vc = Temp_Ext.Valeur;

            }
            else
            {
                Theta_H_Vc = Temp_Ext.Valeur;
                Theta_Amb = Theta_H_Vc;
            }

            // temperature d'eau du stockage ECS
            Theta_2nde = 0d;
            double Temperature_Eau_2nde = 0d;

            sum1 = 0d;

            Somme_besoins = 0d;
            // The stored temperature is the need-weighted average of the groups' theta_2nd_e.
            // Example: 55 with a need of 3000 and 60 with 1000 give (165000 + 60000) / 4000 =
            // 56.25.
            foreach (IMoteur_Distribution_Groupe_ECS DG_ECS in this.Dist_Second_ECS_Collection)
            {
                Temperature_Eau_2nde += DG_ECS.theta_2nd_e * DG_ECS.Phi_Sys_2nd_Ecs;
                // temperature du stockage de chaque groupe ECS (en fonction des upe rattachees)
                sum1 += DG_ECS.Phi_Sys_2nd_Ecs;

                Somme_besoins += DG_ECS.Phi_Sys_2nd_Ecs;
            }

            if (sum1 > 0d)
            {
                Theta_2nde = Temperature_Eau_2nde / sum1;
            }
            else
            {
                // With no group need, or with an empty collection, the stored temperature equals
                // mains water, so P_ECS becomes 0 and the no-demand branch runs.
                Theta_2nde = Temp_Eau.Valeur;
            }

            // puissance totale necessaire ECS
            P_ECS = 1163d * q_ECS * (Theta_2nde - Temp_Eau.Valeur);

            // puissance du module
            if (_ModuleAppartementRE2020ECSData.Nb_Mod > 0d)
            {
                // P_ECS above is 1163 × total flow × the rise from mains to stored temperature.
                // With 10 modules (flow 7.2), 55 against 10 gives 1163 × 7.2 × 45 = 376812, so
                // P_ECS_Mod is 37681.2. When Nb_Mod is not positive, P_ECS_Mod keeps the previous
                // hour's value.
                P_ECS_Mod = P_ECS / _ModuleAppartementRE2020ECSData.Nb_Mod;
            }

            // on calcule le produit K.S pour l'etat declare ou de reference
            if (P_ECS > 0d)
            {
                // coefficients polynomiaux du module ECS
                if (_ModuleAppartementRE2020ECSData.Statut_Donnees_Echangeur_ECS == ModuleAppartementRE2020ECSData.E_Statut_Donnees_Echangeur_ECS.Par_Defaut)
                {
                    // Valeur par defaut
                    a = -9.5502e-07;
                    // Built-in polynomial coefficients; this branch also raises the nominal
                    // primary inlet stored in the data object to at least 75 before the solve.
                    b = 0.07943663d;
                    c = -407.54714d;

                    // on jouxte la tempreature d'entree du primaire si echangeur selon les valeurs par defaut
                    _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom = Math.Max(75d, _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom);
                }
                else if (_ModuleAppartementRE2020ECSData.Statut_Donnees_Echangeur_ECS == ModuleAppartementRE2020ECSData.E_Statut_Donnees_Echangeur_ECS.Declare)
                {
                    // Reduction des coefficients echangeur pour tenir compte de la surisolation
                    a = _ModuleAppartementRE2020ECSData.a * 0.8d;
                    // Declared coefficients are scaled by 0.8 on each call. The data object's own
                    // a, b and c stay unchanged, and those unscaled values are what the debug
                    // writers log.
                    b = _ModuleAppartementRE2020ECSData.b * 0.8d;
                    c = _ModuleAppartementRE2020ECSData.c * 0.8d;
                }

                // On s assure du respect d une temperature minimale de 50C suivant NF EN 805
                if (_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom < 50d)
                {
                    // Floor applied after either branch, so a declared inlet of 45 becomes 50; the
                    // default branch has already lifted it to at least 75.
                    _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom = 50d;
                }

                // Conductance evaluated at the power per module; for example, P 30000 with a
                // resulting UA of 1000 gives a target DTLM of 30 below.
                UA_Hx_ECS_Mod = a * Math.Pow(P_ECS_Mod, 2) + b * P_ECS_Mod + c;


                //calcul de Theta_Out_Prim_ECS par la methode itérative avec Goalseek sur l'egalite des valeurs d'echelonnement

                Delta_Temperature_Sortie = 1;  // valeur initiale de l'iteration
                // A zero conductance leaves the target difference at 0.
                DTLM = 0d;
                if (UA_Hx_ECS_Mod != 0d)
                {
                    DTLM = P_ECS_Mod / UA_Hx_ECS_Mod;
                }
                double Ratio;
                double I_MIN = 0d;
                double Id_fin;
                Ratio = 0d;
                Theta_In_Prim_ECS = _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom;
                Delta_Temperature_Entree = Theta_In_Prim_ECS - Theta_2nde;
                // Newton solve for Delta_Temperature_Sortie, starting from 1. It repeats until the
                // residual from Calcul_Id_Fin is at most 0.01 in absolute value, or until 5000
                // passes have run. Inside the body Id_fin holds the slope, but the loop update
                // overwrites it with the fresh absolute residual before each test. The & operator
                // evaluates both conditions every time.
                for (Id_fin = Math.Abs(Calcul_Id_Fin()); I_MIN < 5000d & Id_fin > 0.01d; I_MIN += 1d, Id_fin = Math.Abs(Calcul_Id_Fin()))
                {

                    // A step is taken only when the exit difference is non-zero and the ratio
                    // positive; otherwise the pass changes nothing and only counts toward the 5000
                    // limit.
                    if (Delta_Temperature_Sortie != 0d)
                    {
                        Ratio = Delta_Temperature_Entree / Delta_Temperature_Sortie;
                        if (Ratio > 0d)
                        {
                            // Slope of the residual with respect to the exit difference. With R =
                            // ΔIn/ΔOut, the log-mean changes at (R − 1 − ln R)/ln²R. The residual
                            // subtracts the log-mean, so its slope is (1 − R + ln R)/ln²R.
                            Id_fin = (-Ratio + Math.Log(Ratio) + 1d) / Math.Pow(Math.Log(Ratio), 2);  //DTLM'=dId_Fin/d(delta Temp_Sortie)
                            // Newton update: the new exit difference is the old one minus residual
                            // / slope.
                            Delta_Temperature_Sortie -= Calcul_Id_Fin() / Id_fin;  //resolution via Goalseeking 
                        }
                    }
                }

                // The entry difference was taken against the stored temperature, but the solved
                // exit difference is taken against mains water, so the primary return is mains
                // temperature plus that difference.
                Theta_Out_Prim_ECS = Delta_Temperature_Sortie + Temp_Eau.Valeur;
            }
            else
            {
                // With no demand the primary takes the nominal inlet and a fixed 5-degree drop;
                // since P_ECS is 0, q_Prim_ECS then comes out as 0, and Temps_ECS is 0 as well.
                Theta_In_Prim_ECS = _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom;
                Theta_Out_Prim_ECS = Theta_In_Prim_ECS - 5d;
                UA_Hx_ECS_Mod = 0d;
                Delta_Temperature_Sortie = 0d;
            }

            // Calcul du debit du primaire
            sum1 = 1163d * (Theta_In_Prim_ECS - Theta_Out_Prim_ECS);
            // Primary flow from the energy balance. Example: 376812 / (1163 × (75 − 30)) = 376812
            // / 52335 = 7.2, equal to the drawing flow because the primary drop matches the
            // 45-degree secondary rise. A zero drop gives a flow of 0.
            if (sum1 != 0d)
            {

                q_Prim_ECS = P_ECS / sum1;
            }
            else
            {
                q_Prim_ECS = 0d;
            }

            // Calcul du Temps ECS
            // On calcule le ratio de temps de fonctionnement du systeme ECS

            Temps_ECS = 0d;
            // Drawing fraction: the summed group needs divided by the full drawing power. Example:
            // needs of 94203 against a P_ECS of 376812 give 0.25, so Temps_Statique is 0.75.
            foreach (IMoteur_Distribution_Groupe_ECS DG_ECS in Dist_Second_ECS_Collection)
                Temps_ECS += DG_ECS.Phi_Sys_2nd_Ecs;
            if (P_ECS != 0)
            {
                Temps_ECS /= P_ECS;
            }
            else
            {
                Temps_ECS = 0;
            }
            // A fraction above 1 means the groups need more than an hour at full drawing power;
            // the hour's calculation then stops with an ArgumentException.
            if (Temps_ECS > 1d)
                throw new ArgumentException("Période supérieure à 1 heure", nameof(Temps_ECS));

            // Calcul de l'energie primaire ECS
            Q_Prim_ECS = 1163d * q_Prim_ECS * (Theta_In_Prim_ECS - Theta_Out_Prim_ECS) * Temps_ECS;

            // Standby flow is the maintenance flow per module × the numeric value of the
            // maintenance enum × Nb_Mod, so an enum value of 0 gives no standby flow. Q_Prim_ECS
            // above reduces to P_ECS × Temps_ECS, the summed group needs, whenever the primary
            // drop is non-zero.
            q_Prim_Statique_ECS = _ModuleAppartementRE2020ECSData.q_Maintien_Echangeur_ECS * (int)(_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau) * _ModuleAppartementRE2020ECSData.Nb_Mod;

            Theta_In_Prim_Statique_ECS = _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom;
            // The same enum factor applies to the standby return temperature; a resulting 0 is
            // replaced by the nominal inlet, which makes the standby mean equal to the inlet.
            Theta_Out_Prim_Statique_ECS = _ModuleAppartementRE2020ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS * (int)(_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau);

            if (Theta_Out_Prim_Statique_ECS == 0d)
            {
                Theta_Out_Prim_Statique_ECS = Theta_In_Prim_Statique_ECS;
            }

            // On calcule le ratio de temps de maintien en temperature du systeme ECS
            Temps_Statique = 1d - Temps_ECS;
            // Kept at 0, so Q_Totale receives no standby primary term beyond the module's standby
            // losses.
            Q_Prim_Statique_ECS = 0d;

            Theta_Moyenne_ECS = (Theta_In_Prim_ECS + Theta_Out_Prim_ECS) / 2;
            Phi_Module_ECS = 0d;
            // Module losses while drawing: casing conductance plus the exchanger and tube
            // conductances in series, × (mean primary − surroundings) × Nb_Mod × Temps_ECS.
            // Example: 1.0 + 1/(1/0.48 + 1/2) ≈ 1.39, with a gap of 30, 10 modules and a fraction
            // of 0.25, gives about 104.
            if (H_Echangeur_ECS != 0d & H_Tubes_ECS != 0d)
            {
                Phi_Module_ECS = (H_Module + 1d / (1d / H_Echangeur_ECS + 1d / H_Tubes_ECS)) * (Theta_Moyenne_ECS - Theta_Amb) * _ModuleAppartementRE2020ECSData.Nb_Mod * Temps_ECS;
            }
            Theta_Moyenne_Statique = (Theta_In_Prim_Statique_ECS + Theta_Out_Prim_Statique_ECS) / 2;
            Phi_Module_Statique = 0d;
            // Standby losses use the same conductance, apply only under
            // Maintien_En_Temperature_Reseau, and are weighted by Temps_Statique.
            if (H_Echangeur_ECS != 0d & H_Tubes_ECS != 0d & _ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau == ModuleAppartementRE2020ECSData.E_Maintenir_Reseau_En_Temperature.Maintien_En_Temperature_Reseau)
            {
                Phi_Module_Statique = (H_Module + 1d / (1d / H_Echangeur_ECS + 1d / H_Tubes_ECS)) * (Theta_Moyenne_Statique - Theta_Amb) * _ModuleAppartementRE2020ECSData.Nb_Mod * Temps_Statique;
            }

            Phi_Module = Phi_Module_ECS + Phi_Module_Statique;
            // Module demand before pipe losses. Module losses carry no clamp at zero, so warmer
            // surroundings than the mean primary temperature would reduce the total.
            Q_Totale = Q_Prim_ECS + Q_Prim_Statique_ECS + Phi_Module;

            // Gestion des cas ou le debit obtenu en maintien = 0
            if (q_Prim_Statique_ECS == 0d)
            {
                // This runs after Q_Totale, so the residual flow q_Resid affects only q_Moyen and
                // the mixed return temperature, not the module energies.
                q_Prim_Statique_ECS = _ModuleAppartementRE2020ECSData.q_Resid;
            }
            // Example: 7.2 × 0.25 + 0.8 × 0.75 = 2.4.
            q_Moyen = q_Prim_ECS * Temps_ECS + q_Prim_Statique_ECS * Temps_Statique;
            sum1 = q_Prim_ECS + q_Prim_Statique_ECS;
            if (sum1 != 0d)
            {
                // Return temperature weighted by the instantaneous flows rather than the
                // time-weighted ones in q_Moyen: 7.2 at 30 mixed with 0.8 at 70 gives (216 + 56) /
                // 8 = 34.
                Theta_Out_Prim = (Theta_Out_Prim_ECS * q_Prim_ECS + Theta_Out_Prim_Statique_ECS * q_Prim_Statique_ECS) / sum1;
            }
            else
            {
                // With no flow at all, the return is taken as 5 below the nominal inlet.
                Theta_Out_Prim = _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom - 5d;
            }

            // Consomation electrique auxiliaire de generation ECS - XP X50-410 3.3.1.9 avec e_rg = 1
            C_Aux_Gene_Mod = _ModuleAppartementRE2020ECSData.P_Aux_Fct * Temps_ECS + _ModuleAppartementRE2020ECSData.P_Aux_Arret * Temps_Statique;
            // Auxiliary consumption per module blends running and stopped power by the two time
            // fractions, then scales by Nb_Mod.
            C_Aux_Gene = _ModuleAppartementRE2020ECSData.Nb_Mod * C_Aux_Gene_Mod;

            // Chaleur liee aux auxiliaires de generation ECS - XP X50-410 3.3.2.4
            // Chaleur recuperee par l'ambiance chauffee
            // avec hypothese : 50 % des pertes du module et 50 % de la conso electrique auxiliaire de generation ECS
            Phi_Recup_Mod = 0d;
            // Recovery counts only for modules inside the heated volume; outside it Phi_Recup
            // stays 0.
            if (_ModuleAppartementRE2020ECSData.Id_Position == ModuleAppartementRE2020ECSData.E_Position_Module.Dans_Volume_Chauffe)
            {
                Phi_Recup_Mod = 0.5d * (Phi_Module + C_Aux_Gene_Mod);
            }

            // Same per-module scaling as C_Aux_Gene.
            Phi_Recup = _ModuleAppartementRE2020ECSData.Nb_Mod * Phi_Recup_Mod;

            // Modulation des pertes du système de distribution ECS - XP X50-410 3.3.1.8
            // les pertes sont circulation en permanence - pas de pertes modulees par la temperature
            Mod_Pertes = 1d;

            // Consomation electrique de la distribution eau chaude - XP X50-410 3.3.1.7 mod 3.3.1.8
            Mod_Circ = 0d;
            // Circulator factor by regulation mode; an unlisted mode leaves it at 0, and the two
            // variable-speed modes also stay at 0 when q_Nom is 0.
            switch (_ModuleAppartementRE2020ECSData.Id_Regulation_Circ)
            {
                case ModuleAppartementRE2020ECSData.E_Mode_Regulation_Circulateur.Sans_Circulateur:
                    {
                        Mod_Circ = 0d;
                        break;
                    }

                case ModuleAppartementRE2020ECSData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Cste:
                    {
                        Mod_Circ = Mod_Pertes;
                        break;
                    }

                case ModuleAppartementRE2020ECSData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste:
                    {
                        if (_ModuleAppartementRE2020ECSData.q_Nom != 0d)
                        {
                            // Example: a q_Moyen/q_Nom ratio of 0.5 gives 0.5^(2/3) ≈ 0.63.
                            Mod_Circ = Mod_Pertes * Math.Pow((q_Moyen / _ModuleAppartementRE2020ECSData.q_Nom), 2d / 3d);
                        }

                        break;
                    }

                case ModuleAppartementRE2020ECSData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var:
                    {
                        if (_ModuleAppartementRE2020ECSData.q_Nom != 0d)
                        {
                            // Example: a ratio of 0.5 gives (0.25 + 0.125)^0.67 = 0.375^0.67 ≈
                            // 0.52.
                            Mod_Circ = Mod_Pertes * Math.Pow((0.5d * (q_Moyen / _ModuleAppartementRE2020ECSData.q_Nom) + 0.5d * Math.Pow((q_Moyen / _ModuleAppartementRE2020ECSData.q_Nom), 2)), 0.67d);
                        }

                        break;
                    }
            }

            // pertes thermiques du reseau de distribution primaire - XP X50-410 3.3.1.2 mod 3.3.1.3
            // pertes thermiques module
            id_encl_e = 0;
            // Each group's i_ecs array is indexed by the current simulation step, so it must have
            // an entry for that step.
            for (i = 0; i < Dist_Second_ECS_Collection.Count && id_encl_e == 0;)
            {
                // Sets id_encl_e to 1 at the first group whose i_ecs flag for the current
                // simulation hour is 1. The flag is cleared before the scan each hour, and the
                // loop condition ends the scan once it is set.
                if (Dist_Second_ECS_Collection[i].i_ecs[TempsSimulation.Valeur] == 1d)
                {
                    id_encl_e = 1;
                }

                i += 1;
            };

            // Mean primary temperature for this hour. It feeds the sheath losses and the two pipe
            // losses below. Example: Theta_Out_Prim 54.5 with nominal 75 gives 64.75.
            theta_moy_prim_e = (Theta_Out_Prim + _ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom) / 2d;
            // No average primary flow turns off only the sheath runs; the ordinary primary pipes
            // below keep losing heat at the mean temperature.
            if (q_Moyen == 0d)
            {
                phi_pertes_vc_gaines_MTA = 0d;
                phi_pertes_hvc_gaines_MTA = 0d;
            }
            else
            {
                // Each loss is clamped at zero when the surroundings are warmer than the mean
                // primary temperature. Example: U 0.3, length 20 and a mean of 64.75 against 20
                // give 0.3 × 20 × 44.75 = 268.5.
                phi_pertes_vc_gaines_MTA = Mod_Pertes * _ModuleAppartementRE2020ECSData.U_Moy_Vc * _ModuleAppartementRE2020ECSData.L_Vc_gaine_MTA * Math.Max(0d, theta_moy_prim_e - Theta_Vc);
                phi_pertes_hvc_gaines_MTA = Mod_Pertes * _ModuleAppartementRE2020ECSData.U_Moy_H_Vc * _ModuleAppartementRE2020ECSData.L_H_Vc_gaine_MTA * Math.Max(0d, theta_moy_prim_e - Theta_H_Vc);
            }

            // Zone totals: sheath runs plus ordinary primary pipes, each with its own length but
            // the same U and the same reference temperature.
            phi_pertes_vc_prim_e = phi_pertes_vc_gaines_MTA + Mod_Pertes * _ModuleAppartementRE2020ECSData.U_Moy_Vc * _ModuleAppartementRE2020ECSData.L_Vc * Math.Max(0d, theta_moy_prim_e - Theta_Vc);
            phi_pertes_hvc_prim_e = phi_pertes_hvc_gaines_MTA + Mod_Pertes * _ModuleAppartementRE2020ECSData.U_Moy_H_Vc * _ModuleAppartementRE2020ECSData.L_H_Vc * Math.Max(0d, theta_moy_prim_e - Theta_H_Vc);

            // Uses the data object's P_Aux, separate from P_Aux_Fct and P_Aux_Arret, which only
            // feed C_Aux_Gene and Phi_Recup.
            W_aux_e = Mod_Circ * _ModuleAppartementRE2020ECSData.P_Aux; // Consommation électrique ( W)
            // Final hourly figure exposed through Phi_Sys_Prim_Ecs.
            Phi_Sys_Prim_Ecs = Q_Totale + phi_pertes_vc_prim_e + phi_pertes_hvc_prim_e;

        }

        /// <summary>
        /// Forces ECS-only operation and places the module in the heated volume, overwriting any
        /// position from the input. Later hours therefore use the indoor value of 20 as Theta_Amb
        /// and count heat recovery.
        /// </summary>
        public void Initialise()
        {
            // On initialise les fonctionnements de façon à ce qu'ils fonctionnent.
            _ModuleAppartementRE2020ECSData.Id_Fonction = ModuleAppartementRE2020ECSData.E_Fonctionnement_Reseau_Intergroupe_Mixte.Fonctionnement_ECS_Seule;
            _ModuleAppartementRE2020ECSData.Id_Position = ModuleAppartementRE2020ECSData.E_Position_Module.Dans_Volume_Chauffe;
        }

        public void Termine(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Builds one tab-separated header line for the text debug file.
        /// </summary>
        public void Entetes_Colonnes_File_Debug(StreamWriter NomDuStream)
        {
            var txt_Debug = "Mois";
            txt_Debug += "\tJour";
            txt_Debug += "\tPas de temps";

            txt_Debug += "\tDebit de puisage module";
            txt_Debug += "\tDebit de puisage total";
            txt_Debug += "\tNombre de modules";
            txt_Debug += "\tS_echangeur_ECS";
            txt_Debug += "\tlambda isolant echangeur ECS";
            txt_Debug += "\tR_Echangeur_ECS";
            txt_Debug += "\tCst_Rsi";
            txt_Debug += "\tH_Echangeur_ECS";
            txt_Debug += "\tH_Tubes_ECS";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.U_ECS";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.L_ECS";
            txt_Debug += "\tH_Module";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.S_Module";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.Id_Position";
            txt_Debug += "\tTheta_Amb";
            txt_Debug += "\tTheta_Vc";
            txt_Debug += "\tTheta_H_Vc";
            txt_Debug += "\tTemp_Ext.Valeur";
            txt_Debug += "\tSomme_besoins";
            txt_Debug += "\tTheta_2nde";
            txt_Debug += "\tTemp_Eau.Valeur";
            txt_Debug += "\tP_ECS";
            txt_Debug += "\tCst_Rho_Eau";
            txt_Debug += "\tCst_Cp_Eau";
            txt_Debug += "\tP_ECS_Mod";
            txt_Debug += "\tUA_Hx_ECS_Mod";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.a";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.b";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.c";
            txt_Debug += "\tDelta_Temperature_Sortie";
            txt_Debug += "\tTheta_Out_Prim_ECS";
            txt_Debug += "\tTheta_In_Prim_ECS";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom";
            txt_Debug += "\tq_Prim_ECS";
            txt_Debug += "\tTemps_ECS";
            txt_Debug += "\tQ_Prim_ECS";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.q_Maintien_Echangeur_ECS";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau";
            txt_Debug += "\tq_Prim_Statique_ECS";
            txt_Debug += "\tTheta_Out_Prim_Statique_ECS";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS";
            txt_Debug += "\tTheta_In_Prim_Statique_ECS";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom";
            txt_Debug += "\tTemps_Statique";
            txt_Debug += "\tQ_Prim_Statique_ECS";
            txt_Debug += "\tPhi_Module_ECS";
            txt_Debug += "\tTheta_Moyenne_Statique";
            txt_Debug += "\tPhi_Module_Statique";
            txt_Debug += "\tPhi_Module";
            txt_Debug += "\tq_Moyen";
            txt_Debug += "\tTheta_Out_Prim";
            txt_Debug += "\tC_Aux_Gene_Mod";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.P_Aux_Fct";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.P_Aux_Arret";
            txt_Debug += "\tC_Aux_Gene";
            txt_Debug += "\tC_Aux_Gene_Mod";
            txt_Debug += "\tPhi_Recup_Mod";
            txt_Debug += "\tPhi_Recup";
            txt_Debug += "\tMod_Pertes";
            txt_Debug += "\tMod_Circ";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.Id_Regulation_Circ";
            txt_Debug += "\ttheta_moy_prim_e";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.U_Moy_Vc";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.L_Vc";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.L_H_Vc";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.U_Moy_H_Vc";
            txt_Debug += "\t_ModuleAppartementRE2020ECSData.P_Aux";
            txt_Debug += "\tW_aux_e";
            txt_Debug += "\tphi_pertes_hvc_prim_e";
            txt_Debug += "\tphi_pertes_vc_prim_e";
            txt_Debug += "\tQ_Totale";
            txt_Debug += "\tPhi_Sys_Prim_Ecs";

            // The writer is closed after this single line, so a writer passed here cannot be used
            // again.
            NomDuStream.WriteLine(txt_Debug);
            NomDuStream.Close();
        }

        /// <summary>
        /// Initialises the ECS-only workbook held by Debogage and appends the header row to its
        /// worksheet table; it must run before Donnees_Colonnes_File_XML_Debug, which reads the
        /// same workbook.
        /// </summary>
        public void Entetes_Colonnes_File_XML_Debug()
        {
            Debogage.InitialiserTableauXML(ref Debogage.classeursEcsSeul, "Intergroupe ECS Seul");

            var worksheet1 = Debogage.classeursEcsSeul.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");

            var headerRow1 = new XElement(Debogage.ss + "Row");
            // Headers
            headerRow1.Add(Debogage.CreerCelluleXML("Mois"));
            headerRow1.Add(Debogage.CreerCelluleXML("Jour"));
            headerRow1.Add(Debogage.CreerCelluleXML("Pas de temps"));

            headerRow1.Add(Debogage.CreerCelluleXML("Debit de puisage module"));
            headerRow1.Add(Debogage.CreerCelluleXML("Debit de puisage total"));
            headerRow1.Add(Debogage.CreerCelluleXML("Nombre de modules"));
            headerRow1.Add(Debogage.CreerCelluleXML("S_echangeur_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("lambda isolant echangeur ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("R_Echangeur_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("Cst_Rsi"));
            headerRow1.Add(Debogage.CreerCelluleXML("H_Echangeur_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("H_Tubes_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.U_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.L_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("H_Module"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.S_Module"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Id_Position"));
            headerRow1.Add(Debogage.CreerCelluleXML("Theta_Amb"));
            headerRow1.Add(Debogage.CreerCelluleXML("Theta_Vc"));
            headerRow1.Add(Debogage.CreerCelluleXML("Theta_H_Vc"));
            headerRow1.Add(Debogage.CreerCelluleXML("Temp_Ext.Valeur"));
            headerRow1.Add(Debogage.CreerCelluleXML("Somme_besoins"));
            headerRow1.Add(Debogage.CreerCelluleXML("Theta_2nde"));
            headerRow1.Add(Debogage.CreerCelluleXML("Temp_Eau.Valeur"));
            headerRow1.Add(Debogage.CreerCelluleXML("P_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("Cst_Rho_Eau"));
            headerRow1.Add(Debogage.CreerCelluleXML("Cst_Cp_Eau"));
            headerRow1.Add(Debogage.CreerCelluleXML("P_ECS_Mod"));
            headerRow1.Add(Debogage.CreerCelluleXML("UA_Hx_ECS_Mod"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.a"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.b"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.c"));
            headerRow1.Add(Debogage.CreerCelluleXML("Delta_Temperature_Sortie"));
            headerRow1.Add(Debogage.CreerCelluleXML("Theta_Out_Prim_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("Theta_In_Prim_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom"));
            headerRow1.Add(Debogage.CreerCelluleXML("q_Prim_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("Temps_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("Q_Prim_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.q_Maintien_Echangeur_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau"));
            headerRow1.Add(Debogage.CreerCelluleXML("q_Prim_Statique_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("Theta_Out_Prim_Statique_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("Theta_In_Prim_Statique_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom"));
            headerRow1.Add(Debogage.CreerCelluleXML("Temps_Statique"));
            headerRow1.Add(Debogage.CreerCelluleXML("Q_Prim_Statique_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("Phi_Module_ECS"));
            headerRow1.Add(Debogage.CreerCelluleXML("Theta_Moyenne_Statique"));
            headerRow1.Add(Debogage.CreerCelluleXML("Phi_Module_Statique"));
            headerRow1.Add(Debogage.CreerCelluleXML("Phi_Module"));
            headerRow1.Add(Debogage.CreerCelluleXML("Q_Totale"));
            headerRow1.Add(Debogage.CreerCelluleXML("q_Moyen"));
            headerRow1.Add(Debogage.CreerCelluleXML("Theta_Out_Prim"));
            headerRow1.Add(Debogage.CreerCelluleXML("C_Aux_Gene_Mod"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.P_Aux_Fct"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.P_Aux_Arret"));
            headerRow1.Add(Debogage.CreerCelluleXML("C_Aux_Gene"));
            headerRow1.Add(Debogage.CreerCelluleXML("C_Aux_Gene_Mod"));
            headerRow1.Add(Debogage.CreerCelluleXML("Phi_Recup_Mod"));
            headerRow1.Add(Debogage.CreerCelluleXML("Phi_Recup"));
            headerRow1.Add(Debogage.CreerCelluleXML("Mod_Pertes"));
            headerRow1.Add(Debogage.CreerCelluleXML("Mod_Circ"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.Id_Regulation_Circ"));
            headerRow1.Add(Debogage.CreerCelluleXML("theta_moy_prim_e"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.U_Moy_Vc"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.L_Vc"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.L_H_Vc"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.U_Moy_H_Vc"));
            headerRow1.Add(Debogage.CreerCelluleXML("_ModuleAppartementRE2020ECSData.P_Aux"));
            headerRow1.Add(Debogage.CreerCelluleXML("W_aux_e"));
            headerRow1.Add(Debogage.CreerCelluleXML("phi_pertes_hvc_prim_e"));
            headerRow1.Add(Debogage.CreerCelluleXML("phi_pertes_vc_prim_e"));
            headerRow1.Add(Debogage.CreerCelluleXML("Q_Totale"));
            headerRow1.Add(Debogage.CreerCelluleXML("Phi_Sys_Prim_Ecs"));
            worksheet1.Add(headerRow1);
        }

        /// <summary>
        /// Writes one tab-separated row from the fields left by the last Init_OnNewHour. Numbers
        /// use the invariant culture, so the decimal separator is always a point. The writer is
        /// closed after the line, so each call needs a fresh writer.
        /// </summary>
        public void Donnees_Colonnes_File_Debug(StreamWriter NomDuStream)
        {
            var txt_Debug = Convert.ToString(NumMois.Valeur, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(NumJour.Valeur, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(TempsSimulation.Valeur, CultureInfo.InvariantCulture);

            txt_Debug += "\t" + Convert.ToString(q_ECS_Mod, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(q_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Nb_Mod, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(S_Echangeur_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Lambda_Iso_Echangeur_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(R_Echangeur_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Cst_Rsi, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(H_Echangeur_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(H_Tubes_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.U_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.L_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(H_Module, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(S_Module, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Id_Position, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Theta_Amb, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Theta_Vc, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Theta_H_Vc, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Temp_Ext.Valeur, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Somme_besoins, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Theta_2nde, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Temp_Eau.Valeur, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(P_ECS, CultureInfo.InvariantCulture);
            // These two constants multiply to 1163, the factor used for P_ECS, the primary flow
            // and Q_Prim_ECS.
            txt_Debug += "\t" + Convert.ToString(1000d, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(1.163d, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(P_ECS_Mod, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(UA_Hx_ECS_Mod, CultureInfo.InvariantCulture);
            // Logs the data object's coefficients; in the declared case the calculation used 0.8
            // times these, and in the default case it used the built-in values.
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.a, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.b, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.c, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Delta_Temperature_Sortie, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Theta_Out_Prim_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Theta_In_Prim_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(q_Prim_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Temps_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Q_Prim_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.q_Maintien_Echangeur_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(q_Prim_Statique_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Theta_Out_Prim_Statique_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Theta_In_Prim_Statique_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Temps_Statique, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Q_Prim_Statique_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Phi_Module_ECS, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Theta_Moyenne_Statique, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Phi_Module_Statique, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Phi_Module, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Q_Totale, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(q_Moyen, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Theta_Out_Prim, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(C_Aux_Gene_Mod, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.P_Aux_Fct, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.P_Aux_Arret, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(C_Aux_Gene, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(C_Aux_Gene_Mod, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Phi_Recup_Mod, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Phi_Recup, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Mod_Pertes, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Mod_Circ, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.Id_Regulation_Circ, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(theta_moy_prim_e, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.U_Moy_Vc, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.L_Vc, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.L_H_Vc, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.U_Moy_H_Vc, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(_ModuleAppartementRE2020ECSData.P_Aux, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(W_aux_e, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(phi_pertes_hvc_prim_e, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(phi_pertes_vc_prim_e, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Q_Totale, CultureInfo.InvariantCulture);
            txt_Debug += "\t" + Convert.ToString(Phi_Sys_Prim_Ecs, CultureInfo.InvariantCulture);

            NomDuStream.WriteLine(txt_Debug);
            NomDuStream.Close();
        }

        /// <summary>
        /// Appends one data row per call to the table set up by Entetes_Colonnes_File_XML_Debug, in
        /// the same column order as that header row.
        /// </summary>
        public void Donnees_Colonnes_File_XML_Debug()
        {
            var worksheet1 = Debogage.classeursEcsSeul.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");

            var headerRow1 = new XElement(Debogage.ss + "Row");
            // Headers
            headerRow1.Add(Debogage.CreerCelluleXML(Convert.ToString(NumMois.Valeur)));
            headerRow1.Add(Debogage.CreerCelluleXML(Convert.ToInt16(NumJour.Valeur)));
            headerRow1.Add(Debogage.CreerCelluleXML(Convert.ToInt16(TempsSimulation.Valeur)));

            headerRow1.Add(Debogage.CreerCelluleXML(q_ECS_Mod, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(q_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.Nb_Mod, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(S_Echangeur_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.Lambda_Iso_Echangeur_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(R_Echangeur_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Cst_Rsi, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(H_Echangeur_ECS, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(H_Tubes_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.U_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.L_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(H_Module, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(S_Module, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Convert.ToString(_ModuleAppartementRE2020ECSData.Id_Position)));
            headerRow1.Add(Debogage.CreerCelluleXML(Theta_Amb, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Theta_Vc, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Theta_H_Vc, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Convert.ToDouble(Temp_Ext.Valeur), -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Somme_besoins, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Theta_2nde, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Convert.ToDouble(Temp_Eau.Valeur), -1));
            headerRow1.Add(Debogage.CreerCelluleXML(P_ECS, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(1000d, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(1.163d, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(P_ECS_Mod, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(UA_Hx_ECS_Mod, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.a, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.b, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.c, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Delta_Temperature_Sortie, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Theta_Out_Prim_ECS, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Theta_In_Prim_ECS, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(q_Prim_ECS, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Temps_ECS, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Q_Prim_ECS, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.q_Maintien_Echangeur_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Convert.ToString(_ModuleAppartementRE2020ECSData.Is_Maintenir_Temp_Reseau)));
            headerRow1.Add(Debogage.CreerCelluleXML(q_Prim_Statique_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Theta_Out_Prim_Statique_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Theta_In_Prim_Statique_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.Theta_In_Prim_Nom, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Temps_Statique, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Q_Prim_Statique_ECS, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Phi_Module_ECS, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Theta_Moyenne_Statique, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Phi_Module_Statique, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Phi_Module, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Q_Totale, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(q_Moyen, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Theta_Out_Prim, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(C_Aux_Gene_Mod, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.P_Aux_Fct, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.P_Aux_Arret, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(C_Aux_Gene, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(C_Aux_Gene_Mod, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Phi_Recup_Mod, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Phi_Recup, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Mod_Pertes, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Mod_Circ, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(Convert.ToString(_ModuleAppartementRE2020ECSData.Id_Regulation_Circ)));
            headerRow1.Add(Debogage.CreerCelluleXML(theta_moy_prim_e, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.U_Moy_Vc, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.L_Vc, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.L_H_Vc, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.U_Moy_H_Vc, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(_ModuleAppartementRE2020ECSData.P_Aux, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(W_aux_e, -1));
            headerRow1.Add(Debogage.CreerCelluleXML(phi_pertes_hvc_prim_e, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(phi_pertes_vc_prim_e, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Q_Totale, 2));
            headerRow1.Add(Debogage.CreerCelluleXML(Phi_Sys_Prim_Ecs, 2));
            worksheet1.Add(headerRow1);
        }

        /// <summary>
        /// Current simulation step, supplied by the engine; Init_OnNewHour uses its Valeur to index
        /// each group's i_ecs array, and the debug rows log it.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> TempsSimulation
        {
            get;
            set;
        }

        /// <summary>
        /// Month, and day below, are read only when writing debug rows.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois
        {
            get;
            set;
        }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> NumJour
        {
            get;
            set;
        }
        // Données Climatiques
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Temp_Eau
        {
            get;
            set;
        }


        /// <summary>
        /// Outdoor temperature; it always becomes Theta_H_Vc, and it is also Theta_Amb when the
        /// module is outside the heated volume.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Temp_Ext
        {
            get;
            set;
        }
        // Valeur du Mode de calcul en cours
        [RT_SortieClimat(RT_Types_SortiesClimat.Mode)]
        public ISortieMoteur<E_Mode_de_calcul> Mode_Calcul
        {
            get;
            set;
        }
    }
}
