/*
 * Computes, each simulated hour, the heat that one intergroup primary hot-water network with
 * instantaneous hot-water modules draws, plus its pipe losses and circulator power. Run copies the
 * current weather and clock values, then Run2 does the calculation. Run2 first takes the
 * demand-weighted hot-water temperature from the group collection. It then solves the module
 * exchanger's outlet temperature by Newton iteration, with Calcul_Id_Fin as the residual. Finally
 * it splits the hour into a draw-off period and a standby period to find module losses, mean flow,
 * return temperature, circulator modulation and line losses. The results are left in public
 * fields. When an output container is given, Injecte_Data_Sortie copies part of them into hourly
 * arrays at the end of each hour.
 */
using System.Collections.Generic;
using System.Threading;
using COMETH.Data.Entree.Dis.Data_Distribution_Groupe_ECS;
using COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe_ECS_MTA;
using COMETH.Data.Sortie.Dis.Data_Distribution;
using RE2020.Extensions.Enums;
using System;
using RE2020.Extensions;
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using RE2020.Extensions.EspaceTampon;

using COMETH.Moteur.Eex.Meteo;
using COMETH.Moteur.Eex.Meteo.Climat;
using COMETH.Moteur.Cadenceur;
using COMETH.Moteur.Dis.Distribution_Groupe_ECS;

namespace COMETH.Moteur.Dis.Distribution_Intergroupe_ECS_MTA
{
    /// <summary>
    /// Keeps state between hours: Theta_Out_Prim_ECS from one Run2 call is the starting guess for
    /// the next call's iteration, and Init writes into the shared data object that Run2 reads.
    /// </summary>
    internal class COMETH_Distribution_Intergroupe_ECS_MTA : COMETH_Objet, IMoteur_Distribution_Intergroupe_ECS_MTA, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region Attributs

        public NORBEMEX_Data_Distribution_Intergroupe_ECS Data { get; set; }

        public IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection
        {
            get { return m_Dist_Second_ECS_Collection; }
            set { m_Dist_Second_ECS_Collection = value; }
        }

        public IMoteur_Distribution_Groupe_ECS_MTA_Collection Dist_Second_ECS_MTA_Collection
        {
            get { return m_Dist_Second_ECS_MTA_Collection; }
            set { m_Dist_Second_ECS_MTA_Collection = value; }
        }

        #endregion Attributs
        private IMoteur_Distribution_Groupe_ECS_Collection m_Dist_Second_ECS_Collection;
        private IMoteur_Distribution_Groupe_ECS_MTA_Collection m_Dist_Second_ECS_MTA_Collection;

        internal COMETH.Moteur.Cadenceur.COMETH_CadenceurDuProjetCourant mCadenceur;

        public COMETH_Data_Distribution_Intergroupe_ECS_MTA lCOMETH_Data_Distribution_Intergroupe_ECS_MTA;

        private double q_ECS_Mod;       // Débit de l'eau chaude sanitaire par module pour une ventilation des réseaux
        private double q_ECS;       // Débit de l'eau chaude sanitaire dans le système primaire ECS en L/h
        private double P_ECS;     // Puissance de l'eau chaude sanitaire à fournir par le système primaire ECS en W = J/s
        private double Theta_2nde;  // température de l'eau chaude sanitaire à produire
        private double P_ECS_Mod;
        private double UA_Hx_ECS_Mod;
        private double DTLM;
        private double Delta_Temperature_Entree;
        private double Delta_Temperature_Sortie;
        private double Theta_In_Prim_ECS;
        private double Theta_Out_Prim_ECS;
        private double q_Prim_ECS;
        private double Q_Prim_ECS;
        private double Temps_ECS;
        private double q_Prim_Statique_ECS;
        private double Theta_Out_Prim_Statique_ECS;
        private double Theta_In_Prim_Statique_ECS;
        private double Q_Prim_Statique_ECS;
        private double Temps_Statique;
        private double S_Echangeur_ECS;
        private double R_Echangeur_ECS;
        private double H_Echangeur_ECS;
        private double H_Tubes_ECS;
        private double H_Module;
        private double Phi_Module;
        private double Phi_Module_ECS;
        private double Phi_Module_Statique;
        private double Theta_Moyenne_ECS;
        private double Theta_Amb;
        private double Theta_Vc;
        private double Theta_H_Vc;
        private double Theta_Moyenne_Statique;
        private double q_Moyen;
        private double Theta_Out_Prim;
        private double C_Aux_Gene;
        private double C_Aux_Gene_Mod;
        private double Phi_Recup;
        private double Phi_Recup_Mod;
        private double Mod_Pertes;
        private double Mod_Circ;
        private double Q_Totale;
        private double Somme_besoins;
        private double phi_pertes_vc_gaines_MTA;
        private double phi_pertes_hvc_gaines_MTA;

