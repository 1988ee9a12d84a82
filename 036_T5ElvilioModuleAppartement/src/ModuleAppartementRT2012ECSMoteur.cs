/*
 * Computes, once per simulated hour, the heat that hot-water modules draw from the primary
 * (intergroup) network, together with their auxiliary electricity and the primary pipe losses.
 * Init_OnNewHour reads the settings of the attached ModuleAppartementRT2012ECSData object and the
 * demands and temperatures of the secondary groups in Dist_Second_ECS_Collection. It sizes the
 * exchanger through a quadratic UA law and a Newton search on the logarithmic mean temperature
 * difference, then fills the public outputs such as Phi_Sys_Prim_Ecs, W_aux_e, id_encl_e and the
 * loss terms. Every intermediate value stays in private fields, so the text and XML debug writers
 * log the state left by the last hourly calculation. Data must be assigned before Index,
 * Initialise or Init_OnNewHour are used.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.IO;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Enums;
using System.Xml;        // for classes XmlTextWriter.
using System.Xml.Linq;   // for classes XDocument XElement dans CreerCelluleXML debut

// Modèle de compostant ECS Combiné

namespace T5_Elvilio_ModuleAppartement
{
    /// <summary>
    /// Published through MEF under the intergroup hot-water distribution engine contract, with
    /// DataType metadata naming ModuleAppartementRT2012ECSData, the only data type the Data setter
    /// stores. One instance keeps all hourly intermediate values in fields, so calls must not
    /// interleave between an hourly calculation and the debug writers that log it.
    /// </summary>
    [Export(typeof(IMoteur_Distribution_Intergroupe_ECS_Extension))]
    [ExportMetadata("DataType", "T5_Elvilio_ModuleAppartement.ModuleAppartementRT2012ECSData")]
    public class ModuleAppartementRT2012ECSMoteur : IMoteur_Distribution_Intergroupe_ECS_Extension
    {
        /// <summary>
        /// Fixed surface resistance added to the exchanger insulation resistance before the
        /// exchanger surface is divided by the sum; with no insulation the exchanger conductance is
        /// 0.3 / 0.13 ≈ 2.31.
        /// </summary>
        const double Cst_Rsi = 0.13;

        /// <summary>
        /// Holds the inputs read every hour, but the engine also writes into it: Initialise sets
        /// Id_Fonction and Id_Position, and the hourly calculation can raise Theta_In_Prim_Nom, so
        /// those changes persist into every later hour.
        /// </summary>
        private ModuleAppartementRT2012ECSData _ModuleAppartementRT2012ECSData;

        public ModuleAppartementRT2012ECSMoteur()
        {
        }

        private void SupprimerFichierDebug()
        // Supprime le fichier de débug créé à partir du zonage (pratique en phase de développement de la RT)
        {
           
        }

        /// <summary>
        /// Residual of the Newton search in Init_OnNewHour: target DTLM minus the logarithmic mean
        /// (ΔE − ΔS) / ln(ΔE / ΔS) of Delta_Temperature_Entree and Delta_Temperature_Sortie. With
        /// ΔE = 20 and ΔS = 10 the mean is 10 / ln 2 ≈ 14.43, so a DTLM of 14.43 gives a residual
        /// near 0. It reads only fields, so DTLM and both differences must be set before each call.
        /// </summary>
        private double Calcul_Id_Fin()
        {
            double D_LOG = 0;
            // A zero outlet difference leaves the ratio at 0 instead of dividing by zero.
            if (Delta_Temperature_Sortie != 0)
            {
                D_LOG = Delta_Temperature_Entree / Delta_Temperature_Sortie;
            }

            // The logarithm is taken only for a positive ratio; otherwise the raw ratio stays in
            // D_LOG and is used as the divisor as it is.
            if (D_LOG > 0)
            {
                D_LOG = Math.Log(D_LOG);
            }

            return DTLM - (Delta_Temperature_Entree - Delta_Temperature_Sortie) / D_LOG;
        }

        #region IMoteur_Distribution_Intergroupe_ECS_Extension Membres

        /// <summary>
        /// Exposes the data object through the base data type the interface expects; the getter
        /// hands out the same instance this engine reads and modifies.
        /// </summary>
        public NORBEMEX_Data_Distribution_Intergroupe_ECS Data
        {
            get
            {
                return _ModuleAppartementRT2012ECSData;
            }
            set
            {
                // A value of any other type is ignored, and the previous data object, or null, is
                // kept.
                if (value is ModuleAppartementRT2012ECSData)
                {
                    _ModuleAppartementRT2012ECSData = (ModuleAppartementRT2012ECSData)value;
                }
            }
        }

        /// <summary>
        /// Reads and writes Index straight on the data object, so Data must be assigned first or a
        /// NullReferenceException is thrown.
        /// </summary>
        public int Index
        {
            get
            {
                return _ModuleAppartementRT2012ECSData.Index;
            }
            set
            {
                _ModuleAppartementRT2012ECSData.Index = value;
            }
        }

        public double Adess_e
        {
            get;
            set;
        }

        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {
            // ATTENTION : fonction rendue vide, on peut corrigé la température de l'eau comme on veut même si le fluide est de l'electricité !!
        }

        /// <summary>
        /// Secondary groups served by this engine. Init_OnNewHour walks it three times (weighted
        /// temperature, draw time, switch-on signal) and indexes it by position, so it must be
        /// assigned before the first hour.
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

        public void Init()
        {
        }

        public List<int> List_Gr
        {
            get;
            set;
        }

        /// <summary>
        /// Hourly total asked from the primary network, assigned only at the end of Init_OnNewHour.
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

        public void Run()
        {
            
        }

        public double Sum_Agr_e
        {
            get;
            set;
        }

        /// <summary>
        /// Set by Init_OnNewHour as the circulator modulation factor times the rated auxiliary
        /// power.
        /// </summary>
        public double W_aux_e
        {
            get;
            private set;
        }

        /// <summary>
        /// Always reports 0; this engine produces no reheating term.
        /// </summary>
        public double W_rechauf_e
        {
            get { return 0; }
        }

        /// <summary>
        /// 1 when a secondary group has i_ecs equal to 1 at the current simulation step, otherwise
        /// 0; recomputed every hour.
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

        /// <summary>
        /// Mean of the mixed primary return temperature and the nominal primary inlet, set by
        /// Init_OnNewHour and used for every pipe-loss term.
        /// </summary>
        public double theta_moy_prim_e
        {
            get;
            private set;
        }

        #endregion

        #region IMoteur_Distribution_Groupe_ECS_Extension Membres

        public double B2nd
        {
            get;
            set;
        }
        /// <summary>
        /// Private working fields of the hourly calculation. They keep their values between calls,
        /// which lets the debug writers log them, and a field that a branch does not reassign
        /// (P_ECS_Mod when Nb_Mod is 0, or a, b and c if the exchanger status matches neither
        /// tested value) carries over from the previous hour.
        /// </summary>
        double q_ECS_Mod, q_ECS, P_ECS, Theta_2nde, P_ECS_Mod;
        double UA_Hx_ECS_Mod, DTLM, Delta_Temperature_Entree, Delta_Temperature_Sortie;
        double Theta_In_Prim_ECS, Theta_Out_Prim_ECS, q_Prim_ECS, Q_Prim_ECS, Temps_ECS, q_Prim_Statique_ECS;
        double Theta_Out_Prim_Statique_ECS, Theta_In_Prim_Statique_ECS, Q_Prim_Statique_ECS, Temps_Statique;
        double S_Echangeur_ECS, R_Echangeur_ECS, H_Echangeur_ECS, H_Tubes_ECS, H_Module, Phi_Module, Phi_Module_ECS, Phi_Module_Statique;
        double Theta_Moyenne_ECS, Theta_Amb, Theta_Vc, Theta_H_Vc, Theta_Moyenne_Statique;
        double q_Moyen, Theta_Out_Prim, C_Aux_Gene, C_Aux_Gene_Mod, Phi_Recup, Phi_Recup_Mod;
        double Mod_Pertes, Mod_Circ, Q_Totale, Somme_besoins;
        double phi_pertes_vc_gaines_MTA, phi_pertes_hvc_gaines_MTA;
        double a, b, c, S_Module;

        /// <summary>
        /// Runs the whole hourly calculation; sender and e are not read. The steps run in this
        /// order because each reads fields set by the earlier ones: conductances, ambient
        /// temperatures, weighted secondary temperature, draw power, exchanger solution, primary
        /// flow and draw time, standby state, module losses, mixed flow and return temperature,
        /// auxiliaries, circulator modulation, switch-on signal, then pipe losses and
        /// Phi_Sys_Prim_Ecs.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Fixed per-module draw flow; the total flow on the next line scales with Nb_Mod, e.g.
            // 2 modules give 0.72 × 2 = 1.44.
            q_ECS_Mod = 0.72; // débit pour un module (dépend du puisage !)
            q_ECS = q_ECS_Mod * _ModuleAppartementRT2012ECSData.Nb_Mod; // débit pour un appartement (en dm3/h)

            S_Echangeur_ECS = 0.3; // surface de l'échangeur m2

            // Insulation resistance is thickness over conductivity, kept at 0 when Lambda is 0 or
            // negative; e.g. 0.02 / 0.04 = 0.5.
            R_Echangeur_ECS = 0;
            if (_ModuleAppartementRT2012ECSData.Lambda_Iso_Echangeur_ECS > 0)
            {
                R_Echangeur_ECS = _ModuleAppartementRT2012ECSData.Ep_Iso_Echangeur_ECS / _ModuleAppartementRT2012ECSData.Lambda_Iso_Echangeur_ECS;
            }

            H_Echangeur_ECS = 0;
            double Num_Slave = 0;

            // Num_Slave is a scratch divisor reused all through the method. With R = 0.5 it is
            // 0.63, and the exchanger conductance becomes 0.3 / 0.63 ≈ 0.476.
            Num_Slave = Cst_Rsi + R_Echangeur_ECS;
            if (Num_Slave != 0)
            {
                H_Echangeur_ECS = S_Echangeur_ECS / Num_Slave;
            }

            // Tube conductance as U times length; if it or the exchanger conductance is 0, both
            // module loss terms below stay 0.
            H_Tubes_ECS = _ModuleAppartementRT2012ECSData.U_ECS * _ModuleAppartementRT2012ECSData.L_ECS;

            S_Module = 0.8;
            // Module casing conductance is surface 0.8 over 0.26 plus R_Module, e.g. R_Module =
            // 0.54 gives 0.8 / 0.8 = 1.
            Num_Slave = 0.26 + _ModuleAppartementRT2012ECSData.R_Module;
            H_Module = 0;
            if (Num_Slave != 0)
            {
                H_Module = S_Module / Num_Slave;
            }

            // The heated-volume temperature is fixed at 20, and the unheated-volume temperature is
            // the outdoor temperature in both branches; only the module ambient depends on
            // position.
            Theta_Vc = 20;
            // Inside the heated volume the module sits at 20, otherwise at the outdoor
            // temperature; this ambient drives both module loss terms and nothing else.
            if (_ModuleAppartementRT2012ECSData.Id_Position == ModuleAppartementRT2012ECSData.E_Position_Module.Dans_Volume_Chauffe)
            {
                Theta_Amb = Theta_Vc;
                Theta_H_Vc = Temp_Ext.Valeur;
            }
            else
            {
                Theta_H_Vc = Temp_Ext.Valeur;
                Theta_Amb = Theta_H_Vc;
            }

            double Theta_Num = 0, Theta_Den = 0;
            // calcul de la température entrée eau froide avec pondération
            Somme_besoins = 0;
            // Demand-weighted mean of the secondary temperatures. Groups at 55 with demand 2000
            // and at 50 with demand 1000 give (110000 + 50000) / 3000 ≈ 53.33; Somme_besoins adds
            // up the same demands for the debug output.
            foreach (IMoteur_Distribution_Groupe_ECS t in Dist_Second_ECS_Collection)
            {
                Theta_Num = Theta_Num + t.theta_2nd_e * t.Phi_Sys_2nd_Ecs;
                Theta_Den = Theta_Den + t.Phi_Sys_2nd_Ecs;
                Somme_besoins += t.Phi_Sys_2nd_Ecs;
            }

            // With no positive total demand, including an empty collection, the secondary
            // temperature falls back to the water temperature, so P_ECS becomes 0 and the no-draw
            // branch below is taken.
            Theta_2nde = 0;
            if (Theta_Den > 0)
            {
                Theta_2nde = Theta_Num / Theta_Den;
            }
            else
            {
                Theta_2nde = Temp_Eau.Valeur;
            }

            // Draw power from flow and temperature rise with the 1163 factor: one module, 55 and
            // 10 give 1163 × 0.72 × 45 ≈ 37681.2 W. A secondary temperature below the water
            // temperature gives a negative P_ECS, which also takes the no-draw branch.
            P_ECS = 1163 * q_ECS * (Theta_2nde - Temp_Eau.Valeur); // en W

            // Per-module power; with Nb_Mod at 0 or below the field is not reassigned and keeps
            // its earlier value.
            if (_ModuleAppartementRT2012ECSData.Nb_Mod > 0)
            {
                P_ECS_Mod = P_ECS / _ModuleAppartementRT2012ECSData.Nb_Mod;
            }

            // Exchanger sizing and the Newton search only run for a positive draw power.
            if (P_ECS > 0)
            {
                // Default exchanger: fixed UA coefficients, and the nominal primary inlet on the
                // data object is raised to at least 75, where it stays for later hours.
                if (_ModuleAppartementRT2012ECSData.Statut_Donnees_Echangeur_ECS == ModuleAppartementRT2012ECSData.E_Statut_Donnees_Echangeur_ECS.Par_Defaut)
                {
                    a = -0.00000095502;
                    b = 0.07943663;
                    c = -407.54714;
                    _ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom = Math.Max(75, _ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom);
                }
                // sinon en défaut PAC (avec PAC a moins bon rendement que les appoints directs en général
                else if (_ModuleAppartementRT2012ECSData.Statut_Donnees_Echangeur_ECS == ModuleAppartementRT2012ECSData.E_Statut_Donnees_Echangeur_ECS.Declare)
                {
                    // Declared exchanger: the declared a, b and c are each scaled by 0.8 before
                    // use.
                    a = _ModuleAppartementRT2012ECSData.a * 0.8;
                    b = _ModuleAppartementRT2012ECSData.b * 0.8;
                    c = _ModuleAppartementRT2012ECSData.c * 0.8;
                }

                // For every status, the nominal primary inlet on the data object is floored at 50.
                if (_ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom < 50)
                {
                    _ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom = 50;
                }

                // Per-module UA as a quadratic in per-module power. With the default coefficients
                // and 37681.2 W: −1356.0 + 2993.3 − 407.5 ≈ 1229.7.
                UA_Hx_ECS_Mod = a * Math.Pow(P_ECS_Mod, 2) + b * P_ECS_Mod + c;
                // Calcul de la température de sortie eau chaude Delta_2nd:
                Delta_Temperature_Sortie = 1;
                // DTLM is the logarithmic mean difference the exchanger needs, power over UA:
                // 37681.2 / 1229.7 ≈ 30.6; it stays 0 when UA is 0. The Newton search starts from
                // an outlet difference of 1, set just above.
                DTLM = 0;
                if (UA_Hx_ECS_Mod != 0)
                {
                    DTLM = P_ECS_Mod / UA_Hx_ECS_Mod;
                }

                int k = 0;
                double Id_Fin = 0;
                double IdAbs = 0;
                double D_LOG = 0;

                // Counter-flow pairing: the inlet difference is primary inlet minus hot secondary
                // temperature, and the outlet difference solved below is primary outlet minus the
                // water temperature.
                Theta_In_Prim_ECS = _ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom;
                Delta_Temperature_Entree = Theta_In_Prim_ECS - Theta_2nde;

                Id_Fin = Calcul_Id_Fin();
                IdAbs = Math.Abs(Id_Fin);

                // Newton iterations on Delta_Temperature_Sortie until the residual is within 0.01
                // or 5000 steps have run; the value from the last step is used even when the
                // tolerance was not reached.
                while ((k < 5000) & (IdAbs > 0.01)) // 0.01 à choisir
                {
                    if (Delta_Temperature_Sortie != 0)
                    {
                        D_LOG = Delta_Temperature_Entree / Delta_Temperature_Sortie;
                        if (D_LOG > 0)
                        {
                            // Derivative of the residual with respect to the outlet difference:
                            // with r = ΔE/ΔS it is (ln r − r + 1) / (ln r)², the negative of the
                            // derivative of (ΔE − ΔS) / ln r.
                            Num_Slave = (-D_LOG + Math.Log(D_LOG) + 1) / Math.Pow(Math.Log(D_LOG), 2);
                            // Newton update ΔS ← ΔS − f / f′; when ΔS is 0 or the ratio is not
                            // positive the update is skipped and only the counter advances.
                            Delta_Temperature_Sortie = Delta_Temperature_Sortie - Calcul_Id_Fin() / Num_Slave;
                        }
                    }

                    k++;
                    Id_Fin = Calcul_Id_Fin();
                    IdAbs = Math.Abs(Id_Fin);
                }

                // Primary outlet is the water temperature plus the solved outlet difference.
                Theta_Out_Prim_ECS = Delta_Temperature_Sortie + Temp_Eau.Valeur;
            }
            else
            {
                // No draw: the primary runs at the nominal inlet with a fixed 5 degree drop, and
                // UA and the outlet difference are reset to 0, which is what the debug rows then
                // show.
                Theta_In_Prim_ECS = _ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom;
                Theta_Out_Prim_ECS = Theta_In_Prim_ECS - 5; // si eau primaire 75°c prise dans la CA
                UA_Hx_ECS_Mod = 0;
                Delta_Temperature_Sortie = 0;
            }

            // Primary flow that carries P_ECS across the primary drop, e.g. 37681.2 / (1163 × 35)
            // ≈ 0.926; a zero drop gives a zero flow.
            Num_Slave = 1163 * (Theta_In_Prim_ECS - Theta_Out_Prim_ECS);
            if (Num_Slave != 0)
            {
                q_Prim_ECS = P_ECS / Num_Slave;
            }
            else
            {
                q_Prim_ECS = 0;
            }
            
            // Draw time within the hour: total secondary demand divided by draw power, e.g. 9420.3
            // / 37681.2 = 0.25; with P_ECS at 0 it is 0.
            Temps_ECS = 0;
            foreach (IMoteur_Distribution_Groupe_ECS t in Dist_Second_ECS_Collection)
            {
                Temps_ECS = Temps_ECS + t.Phi_Sys_2nd_Ecs;
            }

            if (P_ECS != 0)
            {
                Temps_ECS = Temps_ECS / P_ECS;
            }
            else
            {
                Temps_ECS = 0;
            }

            // Demand larger than one hour of draw power is rejected with an ArgumentException,
            // which stops the method before any of the outputs below are updated.
            if (Temps_ECS > 1) // évite des pertes sans utilisation de l'ECS.
            {
                throw new ArgumentException("Période supérieure à 1 heure", "Temps_ECS");
            }

            // Primary energy for the draw period; when P_ECS and the primary drop are non-zero it
            // reduces to P_ECS × Temps_ECS, which is exactly the summed secondary demand.
            Q_Prim_ECS = 1163 * q_Prim_ECS * (Theta_In_Prim_ECS - Theta_Out_Prim_ECS) * Temps_ECS;

            // Statique
            q_Prim_Statique_ECS = _ModuleAppartementRT2012ECSData.q_Maintien_Echangeur_ECS * (int)_ModuleAppartementRT2012ECSData.Is_Maintenir_Temp_Reseau * _ModuleAppartementRT2012ECSData.Nb_Mod;
            // The standby flow just above and the standby outlet below are multiplied by the
            // numeric value of Is_Maintenir_Temp_Reseau, so an enum member whose value is 0 zeroes
            // both; the standby inlet is the nominal primary inlet.
            Theta_In_Prim_Statique_ECS = _ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom;
            Theta_Out_Prim_Statique_ECS = _ModuleAppartementRT2012ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS * (int)_ModuleAppartementRT2012ECSData.Is_Maintenir_Temp_Reseau;

            // A zero standby outlet, which includes the no-maintenance case, is replaced by the
            // inlet, giving no standby temperature drop.
            if (Theta_Out_Prim_Statique_ECS == 0)
            {
                Theta_Out_Prim_Statique_ECS = Theta_In_Prim_Statique_ECS;
            }

            // The rest of the hour is standby, e.g. 0.75 for a draw time of 0.25; the check above
            // keeps the draw time at or below 1.
            Temps_Statique = 1 - Temps_ECS;
            // Standby primary energy is set to 0, not computed, so Q_Totale holds draw energy plus
            // module losses only.
            Q_Prim_Statique_ECS = 0;

            // Perte du module
            // -> 1er cas module en actif ECS
            Theta_Moyenne_ECS = (Theta_In_Prim_ECS + Theta_Out_Prim_ECS) / 2;

            // Active-mode module loss: casing conductance plus exchanger and tube conductances in
            // series, times mean primary temperature minus ambient, times module count and draw
            // time. With 1, 0.476 and 2 that is 1 + 1 / (2.1 + 0.5) ≈ 1.385 per degree.
            Phi_Module_ECS = 0;

            // Both series terms must be non-zero, since each is inverted in the formula below.
            if (((H_Echangeur_ECS != 0) & (H_Tubes_ECS != 0)))
            {
                Phi_Module_ECS = (H_Module + 1 / (1 / H_Echangeur_ECS + 1 / H_Tubes_ECS)) * (Theta_Moyenne_ECS - Theta_Amb) * _ModuleAppartementRT2012ECSData.Nb_Mod * Temps_ECS;
            }

            // -> 2eme cas module en statique (maintien d'eau chaude)
            Theta_Moyenne_Statique = (Theta_In_Prim_Statique_ECS + Theta_Out_Prim_Statique_ECS) / 2;
            
            Phi_Module_Statique = 0;
            // The standby loss applies only when the network is kept at temperature; it uses the
            // standby mean temperature and Temps_Statique instead of the draw values.
            if (((H_Echangeur_ECS != 0) & (H_Tubes_ECS != 0)) & _ModuleAppartementRT2012ECSData.Is_Maintenir_Temp_Reseau == ModuleAppartementRT2012ECSData.E_Maintenir_Reseau_En_Temperature.Maintien_En_Temperature_Reseau)
            {
                Phi_Module_Statique = (H_Module + 1 / (1 / H_Echangeur_ECS + 1 / H_Tubes_ECS)) * (Theta_Moyenne_Statique - Theta_Amb) * _ModuleAppartementRT2012ECSData.Nb_Mod * Temps_Statique;
            }

            // Pertes totales du module sur la journée
            Phi_Module = Phi_Module_ECS + Phi_Module_Statique;

            // Primary heat before pipe losses: draw energy, standby energy (0) and both module
            // losses.
            Q_Totale = Q_Prim_ECS + Q_Prim_Statique_ECS + Phi_Module;

            // With no standby flow, the residual flow q_Resid is used from here on; Q_Totale is
            // already fixed, so it only affects the mean flow and the return temperature.
            if (q_Prim_Statique_ECS == 0)
            {
                q_Prim_Statique_ECS = _ModuleAppartementRT2012ECSData.q_Resid;
            }

            // Time-weighted mean primary flow, e.g. 0.926 × 0.25 + 0.05 × 0.75 ≈ 0.269; it feeds
            // the circulator modulation and decides whether shaft losses count.
            q_Moyen = q_Prim_ECS * Temps_ECS + q_Prim_Statique_ECS * Temps_Statique; 

            // Flow-weighted mix of the draw and standby outlet temperatures gives the network
            // return temperature.
            Num_Slave = q_Prim_ECS + q_Prim_Statique_ECS;
            if (Num_Slave != 0)
            {
                Theta_Out_Prim = (Theta_Out_Prim_ECS * q_Prim_ECS + Theta_Out_Prim_Statique_ECS * q_Prim_Statique_ECS) / Num_Slave;
            }
            else
            {
                // With both flows at 0 the return falls back to the nominal inlet minus 5,
                // matching the no-draw branch.
                Theta_Out_Prim = _ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom - 5;
            }
            
            // Auxiliaire
            // On aurait besoin du taux de puisage pour avoir le temps de fonctionnement corrigé en fonction du taux de puisage

            C_Aux_Gene_Mod = _ModuleAppartementRT2012ECSData.P_Aux_Fct * Temps_ECS + _ModuleAppartementRT2012ECSData.P_Aux_Arret * Temps_Statique;
            // Auxiliary consumption: running power over the draw time plus stop power over
            // standby, first per module, then for all Nb_Mod modules.
            C_Aux_Gene = _ModuleAppartementRT2012ECSData.Nb_Mod * C_Aux_Gene_Mod;

            // Récupérable dans le cas d'une pompe en volume chauffé (50 %)
            // Pour l'instant c'est toujours comme cela mais il avait été imaginé d'inclure une position de pompe dans la gaine technique dédiée (slave).
            // A défaut on fonctionne comme pour les réseaux secondaires en récupérant tout ce qui n'est pas dans le local chauffé (local chauffé 
            // défini par les calculs de consommation et de confort, c'est à dire à 20°C).
            Phi_Recup_Mod = 0;
            // Only a module in the heated volume gives back half of its losses plus its auxiliary
            // consumption; elsewhere nothing is recoverable.
            if (_ModuleAppartementRT2012ECSData.Id_Position == ModuleAppartementRT2012ECSData.E_Position_Module.Dans_Volume_Chauffe) // = 1 car 0 Hors_Volume_Chauffe, 1 = Dans_Volume_Chauffe
            {
                Phi_Recup_Mod = 0.5 * (Phi_Module + C_Aux_Gene_Mod);
            }

            // Recoverable heat scaled by the module count.
            Phi_Recup = _ModuleAppartementRT2012ECSData.Nb_Mod * Phi_Recup_Mod;
            // The loss modulation is fixed at 1, so it scales neither the circulator factor nor
            // any pipe-loss term.
            Mod_Pertes = 1;
            Mod_Circ = 0;

            // Circulator modulation factor chosen by regulation mode; a mode not listed here, or a
            // q_Nom of 0 in the variable-speed modes, leaves it at 0 and so W_aux_e at 0.
            switch (_ModuleAppartementRT2012ECSData.Id_Regulation_Circ)
            {
                case ModuleAppartementRT2012ECSData.E_Mode_Regulation_Circulateur.Sans_Circulateur:
                    Mod_Circ = 0;
                    break;

                case ModuleAppartementRT2012ECSData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Cste:
                    Mod_Circ = Mod_Pertes;
                    break;

                case ModuleAppartementRT2012ECSData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste:
                    // à calculer plus finement
                    if (_ModuleAppartementRT2012ECSData.q_Nom != 0)
                    {
                        // Variable speed at constant differential pressure: (q_Moyen /
                        // q_Nom)^(2/3), e.g. a ratio of 0.5 gives about 0.63.
                        Mod_Circ = Mod_Pertes * Math.Pow(q_Moyen / _ModuleAppartementRT2012ECSData.q_Nom, 2.0 / 3.0);
                    }

                    break;

                case ModuleAppartementRT2012ECSData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var:

                    // à calculer plus finement
                    if (_ModuleAppartementRT2012ECSData.q_Nom != 0)
                    {
                        // Variable speed at variable differential pressure: (0.5x + 0.5x²)^0.67
                        // with x = q_Moyen / q_Nom; x = 0.5 gives 0.375^0.67 ≈ 0.52.
                        Mod_Circ = Mod_Pertes * Math.Pow(0.5 * (q_Moyen / _ModuleAppartementRT2012ECSData.q_Nom) + 0.5 * Math.Pow(q_Moyen / _ModuleAppartementRT2012ECSData.q_Nom, 2), 0.67);
                    }

                    break;
            }

            // Gestion du signal d'enclenchement circulateur

            int i;
            // Switch-on signal: scans the groups in order and stops at the first one with i_ecs
            // equal to 1 at the current step; an empty collection leaves 0.
            id_encl_e = 0;
            for (i = 0; i < Dist_Second_ECS_Collection.Count & id_encl_e == 0; i++)
            {
                // i_ecs is indexed by TempsSimulation.Valeur, so every group's series must cover
                // the current step.
                if (Dist_Second_ECS_Collection[i].i_ecs[TempsSimulation.Valeur] == 1)
                {
                    id_encl_e = 1;
                }
            }

            // Couplage
            foreach (IMoteur_Distribution_Groupe_ECS t in Dist_Second_ECS_Collection)
            {
            }

            
            // Calcul au niveau de l'intergroupe

            theta_moy_prim_e = (Theta_Out_Prim + _ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom) / 2;
            // Shaft (MTA) losses count only when some primary flow circulates. Each loss is U ×
            // length × the positive part of mean primary temperature minus surroundings: 20 inside
            // the heated volume, the outdoor temperature outside.
            if (q_Moyen == 0)
            {
                phi_pertes_vc_gaines_MTA = 0;
                phi_pertes_hvc_gaines_MTA = 0;
            }
            else
            {
                // E.g. U 0.3, length 10 and a mean primary temperature of 60 give 0.3 × 10 × (60 −
                // 20) = 120 in the heated volume; a mean below the surroundings gives 0, never a
                // gain.
                phi_pertes_vc_gaines_MTA = Mod_Pertes * _ModuleAppartementRT2012ECSData.U_Moy_Vc * _ModuleAppartementRT2012ECSData.L_Vc_gaine_MTA * Math.Max(0, theta_moy_prim_e - Theta_Vc);
                phi_pertes_hvc_gaines_MTA = Mod_Pertes * _ModuleAppartementRT2012ECSData.U_Moy_H_Vc * _ModuleAppartementRT2012ECSData.L_H_Vc_gaine_MTA * Math.Max(0, theta_moy_prim_e - Theta_H_Vc);
            }

            // The distribution pipe losses are added whatever the flow, so with q_Moyen at 0 only
            // the shaft part drops out.
            phi_pertes_vc_prim_e = phi_pertes_vc_gaines_MTA + Mod_Pertes * _ModuleAppartementRT2012ECSData.U_Moy_Vc * _ModuleAppartementRT2012ECSData.L_Vc * Math.Max(0, theta_moy_prim_e - Theta_Vc);
            phi_pertes_hvc_prim_e = phi_pertes_hvc_gaines_MTA + Mod_Pertes * _ModuleAppartementRT2012ECSData.U_Moy_H_Vc * _ModuleAppartementRT2012ECSData.L_H_Vc * Math.Max(0, theta_moy_prim_e - Theta_H_Vc);

            // Circulator electricity: the rated P_Aux scaled by the modulation factor.
            W_aux_e = Mod_Circ * _ModuleAppartementRT2012ECSData.P_Aux;

            // Final demand on the primary network: Q_Totale plus the losses in heated and unheated
            // volume; it is set last, so it reflects every step above.
            Phi_Sys_Prim_Ecs = Q_Totale + phi_pertes_vc_prim_e + phi_pertes_hvc_prim_e;
        }

        #endregion

        /// <summary>
        /// Forces hot-water-only operation and heated-volume position on the data object;
        /// afterwards Init_OnNewHour takes the heated-volume branches until Id_Position is changed
        /// again.
        /// </summary>
        public void Initialise()
        {
            _ModuleAppartementRT2012ECSData.Id_Fonction = ModuleAppartementRT2012ECSData.E_Fonctionnement_Reseau_Intergroupe_Mixte.Fonctionnement_ECS_Seule; // fonctionnement = possibilité d'un fonctionnement mixte mais on calcul en ECS seule
            _ModuleAppartementRT2012ECSData.Id_Position = ModuleAppartementRT2012ECSData.E_Position_Module.Dans_Volume_Chauffe; // Position dans le hors volume chauffé ( =  0) ou dans le volume chauffé (=1) pour le calcul des Pfm et/ou PertesRéseau
        }

        public void Termine(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Writes the tab-separated header line of the text debug file. Its column order must match
        /// Donnees_Colonnes_File_Debug exactly, since values are matched to headers only by
        /// position.
        /// </summary>
        public void Entetes_Colonnes_File_Debug(StreamWriter NomDuStream)
        {
            string EnregistrementEnCours = "Mois";
            EnregistrementEnCours += "\tJour";
            EnregistrementEnCours += "\tPas de temps";

            EnregistrementEnCours += "\tDebit de puisage module";
            EnregistrementEnCours += "\tDebit de puisage total";
            EnregistrementEnCours += "\tNombre de modules";

            EnregistrementEnCours += "\tS_echangeur_ECS";
            EnregistrementEnCours += "\tlambda isolant echangeur ECS";
            EnregistrementEnCours += "\tR_Echangeur_ECS";
            EnregistrementEnCours += "\tCst_Rsi";
            EnregistrementEnCours += "\tH_Echangeur_ECS";
            EnregistrementEnCours += "\tH_Tubes_ECS";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.U_ECS";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.L_ECS";
            EnregistrementEnCours += "\tH_Module";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.S_Module";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.Id_Position";
            EnregistrementEnCours += "\tTheta_Amb";
            EnregistrementEnCours += "\tTheta_Vc";
            EnregistrementEnCours += "\tTheta_H_Vc";
            EnregistrementEnCours += "\tTemp_Ext.Valeur";

            EnregistrementEnCours += "\tSomme_besoins";
            EnregistrementEnCours += "\tTheta_2nde";
            EnregistrementEnCours += "\tTemp_Eau.Valeur";
            EnregistrementEnCours += "\tP_ECS";
            // These two columns are filled with the literals 1000 and 1.163, whose product is the
            // 1163 factor used in the power and energy formulas.
            EnregistrementEnCours += "\tCst_Rho_Eau";
            EnregistrementEnCours += "\tCst_Cp_Eau";
            EnregistrementEnCours += "\tP_ECS_Mod";
            EnregistrementEnCours += "\tUA_Hx_ECS_Mod";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.a";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.b";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.c";
            EnregistrementEnCours += "\tDelta_Temperature_Sortie";
            EnregistrementEnCours += "\tTheta_Out_Prim_ECS";
            EnregistrementEnCours += "\tTheta_In_Prim_ECS";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom";
            EnregistrementEnCours += "\tq_Prim_ECS";
            EnregistrementEnCours += "\tTemps_ECS";
            EnregistrementEnCours += "\tQ_Prim_ECS";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.q_Maintien_Echangeur_ECS";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.Is_Maintenir_Temp_Reseau";
            EnregistrementEnCours += "\tq_Prim_Statique_ECS";
            EnregistrementEnCours += "\tTheta_Out_Prim_Statique_ECS";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS";
            EnregistrementEnCours += "\tTheta_In_Prim_Statique_ECS";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom";
            EnregistrementEnCours += "\tTemps_Statique";
            EnregistrementEnCours += "\tQ_Prim_Statique_ECS";
            EnregistrementEnCours += "\tPhi_Module_ECS";
            EnregistrementEnCours += "\tTheta_Moyenne_Statique";
            EnregistrementEnCours += "\tPhi_Module_Statique";
            EnregistrementEnCours += "\tPhi_Module";
            EnregistrementEnCours += "\tQ_Totale";
            EnregistrementEnCours += "\tq_Moyen";
            EnregistrementEnCours += "\tTheta_Out_Prim";
            EnregistrementEnCours += "\tC_Aux_Gene_Mod";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.P_Aux_Fct";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.P_Aux_Arret";
            EnregistrementEnCours += "\tC_Aux_Gene";
            EnregistrementEnCours += "\tC_Aux_Gene_Mod";
            EnregistrementEnCours += "\tPhi_Recup_Mod";
            EnregistrementEnCours += "\tPhi_Recup";
            EnregistrementEnCours += "\tMod_Pertes";
            EnregistrementEnCours += "\tMod_Circ";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.Id_Regulation_Circ";
            EnregistrementEnCours += "\ttheta_moy_prim_e";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.U_Moy_Vc";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.L_Vc";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.L_H_Vc";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.U_Moy_H_Vc";
            EnregistrementEnCours += "\t_ModuleAppartementRT2012ECSData.P_Aux";
            EnregistrementEnCours += "\tW_aux_e";
            EnregistrementEnCours += "\tphi_pertes_hvc_prim_e";
            EnregistrementEnCours += "\tphi_pertes_vc_prim_e";
            EnregistrementEnCours += "\tQ_Totale";
            EnregistrementEnCours += "\tPhi_Sys_Prim_Ecs";
            NomDuStream.WriteLine(EnregistrementEnCours);
            // The stream passed in is closed here, so the caller cannot write to it again and
            // needs a new writer for the data rows.
            NomDuStream.Close();
        }

        /// <summary>
        /// Re-initialises the shared workbook Debogage.classeursEcsSeul under the sheet name
        /// "Intergroupe ECS Seul" and appends a header row to its table; the XML data method
        /// appends rows to that same table in the same column order.
        /// </summary>
        public void Entetes_Colonnes_File_XML_Debug()
        {
            // Initialisation du classeur:
            Debogage.InitialiserTableauXML(ref Debogage.classeursEcsSeul, "Intergroupe ECS Seul");

            // Looks up the first Worksheet and its Table in the ss namespace; if the Worksheet is
            // absent the chained Element call throws a NullReferenceException.
            XElement tableauXML = Debogage.classeursEcsSeul.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");
            XElement enteteXML = new XElement(Debogage.ss + "Row");

            enteteXML.Add(Debogage.CreerCelluleXML("Mois"));
            enteteXML.Add(Debogage.CreerCelluleXML("Jour"));
            enteteXML.Add(Debogage.CreerCelluleXML("Pas de temps"));

            enteteXML.Add(Debogage.CreerCelluleXML("Debit de puisage module"));
            enteteXML.Add(Debogage.CreerCelluleXML("Debit de puisage total"));
            enteteXML.Add(Debogage.CreerCelluleXML("Nombre de modules"));

            enteteXML.Add(Debogage.CreerCelluleXML("S_echangeur_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("lambda isolant echangeur ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("R_Echangeur_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("Cst_Rsi"));
            enteteXML.Add(Debogage.CreerCelluleXML("H_Echangeur_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("H_Tubes_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.U_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.L_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("H_Module"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.S_Module"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.Id_Position"));
            enteteXML.Add(Debogage.CreerCelluleXML("Theta_Amb"));
            enteteXML.Add(Debogage.CreerCelluleXML("Theta_Vc"));
            enteteXML.Add(Debogage.CreerCelluleXML("Theta_H_Vc"));
            enteteXML.Add(Debogage.CreerCelluleXML("Temp_Ext.Valeur"));

            enteteXML.Add(Debogage.CreerCelluleXML("Somme_besoins"));
            enteteXML.Add(Debogage.CreerCelluleXML("Theta_2nde"));
            enteteXML.Add(Debogage.CreerCelluleXML("Temp_Eau.Valeur"));
            enteteXML.Add(Debogage.CreerCelluleXML("P_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("Cst_Rho_Eau"));
            enteteXML.Add(Debogage.CreerCelluleXML("Cst_Cp_Eau"));
            enteteXML.Add(Debogage.CreerCelluleXML("P_ECS_Mod"));
            enteteXML.Add(Debogage.CreerCelluleXML("UA_Hx_ECS_Mod"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.a"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.b"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.c"));
            enteteXML.Add(Debogage.CreerCelluleXML("Delta_Temperature_Sortie"));
            enteteXML.Add(Debogage.CreerCelluleXML("Theta_Out_Prim_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("Theta_In_Prim_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom"));
            enteteXML.Add(Debogage.CreerCelluleXML("q_Prim_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("Temps_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("Q_Prim_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.q_Maintien_Echangeur_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.Is_Maintenir_Temp_Reseau"));
            enteteXML.Add(Debogage.CreerCelluleXML("q_Prim_Statique_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("Theta_Out_Prim_Statique_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("Theta_In_Prim_Statique_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom"));
            enteteXML.Add(Debogage.CreerCelluleXML("Temps_Statique"));
            enteteXML.Add(Debogage.CreerCelluleXML("Q_Prim_Statique_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("Phi_Module_ECS"));
            enteteXML.Add(Debogage.CreerCelluleXML("Theta_Moyenne_Statique"));
            enteteXML.Add(Debogage.CreerCelluleXML("Phi_Module_Statique"));
            enteteXML.Add(Debogage.CreerCelluleXML("Phi_Module"));
            enteteXML.Add(Debogage.CreerCelluleXML("Q_Totale"));
            enteteXML.Add(Debogage.CreerCelluleXML("q_Moyen"));
            enteteXML.Add(Debogage.CreerCelluleXML("Theta_Out_Prim"));
            enteteXML.Add(Debogage.CreerCelluleXML("C_Aux_Gene_Mod"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.P_Aux_Fct"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.P_Aux_Arret"));
            enteteXML.Add(Debogage.CreerCelluleXML("C_Aux_Gene"));
            enteteXML.Add(Debogage.CreerCelluleXML("C_Aux_Gene_Mod"));
            enteteXML.Add(Debogage.CreerCelluleXML("Phi_Recup_Mod"));
            enteteXML.Add(Debogage.CreerCelluleXML("Phi_Recup"));
            enteteXML.Add(Debogage.CreerCelluleXML("Mod_Pertes"));
            enteteXML.Add(Debogage.CreerCelluleXML("Mod_Circ"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.Id_Regulation_Circ"));
            enteteXML.Add(Debogage.CreerCelluleXML("theta_moy_prim_e"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.U_Moy_Vc"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.L_Vc"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.L_H_Vc"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.U_Moy_H_Vc"));
            enteteXML.Add(Debogage.CreerCelluleXML("_ModuleAppartementRT2012ECSData.P_Aux"));
            enteteXML.Add(Debogage.CreerCelluleXML("W_aux_e"));

            enteteXML.Add(Debogage.CreerCelluleXML("phi_pertes_hvc_prim_e"));
            enteteXML.Add(Debogage.CreerCelluleXML("phi_pertes_vc_prim_e"));
            enteteXML.Add(Debogage.CreerCelluleXML("Q_Totale"));
            enteteXML.Add(Debogage.CreerCelluleXML("Phi_Sys_Prim_Ecs"));

            // The header becomes a child row of the table; nothing is written to disk in this
            // method.
            tableauXML.Add(enteteXML);
        }

        /// <summary>
        /// Writes one tab-separated row of the values left by the last hourly calculation, in
        /// header order, so it must run after Init_OnNewHour for the same hour.
        /// </summary>
        public void Donnees_Colonnes_File_Debug(StreamWriter NomDuStream)
        {
            // The invariant culture keeps a point as decimal separator whatever the machine
            // locale, so the columns parse the same everywhere.
            string EnregistrementEnCours = Convert.ToString(NumMois.Valeur, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(NumJour.Valeur, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(TempsSimulation.Valeur, System.Globalization.CultureInfo.InvariantCulture);

            EnregistrementEnCours += "\t" + Convert.ToString(q_ECS_Mod, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(q_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.Nb_Mod, System.Globalization.CultureInfo.InvariantCulture);

            EnregistrementEnCours += "\t" + Convert.ToString(S_Echangeur_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.Lambda_Iso_Echangeur_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(R_Echangeur_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Cst_Rsi, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(H_Echangeur_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(H_Tubes_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.U_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.L_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(H_Module, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(S_Module, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.Id_Position, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Theta_Amb, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Theta_Vc, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Theta_H_Vc, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Temp_Ext.Valeur, System.Globalization.CultureInfo.InvariantCulture);

            EnregistrementEnCours += "\t" + Convert.ToString(Somme_besoins, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Theta_2nde, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Temp_Eau.Valeur, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(P_ECS, System.Globalization.CultureInfo.InvariantCulture);
            // Literal density and heat-capacity values, matching the header columns for these two
            // constants.
            EnregistrementEnCours += "\t" + Convert.ToString(1000, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(1.163, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(P_ECS_Mod, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(UA_Hx_ECS_Mod, System.Globalization.CultureInfo.InvariantCulture);
            // These three columns log the a, b and c stored on the data object, not the local
            // coefficients applied to UA, so with default or 0.8-scaled coefficients the logged
            // values differ from the ones used.
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.a, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.b, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.c, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Delta_Temperature_Sortie, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Theta_Out_Prim_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Theta_In_Prim_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(q_Prim_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Temps_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Q_Prim_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.q_Maintien_Echangeur_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.Is_Maintenir_Temp_Reseau, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(q_Prim_Statique_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Theta_Out_Prim_Statique_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Theta_In_Prim_Statique_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Temps_Statique, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Q_Prim_Statique_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Phi_Module_ECS, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Theta_Moyenne_Statique, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Phi_Module_Statique, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Phi_Module, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Q_Totale, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(q_Moyen, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Theta_Out_Prim, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(C_Aux_Gene_Mod, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.P_Aux_Fct, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.P_Aux_Arret, System.Globalization.CultureInfo.InvariantCulture);

            EnregistrementEnCours += "\t" + Convert.ToString(C_Aux_Gene, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(C_Aux_Gene_Mod, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Phi_Recup_Mod, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Phi_Recup, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Mod_Pertes, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Mod_Circ, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.Id_Regulation_Circ, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(theta_moy_prim_e, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.U_Moy_Vc, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.L_Vc, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.L_H_Vc, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.U_Moy_H_Vc, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(_ModuleAppartementRT2012ECSData.P_Aux, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(W_aux_e, System.Globalization.CultureInfo.InvariantCulture);

            EnregistrementEnCours += "\t" + Convert.ToString(phi_pertes_hvc_prim_e, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(phi_pertes_vc_prim_e, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Q_Totale, System.Globalization.CultureInfo.InvariantCulture);
            EnregistrementEnCours += "\t" + Convert.ToString(Phi_Sys_Prim_Ecs, System.Globalization.CultureInfo.InvariantCulture);
            NomDuStream.WriteLine(EnregistrementEnCours);
            // Closes the caller's stream, as the header method does, so each writer receives
            // exactly one row.
            NomDuStream.Close();
        }

        /// <summary>
        /// Appends the current hour's values as a new row to the table that the XML header method
        /// prepared.
        /// </summary>
        public void Donnees_Colonnes_File_XML_Debug()
        {
            // Creation de la premiere feuille du classeur Intergroupe ECS Seul défini dans le fichier EnTeteXML de la classe Débogage. Chaque sous élément sera une ligne.
            XElement tableauXML = Debogage.classeursEcsSeul.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");

            // Ligne des données à enregistrer à chaque pas de temps
            XElement donneesXML = new XElement(Debogage.ss + "Row");

            // Month is stored as text, while day and time step are converted to Int16 values.
            donneesXML.Add(Debogage.CreerCelluleXML(Convert.ToString(NumMois.Valeur)));
            donneesXML.Add(Debogage.CreerCelluleXML(Convert.ToInt16(NumJour.Valeur)));
            donneesXML.Add(Debogage.CreerCelluleXML(Convert.ToInt16(TempsSimulation.Valeur)));

            donneesXML.Add(Debogage.CreerCelluleXML(q_ECS_Mod));
            donneesXML.Add(Debogage.CreerCelluleXML(q_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.Nb_Mod));

            donneesXML.Add(Debogage.CreerCelluleXML(S_Echangeur_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.Lambda_Iso_Echangeur_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(R_Echangeur_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(Cst_Rsi));
            donneesXML.Add(Debogage.CreerCelluleXML(H_Echangeur_ECS, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(H_Tubes_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.U_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.L_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(H_Module, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(S_Module));
            // Enum values such as the position are stored through their string form rather than as
            // numbers.
            donneesXML.Add(Debogage.CreerCelluleXML((Convert.ToString(_ModuleAppartementRT2012ECSData.Id_Position))));
            donneesXML.Add(Debogage.CreerCelluleXML(Theta_Amb));
            donneesXML.Add(Debogage.CreerCelluleXML(Theta_Vc));
            donneesXML.Add(Debogage.CreerCelluleXML(Theta_H_Vc));
            donneesXML.Add(Debogage.CreerCelluleXML(Convert.ToDouble(Temp_Ext.Valeur)));

            donneesXML.Add(Debogage.CreerCelluleXML(Somme_besoins, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Theta_2nde, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Convert.ToDouble(Temp_Eau.Valeur)));
            donneesXML.Add(Debogage.CreerCelluleXML(P_ECS, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(1000d));
            donneesXML.Add(Debogage.CreerCelluleXML(1.163));
            donneesXML.Add(Debogage.CreerCelluleXML(P_ECS_Mod, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(UA_Hx_ECS_Mod, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.a));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.b));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.c));
            donneesXML.Add(Debogage.CreerCelluleXML(Delta_Temperature_Sortie, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Theta_Out_Prim_ECS, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Theta_In_Prim_ECS, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom));
            donneesXML.Add(Debogage.CreerCelluleXML(q_Prim_ECS, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Temps_ECS, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Q_Prim_ECS, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.q_Maintien_Echangeur_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(Convert.ToString(_ModuleAppartementRT2012ECSData.Is_Maintenir_Temp_Reseau)));
            donneesXML.Add(Debogage.CreerCelluleXML(q_Prim_Statique_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(Theta_Out_Prim_Statique_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.Theta_Out_Prim_Maintien_Echangeur_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(Theta_In_Prim_Statique_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.Theta_In_Prim_Nom));
            donneesXML.Add(Debogage.CreerCelluleXML(Temps_Statique, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Q_Prim_Statique_ECS));
            donneesXML.Add(Debogage.CreerCelluleXML(Phi_Module_ECS, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Theta_Moyenne_Statique));
            donneesXML.Add(Debogage.CreerCelluleXML(Phi_Module_Statique, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Phi_Module, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Q_Totale, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(q_Moyen, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Theta_Out_Prim, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(C_Aux_Gene_Mod, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.P_Aux_Fct));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.P_Aux_Arret));
            donneesXML.Add(Debogage.CreerCelluleXML(C_Aux_Gene, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(C_Aux_Gene_Mod, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Phi_Recup_Mod, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Phi_Recup, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Mod_Pertes));
            donneesXML.Add(Debogage.CreerCelluleXML(Mod_Circ));
            donneesXML.Add(Debogage.CreerCelluleXML(Convert.ToString(_ModuleAppartementRT2012ECSData.Id_Regulation_Circ)));
            donneesXML.Add(Debogage.CreerCelluleXML(theta_moy_prim_e, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.U_Moy_Vc));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.L_Vc));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.L_H_Vc));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.U_Moy_H_Vc));
            donneesXML.Add(Debogage.CreerCelluleXML(_ModuleAppartementRT2012ECSData.P_Aux));
            donneesXML.Add(Debogage.CreerCelluleXML(W_aux_e));

            donneesXML.Add(Debogage.CreerCelluleXML(phi_pertes_hvc_prim_e, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(phi_pertes_vc_prim_e, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Q_Totale, 2));
            donneesXML.Add(Debogage.CreerCelluleXML(Phi_Sys_Prim_Ecs, 2));

            // The row is added to the in-memory workbook held by Debogage; saving it is left to
            // that class.
            tableauXML.Add(donneesXML);
        }

        #region calendrier

        /// <summary>
        /// Calendar values supplied through these properties; only Valeur is read, for the current
        /// step, day and month.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<Int32> TempsSimulation { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<Int32> NumJour { get; set; }

        #endregion
        #region Climat

        /// <summary>
        /// Climate inputs: Temp_Eau is the water temperature the draw power is measured from, and
        /// Temp_Ext is the outdoor temperature used for unheated surroundings.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Temp_Eau { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Temp_Ext { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Mode)]
        public ISortieMoteur<E_Mode_de_calcul> Mode_Calcul { get; set; }
        #endregion

        
    }
}
