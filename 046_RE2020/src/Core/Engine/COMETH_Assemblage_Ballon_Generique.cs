/*
 * Simulates one hot-water storage assembly at each simulation step: one or two stratified tanks,
 * heated by a base generator and sometimes a backup generator. Generator consumption is then
 * booked to heating and hot water. The constructor turns the input data into COMETH tanks,
 * generator–exchanger pairs and thermostat regulators. It also hooks the clock's new-hour event,
 * which resets hourly totals and tank inputs, and its end-hour event, which writes outputs. Within
 * an hour, a draw method removes the demanded energy from the tanks over several iterations and
 * carries any unmet part forward. Requirement and injection methods then run the generators and
 * put their output into tank zones, and attribution methods read the results, so these calls
 * depend on running in that order.
 */
using System;
using System.Collections.Generic;
using RE2020.Core.Engine;
using RE2020.Core.Enums;
using RE2020.Core.Exceptions;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Tanks, generator pairs and thermostats sit in lists indexed by casting E_Ballon or
    /// RT_Gen_Ballon values to int, and the literal index 1 is used for the backup tank or backup
    /// generator.
    /// </summary>
    internal class COMETH_Assemblage_Ballon_Generique : COMETH_Objet
    {
        /// <summary>
        /// Shared signature of the four Attribution_Consommations_* methods: consumption goes into
        /// the two Cef accumulators, and each call adds its share to the three ref running totals.
        /// </summary>
        public delegate void DCalcul_Consommation(double aQ_req_ch, double aQ_req_ecs, RT_Consommations_Energies aQ_Cef_Ch, RT_Consommations_Energies aQ_Cef_Ecs, ref double aQ_fou, ref double aPhi_vc, ref double aQprelec);
        /// <summary>
        /// Calcul_Volume_Puise_Un_Seul_Ballon and Calcul_Volume_Puise_Deux_Ballons both match this
        /// signature, so either draw strategy can be bound to Calcul_Volume_Puise.
        /// </summary>
        public delegate void DCalcul_Volume_Puise(double aQw_req, RT_Types_Fonctionnements_Generateur Id_fonction);
        /// <summary>
        /// Returns the recoverable part of one tank's storage losses; the constructor binds it to
        /// one of the two private implementations near Calcul_Pertes.
        /// </summary>
        public delegate double D_Calcul_Pertes_Stockage_Recuperable(E_Ballon aBallon);

        #region attributs

        /// <summary>
        /// Number of identical assemblies. The per-unit draw energy is the request divided by it,
        /// and consumptions and recoverable losses are multiplied by it.
        /// </summary>
        private int m_nb_assembl;
        /// <summary>
        /// When true, the single-tank draw does not fold the previous unmet loop-reheat energy back
        /// in and skips the undersizing count. It also enables the draw branch that forces the loop
        /// to stop.
        /// </summary>
        private bool m_Is_APPOINT_SEPARE = false;
        /// <summary>
        /// Cold-water temperature, refreshed from Climat.Teau in OnNewHour and used by
        /// Calcul_Debit_ECS_Moyen.
        /// </summary>
        private double m_Theta_CW; //CWA
        /// <summary>
        /// Function that receives the whole multiposte consumption when heating and hot-water
        /// demands are both zero; set in the constructor from Id_Fou_Gen.
        /// </summary>
        private E_Fonction_Generateur m_Id_Fou_Default_mixte;
        /// <summary>
        /// Upper bound on draw iterations per call, derived in the constructor from how many tanks
        /// and generator pairs exist.
        /// </summary>
        private int m_nb_iter_vp;
        /// <summary>
        /// Volume drawn during the hour, summed over every iteration of every draw call. The
        /// thermostats receive it as vp_tot, and OnNewHour zeroes it.
        /// </summary>
        private double m_vp_tot;
        /// <summary>
        /// Running sum of drawn volume × outlet temperature; after the loop it is divided by
        /// m_vp_tot to give the volume-weighted mean drawn temperature.
        /// </summary>
        private double m_Theta_preleve;
        /// <summary>
        /// Result of Calcul_Z_max_echangeur_et_Hrest for the base exchanger.
        /// Recoit_Temperature_Echangeur_Base casts element [0] to int as a zone and passes element
        /// [1] unchanged.
        /// </summary>
        private double[] m_z_max_echangeur_et_hrest_base;
        /// <summary>
        /// Same pair for the backup exchanger. It is filled only when a second generator pair
        /// exists, so Recoit_Temperature_Echangeur_Appoint needs that case.
        /// </summary>
        private double[] m_z_max_echangeur_et_hrest_appoint;
        /// <summary>
        /// Zone where the hot-water loop return enters the tank, copied from the ECS exchanger in
        /// the constructor.
        /// </summary>
        private int m_z_retour_boucle_ECS;
        /// <summary>
        /// Chooses, in the two-tank draw, between reheating the loop from the backup tank alone or
        /// passing through both tanks.
        /// </summary>
        private bool m_Is_Retour_Boucle_Separe; //Is_Retour_Boucleseparé
        private COMETH_Matrice_Consommation m_Phi_Cef_Appoint;
        /// <summary>
        /// Energy demanded for the current draw call. When an ECS exchanger exists it is reduced by
        /// the loop reheat demand, and it is written to output as O_Qw_sto_unit_e.
        /// </summary>
        private double m_Qw_req;
        /// <summary>
        /// Energy the draw could not deliver, for all assemblies: the per-unit carry-over ×
        /// m_nb_assembl. Test_sous_dimensionnement reads it.
        /// </summary>
        private double m_Qw_report;
        /// <summary>
        /// Tank most recently updated by Calcul_Temperature_Apres_Multi_Puisage or
        /// Injection_Puissance_Fournie_2018; Injecte_Pertes_Data_Sortie records that tank's zone
        /// losses.
        /// </summary>
        private E_Ballon m_Ballon;

        #region ////Pas de temps spécifique
        /// <summary>
        /// Consecutive draw calls that left 0.001 or more undelivered; Test_sous_dimensionnement
        /// resets it to 0 as soon as one call delivers everything.
        /// </summary>
        protected int m_nb_pas_de_temps_ss_dimension;

        /// <summary>
        /// Volume drawn by the latest iteration; a zero value ends the draw loop.
        /// </summary>
        private double m_v_p_iter = 0; //V_ui_iter_prec

        /// <summary>
        /// Per-unit energy still to draw, carried into the next iteration. The loop reheat
        /// remainder is also added here, and values under 0.001 are snapped to zero so the loop can
        /// end.
        /// </summary>
        protected double m_Qw_sto_unit_report_e;    //Qw_sto_e_report
        /// <summary>
        /// Per-unit energy for the current iteration; each iteration first adds the carry-over to
        /// it and zeroes it at the end.
        /// </summary>
        protected double m_Qw_sto_unit_e = 0; //Qw_sto_unit_e
        /// <summary>
        /// Raised by an iteration to stop the draw loop: set by the separate-backup branch of the
        /// plain draw, or copied from an exchanger.
        /// </summary>
        public bool ForceArretPuisage;
        #endregion

        #region //Conditions de fonctionnement du ballon
        /// <summary>
        /// Ambient temperature from the latest Calcul_Pertes call, handed to the exchangers before
        /// each draw iteration.
        /// </summary>
        private double mTheta_amb;
        /// <summary>
        /// Outlet set-point used by the draw, set by Calcul_Conditions_Fonctionnement_ECS or
        /// Calcul_Conditions_Fonctionnement_Chauffage.
        /// </summary>
        private double mTheta_Cons_Sortie;
        /// <summary>
        /// Temperature of the water that replaces the drawn volume: cold water for hot water,
        /// heating return for heating.
        /// </summary>
        private double mTheta_Eau_Entrante;

        //ECS
        private double m_qv_aval; //qv_aval
        private double m_Theta_Retour_Ch_PREV;
        private double m_Theta_Cons_Sortie_Ch_PREV;
        private double m_qv_Ch_PREV;

        //Chauffage
        private double m_Theta_Retour_ECS_PREV;
        private double m_Theta_Cons_Sortie_ECS_PREV;
        private double m_qv_ECS_PREV;
        #endregion

        #region //Variables globales
        private double m_t_circulateurprim_PREV;
        /// <summary>
        /// Fraction of the step spent drawing, capped at 1 by Calcul_Debit_ECS_Moyen and passed to
        /// the external exchanger as circulator time.
        /// </summary>
        private double m_t_puis_Ecs;
        private double m_t_circulateurprim;
        private bool m_Is_Rechau_boucle;
        #endregion

        #region//Variables intermédiaires
        double m_Q_fou_app;
        double m_Q_fou_app_ballon;
        double m_Q_fou_base;
        double m_Q_fou_base_ballon;
        /// <summary>
        /// Generator losses into the conditioned volume, [0] base and [1] backup. They are captured
        /// when a generator runs and read by the multiposte attributions.
        /// </summary>
        private double[] m_Phi_vc_base_app;

        /// <summary>
        /// Energy delivered by each generator in the hour. Index 0 is the base and 1 the backup;
        /// OnNewHour zeroes both.
        /// </summary>
        private double[] m_Q_fou;  //On a besoin d'une variable Q_fou par ballon

        /// <summary>
        /// Energy that Injection_Puissance_Fournie_2018 puts into the tank, per generator;
        /// accumulated in Calcul_Puissance_Requise_et_Fournie_Generateur_2018.
        /// </summary>
        private double[] m_Q_fou_sto;  //On a besoin d'une variable Q_fou_sto par ballon

        /// <summary>
        /// Recoverable storage losses for the hour, summed by Calcul_Pertes. Only the base
        /// attributions add them to aPhi_vc.
        /// </summary>
        private double m_phi_perte_vc_sto;

        /// <summary>
        /// One flag per tank so that Calcul_Pertes adds each tank's losses only once per hour;
        /// OnNewHour clears them.
        /// </summary>
        private bool[] m_Pertes_Deja_Calculees;
        /// <summary>
        /// Auxiliary energy for the hour; the external exchanger's primary circulator consumption
        /// is added to it after a single-tank hot-water draw.
        /// </summary>
        private double m_Waux;
      

        #region constantes
		/// <summary>
		/// Water density × heat capacity; energy = volume × this × temperature rise. Example: 0.2
		/// of volume raised from 10 to 60 holds 0.2 × 1160.674 × 50 ≈ 11 607.
		/// </summary>
		private const double m_Rho_Cp_Eau = 1160.674;
        /// <summary>
        /// Length of one average draw; Calcul_Debit_ECS_Moyen divides count × this by 60 to get the
        /// draw fraction of the step.
        /// </summary>
        private const double m_t_un_puisage_moyen = 8;
        /// <summary>
        /// Nominal draw flow that scales qv_ef_Ecs in Calcul_Debit_ECS_Moyen.
        /// </summary>
        private const double m_qv_nom_puisage = 6;
        
        #endregion
        #endregion
        #endregion

        #region composants
        /// <summary>
        /// One tank, or two when the backup tank is fed in series from the top zone of tank 0.
        /// </summary>
        COMETH_Ballon_Stockage_Collection m_Ballon_Stockage_Collection;
        #region Generateurs
        IMoteur_Generateur m_Generateur_Base;
        IMoteur_Generateur m_Generateur_Appoint;
        #endregion
        #region Echangeur
        COMETH_Echangeur_Externe m_Echangeur_Externe_ECS;
        COMETH_Echangeur_Interne m_Echangeur_Interne_ECS;
        #endregion
        /// <summary>
        /// Generator–exchanger pairs in input order; element 0 is the base and element 1, if
        /// present, the backup.
        /// </summary>
        List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> m_Assemblage_Echangeur_Generateur_Ballon;

        /// <summary>
        /// Thermostat regulators, indexed like the generator pairs; each pair reads its zone z and
        /// its required power p_req_sto.
        /// </summary>
        List<COMETH_Gestion_Regulation_Thermostat_Ballon> m_Gestion_Regulation_Thermostat_Ballon;

        /// <summary>
        /// Created only when the input carries a heating-loop zone volume v_z;
        /// Calcul_Energie_Puise_Boucle_Chauffage_SSC needs it.
        /// </summary>
        COMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC m_Gestion_Regulation_Boucle_Chauffage_pour_SSC;

        #endregion

        #region Data
        public double V_uw_h { get; set; }
        /// <summary>
        /// Volume still owed. A partial draw scales it by the fraction of energy left, a complete
        /// draw zeroes it, and a blocked draw with Evacuation_Eaux_Grise set adds V40_h ×
        /// Corr_em_e.
        /// </summary>
        public double V_uw_h_report { get; set; }
        public bool Evacuation_Eaux_Grise { get; set; }
        public double[] V40_h { get; set; }
        public double Corr_em_e { get; set; }
        /// <summary>
        /// theta_max of the last tank read in Transfert_Data; it is also pushed into each generator
        /// pair and solar loop.
        /// </summary>
        public double m_theta_max { get; set; }
    
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }
        /// <summary>
        /// When it is 1, Calcul_Puissance_Requise_et_Fournie_Generateur_2018 runs the generator
        /// even with no hot-water demand.
        /// </summary>
        public int IdEcs_Seul { get; set; }

        #region Data Temp
        private COMETH_Data_Sortie_Assemblage_Ballon_Generique m_Data_Sortie_Assemblage_Ballon_Generique;
        #endregion

        #region Man
        double m_Qw_rechauboucle_PREV;
        #endregion
        #endregion

        /// <summary>
        /// Not assigned inside the class; both draw methods match its signature.
        /// </summary>
        public DCalcul_Volume_Puise Calcul_Volume_Puise;

        /// <summary>
        /// Not assigned inside the class; the base and appoint attribution methods match these
        /// signatures.
        /// </summary>
        public DCalcul_Consommation Attribution_Consommations_Base;
        public DCalcul_Consommation Attribution_Consommations_Appoint;

        /// <summary>
        /// The constructor binds this according to aPos_Gen; Calcul_Pertes calls it.
        /// </summary>
        public D_Calcul_Pertes_Stockage_Recuperable Calcul_Pertes_Stockage_Recuperable;


        #region properties
        public double Qw_report { get { return m_Qw_report; } }
        public COMETH_Ballon_Stockage_Collection Ballon_Stockage { get { return m_Ballon_Stockage_Collection; } }
        public List<COMETH_Gestion_Regulation_Thermostat_Ballon> Gestion_Regulation_Thermostat_Ballon { get { return m_Gestion_Regulation_Thermostat_Ballon; } }
        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get { return m_Assemblage_Echangeur_Generateur_Ballon; } }
        public COMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC Gestion_Regulation_Boucle_Chauffage_pour_SSC { get { return m_Gestion_Regulation_Boucle_Chauffage_pour_SSC; } }
        public COMETH_Echangeur_Externe Echangeur_Externe_ECS { get { return m_Echangeur_Externe_ECS; } }
        public COMETH_Echangeur_Interne Echangeur_Interne_ECS { get { return m_Echangeur_Interne_ECS; } }
        public int nb_assembl { get { return m_nb_assembl; } set { m_nb_assembl = value; } }
        public double Q_fou_app { get { return m_Q_fou_app; } }
        //Q_fou_base
        public double P_base { get { return m_Q_fou_base; } }
        //Phi_perte_vc_sto
        public double Phi_perte_vc_sto { get { return m_phi_perte_vc_sto; } }

        public double Waux { get { return m_Waux; } }

        public double Theta_CW { get => m_Theta_CW; set => m_Theta_CW = value; } //Cwa
        public bool Is_CW_Prechauffee { get; set; }
        public double Theta_Retour_Ch { get; set; }
        public double Theta_Cons_Sortie_Ch { get; set; }
        public double Theta_Retour_Ecs { get; set; }
        public double Theta_Cons_Sortie_Ecs { get; set; }
        public double qv_boucle_Ecs { get; set; }
        public double Qw_rechauboucle { get; set; }


        public double V_ef_Ecs { get; set; }
        public double qv_ef_Ecs { get; set; }

        public double qv_Ch { get; set; }
        #endregion
        public COMETH_Data_Sortie_Assemblage_Ballon_Generique Data_Sortie_Assemblage_Ballon_Generique { get => m_Data_Sortie_Assemblage_Ballon_Generique; set => m_Data_Sortie_Assemblage_Ballon_Generique = value; }

        /// <summary>
        /// Builds the assembly from the input data. It throws SimulationException for
        /// tank/generator combinations it does not handle.
        /// </summary>
        public COMETH_Assemblage_Ballon_Generique(NORBEMEX_Assemblage_Ballon aAssemblage_Ballon, COMETH_Data_Sortie_Assemblage_Ballon_Generique aData_Sortie_Assemblage_Ballon_Generique, int aPos_Gen, int aId_raccord_gnr, bool aIs_APPOINT_SEPARE = false)
        {
            gh = aAssemblage_Ballon.Index;
            Name = aAssemblage_Ballon.Name;

            m_Data_Sortie_Assemblage_Ballon_Generique = aData_Sortie_Assemblage_Ballon_Generique;
            // Outputs are written at each end of hour; the new-hour reset is subscribed inside
            // Transfert_Data.
            Cadenceur.OnEndHour += Injecte_Data_Sortie;

            Copy(aAssemblage_Ballon);

            m_Is_APPOINT_SEPARE = aIs_APPOINT_SEPARE;

            // Generator position 1 counts storage losses as recoverable (m_nb_assembl × p_e); any
            // other position counts none.
            if (aPos_Gen == 1)
                Calcul_Pertes_Stockage_Recuperable = Calcul_Pertes_Stockage_Recuperable_En_Volume_Chauffe;
            else
                Calcul_Pertes_Stockage_Recuperable = Calcul_Pertes_Stockage_Recuperable_Hors_Volume_Chauffe;

            // Any other function leaves m_Id_Fou_Default_mixte at its default enum value.
            if (aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                m_Id_Fou_Default_mixte = E_Fonction_Generateur.Chauffage;
            else if (aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                m_Id_Fou_Default_mixte = E_Fonction_Generateur.ECS;

            m_Phi_Cef_Appoint = new COMETH_Matrice_Consommation();

            // Must run before the block below, which reads the tank and generator-pair counts that
            // it fills.
            Transfert_Data(aAssemblage_Ballon, aPos_Gen, aId_raccord_gnr);
            

            #region
            // One tank with one generator gives 4 iterations. One tank with two gives floor(2 /
            // min(f_aux, 1 − f_aux)), e.g. f_aux 0.3 → floor(6.67) = 6. Two tanks give
            // floor((v0+v1)/min(v0/4, v1/4)), e.g. 200 and 100 → 300/25 = 12. Anything else, such
            // as two tanks with one generator, throws.
            if (m_Ballon_Stockage_Collection.Count == 1 && m_Assemblage_Echangeur_Generateur_Ballon.Count == 1)
                m_nb_iter_vp = 4;
            else if (m_Ballon_Stockage_Collection.Count == 1 && m_Assemblage_Echangeur_Generateur_Ballon.Count == 2)
                m_nb_iter_vp = (int)Math.Floor(2 / (Math.Min(aAssemblage_Ballon.f_aux, 1 - aAssemblage_Ballon.f_aux)));
            else if (m_Ballon_Stockage_Collection.Count == 2 && m_Assemblage_Echangeur_Generateur_Ballon.Count == 2)
                m_nb_iter_vp = (int)Math.Floor((m_Ballon_Stockage_Collection[0].v_tot + m_Ballon_Stockage_Collection[1].v_tot) / Math.Min(m_Ballon_Stockage_Collection[0].v_tot / 4, m_Ballon_Stockage_Collection[1].v_tot / 4));
            else throw new SimulationException("Assemblage ballon non pris en compte");

            #endregion

            //Stockage etc
            m_z_max_echangeur_et_hrest_base = m_Ballon_Stockage_Collection[0].Calcul_Z_max_echangeur_et_Hrest(m_Ballon_Stockage_Collection[0].hech_base,
            aAssemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z);
            // The base exchanger pair above was computed from tank 0's hech_base and the zone of
            // the first thermostat in the input data.
            m_Generateur_Base = m_Assemblage_Echangeur_Generateur_Ballon[0].Generateur_Pour_Stockage;

            // A second pair makes a backup generator and its exchanger pair; without it, both stay
            // null.
            if (m_Assemblage_Echangeur_Generateur_Ballon.Count > 1)
            {
                m_Generateur_Appoint = m_Assemblage_Echangeur_Generateur_Ballon[1].Generateur_Pour_Stockage;

                m_z_max_echangeur_et_hrest_appoint = m_Ballon_Stockage_Collection[0].Calcul_Z_max_echangeur_et_Hrest(m_Ballon_Stockage_Collection[0].hech_appoint,
                aAssemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z);
            }

            // When both exchangers exist, the external one supplies the loop return settings.
            if (Echangeur_Externe_ECS != null)
            {
                m_Is_Retour_Boucle_Separe = Echangeur_Externe_ECS.Is_Retour_Boucle_Separe;
                m_z_retour_boucle_ECS = Echangeur_Externe_ECS.z_retour_boucle;
            }
            else if (Echangeur_Interne_ECS != null)
            {
                m_Is_Retour_Boucle_Separe = Echangeur_Interne_ECS.Is_Retour_Boucle_Separe;
                m_z_retour_boucle_ECS = Echangeur_Interne_ECS.z_retour_boucle;
            }
        }  

        /// <summary>
        /// Only the assembly count is copied here.
        /// </summary>
        public void Copy(NORBEMEX_Assemblage_Ballon aAssemblage_Ballon)
        {
            m_nb_assembl = aAssemblage_Ballon.nb_assembl;
        }

        /// <summary>
        /// Transfère les data sous format propriétaire vers sous format COMETH
        /// </summary>
        private void Transfert_Data(NORBEMEX_Assemblage_Ballon aAssemblage_Ballon, int aPos_Gen, int aId_raccord_gnr)
        {
            // Subscribes the hourly reset, so the per-tank arrays created at the end of this
            // method must exist before the first hour starts.
            Cadenceur.OnNewHour += this.OnNewHour;
            m_Ballon_Stockage_Collection = new COMETH_Ballon_Stockage_Collection();

            var vBallon_Stockage_iterator = aAssemblage_Ballon.IBallon_Stockage_iterator;
            // Each input tank becomes a COMETH tank and is initialised after being added;
            // m_theta_max ends up holding the last tank's value.
            while (vBallon_Stockage_iterator.MoveNext())
            {
                var vBallon_Stockage = new COMETH_Ballon_Stockage(vBallon_Stockage_iterator.Current);
                m_theta_max = vBallon_Stockage.theta_max;
                m_Ballon_Stockage_Collection.Add(vBallon_Stockage);
                vBallon_Stockage.Init();

            }

            m_Assemblage_Echangeur_Generateur_Ballon = new List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon>();

            var vAssemblage_Echangeur_Generateur_Ballon_Iterateur = aAssemblage_Ballon.IAssemblage_Echangeur_Generateur_Ballon_Iterateur;
            var i = 0;
            // Builds one generator–exchanger pair per input entry, with its own output record
            // appended in the same order.
            while (vAssemblage_Echangeur_Generateur_Ballon_Iterateur.MoveNext())
            {
                var vData_Sortie_Generateur = new COMETH_Data_Sortie_Generateur();
                vData_Sortie_Generateur.Name = vAssemblage_Echangeur_Generateur_Ballon_Iterateur.Current.IGenerateur_ECS.Name;
                vData_Sortie_Generateur.Index = vAssemblage_Echangeur_Generateur_Ballon_Iterateur.Current.IGenerateur_ECS.Index;
                m_Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection.Add(vData_Sortie_Generateur);
                bool vRaccordBasHaut = false;
                // Index i follows the iterator, so the input collection and its iterator must list
                // the pairs in the same order.
                if (aAssemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[i].Type_Raccordement_Generateur_Ballon == RT_Raccordement_Generateur_Ballon.Piquages_Haut_Et_Bas)
                    vRaccordBasHaut = true;

                // The factory gets the tank maximum temperature, and the cast on the next line
                // assumes it returned a COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon.
                var vAssemblage_Echangeur_Generateur_Ballon = new COMETH_Fabrique_Generateur_ECS().Create_Generateur_Production_Stockage_ECS(vAssemblage_Echangeur_Generateur_Ballon_Iterateur.Current, vData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr, false, vRaccordBasHaut, m_theta_max);
                ((COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon)vAssemblage_Echangeur_Generateur_Ballon).m_theta_max = m_theta_max;
                m_Assemblage_Echangeur_Generateur_Ballon.Add(vAssemblage_Echangeur_Generateur_Ballon);


                var vGen_ECS = vAssemblage_Echangeur_Generateur_Ballon_Iterateur.Current.IGenerateur_ECS;
                // Solar loops get an extra output record; if there are several, the last one stays
                // on the assembly output.
                if (vGen_ECS is NORBEMEX_Data_Boucle_Solaire)
                {
                    var vData_Sortie_Boucle_Solaire = new COMETH_Data_Sortie_Boucle_Solaire();
                    vData_Sortie_Boucle_Solaire.Name = vAssemblage_Echangeur_Generateur_Ballon_Iterateur.Current.IGenerateur_ECS.Name;
                    vData_Sortie_Boucle_Solaire.Index = vAssemblage_Echangeur_Generateur_Ballon_Iterateur.Current.IGenerateur_ECS.Index;
                    m_Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire = vData_Sortie_Boucle_Solaire;


                    // A COMETH solar loop is linked directly to the pair just added. Any other
                    // solar loop is treated as an extension and gets a ratio accessor chosen by
                    // its generator function; an unknown function throws.
                    if (vGen_ECS is COMETH_Data_Boucle_Solaire)
                    {
                        double tmax = this.m_theta_max;
                        COMETH_Boucle_Solaire vBoucle_Solaire = (COMETH_Boucle_Solaire)m_Assemblage_Echangeur_Generateur_Ballon[m_Assemblage_Echangeur_Generateur_Ballon.Count- 1].Generateur_Pour_Stockage;
                        vBoucle_Solaire.theta_max = tmax;
                        vBoucle_Solaire.Data_Sortie_Boucle_Solaire = vData_Sortie_Boucle_Solaire;
                    }
                    else
                    {
                        vData_Sortie_Boucle_Solaire.Boucle_Solaire_Extension_Associe = this.m_Assemblage_Echangeur_Generateur_Ballon[m_Assemblage_Echangeur_Generateur_Ballon.Count - 1].Generateur_Pour_Stockage as IMoteur_Boucle_Solaire;
                        vData_Sortie_Boucle_Solaire.IsAssociatedToBoucleSolaireExtension = true;
                        RT_Types_Fonctionnements_Generateur fonction= this.m_Assemblage_Echangeur_Generateur_Ballon[m_Assemblage_Echangeur_Generateur_Ballon.Count - 1].Generateur_Pour_Stockage.Id_Fou_Gen;
                        if (fonction== RT_Types_Fonctionnements_Generateur.Chauffage)
                            vData_Sortie_Boucle_Solaire.GetRatio = vData_Sortie_Boucle_Solaire.GetRatioCh;
                        else if (fonction == RT_Types_Fonctionnements_Generateur.Refroidissement)
                            vData_Sortie_Boucle_Solaire.GetRatio = vData_Sortie_Boucle_Solaire.GetRatioFr;
                        else if (fonction == RT_Types_Fonctionnements_Generateur.ECS)
                            vData_Sortie_Boucle_Solaire.GetRatio = vData_Sortie_Boucle_Solaire.GetRatioECS;
                        else if (fonction == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                            vData_Sortie_Boucle_Solaire.GetRatio = vData_Sortie_Boucle_Solaire.GetRatioChECS;
                        else
                            throw new SimulationException("La boucle solaire ne connait pas ce mode de fonctionnement générateur");
                    }
                    // The solar output record needs the assembly count to scale its values.
                    vData_Sortie_Boucle_Solaire.nb_assembl = aAssemblage_Ballon.nb_assembl;
                }
                i++;
            }

            m_Gestion_Regulation_Thermostat_Ballon = new List<COMETH_Gestion_Regulation_Thermostat_Ballon>();
            var vGestion_Regulation_Thermostat_Ballon_iterator = aAssemblage_Ballon.IGestion_Regulation_Thermostat_Ballon_iterator;

            // Both branches build the same regulator. An extension object is created through
            // ExtensionsManager only when the input thermostat carries extension data.
            while (vGestion_Regulation_Thermostat_Ballon_iterator.MoveNext())
            {
                if(vGestion_Regulation_Thermostat_Ballon_iterator.Current is NORBEMEX_Gestion_Regulation_Thermostat_Ballon_AS_Instantane)
                {
                    IMoteur_Gestion_Regulation_Thermostat_Ballon extension = null;
                    var GestionRegulationThermostatBallonAS = vGestion_Regulation_Thermostat_Ballon_iterator.Current as NORBEMEX_Gestion_Regulation_Thermostat_Ballon_AS_Instantane;
                    if(GestionRegulationThermostatBallonAS.Data_Gestion_Regulation_Thermostat_Ballon_Extension != null)
                        extension = ExtensionsManager.AjouteGestionRegulationThermostatBallonAuMoteur(GestionRegulationThermostatBallonAS.Data_Gestion_Regulation_Thermostat_Ballon_Extension.Element);
                    m_Gestion_Regulation_Thermostat_Ballon.Add(new COMETH_Gestion_Regulation_Thermostat_Ballon(vGestion_Regulation_Thermostat_Ballon_iterator.Current,extension));
                }
                else {
                    IMoteur_Gestion_Regulation_Thermostat_Ballon extension = null;
                    var GestionRegulationThermostatBallon =vGestion_Regulation_Thermostat_Ballon_iterator.Current;
                    if(GestionRegulationThermostatBallon.Data_Gestion_Regulation_Thermostat_Ballon_Extension != null)
                        extension = ExtensionsManager.AjouteGestionRegulationThermostatBallonAuMoteur(GestionRegulationThermostatBallon.Data_Gestion_Regulation_Thermostat_Ballon_Extension.Element);
                    m_Gestion_Regulation_Thermostat_Ballon.Add(new COMETH_Gestion_Regulation_Thermostat_Ballon(vGestion_Regulation_Thermostat_Ballon_iterator.Current,extension));
                }
            }


            // The heating-loop regulator takes its optional extension from the first input
            // thermostat, when one exists and has extension data.
            if (aAssemblage_Ballon.IGestion_Regulation_Boucle_Chauffage_pour_SSC.v_z != null)
            {
                IMoteur_Gestion_Regulation_Thermostat_Ballon extension = null;
                if(aAssemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection!=null)
                {
                    if(aAssemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count>0)
                    {
                        NORBEMEX_Gestion_Regulation_Thermostat_Ballon GestionRegulationThermostatBallonAS=aAssemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0];
                        if(GestionRegulationThermostatBallonAS.Data_Gestion_Regulation_Thermostat_Ballon_Extension!=null)
                            extension = ExtensionsManager.AjouteGestionRegulationThermostatBallonAuMoteur(GestionRegulationThermostatBallonAS.Data_Gestion_Regulation_Thermostat_Ballon_Extension.Element);
                    }
                }
                m_Gestion_Regulation_Boucle_Chauffage_pour_SSC = new COMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC(aAssemblage_Ballon.IGestion_Regulation_Boucle_Chauffage_pour_SSC,extension);
            }




            //Transfert des data ballon vers Serpentin ou Echangeur

            int tz_retour_boucle_ECS = 2;

            // Cap passed to the exchangers: the first thermostat's theta_c, but never below 55 (50
            // → 55, 60 → 60). It needs at least one thermostat.
            double ttheta_cons_sortie_ecs_max = Math.Max(this.m_Gestion_Regulation_Thermostat_Ballon[0].theta_c, 55);

            // Exchangers are built only from COMETH input data; the internal exchanger also takes
            // tank 0's zone count and volumes.
            if (aAssemblage_Ballon is COMETH_Data_Assemblage_Ballon)
            {
                if (((COMETH_Data_Assemblage_Ballon)aAssemblage_Ballon).Data_Echangeur_Externe_ECS != null)
                {
                    m_Echangeur_Externe_ECS = new COMETH_Echangeur_Externe(((COMETH_Data_Assemblage_Ballon)aAssemblage_Ballon).Data_Echangeur_Externe_ECS, m_Is_APPOINT_SEPARE, ttheta_cons_sortie_ecs_max);
                }
                if (((COMETH_Data_Assemblage_Ballon)aAssemblage_Ballon).Data_Echangeur_Interne_ECS != null)
                {
                    m_Echangeur_Interne_ECS = new COMETH_Echangeur_Interne(((COMETH_Data_Assemblage_Ballon)aAssemblage_Ballon).Data_Echangeur_Interne_ECS, m_Is_APPOINT_SEPARE,
                        aAssemblage_Ballon.Ballon_Stockage_Collection[0].n_zone,
                        aAssemblage_Ballon.Ballon_Stockage_Collection[0].v_z,
                        ((COMETH_Data_Ballon_Stockage)aAssemblage_Ballon.Ballon_Stockage_Collection[0]).v_tot, ttheta_cons_sortie_ecs_max);
                }
            }

            // Index 2 of z_inj/z_p is the slot read when (int)aId_fonction − 1 equals 2. With one
            // tank both zones come from the input. With two, tank 0 draws at zone 4 and tank 1 is
            // fed at zone 1, chaining the tanks.
            if (m_Ballon_Stockage_Collection.Count < 2)
            {
                m_Ballon_Stockage_Collection[0].z_inj[tz_retour_boucle_ECS] = ((COMETH_Data_Assemblage_Ballon)aAssemblage_Ballon).zinj_ecs;
                m_Ballon_Stockage_Collection[0].z_p[tz_retour_boucle_ECS] = ((COMETH_Data_Assemblage_Ballon)aAssemblage_Ballon).zp_ecs;

            }
            else
            {
                m_Ballon_Stockage_Collection[0].z_inj[tz_retour_boucle_ECS] = ((COMETH_Data_Assemblage_Ballon)aAssemblage_Ballon).zinj_ecs;
                m_Ballon_Stockage_Collection[0].z_p[tz_retour_boucle_ECS] = 4;

                m_Ballon_Stockage_Collection[1].z_inj[tz_retour_boucle_ECS] = 1;
                m_Ballon_Stockage_Collection[1].z_p[tz_retour_boucle_ECS] = ((COMETH_Data_Assemblage_Ballon)aAssemblage_Ballon).zp_ecs;
            }

            // Two-slot arrays indexed by the cast E_Ballon or RT_Gen_Ballon value, one slot per
            // tank or generator.
            m_Pertes_Deja_Calculees = new bool[2];
            m_Phi_vc_base_app = new double[2];
            m_Q_fou_sto = new double[2];
            m_Q_fou = new double[2];
        }


        /// <summary>
        /// Methode exécutée à chaque nouvelle heure
        /// </summary>
        public void OnNewHour(object sender, EventArgs e)
        {
            #region Mise à zero des variables globales
            // Hourly accumulators are zeroed so that losses, auxiliaries, drawn volume, mean
            // temperature and delivered energy cover one hour only.
            m_phi_perte_vc_sto = 0;
            m_Waux = 0;

            m_vp_tot = 0;
            m_Theta_preleve = 0;

            m_Pertes_Deja_Calculees[0] = false;
            m_Pertes_Deja_Calculees[1] = false;

            //On recalcule Cwa à chaque nouvelle heure
            m_Theta_CW = Climat.Teau.Valeur;

            m_Phi_vc_base_app[0] = 0;
            m_Phi_vc_base_app[1] = 0;

            m_Q_fou_sto[0] = 0;
            m_Q_fou_sto[1] = 0;

            m_Q_fou[0] = 0;
            m_Q_fou[1] = 0;
            #endregion

            // Clears zone inputs (p_iz) and zone losses of each tank before the new hour's
            // injections and Calcul_Pertes.
            m_Ballon_Stockage_Collection[0].Init_Piz();
            m_Ballon_Stockage_Collection[0].Init_Pez();
            if (m_Ballon_Stockage_Collection.Count > 1) //SSC
            {
                m_Ballon_Stockage_Collection[1].Init_Piz();
                m_Ballon_Stockage_Collection[1].Init_Pez();
            }
        }

        /// <summary>
        /// Communique l'indicateur de fonctionnement ECS seul au générateur de base
        /// </summary>
        public void Communiquer_Id_Ecs_Seule()
        {
            // A hot-water-only base generator is always flagged 1; for a mixed assembly, the
            // assembly's IdEcs_Seul is passed on. The base generator must implement
            // IMoteur_Service_ECS, or the as-cast yields null.
            if (Generateur_Ballon[0].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
            { (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = 1; }

            else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
            { (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = IdEcs_Seul; }
        }


        #region Conso
        /// <summary>
        /// Attribue les consommations du générateur de base dans le cas d’un générateur monoposte.
        /// </summary>
        public void Attribution_Consommations_Base_Monoposte(double aQ_req_ch, double aQ_req_ecs,
            RT_Consommations_Energies aQ_Cef_Ch, RT_Consommations_Energies aQ_Cef_Ecs,
            ref double aQ_fou, ref double aPhi_vc,
            ref double aQprelec)
        {

            // Outputs are stored at the current simulation step index.
            int tindex = this.Cadenceur.T_Simul.Valeur;

            var vid_ener_gen = m_Generateur_Base.Id_En_Gen;

            // All consumption goes to heating when that accumulator is given, otherwise to hot
            // water, and to neither when both are null. The generator's energy carrier gets
            // Q_cons, and Electricite gets Waux_Pro, each × m_nb_assembl.
            if (aQ_Cef_Ch != null)
            {
                aQ_Cef_Ch[vid_ener_gen] += m_nb_assembl * m_Generateur_Base.Q_cons;
                aQ_Cef_Ch[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Base.Waux_Pro;
            }
            else if (aQ_Cef_Ecs != null)
            {
                aQ_Cef_Ecs[vid_ener_gen] += m_nb_assembl * m_Generateur_Base.Q_cons;
                aQ_Cef_Ecs[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Base.Waux_Pro;
            }

            // Delivered energy and losses are added without the m_nb_assembl factor. Storage
            // losses ride with the base attribution only.
            aQ_fou += m_Q_fou_base;
            aPhi_vc += (m_phi_perte_vc_sto + m_Generateur_Base.Phi_vc);
            aQprelec += m_Generateur_Base.Qprelec;

            m_Data_Sortie_Assemblage_Ballon_Generique.O_Qconsact_base[tindex] = m_Generateur_Base.Q_cons;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_Qprelec_base[tindex] = m_Generateur_Base.Qprelec;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_Waux_base[tindex] = m_Generateur_Base.Waux_Pro;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_Waux_Pro_base[tindex] = m_Generateur_Base.Waux_Pro;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_Phi_Vc_Gen_base[tindex] = m_Generateur_Base.Phi_vc;
            
            // The delivered-energy output goes to the heating or the hot-water slot according to
            // which accumulator was given.
            if (aQ_Cef_Ch != null)
                m_Data_Sortie_Assemblage_Ballon_Generique.O_Q_fou_Ch_base[tindex] = m_Q_fou_base;
            else if (aQ_Cef_Ecs != null)
                m_Data_Sortie_Assemblage_Ballon_Generique.O_Q_fou_Ecs_base[tindex] = m_Q_fou_base;
        }

        /// <summary>
        /// Attribue les consommations du générateur d'appoint dans le cas d’un générateur monoposte.
        /// </summary>
        public void Attribution_Consommations_Appoint_Monoposte(double aQ_req_ch, double aQ_req_ecs,
            RT_Consommations_Energies aQ_Cef_Ch, RT_Consommations_Energies aQ_Cef_Ecs,
            ref double aQ_fou, ref double aPhi_vc,
            ref double aQprelec)
        {

            // Mirrors the base monoposte attribution for the backup generator; storage losses are
            // left out here because the base attribution already adds them.
            int tindex = this.Cadenceur.T_Simul.Valeur;

            var vid_ener_gen = m_Generateur_Appoint.Id_En_Gen;

            if (aQ_Cef_Ch != null)
            {
                aQ_Cef_Ch[vid_ener_gen] += m_nb_assembl * m_Generateur_Appoint.Q_cons;
                aQ_Cef_Ch[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Appoint.Waux_Pro;
            }
            else if (aQ_Cef_Ecs != null)
            {
                aQ_Cef_Ecs[vid_ener_gen] += m_nb_assembl * m_Generateur_Appoint.Q_cons;
                aQ_Cef_Ecs[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Appoint.Waux_Pro;
            }

            aQ_fou += m_Q_fou_app;
            aPhi_vc += (m_Generateur_Appoint.Phi_vc);
            aQprelec += m_Generateur_Appoint.Qprelec;

            m_Data_Sortie_Assemblage_Ballon_Generique.O_Qconsact_ap[tindex] = m_Generateur_Appoint.Q_cons;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_Qprelec_appoint[tindex] = m_Generateur_Appoint.Qprelec;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_Waux_ap[tindex] = m_Generateur_Appoint.Waux_Pro;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_Waux_Pro_ap[tindex] = m_Generateur_Appoint.Waux_Pro;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_Phi_Vc_Gen_ap[tindex] = m_Generateur_Appoint.Phi_vc;

            if (aQ_Cef_Ch != null)
                m_Data_Sortie_Assemblage_Ballon_Generique.O_Q_fou_Ch_ap[tindex] = m_Q_fou_app;
            else if (aQ_Cef_Ecs != null)
                m_Data_Sortie_Assemblage_Ballon_Generique.O_Q_fou_Ecs_ap[tindex] = m_Q_fou_app;
        }
        /// <summary>
        /// Attribue les consommations du générateur de base dans le cas d’un générateur multiposte.
        /// </summary>
        public void Attribution_Consommations_Base_Multiposte(double aQ_req_ch, double aQ_req_ecs,
            RT_Consommations_Energies aQ_Cef_Ch, RT_Consommations_Energies aQ_Cef_Ecs,
            ref double aQ_fou, ref double aPhi_vc,
            ref double aQprelec)
        {
            var vid_ener_gen = m_Generateur_Base.Id_En_Gen;
            var vQ_req = aQ_req_ch + aQ_req_ecs;
            // The split follows demand shares. Example: m_nb_assembl 2, Q_cons 8, heating 3, hot
            // water 1 → hot water 2×8×1/4 = 4, heating 12. Both accumulators must be non-null.
            if (vQ_req != 0)
            {
                aQ_Cef_Ecs[vid_ener_gen] += m_nb_assembl * m_Generateur_Base.Q_cons * aQ_req_ecs / vQ_req;
                aQ_Cef_Ecs[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Base.Waux_Pro * aQ_req_ecs / vQ_req;

                aQ_Cef_Ch[vid_ener_gen] += m_nb_assembl * m_Generateur_Base.Q_cons * aQ_req_ch / vQ_req;
                aQ_Cef_Ch[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Base.Waux_Pro * aQ_req_ch / vQ_req;
            }
            else
            {
                // With no demand at all, everything goes to the default function set in the
                // constructor.
                if (m_Id_Fou_Default_mixte == E_Fonction_Generateur.Chauffage)
                {
                    aQ_Cef_Ch[vid_ener_gen] += m_nb_assembl * m_Generateur_Base.Q_cons;
                    aQ_Cef_Ch[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Base.Waux_Pro;
                }
                else
                {
                    aQ_Cef_Ecs[vid_ener_gen] += m_nb_assembl * m_Generateur_Base.Q_cons;
                    aQ_Cef_Ecs[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Base.Waux_Pro;
                }

            }

            // Uses the loss captured when the base generator last ran (m_Phi_vc_base_app[0]) plus
            // storage losses.
            aQ_fou += m_Q_fou_base;
            aPhi_vc += (m_phi_perte_vc_sto + m_Phi_vc_base_app[0]);
            aQprelec += m_Generateur_Base.Qprelec;
        }

        /// <summary>
        /// Attribue les consommations du générateur d'appoint dans le cas d’un générateur multiposte.
        /// </summary>
        public void Attribution_Consommations_Appoint_Multiposte(double aQ_req_ch, double aQ_req_ecs,
            RT_Consommations_Energies aQ_Cef_Ch, RT_Consommations_Energies aQ_Cef_Ecs,
            ref double aQ_fou, ref double aPhi_vc,
            ref double aQprelec)
        {
            // Same demand-share split as the base multiposte method, applied to the backup
            // generator.
            var vid_ener_gen = m_Generateur_Appoint.Id_En_Gen;
            var vQ_req = aQ_req_ch + aQ_req_ecs;
            if (vQ_req != 0)
            {
                aQ_Cef_Ecs[vid_ener_gen] += m_nb_assembl * m_Generateur_Appoint.Q_cons * aQ_req_ecs / vQ_req;
                aQ_Cef_Ecs[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Appoint.Waux_Pro * aQ_req_ecs / vQ_req;

                aQ_Cef_Ch[vid_ener_gen] += m_nb_assembl * m_Generateur_Appoint.Q_cons * aQ_req_ch / vQ_req;
                aQ_Cef_Ch[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Appoint.Waux_Pro * aQ_req_ch / vQ_req;
            }
            else
            {
                if (m_Id_Fou_Default_mixte == E_Fonction_Generateur.Chauffage)
                {
                    aQ_Cef_Ch[vid_ener_gen] += m_nb_assembl * m_Generateur_Appoint.Q_cons;
                    aQ_Cef_Ch[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Appoint.Waux_Pro;
                }
                else
                {
                    aQ_Cef_Ecs[vid_ener_gen] += m_nb_assembl * m_Generateur_Appoint.Q_cons;
                    aQ_Cef_Ecs[E_Id_En_Gen.Electricite] += m_nb_assembl * m_Generateur_Appoint.Waux_Pro;
                }
            }

            aQ_fou += m_Q_fou_app;
            // Backup losses come from m_Phi_vc_base_app[1]; storage losses stay with the base
            // attribution.
            aPhi_vc += m_Phi_vc_base_app[1];
            aQprelec += m_Generateur_Appoint.Qprelec;
        }
        #endregion

        #region Puisage
        /// <summary>
        /// Effectue une itération pour le calcul du volume de puisage d'un ballon.
        /// </summary>
        public void Une_Iteration_De_Puisage_Generique(double aTheta_Cons_Sortie, double aTheta_Eau_Entrant, int azp = 4, E_Ballon aPrincipal_Ou_Appoint = E_Ballon.Principal)
        {
            // Per-iteration volume cap taken from the tank's v_zone_min; zone azp is 1-based,
            // hence the −1.
            double vtheta_be_z = m_Ballon_Stockage_Collection[(int)aPrincipal_Ou_Appoint].v_zone_min;
            double vtheta_proprezone = m_Ballon_Stockage_Collection[(int)aPrincipal_Ou_Appoint].Theta_bz_iter_prec[azp - 1];
            double vQ_sto_unit_e_basetheta_cs = 0;

            m_v_p_iter = 0;
            ForceArretPuisage = false;

            // The energy left over by the previous iteration joins this one's demand.
            m_Qw_sto_unit_e += m_Qw_sto_unit_report_e;

            // A zone hotter than the set-point supplies volume = energy / (m_Rho_Cp_Eau × (zone −
            // cold water)), capped. Example: zone 60, cold 10, energy 17 410, cap 0.2 → volume
            // 0.2, leftover 17 410 − 11 607 ≈ 5 803, so V_uw_h_report is scaled by 1/3.
            if (vtheta_proprezone > aTheta_Cons_Sortie)
            {
                vQ_sto_unit_e_basetheta_cs = (m_Qw_sto_unit_e / (m_Rho_Cp_Eau * (vtheta_proprezone - Climat.Teau.Valeur)));

                m_v_p_iter = Math.Min(vQ_sto_unit_e_basetheta_cs, vtheta_be_z);

                m_Qw_sto_unit_report_e = m_Qw_sto_unit_e - m_v_p_iter * m_Rho_Cp_Eau * (vtheta_proprezone - Climat.Teau.Valeur);


                if (m_Qw_sto_unit_report_e > 0)
                {
                    V_uw_h_report = V_uw_h_report * m_Qw_sto_unit_report_e / m_Qw_sto_unit_e;
                }
                else V_uw_h_report = 0;
            }
            else if (m_Is_APPOINT_SEPARE && Climat.Teau.Valeur <= vtheta_proprezone && vtheta_proprezone <= aTheta_Cons_Sortie)
            {
                // With a separate backup and a zone between cold water and the set-point, volume
                // is sized on the set-point, the leftover on the zone temperature, and the loop is
                // told to stop.
                vQ_sto_unit_e_basetheta_cs = (m_Qw_sto_unit_e / (m_Rho_Cp_Eau * (aTheta_Cons_Sortie - Climat.Teau.Valeur)));

                m_v_p_iter = Math.Min(vQ_sto_unit_e_basetheta_cs, vtheta_be_z);

                m_Qw_sto_unit_report_e = m_Qw_sto_unit_e - m_v_p_iter * m_Rho_Cp_Eau * (vtheta_proprezone - Climat.Teau.Valeur);
                ForceArretPuisage = true;
                if (m_Qw_sto_unit_report_e > 0)
                {
                    V_uw_h_report = V_uw_h_report * m_Qw_sto_unit_report_e / m_Qw_sto_unit_e;
                }
                else V_uw_h_report = 0;
            }
            else
            {
                // Zone too cold: nothing is drawn and the whole energy is carried; with grey-water
                // evacuation, the owed volume grows by that hour's V40_h × Corr_em_e.
                m_v_p_iter = 0;
                m_Qw_sto_unit_report_e = m_Qw_sto_unit_e;

                if (Evacuation_Eaux_Grise.Equals(true))
                    V_uw_h_report += (V40_h[Cadenceur.Htsmd.Valeur] * Corr_em_e);
            }

            // Cleared so the next iteration starts from the carry-over alone.
            m_Qw_sto_unit_e = 0;

            // Tiny leftovers become zero, which is one of the loop exit conditions.
            if (m_Qw_sto_unit_report_e < 0.001)
                m_Qw_sto_unit_report_e = 0;

            // The mean-temperature sum here is weighted by the drawn zone's temperature.
            m_vp_tot += m_v_p_iter;
            m_Theta_preleve += m_v_p_iter * vtheta_proprezone;
        }

        public void Une_Iteration_De_Puisage_Generique_Echangeur_Externe(COMETH_Echangeur_Externe aEchangeur_Externe, double aTheta_Cons_Sortie, double aTheta_Eau_Entrant, double aqv_aval, double at_circulateur, int azp = 4, E_Ballon aPrincipal_Ou_Appoint = E_Ballon.Principal)
        {
            double vtheta_be_z = m_Ballon_Stockage_Collection[(int)aPrincipal_Ou_Appoint].v_zone_min;
            double vtheta_proprezone = m_Ballon_Stockage_Collection[(int)aPrincipal_Ou_Appoint].Theta_bz_iter_prec[azp - 1];

            m_v_p_iter = 0;

            ForceArretPuisage = false;

            // Energy carried from the previous iteration is added before the exchanger sizes this
            // one.
            m_Qw_sto_unit_e += m_Qw_sto_unit_report_e;

            aEchangeur_Externe.Theta_amb = mTheta_amb;

            // The exchanger runs only when there is energy to draw. It returns the leftover energy
            // and exposes the volume it took through Vp_iter.
            if (m_Qw_sto_unit_e > 0)
            {
                m_Qw_sto_unit_report_e = aEchangeur_Externe.Run_Generique(aTheta_Cons_Sortie, Climat.Teau.Valeur, vtheta_proprezone, m_Qw_sto_unit_e, vtheta_be_z, aqv_aval, at_circulateur);
                m_v_p_iter = aEchangeur_Externe.Vp_iter;

                if (m_v_p_iter > 0)
                {
                    if (m_Qw_sto_unit_report_e > 0)
                    {
                        V_uw_h_report = V_uw_h_report * m_Qw_sto_unit_report_e / m_Qw_sto_unit_e;
                    }
                    else
                        V_uw_h_report = 0;
                }
                else if (Evacuation_Eaux_Grise.Equals(true))
                    V_uw_h_report += (V40_h[Cadenceur.Htsmd.Valeur] * Corr_em_e);
            }

            // The stop flag always comes from the exchanger, even when no energy was requested.
            ForceArretPuisage = aEchangeur_Externe.ForceArretPuisage;

            m_Qw_sto_unit_e = 0;

            if (m_Qw_sto_unit_report_e < 0.001)
                m_Qw_sto_unit_report_e = 0;

            m_vp_tot += m_v_p_iter;
            // The drawn volume is weighted by the set-point rather than by a zone temperature.
            m_Theta_preleve += m_v_p_iter * aTheta_Cons_Sortie;
        }
        /// <summary>
        /// Same carry-over pattern as the external variant. The internal exchanger gets the whole
        /// zone temperature array and returns the leftover energy.
        /// </summary>
        public void Une_Iteration_De_Puisage_Generique_Echangeur_Interne(COMETH_Echangeur_Interne aEchangeur_Interne, double aTheta_Cons_Sortie, double aTheta_Eau_Entrant, double aqv_aval, E_Ballon aPrincipal_Ou_Appoint = E_Ballon.Principal)
        {
            m_v_p_iter = 0;
            ForceArretPuisage = false;

            m_Qw_sto_unit_e += m_Qw_sto_unit_report_e;
            aEchangeur_Interne.Theta_amb = mTheta_amb;

            if (m_Qw_sto_unit_e > 0)
            {
                // The internal exchanger reads every zone of the chosen tank, not one draw zone.
                m_Qw_sto_unit_report_e = aEchangeur_Interne.Run_Generique(aTheta_Cons_Sortie, Climat.Teau.Valeur, m_Ballon_Stockage_Collection[(int)aPrincipal_Ou_Appoint].Theta_bz_iter_prec, m_Qw_sto_unit_e, aqv_aval);
                m_v_p_iter = aEchangeur_Interne.Vp_iter;

                if (m_v_p_iter > 0)
                {
                    if (m_Qw_sto_unit_report_e > 0)
                    {
                        V_uw_h_report = V_uw_h_report * m_Qw_sto_unit_report_e / m_Qw_sto_unit_e;
                    }
                    else
                        V_uw_h_report = 0;
                }
                else if (Evacuation_Eaux_Grise.Equals(true))
                    V_uw_h_report += (V40_h[Cadenceur.Htsmd.Valeur] * Corr_em_e);
            }

            ForceArretPuisage = aEchangeur_Interne.ForceArretPuisage;

            m_Qw_sto_unit_e = 0;

            if (m_Qw_sto_unit_report_e < 0.001)
                m_Qw_sto_unit_report_e = 0;

            m_vp_tot += m_v_p_iter;
            // Weighted by the tank outlet temperature the exchanger reports.
            m_Theta_preleve += m_v_p_iter * aEchangeur_Interne.T_sortie_ballon_i;
        }

        private void Calcul_Conditions_Fonctionnement_ECS()
        {
            // Without an exchanger the set-point is the thermostat's theta_ecs_max and the inlet
            // is cold water.
            mTheta_Cons_Sortie = Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max;
            mTheta_Eau_Entrante = Theta_CW;
            
            if (m_Echangeur_Interne_ECS != null || m_Echangeur_Externe_ECS != null)
            {
                // Negative distribution values are rejected for exchanger-based tanks; the message
                // names the case.
                if (V_ef_Ecs < 0 || Theta_Cons_Sortie_Ecs < 0)
                    throw new SimulationException("Production_Stockage (nom: " + Name + "): les accumulateurs ECS en eau technique ne peuvent pas être utilisés en association avec des Titre V extensions dynamiques de type distribution intergroupes ECS.");

                // With an exchanger the distribution's departure temperature becomes the
                // set-point, and the mean draw flow is computed for the exchanger.
                mTheta_Cons_Sortie = Theta_Cons_Sortie_Ecs;
                Calcul_Debit_ECS_Moyen();
                m_qv_aval = qv_ef_Ecs;
            }
        }

        private void Calcul_Conditions_Fonctionnement_Chauffage()
        {
            // Heating draws use the thermostat's theta_ch_max as set-point and the heating return
            // as inlet.
            mTheta_Cons_Sortie = Gestion_Regulation_Thermostat_Ballon[0].theta_ch_max;
            mTheta_Eau_Entrante = Theta_Retour_Ch;
        }

        public void Calcul_Rechauffage_Boucle_ECS_Un_Seul_Ballon(int az_retour_boucle, E_Ballon aBallon = E_Ballon.Principal)
        {
            // Only runs with a positive loop reheat demand; it draws from zone 4 of the chosen
            // tank.
            if (Qw_rechauboucle > 0)
            {
                double vTh_z_dispo = m_Ballon_Stockage_Collection[(int)aBallon].Theta_bz_iter_prec[4 - 1];

                // Energy zone 4 can give above the loop return temperature, from zone 4 to zone 4.
                double vQ_dispo = m_Ballon_Stockage_Collection[(int)aBallon].Calcul_Q_Maximale_Dispo(Theta_Retour_Ecs, 4, 4);
                double vQprech_sto = 0;

                // Zone 4 must reach the set-point. Example: demand 2000, available 1500, zone 55,
                // return 45 → 1500 drawn, v_p = 1500/(1160.674 × 10) ≈ 0.129, 500 left over.
                if (vTh_z_dispo >= mTheta_Cons_Sortie)
                {
                    vQprech_sto = Math.Min(vQ_dispo, Qw_rechauboucle);
                    m_Ballon_Stockage_Collection[(int)aBallon].v_p = vQprech_sto / (m_Rho_Cp_Eau * (vTh_z_dispo - Theta_Retour_Ecs));
                }
                else
                {
                    m_Ballon_Stockage_Collection[(int)aBallon].v_p = 0;
                }

                // The unmet part is kept for the next draw call and also joins the current
                // carry-over, so it counts as undelivered.
                m_Qw_rechauboucle_PREV = Qw_rechauboucle - vQprech_sto;

                m_Qw_sto_unit_report_e += m_Qw_rechauboucle_PREV;

                // The tank takes back return-loop water at az_retour_boucle while drawing at zone
                // 4.
                m_Ballon_Stockage_Collection[(int)aBallon].Calcul_Temperature_Pendant_Puisage(Theta_Retour_Ecs, az_retour_boucle, 4);
            }

        }

        public void Calcul_Rechauffage_Boucle_ECS_Deux_Ballons()
        {
            if (Qw_rechauboucle > 0)
            {
                // Reheat is drawn from the backup tank; tank 0's top temperature is read before
                // any update, to feed the backup tank.
                double vTh_z_dispo = m_Ballon_Stockage_Collection[1].Theta_bz_iter_prec[4 - 1];
                double vTh_fond_base = m_Ballon_Stockage_Collection[0].Theta_bz_iter_prec[4 - 1];

                double vQ_dispo = m_Ballon_Stockage_Collection[1].Calcul_Q_Maximale_Dispo(Theta_Retour_Ecs, 4, 4);
                double vQprech_sto = 0;

                if (vTh_z_dispo >= mTheta_Cons_Sortie)
                {
                    vQprech_sto = Math.Min(vQ_dispo, Qw_rechauboucle);
                    m_Ballon_Stockage_Collection[1].v_p = vQprech_sto / (m_Rho_Cp_Eau * (vTh_z_dispo - Theta_Retour_Ecs));
                }
                else
                {
                    m_Ballon_Stockage_Collection[0].v_p = 0;
                    m_Ballon_Stockage_Collection[1].v_p = 0;
                }
                // As in the single-tank case, the unmet part is saved for the next call and added
                // to the carry-over.
                m_Qw_rechauboucle_PREV = Qw_rechauboucle - vQprech_sto;

                m_Qw_sto_unit_report_e += m_Qw_rechauboucle_PREV;

                // Both tanks are updated: tank 0 gets the loop return at zone 1, and the backup
                // tank gets tank 0's former top temperature at zone 1.
                m_Ballon_Stockage_Collection[0].Calcul_Temperature_Pendant_Puisage(Theta_Retour_Ecs, 1, 4);
                m_Ballon_Stockage_Collection[1].Calcul_Temperature_Pendant_Puisage(vTh_fond_base, 1, 4);
            }

        }


        /// <summary>
        /// Calcule le volume de puisage sur le composant ballon principal ou ballon bivalent dans le cas où l’appoint est dans le même ballon.
        /// </summary>
        public void Calcul_Volume_Puise_Un_Seul_Ballon(double aQw_req, RT_Types_Fonctionnements_Generateur aId_fonction)
        {
            // Loop reheat energy left unmet by the previous call is added back unless the backup
            // is separate; the saved remainder is then cleared.
            m_Qw_req = aQw_req;

            if (!m_Is_APPOINT_SEPARE)
                Qw_rechauboucle += m_Qw_rechauboucle_PREV;

            m_Qw_rechauboucle_PREV = 0;

            if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS)
            {
                if (m_Echangeur_Interne_ECS != null || m_Echangeur_Externe_ECS != null)
                {
                    if (Qw_rechauboucle > 0)
                    {
                        // With an ECS exchanger, loop reheat is handled after the draw, so it is
                        // taken out of the draw demand here.
                        m_Qw_req -= Qw_rechauboucle;
                    }
                }
            }

            // Energy per assembly, e.g. 3000 for 3 assemblies → 1000; the carry-over starts at
            // zero for this call.
            m_Qw_sto_unit_e = m_Qw_req / m_nb_assembl;
            m_Qw_sto_unit_report_e = 0;

            //Recalcule la Pez de l'itération précédente à partir de la température
            m_Ballon_Stockage_Collection[0].p_e_z_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].p_e_z, 0);

            //Recupérer les température de l'itération précédente

            m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].theta_z_prec, 0);
            // Regulators start from the previous step's tank losses and temperatures; a backup
            // regulator, when present, gets the same tank 0 values.
            m_Ballon_Stockage_Collection[0].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].theta_z_prec_h_2, 0);
            m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].Theta_bz_iter_prec, 0);

            if (m_Gestion_Regulation_Thermostat_Ballon.Count > 1)
            {
                m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec, 0);
                m_Ballon_Stockage_Collection[0].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec_h_2, 0);
                m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].Theta_bz_iter_prec, 0);
            }

            // Sets m_Theta_Cons_Sortie, m_Theta_Eau_Entrante and, with an exchanger, the draw flow
            // and duration.
            if (aId_fonction == RT_Types_Fonctionnements_Generateur.Chauffage)
            {
                Calcul_Conditions_Fonctionnement_Chauffage();
            }
            else
            {
                Calcul_Conditions_Fonctionnement_ECS();
            }

            int iter = 1;

            bool vFin = false;

            double theta_retour_temp_ech = -99;

            // Draw and injection zones for this function are 1-based values stored at index
            // (int)aId_fonction − 1.
            int tz_p = m_Ballon_Stockage_Collection[0].z_p[(int)aId_fonction - 1];
            int tz_inj = m_Ballon_Stockage_Collection[0].z_inj[(int)aId_fonction - 1];
            int nb_iter_vp = m_nb_iter_vp;

            // Each pass draws, updates tank 0 with the volume taken, and shares the new zone
            // temperatures with the first regulator.
            while (vFin == false)
            {
                if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS && m_Echangeur_Externe_ECS != null)
                {
                    // External exchanger: the tank is refilled at tz_inj with the exchanger's
                    // return temperature, and the iteration cap is raised to 99.
                    Une_Iteration_De_Puisage_Generique_Echangeur_Externe(m_Echangeur_Externe_ECS, mTheta_Cons_Sortie, mTheta_Eau_Entrante, m_qv_aval, m_t_puis_Ecs, tz_p);
                    theta_retour_temp_ech = m_Echangeur_Externe_ECS.T_retour_ballon;
                    m_Ballon_Stockage_Collection[0].v_p = m_v_p_iter;
                    m_Ballon_Stockage_Collection[0].Calcul_Temperature_Pendant_Puisage(theta_retour_temp_ech, tz_inj, tz_p);
                    nb_iter_vp = 99;
                }
                else if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS && m_Echangeur_Interne_ECS != null)
                {
                    // Internal exchanger: the tank loses heat between the coil's bottom and top
                    // zones instead of being refilled.
                    Une_Iteration_De_Puisage_Generique_Echangeur_Interne(m_Echangeur_Interne_ECS, mTheta_Cons_Sortie, mTheta_Eau_Entrante, m_qv_aval);

                    theta_retour_temp_ech = mTheta_Eau_Entrante;
                    m_Ballon_Stockage_Collection[0].v_p = m_v_p_iter;
                    m_Ballon_Stockage_Collection[0].Calcul_Temperature_Pendant_Echange_Thermique(m_Echangeur_Interne_ECS.mQpreleve, m_Echangeur_Interne_ECS.z_ech_bas, m_Echangeur_Interne_ECS.z_ech_haut);
                    nb_iter_vp = 99;
                }
                else
                {
                    // The plain draw uses its default zone 4 to size the volume, while the
                    // temperature update uses tz_inj and tz_p.
                    Une_Iteration_De_Puisage_Generique(mTheta_Cons_Sortie, mTheta_Eau_Entrante);

                    theta_retour_temp_ech = mTheta_Eau_Entrante;
                    m_Ballon_Stockage_Collection[0].v_p = m_v_p_iter;
                    m_Ballon_Stockage_Collection[0].Calcul_Temperature_Pendant_Puisage(theta_retour_temp_ech, tz_inj, tz_p);
                }

                m_Ballon_Stockage_Collection[0].Theta_bz_iter_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].Theta_bz_iter_prec, 0);

                // Stops when no energy is left, the cap is reached, nothing was drawn, or an
                // iteration forced the stop.
                if (m_Qw_sto_unit_report_e == 0 || iter >= nb_iter_vp || m_v_p_iter == 0 || ForceArretPuisage)
                {
                    vFin = true;
                }
                else
                {
                    iter++;
                }
            }

            // Turns the weighted sum into a mean drawn temperature; with no volume drawn it stays
            // zero.
            if (m_vp_tot > 0)
                m_Theta_preleve /= m_vp_tot;

            //Calcul de l'energie puisée par la boucle de rebouclage
            if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS)
            {
                // Loop reheat runs after the draw, from the principal tank, at the loop return
                // zone.
                if (m_Echangeur_Interne_ECS != null || m_Echangeur_Externe_ECS != null)
                {
                    if (Qw_rechauboucle > 0)
                        Calcul_Rechauffage_Boucle_ECS_Un_Seul_Ballon(m_z_retour_boucle_ECS,E_Ballon.Principal);
                }
            }


            //premières ajouts hors des CEF et reliquat
            if (m_Is_APPOINT_SEPARE && m_Echangeur_Interne_ECS != null)
                m_Qw_sto_unit_report_e += m_Echangeur_Interne_ECS.Q_nonassuree;

            // Total unmet energy: the per-unit carry-over, including any loop reheat remainder and
            // the internal exchanger's unmet energy, × m_nb_assembl.
            m_Qw_report = m_Qw_sto_unit_report_e * m_nb_assembl;


            //Calcul des consommations du circulateur y compris période de fonctionnement à froid - "Echangeur_externe_base"
            if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS && m_Echangeur_Externe_ECS != null)
            {
                // The circulator consumption is computed once per draw call and added to the
                // hourly auxiliaries.
                m_Echangeur_Externe_ECS.Calcul_Conso_Circulateur();
                m_Waux += m_Echangeur_Externe_ECS.W_circ_prim;
            }

            // With a separate backup, undersizing is not counted here.
            if (m_Is_APPOINT_SEPARE == false)
                Test_sous_dimensionnement(aId_fonction);
        }

        /// <summary>
        /// Calculer le volume puisé sur le ballon appoint.
        /// </summary>
        public void Calcul_Volume_Puise_Deux_Ballons(double aQw_req, RT_Types_Fonctionnements_Generateur aId_fonction)
        {
            m_Qw_req = aQw_req;

            // The previous loop reheat remainder is always folded back, whatever the backup
            // arrangement.
            Qw_rechauboucle += m_Qw_rechauboucle_PREV;
            m_Qw_rechauboucle_PREV = 0;

            if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS)
            {
                if (m_Echangeur_Interne_ECS != null || m_Echangeur_Externe_ECS != null)
                {
                    if (Qw_rechauboucle > 0)
                    {
                        m_Qw_req -= Qw_rechauboucle;
                    }
                }
            }

            m_Qw_sto_unit_e = m_Qw_req / m_nb_assembl;
            m_Qw_sto_unit_report_e = 0;

            //Recalcule la Pez de l'itération précédente à partir de la température
            m_Ballon_Stockage_Collection[0].p_e_z_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].p_e_z, 0);

            // Both regulators start from their own tank's previous losses and temperatures.
            m_Ballon_Stockage_Collection[1].p_e_z_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].p_e_z, 0);

            //Recupérer les température de l'itération précédente

            m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].theta_z_prec, 0);
            m_Ballon_Stockage_Collection[0].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].theta_z_prec_h_2, 0);
            m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].Theta_bz_iter_prec, 0);

            m_Ballon_Stockage_Collection[1].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec, 0);
            m_Ballon_Stockage_Collection[1].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec_h_2, 0);
            m_Ballon_Stockage_Collection[1].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].Theta_bz_iter_prec, 0);

            if (aId_fonction == RT_Types_Fonctionnements_Generateur.Chauffage)
            {
                Calcul_Conditions_Fonctionnement_Chauffage();
            }
            else
            {
                Calcul_Conditions_Fonctionnement_ECS();
            }

            int iter = 1;

            bool vFin = false;

            int nb_iter_vp = m_nb_iter_vp;

            double theta_retour_temp_ech = -99;
            // Tank 0 uses its own zones, and the backup tank's draw zone tz_p_2 sizes each
            // iteration.
            int tz_p = m_Ballon_Stockage_Collection[0].z_p[(int)aId_fonction - 1];
            int tz_inj = m_Ballon_Stockage_Collection[0].z_inj[(int)aId_fonction - 1];

            int tz_p_2 = m_Ballon_Stockage_Collection[1].z_p[(int)aId_fonction - 1];
            int tz_inj_2 = m_Ballon_Stockage_Collection[1].z_inj[(int)aId_fonction - 1];


            while (vFin == false)
            {
                if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS && m_Echangeur_Externe_ECS != null)
                {
                    // Draw is sized on the backup tank. The same volume is then pushed through
                    // tank 0, refilled with the exchanger's return water, and through the backup
                    // tank.
                    Une_Iteration_De_Puisage_Generique_Echangeur_Externe(m_Echangeur_Externe_ECS, mTheta_Cons_Sortie, mTheta_Eau_Entrante, m_qv_aval, m_t_puis_Ecs, tz_p_2, E_Ballon.Appoint);
                    theta_retour_temp_ech = m_Echangeur_Externe_ECS.T_retour_ballon;


                    m_Ballon_Stockage_Collection[0].v_p = m_v_p_iter;
                    m_Ballon_Stockage_Collection[0].Calcul_Temperature_Pendant_Puisage(theta_retour_temp_ech, tz_inj, tz_p);

                    m_Ballon_Stockage_Collection[1].v_p = m_v_p_iter;
                    // The backup tank is fed with tank 0's zone 4 temperature after tank 0 has
                    // been updated.
                    m_Ballon_Stockage_Collection[1].Calcul_Temperature_Pendant_Puisage(m_Ballon_Stockage_Collection[0].Theta_bz[4 - 1], tz_inj_2, tz_p_2);
                }
                else
                {
                    // A coil exchanger cannot serve two tanks in series; this combination throws.
                    if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS && m_Echangeur_Interne_ECS != null)
                        throw new SimulationException("Production_stockage (nom:" + Name + "): un assemblage à appoint dans un second ballon séparé n'est pas compatible avec la mise en place d'un échangeur serpentin de production ECS.");
                    else
                    {
                        // Plain draw sized on the backup tank's zone tz_p_2; the cold-water refill
                        // goes to tank 0 and its top water feeds the backup tank.
                        Une_Iteration_De_Puisage_Generique(mTheta_Cons_Sortie, mTheta_Eau_Entrante, tz_p_2, E_Ballon.Appoint);
                        theta_retour_temp_ech = mTheta_Eau_Entrante;

                        m_Ballon_Stockage_Collection[0].v_p = m_v_p_iter;
                        m_Ballon_Stockage_Collection[0].Calcul_Temperature_Pendant_Puisage(theta_retour_temp_ech, tz_inj, tz_p);

                        m_Ballon_Stockage_Collection[1].v_p = m_v_p_iter;
                        m_Ballon_Stockage_Collection[1].Calcul_Temperature_Pendant_Puisage(m_Ballon_Stockage_Collection[0].Theta_bz[4 - 1], tz_inj_2, tz_p_2);
                        m_Ballon_Stockage_Collection[0].Theta_bz_iter_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].Theta_bz_iter_prec, 0);
                        m_Ballon_Stockage_Collection[1].Theta_bz_iter_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].Theta_bz_iter_prec, 0);
                    }
                }


                // Same four exit conditions as the single-tank loop.
                if (m_Qw_sto_unit_report_e == 0 || iter >= nb_iter_vp || m_v_p_iter == 0 || ForceArretPuisage == true)
                    vFin = true;
                else
                    iter++;
            }
            if (m_vp_tot > 0)
                m_Theta_preleve /= m_vp_tot;

            //Calcul de l'energie puisée par la boucle de rebouclage
            if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS)
            {
                if (m_Echangeur_Interne_ECS != null || m_Echangeur_Externe_ECS != null)
                {
                    if (Qw_rechauboucle > 0)
                    {
                        // A separate loop return reheats from the backup tank at zone 1 only;
                        // otherwise the return passes through both tanks.
                        if (m_Is_Retour_Boucle_Separe)
                            Calcul_Rechauffage_Boucle_ECS_Un_Seul_Ballon(1, E_Ballon.Appoint);
                        else
                            Calcul_Rechauffage_Boucle_ECS_Deux_Ballons();
                    }
                }
            }

            // Unmet energy for all assemblies; the undersizing count follows unconditionally.
            m_Qw_report = m_Qw_sto_unit_report_e * m_nb_assembl;

            Test_sous_dimensionnement(aId_fonction);
        }
        #endregion

        #region Dimensionnement boucle
        /// <summary>
        /// Calcule l’énergie de chauffage "puisée" par la boucle de chauffage d’un système solaire combiné
        /// </summary>
        public void Calcul_Energie_Puise_Boucle_Chauffage_SSC(double aQreq_ch, ref double aTheta_amb)
        {
            // The heating-loop regulator sees tank 0's current zone temperatures, the heating
            // demand and the ambient temperature before computing drawn and remaining energy.
            m_Ballon_Stockage_Collection[0].Theta_bz.CopyTo(m_Gestion_Regulation_Boucle_Chauffage_pour_SSC.Theta_bz_iter_prec, 0);

            m_Gestion_Regulation_Boucle_Chauffage_pour_SSC.Q_req_ch = aQreq_ch;

            m_Gestion_Regulation_Boucle_Chauffage_pour_SSC.Theta_amb = aTheta_amb;
            m_Gestion_Regulation_Boucle_Chauffage_pour_SSC.Calcul_Energie_Puise_et_Restante();
        }

        /// <summary>
        /// Compte les pas de temps consécutifs pendant lesquels le besoin n'est pas entièrement assuré
        /// </summary>
        private void Test_sous_dimensionnement(RT_Types_Fonctionnements_Generateur Id_fonction)
        {
            // Any call that leaves less than 0.001 undelivered restarts the count from zero.
            if (m_Qw_report < 0.001)
            {
                m_nb_pas_de_temps_ss_dimension = 0;
                return;
            }
            m_nb_pas_de_temps_ss_dimension++;
        }
        #endregion

        #region Appoint distant sur même ballon

        /// <summary>
        /// Base pass: tank losses and the hour's drawn volume feed the first regulator, which
        /// computes the required power; the base pair then runs at that power.
        /// </summary>
        public void Calcul_Puissance_Requise_et_Fournie_par_la_base_Ecs(E_Ballon aBallon, double aTheta_b_moy_ech, double aRat_puiDispo)
        {
            //Recalcule la Pez de l'itération précédente à partir de la température

            m_Ballon_Stockage_Collection[(int)aBallon].p_e_z.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].p_e_z, 0);

            // The regulator needs the total volume drawn this hour, so the draw must already have
            // run.
            m_Gestion_Regulation_Thermostat_Ballon[0].vp_tot = m_vp_tot;

            m_Gestion_Regulation_Thermostat_Ballon[0].Calcul_fp_et_Puissance_Requise(true);

            // The result is kept twice: for attribution (m_Q_fou_base) and for injection into the
            // tank (m_Q_fou_base_ballon).
            m_Q_fou_base = m_Assemblage_Echangeur_Generateur_Ballon[0].Run_Ecs(m_Gestion_Regulation_Thermostat_Ballon[0].p_req_sto, aTheta_b_moy_ech, aRat_puiDispo);
            m_Phi_vc_base_app[0] = m_Assemblage_Echangeur_Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
            m_Q_fou_base_ballon = m_Q_fou_base;
        }

        /// <summary>
        /// Injection de la puissance fournie à la zone base dans le ballon
        /// </summary>
        public void Injection_Puissance_Fournie_Zone(E_Ballon aBallon, double aP_base, int Zone)
        {
            // All zone inputs are cleared first, so after this call only the given zone carries
            // power.
            m_Ballon_Stockage_Collection[(int)aBallon].Init_Piz();
            m_Ballon_Stockage_Collection[(int)aBallon].p_iz[Zone] = aP_base;
        }

        /// <summary>
        /// Injection de la puissance fournie à la zone base dans le ballon
        /// </summary>
        public void Injection_Puissance_Fournie_dans_la_base(E_Ballon aBallon)
        {
            // Places the base output at the first regulator's zone.
            Injection_Puissance_Fournie_Zone(aBallon, m_Q_fou_base_ballon, m_Gestion_Regulation_Thermostat_Ballon[0].z);
        }

        /// <summary>
        /// Calcul de la température du ballon
        /// </summary>
        public void Calcul_Temperature_Apres_Multi_Puisage(E_Ballon aBallon)
        {
            // Also remembers which tank was updated, for Injecte_Pertes_Data_Sortie.
            m_Ballon_Stockage_Collection[(int)aBallon].Calcul_Temperature_Apres_Multi_Puisage();
            m_Ballon = aBallon;
        }

        /// <summary>
        /// Après Injec+Calcul_T : Annule les pertes si le ballon appoint n'est pas existant
        /// </summary>
        public void Annule_Pertes_Appoint()
        {
            // Losses are written to output before tank 0's zone losses are cleared; reversing the
            // order would record zeros.
            Injecte_Pertes_Data_Sortie();
            m_Ballon_Stockage_Collection[0].Init_Pez();
        }

        public void Calcul_Puissance_Requise_et_Fournie_par_lappoint_Ecs(E_Ballon aBallon, double aTheta_b_moy_ech, double aRat_puiDispo)
        {
            // The base zone's input is cleared: the base pass's temperature update has already
            // applied it, and the backup pass must not apply it again.
            m_Ballon_Stockage_Collection[(int)aBallon].p_iz[m_Gestion_Regulation_Thermostat_Ballon[0].z] = 0;

            // The backup regulator reads Theta_bz, the temperatures as they stand after the base
            // pass, plus the previous-step history.
            m_Ballon_Stockage_Collection[(int)aBallon].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec_h_2, 0);
            m_Ballon_Stockage_Collection[(int)aBallon].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec, 0);
            m_Ballon_Stockage_Collection[(int)aBallon].Theta_bz.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].Theta_bz_iter_prec, 0);

            m_Gestion_Regulation_Thermostat_Ballon[1].vp_tot = m_vp_tot;
            m_Gestion_Regulation_Thermostat_Ballon[1].Calcul_fp_et_Puissance_Requise(false);

            // The backup pair runs at the power the second regulator requires; the result is kept
            // for attribution and for injection.
            m_Q_fou_app = m_Assemblage_Echangeur_Generateur_Ballon[1].Run_Ecs(m_Gestion_Regulation_Thermostat_Ballon[1].p_req_sto, aTheta_b_moy_ech, aRat_puiDispo);
            m_Phi_vc_base_app[1] = m_Assemblage_Echangeur_Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
            m_Q_fou_app_ballon = m_Q_fou_app;
        }

        public void Injection_Puissance_Fournie_dans_lappoint(E_Ballon aBallon, double aQ_fou_app)
        {
            // Adds to whatever the backup zone already holds.
            m_Ballon_Stockage_Collection[(int)aBallon].p_iz[m_Gestion_Regulation_Thermostat_Ballon[1].z] += aQ_fou_app;
        }

        public void Injection_Puissance_Fournie_dans_lappoint(E_Ballon aBallon)
        {
            // Overwrites the backup zone with the stored backup output.
            m_Ballon_Stockage_Collection[(int)aBallon].p_iz[m_Gestion_Regulation_Thermostat_Ballon[1].z] = m_Q_fou_app_ballon;
        }

        public void Calcul_Pertes(E_Ballon aBallon, double aTheta_amb)
        {
            // Computes a tank's losses once per hour; later calls in the same hour change nothing,
            // not even the ambient temperature.
            if (m_Pertes_Deja_Calculees[(int)aBallon] == false)
            {
                mTheta_amb = aTheta_amb;
                m_Ballon_Stockage_Collection[(int)aBallon].Calcul_pertes(aTheta_amb);
                m_phi_perte_vc_sto += Calcul_Pertes_Stockage_Recuperable(aBallon);
                m_Pertes_Deja_Calculees[(int)aBallon] = true;
            }
        }
        #region heritant des thermostats auparavant il avait juste nb_assembl
        /// <summary>
        /// Recoverable part = m_nb_assembl × the tank's total loss p_e.
        /// </summary>
        private double Calcul_Pertes_Stockage_Recuperable_En_Volume_Chauffe(E_Ballon aBallon)
        {
            return m_nb_assembl * m_Ballon_Stockage_Collection[(int)aBallon].p_e;
        }

        /// <summary>
        /// Losses outside the heated volume count as not recoverable.
        /// </summary>
        private double Calcul_Pertes_Stockage_Recuperable_Hors_Volume_Chauffe(E_Ballon aBallon)
        {
            return 0;
        }
        #endregion
        #endregion
        #region Appoint distant sur même ballon 2018

        public void Calcul_Puissance_Requise_et_Fournie_Generateur_2018(E_Ballon aBallon, double aQ_req_ECS, double aQ_req_CH, RT_Gen_Ballon Gen_Ballon)
        {
            // Clears this generator's zone input and gives its regulator the tank's current
            // temperatures and losses.
            m_Ballon_Stockage_Collection[(int)aBallon].p_iz[m_Gestion_Regulation_Thermostat_Ballon[(int)Gen_Ballon].z] = 0;
            m_Ballon_Stockage_Collection[(int)aBallon].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[(int)Gen_Ballon].theta_z_prec_h_2, 0);
            m_Ballon_Stockage_Collection[(int)aBallon].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[(int)Gen_Ballon].theta_z_prec, 0);
            m_Ballon_Stockage_Collection[(int)aBallon].Theta_bz.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[(int)Gen_Ballon].Theta_bz_iter_prec, 0);
            m_Ballon_Stockage_Collection[(int)aBallon].p_e_z.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[(int)Gen_Ballon].p_e_z, 0);

            // The regulator needs the hour's drawn volume to size the power.
            m_Gestion_Regulation_Thermostat_Ballon[(int)Gen_Ballon].vp_tot = m_vp_tot;


            double vTheta_z_echang = 99;

            // Index 0 uses the base flag and the base exchanger temperature; any other value uses
            // the backup ones.
            if (Gen_Ballon == 0)
            {
                m_Gestion_Regulation_Thermostat_Ballon[(int)Gen_Ballon].Calcul_fp_et_Puissance_Requise(true);
                vTheta_z_echang = Recoit_Temperature_Echangeur_Base();
            }
            else
            {
                m_Gestion_Regulation_Thermostat_Ballon[(int)Gen_Ballon].Calcul_fp_et_Puissance_Requise(false);
                vTheta_z_echang = Recoit_Temperature_Echangeur_Appoint();
            }


            double vP_generateur_ECS = m_Gestion_Regulation_Thermostat_Ballon[(int)Gen_Ballon].p_req_sto;
            double vR_fonct_ecs = 1.0;


            // The backup delivery fields are zeroed on every call, whichever generator runs.
            m_Q_fou_app = 0;
            m_Q_fou_app_ballon = 0;

            // The generator runs only with hot-water demand or when IdEcs_Seul is 1. Its output
            // adds to m_Q_fou for attribution, and m_Q_fou_sto gathers what
            // Injection_Puissance_Fournie_2018 will inject.
            if (IdEcs_Seul == 1 || aQ_req_ECS > 0)
            {
                m_Q_fou[(int)Gen_Ballon] += m_Assemblage_Echangeur_Generateur_Ballon[(int)Gen_Ballon].Run_Ecs(vP_generateur_ECS, vTheta_z_echang, vR_fonct_ecs);

                m_Q_fou_sto[(int)Gen_Ballon] += m_Q_fou[(int)Gen_Ballon];

                m_Phi_vc_base_app[(int)Gen_Ballon] = m_Assemblage_Echangeur_Generateur_Ballon[(int)Gen_Ballon].Generateur_Pour_Stockage.Phi_vc;

                vP_generateur_ECS -= m_Q_fou[(int)Gen_Ballon];
                vR_fonct_ecs -= (m_Assemblage_Echangeur_Generateur_Ballon[(int)Gen_Ballon].Generateur_Pour_Stockage as IMoteur_Service_ECS).R_fonctecs;
            }
        }

        public void Injection_Puissance_Fournie_2018(E_Ballon aBallon, RT_Gen_Ballon Gen_Ballon)
        {
            // A direct injection connection heats the tank at the regulator's theta_c and then
            // mixes and clips zone temperatures. Other exchangers clear zone inputs, add the
            // energy at the regulator's zone and recompute temperatures.
            if (((COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon)m_Assemblage_Echangeur_Generateur_Ballon[(int)Gen_Ballon]).Echangeur_Ballon is COMETH_Connexion_Injection)
            {
                double theta_decla = m_Gestion_Regulation_Thermostat_Ballon[(int)Gen_Ballon].theta_c;

                m_Ballon_Stockage_Collection[(int)aBallon].Calcul_Temperature_Apres_Injection_2018(theta_decla, m_Q_fou_sto[(int)Gen_Ballon]);
                m_Ballon_Stockage_Collection[(int)aBallon].Melange_Et_Ecrete_Temperatures();
            }
            else
            {
                m_Ballon_Stockage_Collection[(int)aBallon].Init_Piz();
                m_Ballon_Stockage_Collection[(int)aBallon].p_iz[m_Gestion_Regulation_Thermostat_Ballon[(int)Gen_Ballon].z] += m_Q_fou_sto[(int)Gen_Ballon];
                m_Ballon_Stockage_Collection[(int)aBallon].Calcul_Temperature_Apres_Multi_Puisage();

            }
            m_Ballon = aBallon;
        }

        public double Recoit_Temperature_Echangeur_Base()
        {
            // Mean tank 0 temperature over the base exchanger's height, using the zone/height pair
            // computed in the constructor.
            double vTheta_z_echang = m_Ballon_Stockage_Collection[0].Calcul_Temperature_Moyenne_Vue_Par_Un_Echangeur(m_Ballon_Stockage_Collection[0].hech_base, m_Gestion_Regulation_Thermostat_Ballon[0].z,
            (int)m_z_max_echangeur_et_hrest_base[0], m_z_max_echangeur_et_hrest_base[1]);
            return vTheta_z_echang;
        }
        public double Recoit_Temperature_Echangeur_Appoint()
        {
            // Same for the backup exchanger; it needs the backup pair built when a second
            // generator exists.
            double vTheta_z_echang = m_Ballon_Stockage_Collection[0].Calcul_Temperature_Moyenne_Vue_Par_Un_Echangeur(m_Ballon_Stockage_Collection[0].hech_appoint, m_Gestion_Regulation_Thermostat_Ballon[1].z,
            (int)m_z_max_echangeur_et_hrest_appoint[0], m_z_max_echangeur_et_hrest_appoint[1]);
            return vTheta_z_echang;
        }
        #endregion
        #region //Conditions de fonctionnement du ballon
        public void Recoit_Variables_Distribution_Chauffage(double aTheta_Retour_Ch,
                                                            double aTheta_Depart_Ch,
                                                            double aqv, double aV)
        {
            // Only the return temperature is read in this class, as the heating inlet temperature.
            Theta_Cons_Sortie_Ch = aTheta_Depart_Ch;
            Theta_Retour_Ch = aTheta_Retour_Ch;
            qv_Ch = aqv;
        }

        public void Recoit_Variables_Distribution_ECS(double aTheta_Retour_ECS,
                                                    double aTheta_Depart_ECS,
                                                    double aqv_boucle, double aVef, double aQw_rechauboucle)
        {
            // The loop reheat demand is replaced here; the draw methods later add the previous
            // remainder to it.
            Theta_Cons_Sortie_Ecs = aTheta_Depart_ECS;
            Theta_Retour_Ecs = aTheta_Retour_ECS;
            qv_boucle_Ecs = aqv_boucle;
            V_ef_Ecs = aVef;
            Qw_rechauboucle = aQw_rechauboucle;
        }
        public void Calcul_Debit_ECS_Moyen()
        {
            // Mixing ratio to reach 40 from cold water. Example: cold 10, departure 55 → 30/45 ≈
            // 0.667, so vqmin ≈ 0.032.
            double vTheta_mux = (40 - m_Theta_CW) / (Theta_Cons_Sortie_Ecs - m_Theta_CW);
            double vqmin = 0.048 * vTheta_mux;
            double vLog = 0;

            // Draw count: a positive volume gives at least 1 (0.16/0.032 → 5). A zero or negative
            // volume gives 0, so the flow and duration become 0.
            if (V_ef_Ecs > 0)
                vLog = Math.Max(1, Math.Round(V_ef_Ecs / vqmin));

            double vCoef = 1;

            qv_ef_Ecs = (0.06 * vLog * m_qv_nom_puisage * vTheta_mux);

            // Several draws are damped: with 5 draws, vCoef = 0.8/√4 = 0.4 and flow =
            // 0.06×5×6×0.667×0.4 ≈ 0.48.
            if (vLog > 1)
            {
                vCoef = 0.8 / Math.Sqrt(vLog - 1);
                qv_ef_Ecs = (0.06 * vLog * m_qv_nom_puisage * vTheta_mux) * vCoef;
            }

            // Draw fraction of the step, e.g. 5 × 8/60 × 0.4 ≈ 0.267, capped at 1.
            m_t_puis_Ecs = Math.Min(1, vLog * m_t_un_puisage_moyen / 60.0 * vCoef);
        }
        #endregion

        #region
        #region Donnée de sortie

        #region ECS
        /// <summary>
        /// End-of-hour handler: writes the hour's totals, regulator results and zone temperatures
        /// at the current step index.
        /// </summary>
        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            int tindex = Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Assemblage_Ballon_Generique.O_Qw_report[tindex] = m_Qw_report;
            // Records the demand after any loop reheat deduction, not the per-unit value.
            m_Data_Sortie_Assemblage_Ballon_Generique.O_Qw_sto_unit_e[tindex] = m_Qw_req;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_v_puise[tindex] = m_vp_tot;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_theta_preleve[tindex] = m_Theta_preleve;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_Theta_cw[tindex] = Climat.Teau.Valeur;
         
            // Row 0 holds the base regulator's required power; with two generator pairs, O_fp is
            // then overwritten by the backup regulator's value.
            m_Data_Sortie_Assemblage_Ballon_Generique.O_Q_req_sto[0, tindex] = m_Gestion_Regulation_Thermostat_Ballon[0].p_req_sto;
            m_Data_Sortie_Assemblage_Ballon_Generique.O_fp[tindex] = m_Gestion_Regulation_Thermostat_Ballon[0].F_p;

            // Solar output is recorded only when the base generator is a solar loop.
            if (m_Generateur_Base is IMoteur_Boucle_Solaire)
            {
                m_Data_Sortie_Assemblage_Ballon_Generique.O_P_sol[tindex] = ((IMoteur_Boucle_Solaire)m_Generateur_Base).p_sol;
                m_Data_Sortie_Assemblage_Ballon_Generique.O_Isr_star[tindex] = ((IMoteur_Boucle_Solaire)m_Generateur_Base).Isr_star;
            }
                

            var vBallon_Stockage = m_Ballon_Stockage_Collection[0];

            // Every zone of tank 0 is recorded; the backup tank below has 4 zones written.
            for (int i = 0; i < vBallon_Stockage.n_zone; i++)
            {
                m_Data_Sortie_Assemblage_Ballon_Generique.O_theta_bz[i, tindex] = vBallon_Stockage.Theta_bz_t[i];
            }

            if (m_Assemblage_Echangeur_Generateur_Ballon.Count == 2)
            {
                m_Data_Sortie_Assemblage_Ballon_Generique.O_Q_req_sto[1, tindex] = m_Gestion_Regulation_Thermostat_Ballon[1].p_req_sto;
                m_Data_Sortie_Assemblage_Ballon_Generique.O_fp[tindex] = m_Gestion_Regulation_Thermostat_Ballon[1].F_p;
            }

            if (m_Ballon_Stockage_Collection.Count == 2)
            {
                for (int i = 0; i < 4; i++)
                {
                    m_Data_Sortie_Assemblage_Ballon_Generique.O_theta_bz_appoint[i, tindex] = m_Ballon_Stockage_Collection[1].Theta_bz_t[i];
                }
            }
            // Recorded whatever generator setup exists; it stays zero when no backup ran.
            m_Data_Sortie_Assemblage_Ballon_Generique.O_P_ap[tindex] = m_Q_fou_app;
        }

        public void Injecte_Pertes_Data_Sortie()
        {
            // Records the four zone losses of the tank stored in m_Ballon, so that field must
            // already be set by a temperature update.
            int tindex = Cadenceur.T_Simul.Valeur;
            for (int i = 0; i < 4; i++)
            {
                m_Data_Sortie_Assemblage_Ballon_Generique.O_Pez[i, tindex] = m_Ballon_Stockage_Collection[(int)m_Ballon].p_e_z[i];
            }
        }
        #endregion
        #endregion
        #endregion
    }
}