        private double a;
        private double b;
        private double c;
        private double S_Module;
        /// <summary>
        /// Inner surface resistance added to the exchanger insulation resistance R_Echangeur_ECS
        /// before the exchanger conductance is formed.
        /// </summary>
        private const double Cst_Rsi = 0.13;

        private double m_Theta_ext;
        private double m_Teau;
        private E_Mode_de_calcul m_Mode_Calcul;
        private double m_T_Simul;
        private RT_Mois m_NumMois;
        private int m_NumJour;
        public double Phi_Sys_Prim_Ecs;
        public double theta_moy_prim_e;       //température moyenne du distributeur primaire des émetteurs ECS MTA °C
        public double W_aux_e;      // puissance du ou des circulateurs sur le réseau primaire un ECS W
        public double W_rechauf_e;      // puissance du ou des rechauffeurs sur le réseau primaire un ECS W
        public double phi_pertes_vc_prim_e;      //pertes en ligne sur les gaines primaires des émetteurs ECS MTA W
        public double phi_pertes_hvc_prim_e;      //pertes en ligne sur les collecteurs primaires des émetteurs ECS MTA W
        public int id_encl_e;

        #region Collaborateurs

        /// <summary>
        /// Resolved on every access from a per-thread pool, keyed by the thread id captured in the
        /// constructor.
        /// </summary>
        internal COMETH_ClimatDuProjetCourant Climat
        {
            get { return COMETH_PoolDeClimat.get_Climat(managedThreadId); }
        }

        internal COMETH_CadenceurDuProjetCourant Cadenceur
        {
            get { return COMETH_PoolDeCadenceur.get_Cadenceur(managedThreadId); }
        }
        private int managedThreadId = 0;
        private COMETH_Data_Sortie_Distribution_Intergroupe m_Data_Sortie_Distribution_Intergroupe;

        #endregion Collaborateurs
        #region interface

        // Attributs de l'interface
        public Dictionary<int, double> Rat_Bes_Gr_Ecs { get; set; }
        public Dictionary<int, double> Rat_Surf_Gr_Ecs { get; set; }
        public double Adess_e { get; set; }
        public double Sum_Agr_e { get; set; }
        public int Id_Et { get; set; }
        public List<int> List_Gr { get; set; }
        public double B2nd { get; set; }
        double IMoteur_Distribution_Intergroupe_ECS_MTA.Phi_Sys_Prim_Ecs { get { return Phi_Sys_Prim_Ecs; } }
        double IMoteur_Distribution_Intergroupe_ECS_MTA.theta_moy_prim_e { get { return theta_moy_prim_e; } }
        double IMoteur_Distribution_Intergroupe_ECS_MTA.W_aux_e { get { return W_aux_e; } }
        double IMoteur_Distribution_Intergroupe_ECS_MTA.W_rechauf_e { get { return W_rechauf_e; } }
        double IMoteur_Distribution_Intergroupe_ECS_MTA.phi_pertes_vc_prim_e { get { return phi_pertes_vc_prim_e; } }
        double IMoteur_Distribution_Intergroupe_ECS_MTA.phi_pertes_hvc_prim_e { get { return phi_pertes_hvc_prim_e; } }
        int IMoteur_Distribution_Intergroupe_ECS_MTA.id_encl_e { get { return id_encl_e; } }
        #endregion interface
        #region constructeur

        /// <summary>
        /// The input object must actually be a COMETH_Data_Distribution_Intergroupe_ECS_MTA, or the
        /// cast throws InvalidCastException.
        /// </summary>
        public COMETH_Distribution_Intergroupe_ECS_MTA(NORBEMEX_Distribution_Intergroupe_ECS_MTA aDist_Primaire_ECS, COMETH_Data_Sortie_Distribution_Intergroupe aData_Sortie_Distribution_Intergroupe) // Données d'entrée des émetteurs à placer
        {
            m_Dist_Second_ECS_Collection = new COMETH_Distribution_Groupe_ECS_Collection();
            m_Dist_Second_ECS_MTA_Collection = new COMETH_Distribution_Groupe_ECS_MTA_Collection();
            // Captured before Cadenceur is first used just below, because the Climat and Cadenceur
            // lookups depend on this id.
            managedThreadId = Thread.CurrentThread.ManagedThreadId;
            lCOMETH_Data_Distribution_Intergroupe_ECS_MTA = new COMETH_Data_Distribution_Intergroupe_ECS_MTA();
            Name = "COMETH_Distribution_Intergroupe_ECS_MTA";
            lCOMETH_Data_Distribution_Intergroupe_ECS_MTA = (COMETH_Data_Distribution_Intergroupe_ECS_MTA)aDist_Primaire_ECS;

            Copy(aDist_Primaire_ECS);

            // The end-of-hour handler is only subscribed when an output container exists, so
            // Injecte_Data_Sortie never runs with a null container.
            if (aData_Sortie_Distribution_Intergroupe != null)
            {
                Cadenceur.OnEndHour += new EventHandler(Injecte_Data_Sortie);
                m_Data_Sortie_Distribution_Intergroupe = aData_Sortie_Distribution_Intergroupe;
            }
        }

        #endregion constructeur

        #region méthodes annexes

        public void Copy(NORBEMEX_Distribution_Intergroupe_ECS_MTA aDist_Primaire_ECS)
        {
            fa = aDist_Primaire_ECS.Index;
        }

        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {
        }

        #endregion méthodes annexes

        #region Méthodes

        public void Init()
        {
            // Writes the position into the shared data object. Run2 reads it to choose the module
            // ambient temperature and whether half of the module losses and auxiliaries count as
            // recovered.
            lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Id_Position = E_Position_Module.ESPACE_CHAUFFE;
        }

        /// <summary>
        /// The climate and clock values must be read before Run2, which uses m_Theta_ext and
        /// m_Teau.
        /// </summary>
        public void Run()
        {
            m_Theta_ext = Climat.Theta_ext.Valeur;
            m_Teau = Climat.Teau.Valeur;
            m_Mode_Calcul = Climat.Mode.Valeur;
            m_T_Simul = Cadenceur.T_Simul.Valeur;
            m_NumMois = Cadenceur.IMOIS.Valeur;
            m_NumJour = Cadenceur.Jour_Mois.Valeur;
            Run2();
        }

        /// <summary>
        /// Builds one group engine for each MTA group in the input and adds it to the MTA
        /// collection. When an output container exists, each group's output block is also
        /// registered in it.
        /// </summary>
        public void Transfert_Data(NORBEMEX_Distribution_Intergroupe_ECS_MTA aDist_Primaire_ECS_MTA)
        { 
            List<NORBEMEX_Data_Distribution_Groupe_ECS_MTA> list = aDist_Primaire_ECS_MTA.Dist_Second_ECS_MTA_Collection;
            foreach (var item in list)
            {
                COMETH_Distribution_Groupe_ECS_MTA lCOMETH_Distribution_Groupe_ECS_MTA = new COMETH_Distribution_Groupe_ECS_MTA(item as COMETH_Data_Distribution_Groupe_ECS);

                m_Dist_Second_ECS_MTA_Collection.Add(lCOMETH_Distribution_Groupe_ECS_MTA);
                if (m_Data_Sortie_Distribution_Intergroupe != null)
                {
                    m_Data_Sortie_Distribution_Intergroupe.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe.Data_Sortie_Distribution_Collection.Add(lCOMETH_Distribution_Groupe_ECS_MTA.Data_Sortie_Distribution_Groupe_Ecs);
                }

            }
        }



        /// <summary>
        /// Leaves its results in Phi_Sys_Prim_Ecs, theta_moy_prim_e, W_aux_e and the two line-loss
        /// fields; all group demands it reads come from Dist_Second_ECS_Collection.
        /// </summary>
        public void Run2()
        {
            q_ECS_Mod = 0.72;       // OBLIGATOIRE poour les distributions MTA
            // The flow scales with the module count, for example 10 modules give q_ECS = 7.2.
            q_ECS = q_ECS_Mod * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Nb_Mod;
            S_Echangeur_ECS = 0.3;
            R_Echangeur_ECS = 0;

            // An insulation conductivity of zero or less leaves the exchanger with no insulation
            // resistance, only Cst_Rsi.
            if (lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Lambda_Iso_Echangeur_ECS > 0.0)
            {
                R_Echangeur_ECS = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Ep_Iso_Echangeur_ECS / lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Lambda_Iso_Echangeur_ECS;
            }

            H_Echangeur_ECS = 0;
            double denominator = Cst_Rsi + R_Echangeur_ECS;
            if (denominator != 0)
            {
                H_Echangeur_ECS = S_Echangeur_ECS / denominator;
            }

            // Tube conductance is the linear coefficient times the length; if it is zero, both
            // module-loss terms below stay zero.
            H_Tubes_ECS = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.U_ECS * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.L_ECS;

            S_Module = 0.8;
            // Module conductance is 0.8 divided by (0.26 + R_Module); for example, R_Module = 0.74
            // gives H_Module = 0.8.
            denominator = 0.26 + lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.R_Module;
            H_Module = 0;
            if (denominator != 0)
            {
                H_Module = S_Module / denominator;
            }

            Theta_Vc = 20;

            // In a heated space the module ambient is the fixed 20 °C; otherwise it is the outdoor
            // temperature. Theta_H_Vc is the outdoor temperature in both cases.
            if (lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Id_Position == E_Position_Module.ESPACE_CHAUFFE)
            {
                Theta_Amb = Theta_Vc;
                Theta_H_Vc = m_Theta_ext;
            }
            else
            {
                Theta_H_Vc = m_Theta_ext;
                Theta_Amb = Theta_H_Vc;
            }

            // CALCUL TEMPERATURE  MOYENNE EAU CHAUDE SANITAIRE

            Theta_2nde = 0;
            double numerator = 0;
            double denominateur = 0;
            Somme_besoins = 0;
            // Demand-weighted mean: groups at 55 °C with demand 2000 and 60 °C with demand 1000
            // give (110000 + 60000) / 3000 ≈ 56.67 °C.
            foreach (var item in Dist_Second_ECS_Collection)
            {
                numerator += item.theta_2nd_e * item.Phi_Sys_2nd_Ecs;
                denominateur += item.Phi_Sys_2nd_Ecs;
                Somme_besoins += item.Phi_Sys_2nd_Ecs;
            }

            if (denominateur > 0)
            {
                Theta_2nde = numerator / denominateur;
            }
           
            else
            {
               
                // With no demand the target equals the cold-water temperature, so P_ECS below is 0
                // and the standby branch is taken.
                Theta_2nde = m_Teau;
            }

            // Example: 10 modules, 55 °C target and 10 °C cold water give 1163 × 7.2 × 45 =
            // 376812, so P_ECS_Mod = 37681.2.
            P_ECS = 1163.0 * q_ECS * (Theta_2nde - m_Teau);

            //CALCUL PARAMETRES
            if (lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Nb_Mod > 0)
            {
                // With zero or negative Nb_Mod, P_ECS_Mod keeps the value it had after the
                // previous call.
                P_ECS_Mod = P_ECS / lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Nb_Mod;
            }

            if (P_ECS > 0.0)
            {
                // These fixed coefficients also raise the nominal primary inlet temperature to at
                // least 75 °C. The new value is written back to the data object, so it stays in
                // later hours.
                if (lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Statut_Donnees_Echangeur_ECS == E_Statut_Donnees_Echangeur_ECS.NORME_EN_16147)
                {
                    a = -9.5502E-07;
                    b = 0.07943663;
                    c = -407.54714;
                    lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Theta_In_Prim_Nom = Math.Max(75, lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Theta_In_Prim_Nom);
                }
                else if (lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Statut_Donnees_Echangeur_ECS == E_Statut_Donnees_Echangeur_ECS.DECLARE_PAR_LE_FABRICANT)
                {
                    // Manufacturer coefficients are reduced to 80 %; for any other status, a, b
                    // and c keep their values from the previous call.
                    a = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.a * 0.8;
                    b = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.b * 0.8;
                    c = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.c * 0.8;
                }
                // Whatever the status, the nominal inlet temperature is held at 50 °C or above.
                if (lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Theta_In_Prim_Nom < 50)
                {
                    lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Theta_In_Prim_Nom = 50;
                }

                // Exchanger UA per module is a quadratic in the module power. The log-mean
                // temperature difference the exchanger must reach is then power divided by UA.
                UA_Hx_ECS_Mod = a * Math.Pow(P_ECS_Mod, 2) + b * P_ECS_Mod + c;

                Delta_Temperature_Sortie = 1;
                DTLM = 0;
                if (UA_Hx_ECS_Mod != 0)
                {
                    DTLM = P_ECS_Mod / UA_Hx_ECS_Mod;
                }

                int itCounter = 0;
                double fonc;
                double ffonc = 0;

                Theta_In_Prim_ECS = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Theta_In_Prim_Nom;

                Delta_Temperature_Entree = Theta_In_Prim_ECS - Theta_2nde;
                // The outlet temperature difference starts from the outlet temperature left by the
                // previous call; before the first call that value is 0.
                Delta_Temperature_Sortie = Theta_Out_Prim_ECS - m_Teau;

                fonc = Calcul_Id_Fin();

                double ffoncAbs = Math.Abs(fonc);

                // Newton iteration on the outlet difference. It stops when the residual is within
                // 0.01 or after 500 passes; passes whose ratio is not positive change nothing and
                // only use up the count.
                while (itCounter < 500 && ffoncAbs > 0.01)
                {
                    double x;
                    if (Delta_Temperature_Sortie != 0)
                    {
                        x = Delta_Temperature_Entree / Delta_Temperature_Sortie;

                        if (x > 0)
                        {
                            // Derivative of the residual with respect to the outlet difference:
                            // with x = inlet difference / outlet difference, the log-mean is (in −
                            // out) / ln x, and its derivative is (x − 1 − ln x) / ln² x, here with
                            // the sign flipped.
                            ffonc = (-x + Math.Log(x) + 1) / Math.Pow(Math.Log(x), 2);
                            Delta_Temperature_Sortie = Delta_Temperature_Sortie - Calcul_Id_Fin() / ffonc;
                        }
                    }

                    itCounter = itCounter + 1;
                    fonc = Calcul_Id_Fin();
                    ffoncAbs = Math.Abs(fonc);
                }

                // The solved outlet difference is taken from the cold-water temperature, giving
                // the primary return temperature.
                Theta_Out_Prim_ECS = Delta_Temperature_Sortie + m_Teau;
            }
            else
            {
                // With no power to deliver, a fixed 5 K drop is assumed, so the primary flow below
                // becomes P_ECS / 5815.
                Theta_In_Prim_ECS = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Theta_In_Prim_Nom;
                Theta_Out_Prim_ECS = Theta_In_Prim_ECS - 5;
                UA_Hx_ECS_Mod = 0;
                Delta_Temperature_Sortie = 0;
            }

            double Var_interm = 1163.0 * (Theta_In_Prim_ECS - Theta_Out_Prim_ECS);

            if (Var_interm != 0)
            {
                q_Prim_ECS = P_ECS / Var_interm;
            }

            else
            {
                q_Prim_ECS = 0;
            }

            Temps_ECS = 0;

            // Running fraction of the hour, computed as total group demand over module power. For
            // example, a demand of 94203 against 376812 gives 0.25, which leaves 0.75 for standby.
            foreach (var item in Dist_Second_ECS_Collection)
            {
                Temps_ECS = Temps_ECS + item.Phi_Sys_2nd_Ecs;
            }

            if (P_ECS != 0)
            {
                Temps_ECS = Temps_ECS / P_ECS;
            }

            else
            {
                Temps_ECS = 0;
            }

            // A demand larger than what the modules can give in one hour stops the calculation
            // with an exception.
            if (Temps_ECS > 1.0)
            {
                throw new System.ArgumentException("Période supérieure à 1 heure", "Temps_ECS");
            }

            Q_Prim_ECS = 1163.0 * q_Prim_ECS * (Theta_In_Prim_ECS - Theta_Out_Prim_ECS) * Temps_ECS;
            // The enum's integer value is used as a multiplier: a value of 0 makes the standby
            // flow zero, and the standby outlet temperature on the next line is also zero.
            q_Prim_Statique_ECS = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.q_Maintien_Echangeur_ECS * (int)lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Is_Maintenir_Temp_Reseau * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Nb_Mod;

            Theta_In_Prim_Statique_ECS = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Theta_In_Prim_Nom;

            Theta_Out_Prim_Statique_ECS = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Theta_Out_Prim_Maintien_Echangeur_ECS * (int)lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Is_Maintenir_Temp_Reseau;

            // A zero standby outlet temperature is replaced by the inlet temperature, so the
            // standby mean temperature equals the nominal inlet.
            if (Theta_Out_Prim_Statique_ECS == 0)
            {
                Theta_Out_Prim_Statique_ECS = Theta_In_Prim_Statique_ECS;
            }

            // Q_Prim_Statique_ECS is set to zero, so standby draws reach Q_Totale only through the
            // module losses.
            Temps_Statique = 1 - Temps_ECS;
            Q_Prim_Statique_ECS = 0;

            // CALCUL PERTES MODULES

            // Pertes du module pendant la période d'ECS
            Theta_Moyenne_ECS = (Theta_In_Prim_ECS + Theta_Out_Prim_ECS) / 2;
            Phi_Module_ECS = 0;

            if (H_Echangeur_ECS != 0 && H_Tubes_ECS != 0)
            {
                // The module conductance is added to the exchanger and tubes in series. This is
                // multiplied by the gap to ambient, the module count and the running fraction.
                Phi_Module_ECS = (H_Module + 1.0 / (1.0 / H_Echangeur_ECS + 1.0 / H_Tubes_ECS)) * (Theta_Moyenne_ECS - Theta_Amb) * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Nb_Mod * Temps_ECS;
            }

            // Pertes du module pendant la période arrêt
            Theta_Moyenne_Statique = (Theta_In_Prim_Statique_ECS + Theta_Out_Prim_Statique_ECS) / 2;
            Phi_Module_Statique = 0;

            // Standby losses count only when the network is kept warm, and they are weighted by
            // the standby fraction.
            if (H_Echangeur_ECS != 0 && H_Tubes_ECS != 0 && lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Is_Maintenir_Temp_Reseau == E_Maintenir_Reseau_En_Temperature.OUI)
            {
                Phi_Module_Statique = (H_Module + 1.0 / (1.0 / H_Echangeur_ECS + 1.0 / H_Tubes_ECS)) * (Theta_Moyenne_Statique - Theta_Amb) * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Nb_Mod * Temps_Statique;
            }

            // Pertes totales des module
            Phi_Module = Phi_Module_ECS + Phi_Module_Statique;

            Q_Totale = Q_Prim_ECS + Q_Prim_Statique_ECS + Phi_Module;

            // The residual flow takes the place of a zero standby flow only after Q_Totale is
            // formed, so it affects the mean flow and mean return temperature but not Q_Totale.
            if (q_Prim_Statique_ECS == 0)
            {
                q_Prim_Statique_ECS = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.q_Resid;
            }

            // Débit d'eau moyen

            q_Moyen = q_Prim_ECS * Temps_ECS + q_Prim_Statique_ECS * Temps_Statique;

            // Mean return temperature is weighted by the running and standby flows. If both flows
            // are zero, it falls back to 5 K below the nominal inlet.
            double denominateur_temp = q_Prim_ECS + q_Prim_Statique_ECS;

            // Température départ retour moyenne
            if (denominateur_temp != 0)
            {
                Theta_Out_Prim = (Theta_Out_Prim_ECS * q_Prim_ECS + Theta_Out_Prim_Statique_ECS * q_Prim_Statique_ECS) / (denominateur_temp);
            }
            else
            {
                Theta_Out_Prim = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Theta_In_Prim_Nom - 5;
            }

            // Auxiliaires de génération

            C_Aux_Gene_Mod = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.P_Aux_Fct * Temps_ECS + lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.P_Aux_Arret * Temps_Statique;
            // Auxiliary power is time-weighted between running and standby per module, then
            // multiplied by the module count.
            C_Aux_Gene = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Nb_Mod * C_Aux_Gene_Mod;

            //  Auxiliaires récupérés 

            Phi_Recup_Mod = 0;
            if (lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Id_Position == E_Position_Module.ESPACE_CHAUFFE)
            {
                // Only modules in a heated space give back heat, counted as half of the module
                // losses plus half of the auxiliaries.
                Phi_Recup_Mod = 0.5 * (Phi_Module + C_Aux_Gene_Mod);
            }

            Phi_Recup = lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Nb_Mod * Phi_Recup_Mod;

            //  Pertes   par   évacuation   dues   à   la   régulation   instable   du   circulateur   MOD_PERTES
            Mod_Pertes = 1.0;

            //  Auxiliaires de régulation du circulateur MOD_CIRC
            Mod_Circ = 0.0;

            // Constant- and variable-speed circulators keep full modulation. Pressure-controlled
            // ones scale with the ratio r of mean flow to nominal flow: r = 0.5 gives about 0.63
            // at constant pressure and (0.25 + 0.125)^0.67 ≈ 0.52 at variable pressure. If the
            // nominal flow is zero, or for any other mode, modulation stays 0.
            switch (lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Id_Regulation_Circ)
            {
                case   E_Mode_Regulation_Circulateur.a_vitesse_constante:   
                    Mod_Circ = Mod_Pertes;
                    break;

                case   E_Mode_Regulation_Circulateur.a_vitesse_variable:
                    Mod_Circ = Mod_Pertes;
                    break;

                case   E_Mode_Regulation_Circulateur.a_pression_constante:
                    if (lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.q_Nom != 0)
                    {
                        Mod_Circ = Mod_Pertes * Math.Pow(q_Moyen / lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.q_Nom, 1.0 / 3.0 * 2);
                    }
                    break;

                case   E_Mode_Regulation_Circulateur.a_pression_variable:
                    if (lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.q_Nom != 0)
                    {
                        Mod_Circ = Mod_Pertes * Math.Pow((0.5 * (q_Moyen / lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.q_Nom) + 0.5 * Math.Pow(q_Moyen / lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.q_Nom, 2)), 0.67);
                    }
                    break;

                default:
                    break;
            }
            // The network mean temperature averages the mean return and the nominal inlet. It
            // drives every line loss below.
            theta_moy_prim_e = (Theta_Out_Prim + lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.Theta_In_Prim_Nom) / 2.0;
            //  Pertes en ligne des gaines du réseau primaire
            if (q_Moyen == 0)
            {
                phi_pertes_vc_gaines_MTA = 0;
                phi_pertes_hvc_gaines_MTA = 0;
            }
            else
            {
                // Losses are floored at 0 when the network is colder than its surroundings.
                phi_pertes_vc_gaines_MTA = Mod_Pertes * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.U_Moy_Vc * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.L_Vc_gaine_MTA * Math.Max(0, theta_moy_prim_e - Theta_Vc);
                phi_pertes_hvc_gaines_MTA = Mod_Pertes * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.U_Moy_H_Vc * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.L_H_Vc_gaine_MTA * Math.Max(0, theta_moy_prim_e - Theta_H_Vc);
            }

            // The line terms for heated and unheated spaces apply even when the mean flow is zero;
            // only the MTA duct terms are cut off then.
            phi_pertes_vc_prim_e = phi_pertes_vc_gaines_MTA + Mod_Pertes * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.U_Moy_Vc * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.L_Vc * Math.Max(0, theta_moy_prim_e - Theta_Vc);
            phi_pertes_hvc_prim_e = phi_pertes_hvc_gaines_MTA + Mod_Pertes * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.U_Moy_H_Vc * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.L_H_Vc * Math.Max(0, theta_moy_prim_e - Theta_H_Vc);

            // Auxiliaires du réseau primaire ECS, en interne au module si associé à des émetteurs
            W_aux_e = Mod_Circ * lCOMETH_Data_Distribution_Intergroupe_ECS_MTA.P_Aux;

            // The total heat asked of the primary network is module energy, module losses and both
            // line losses; recovered heat and auxiliaries are not included.
            this.Phi_Sys_Prim_Ecs = Q_Totale + phi_pertes_vc_prim_e + phi_pertes_hvc_prim_e;
        }

        /// <summary>
        /// Residual of the exchanger equation: the target log-mean difference minus the log-mean of
        /// the current inlet and outlet differences. Run2 drives it to zero.
        /// </summary>
        private double Calcul_Id_Fin()
        {
            double X = 0;

            if (Delta_Temperature_Sortie != 0)
            {
                X = Delta_Temperature_Entree / Delta_Temperature_Sortie;
            }

            if (X > 0)
            {
                X = Math.Log(X);
            }
            return DTLM - (Delta_Temperature_Entree - Delta_Temperature_Sortie) / X;
        }

        /// <summary>
        /// Writes the current hour's results into the output arrays at index T_Simul. The loss
        /// entries hold only the MTA duct terms, not the full line losses.
        /// </summary>
        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            int IT_Sim = Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Distribution_Intergroupe.O_Phi_Pertes_Vc[IT_Sim] = phi_pertes_vc_gaines_MTA;
            m_Data_Sortie_Distribution_Intergroupe.O_Phi_Pertes_Hvc[IT_Sim] = phi_pertes_hvc_gaines_MTA;
            m_Data_Sortie_Distribution_Intergroupe.O_Waux[IT_Sim] = W_aux_e;

            m_Data_Sortie_Distribution_Intergroupe.O_Theta_Depart[IT_Sim] = Theta_In_Prim_ECS;
            m_Data_Sortie_Distribution_Intergroupe.O_Theta_Retour[IT_Sim] = Theta_Out_Prim_ECS;

        }

        #endregion Méthodes


    }
}
