using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Generique;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Moteur.Gen.Generation;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012;

namespace COMETH.Moteur.Sto.Eau_Chaude
{
    public class COMETH_Assemblage_Ballon_Generique : COMETH_Objet
    {

        #region Variables privees

        int m_nb_assembl;
        bool m_Is_APPOINT_SEPARE; // Variable fonction de l'extension appoint separe
        double m_Theta_CW;
        E_Fonction_Generateur m_Id_Fou_Default_mixte;
        int m_nb_iter_vp;
        double m_vp_tot;
        double[] m_z_max_echangeur_et_hrest_base;
        double[] m_z_max_echangeur_et_hrest_appoint; // [0] -> zmax,  [1] -> hrest

        COMETH_Matrice_Consommation m_Phi_Cef_Appoint;

        double m_Qw_req;
        double m_Qw_report;
        E_Ballon m_Ballon;
        double m_v_p_iter;
        protected double m_Qw_sto_unit_report_e;//5 utilisés a priori en mono/multi eq séparé
        protected double m_Qw_sto_unit_e;// 5
        public bool ForceArretPuisage; //Force l'arret du puisage si le déstockage ne peut pas répondre au besoin - Tag #867

        double mTheta_amb;   // Temperature du local ballon;
        double m_Theta_Retour_Ch_PREV;
        double m_Theta_Cons_Sortie_Ch_PREV;
        double m_qv_Ch_PREV;
        double m_Theta_Retour_ECS_PREV;
        double m_Theta_Cons_Sortie_ECS_PREV;
        double m_qv_ECS_PREV;
        double m_Q_fou_app;
        double m_Q_fou_app_ballon;
        double m_Q_fou_base;
        double m_Q_fou_base_ballon;
        double[] m_Phi_vc_base_app;

        double m_phi_perte_vc_sto;
        bool[] m_Pertes_Deja_Calculees;

        double m_Waux;

        const double m_Rho_Cp_Eau = 1160.674; //Densité eau * cp eau en (Wh/Lc).

        COMETH_Ballon_Stockage_Collection m_Ballon_Stockage_Collection;
        IMoteur_Generateur m_Generateur_Base;
        IMoteur_Generateur m_Generateur_Appoint;
        List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> m_Assemblage_Echangeur_Generateur_Ballon;
        List<COMETH_Gestion_Regulation_Thermostat_Ballon> m_Gestion_Regulation_Thermostat_Ballon;
        COMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC m_Gestion_Regulation_Boucle_Chauffage_pour_SSC;

        COMETH_Data_Sortie_Assemblage_Ballon_Generique m_Data_Sortie_Assemblage_Ballon_Generique;

        #endregion //Variables privees

        #region Vars Proprietes

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }

        public int IdEcs_Seul { get; set; }

        public double Qw_report
        {
            get { return m_Qw_report; }

        }

        public COMETH_Ballon_Stockage_Collection Ballon_Stockage//refprop ballonStock vite fait
        {
            get { return m_Ballon_Stockage_Collection; }
        }

        public List<COMETH_Gestion_Regulation_Thermostat_Ballon> Gestion_Regulation_Thermostat_Ballon//refprop GestRagTherm
        {
            get { return m_Gestion_Regulation_Thermostat_Ballon; }
        }

        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon//refprop Genba
        {
            get { return m_Assemblage_Echangeur_Generateur_Ballon; }
        }

        public COMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC Gestion_Regulation_Boucle_Chauffage_pour_SSC
        {
            get { return m_Gestion_Regulation_Boucle_Chauffage_pour_SSC; }
        }

        public int nb_assembl //refprop nb_assembl
        {
            get { return m_nb_assembl; }
            set { m_nb_assembl = value; }
        }

        public double Q_fou_app
        {
            get { return m_Q_fou_app; }
        }

        public double P_base
        {
            get { return m_Q_fou_base; }
        }

        public double Phi_perte_vc_sto
        {
            get { return m_phi_perte_vc_sto; }
        }

        public double Waux
        {
            get { return m_Waux; }
        }

        public double Theta_CW
        {
            get { return m_Theta_CW; }
            set { m_Theta_CW = value; }

        }

        public bool Is_CW_Prechauffee { get; set; }

        public double Theta_Retour_Ch { get; set; }

        public double Theta_Cons_Sortie_Ch { get; set; }

        public double Theta_Retour_Ecs { get; set; }

        public double Theta_Cons_Sortie_Ecs { get; set; }

        public double qv_boucle_Ecs { get; set; }

        public double V_ef_Ecs { get; set; }

        public double qv_Ch { get; set; }

        public COMETH_Data_Sortie_Assemblage_Ballon_Generique Data_Sortie_Assemblage_Ballon_Generique// refpropCOMETH_Data_Sortie_Assemblage_Ballon_Generique
        {
            get { return m_Data_Sortie_Assemblage_Ballon_Generique; }
            set { m_Data_Sortie_Assemblage_Ballon_Generique = value; }
        }

        #endregion //Vars proprietes

        #region Methodes et Fonctions

        protected int m_nb_pas_de_temps_ss_dimension = 0;

        public delegate void DCalcul_Consommation(double aQ_req_ch, double aQ_req_ecs, RT_Consommations_Energies aQ_Cef_Ch, RT_Consommations_Energies aQ_Cef_Ecs, ref double aQ_fou, ref double aPhi_vc, ref double aQprelec);

        public delegate void DCalcul_Volume_Puise(double aQw_req, RT_Types_Fonctionnements_Generateur Id_fonction);

        public DCalcul_Volume_Puise Calcul_Volume_Puise;

        public DCalcul_Consommation Attribution_Consommations_Base;

        public DCalcul_Consommation Attribution_Consommations_Appoint;

        public delegate double D_Calcul_Pertes_Stockage_Recuperable(E_Ballon aBallon);
        public D_Calcul_Pertes_Stockage_Recuperable Calcul_Pertes_Stockage_Recuperable;

        public COMETH_Assemblage_Ballon_Generique(NORBEMEX_Assemblage_Ballon aAssemblage_Ballon, COMETH_Data_Sortie_Assemblage_Ballon_Generique aData_Sortie_Assemblage_Ballon_Generique, int aPos_Gen, int aId_raccord_gnr, bool aIs_APPOINT_SEPARE = false)
        {
            m_Data_Sortie_Assemblage_Ballon_Generique = aData_Sortie_Assemblage_Ballon_Generique;
            Copy(aAssemblage_Ballon);

            m_Is_APPOINT_SEPARE = aIs_APPOINT_SEPARE;

            // Storage losses count as recoverable indoors only when aPos_Gen is 1; any other
            // position uses the variant that always returns zero.
            if (aPos_Gen == 1)
                Calcul_Pertes_Stockage_Recuperable
                    = Calcul_Pertes_Stockage_Recuperable_En_Volume_Chauffe;
            else
                //return pertes nulles pour les cas où il y a recuperation hors humide
                Calcul_Pertes_Stockage_Recuperable = Calcul_Pertes_Stockage_Recuperable_Hors_Volume_Chauffe;


            // Sets the default split used by the multiposte attribution when the combined heating
            // and hot-water demand is zero: Chauffage sends everything to heating, Chauffage_ECS
            // and ECS send it to hot water. Any other Id_Fou_Gen leaves the field at its default
            // value.
            if (aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                m_Id_Fou_Default_mixte = E_Fonction_Generateur.Chauffage;
            else if (aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                m_Id_Fou_Default_mixte = E_Fonction_Generateur.ECS;

            m_Phi_Cef_Appoint = new COMETH_Matrice_Consommation();

            // Copie et attribution de variables de COMETH_assemblage_ballon_generique
            Transfert_Data(aAssemblage_Ballon, aPos_Gen, aId_raccord_gnr);

            // Nombre maximal d'iterations de puisage selon la configuration de l'assemblage
            if (m_Ballon_Stockage_Collection.Count == 1 && m_Assemblage_Echangeur_Generateur_Ballon.Count == 1)
                m_nb_iter_vp = 4;
            else if (m_Ballon_Stockage_Collection.Count == 1 && m_Assemblage_Echangeur_Generateur_Ballon.Count == 2)
                m_nb_iter_vp = (int)Math.Floor(2.0 / Math.Min(aAssemblage_Ballon.f_aux, 1.0 - aAssemblage_Ballon.f_aux));
            else if (m_Ballon_Stockage_Collection.Count == 2 && m_Assemblage_Echangeur_Generateur_Ballon.Count == 2)
                m_nb_iter_vp = (int)Math.Floor((m_Ballon_Stockage_Collection[0].v_tot + m_Ballon_Stockage_Collection[1].v_tot) / Math.Min(m_Ballon_Stockage_Collection[0].v_tot / 4.0, m_Ballon_Stockage_Collection[1].v_tot / 4.0));
            else
                throw new SimulationException("Assemblage ballon non pris en compte");

            // The cast assumes the collection is a List; Thermostats[0] must exist, and
            // Thermostats[1] must exist whenever there is a second generator.
            List<NORBEMEX_Gestion_Regulation_Thermostat_Ballon> Thermostats = aAssemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection;

            // Element [0] is the highest exchanger zone and [1] is the remaining height, both for
            // the base exchanger in the first tank; they are used later when reading the
            // exchanger's mean temperature.
            m_z_max_echangeur_et_hrest_base = m_Ballon_Stockage_Collection[0].Calcul_Z_max_echangeur_et_Hrest(m_Ballon_Stockage_Collection[0].hech_base, Thermostats[0].z);
            m_Generateur_Base = m_Assemblage_Echangeur_Generateur_Ballon[0].Generateur_Pour_Stockage;

            // A second generator is always treated as the backup heater, and its exchanger is
            // placed in the first tank.
            if (m_Assemblage_Echangeur_Generateur_Ballon.Count > 1)
            {
                m_Generateur_Appoint = m_Assemblage_Echangeur_Generateur_Ballon[1].Generateur_Pour_Stockage;
                m_z_max_echangeur_et_hrest_appoint = m_Ballon_Stockage_Collection[0].Calcul_Z_max_echangeur_et_Hrest(m_Ballon_Stockage_Collection[0].hech_appoint, Thermostats[1].z);
            }
        }

        /// <summary>
        /// Copie des donnees d'entree de l'assemblage
        /// </summary>
        /// <param name="aAssemblage_Ballon"></param>
        public void Copy(NORBEMEX_Assemblage_Ballon aAssemblage_Ballon)
        {
            m_nb_assembl = aAssemblage_Ballon.nb_assembl;
        }

        /// <summary>
        /// Creation des ballons, des generateurs et des regulations de l'assemblage
        /// </summary>
        /// <param name="aAssemblage_Ballon"></param>
        /// <param name="aPos_Gen"></param>
        /// <param name="aId_raccord_gnr"></param>
        private void Transfert_Data(NORBEMEX_Assemblage_Ballon aAssemblage_Ballon, int aPos_Gen, int aId_raccord_gnr)
        {
            // Subscribes to the hourly tick so that hourly totals are reset; the handler uses
            // m_Pertes_Deja_Calculees and m_Phi_vc_base_app, which are allocated at the end of
            // this method.
            Cadenceur.OnNewHour += new EventHandler(OnNewHour);

            //Ballons de stockage
            m_Ballon_Stockage_Collection = new COMETH_Ballon_Stockage_Collection();
            IEnumerator<NORBEMEX_Data_Ballon_Stockage> Ballon_Iterateur = aAssemblage_Ballon.IBallon_Stockage_iterator;
            while (Ballon_Iterateur.MoveNext())
            {
                COMETH_Ballon_Stockage Ballon = new COMETH_Ballon_Stockage(Ballon_Iterateur.Current);
                m_Ballon_Stockage_Collection.Add(Ballon);
                // Init runs after Add, so the tank is already in the collection when it
                // initializes.
                Ballon.Init();
            }

            //Generateurs et echangeurs
            m_Assemblage_Echangeur_Generateur_Ballon = new List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon>();
            IEnumerator<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Echangeur_Iterateur = aAssemblage_Ballon.IAssemblage_Echangeur_Generateur_Ballon_Iterateur;
            while (Echangeur_Iterateur.MoveNext())
            {
                NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon Data_Echangeur = Echangeur_Iterateur.Current;

                COMETH_Data_Sortie_Generateur Data_Sortie_Generateur = new COMETH_Data_Sortie_Generateur();
                Data_Sortie_Generateur.Name = Data_Echangeur.IGenerateur_ECS.Name;
                Data_Sortie_Generateur.Index = Data_Echangeur.IGenerateur_ECS.Index;
                // A generator's output record is added in the same order as its engine object, so
                // index i in both lists refers to the same generator.
                m_Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection.Add(Data_Sortie_Generateur);

                IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon Assemblage = new COMETH_Fabrique_Generateur_ECS().Create_Generateur_Production_Stockage_ECS(Data_Echangeur, Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr, false, false);
                m_Assemblage_Echangeur_Generateur_Ballon.Add(Assemblage);

                if (Data_Echangeur.IGenerateur_ECS is NORBEMEX_Data_Boucle_Solaire)
                {
                    COMETH_Data_Sortie_Boucle_Solaire Data_Sortie_BS = new COMETH_Data_Sortie_Boucle_Solaire();
                    Data_Sortie_BS.Name = Data_Echangeur.IGenerateur_ECS.Name;
                    Data_Sortie_BS.Index = Data_Echangeur.IGenerateur_ECS.Index;
                    m_Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire = Data_Sortie_BS;

                    // Takes the generator just added, which is the one tied to this solar loop.
                    IMoteur_Generateur Generateur = m_Assemblage_Echangeur_Generateur_Ballon[m_Assemblage_Echangeur_Generateur_Ballon.Count - 1].Generateur_Pour_Stockage;

                    // A plain solar loop gets the output record directly. Any other solar-loop
                    // data is treated as an extension, and the ratio getter is chosen from the
                    // generator's operating mode.
                    if (Data_Echangeur.IGenerateur_ECS is COMETH_Data_Boucle_Solaire)
                        ((COMETH_Boucle_Solaire)Generateur).Data_Sortie_Boucle_Solaire = Data_Sortie_BS;
                    else
                    {
                        Data_Sortie_BS.Boucle_Solaire_Extension_Associe = Generateur as IMoteur_Boucle_Solaire;
                        Data_Sortie_BS.IsAssociatedToBoucleSolaireExtension = true;

                        RT_Types_Fonctionnements_Generateur Id_Fou = Generateur.Id_Fou_Gen;
                        if (Id_Fou == RT_Types_Fonctionnements_Generateur.Chauffage)
                            Data_Sortie_BS.GetRatio = Data_Sortie_BS.GetRatioCh;
                        else if (Id_Fou == RT_Types_Fonctionnements_Generateur.Refroidissement)
                            Data_Sortie_BS.GetRatio = Data_Sortie_BS.GetRatioFr;
                        else if (Id_Fou == RT_Types_Fonctionnements_Generateur.ECS)
                            Data_Sortie_BS.GetRatio = Data_Sortie_BS.GetRatioECS;
                        else if (Id_Fou == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                            Data_Sortie_BS.GetRatio = Data_Sortie_BS.GetRatioChECS;
                        else
                            throw new SimulationException("La boucle solaire ne connait pas ce mode de fonctionnement générateur");
                    }
                    // Data_Sortie_Boucle_Solaire holds a single record, so when more than one
                    // solar loop is present the last one overwrites the earlier ones.
                    Data_Sortie_BS.nb_assembl = aAssemblage_Ballon.nb_assembl;
                }
            }

            //Zones d'injection et de puisage pour l'ECS
            int Id_ECS = 2;
            // The as-cast gives null for any other implementation, and the next line would then
            // throw.
            COMETH_Data_Assemblage_Ballon Data_Assemblage = aAssemblage_Ballon as COMETH_Data_Assemblage_Ballon;
            m_Ballon_Stockage_Collection[0].z_inj[Id_ECS] = Data_Assemblage.zinj_ecs;
            m_Ballon_Stockage_Collection[0].z_p[Id_ECS] = Data_Assemblage.zp_ecs;
            if (m_Ballon_Stockage_Collection.Count >= 2)
            {
                m_Ballon_Stockage_Collection[1].z_inj[Id_ECS] = Data_Assemblage.zinj_ecs;
                m_Ballon_Stockage_Collection[1].z_p[Id_ECS] = Data_Assemblage.zp_ecs;
            }

            //Regulations par thermostat
            m_Gestion_Regulation_Thermostat_Ballon = new List<COMETH_Gestion_Regulation_Thermostat_Ballon>();
            IEnumerator<NORBEMEX_Gestion_Regulation_Thermostat_Ballon> Thermostat_Iterateur = aAssemblage_Ballon.IGestion_Regulation_Thermostat_Ballon_iterator;
            while (Thermostat_Iterateur.MoveNext())
            {
                IMoteur_Gestion_Regulation_Thermostat_Ballon Thermostat_Extension = null;
                // The instantaneous backup thermostat type is checked first; both branches attach
                // the optional extension in the same way.
                if (Thermostat_Iterateur.Current is NORBEMEX_Gestion_Regulation_Thermostat_Ballon_AS_Instantane)
                {
                    NORBEMEX_Gestion_Regulation_Thermostat_Ballon_AS_Instantane Thermostat_AS = Thermostat_Iterateur.Current as NORBEMEX_Gestion_Regulation_Thermostat_Ballon_AS_Instantane;
                    if (Thermostat_AS.Data_Gestion_Regulation_Thermostat_Ballon_Extension != null)
                        Thermostat_Extension = ExtensionsManager.AjouteGestionRegulationThermostatBallonAuMoteur(Thermostat_AS.Data_Gestion_Regulation_Thermostat_Ballon_Extension.Element);
                }
                else
                {
                    NORBEMEX_Gestion_Regulation_Thermostat_Ballon Thermostat = Thermostat_Iterateur.Current;
                    if (Thermostat.Data_Gestion_Regulation_Thermostat_Ballon_Extension != null)
                        Thermostat_Extension = ExtensionsManager.AjouteGestionRegulationThermostatBallonAuMoteur(Thermostat.Data_Gestion_Regulation_Thermostat_Ballon_Extension.Element);
                }
                m_Gestion_Regulation_Thermostat_Ballon.Add(new COMETH_Gestion_Regulation_Thermostat_Ballon(Thermostat_Iterateur.Current, Thermostat_Extension));
            }

            //Regulation de la boucle de chauffage pour SSC
            if (aAssemblage_Ballon.IGestion_Regulation_Boucle_Chauffage_pour_SSC.v_z != null)
            {
                IMoteur_Gestion_Regulation_Thermostat_Ballon SSC_Extension = null;
                List<NORBEMEX_Gestion_Regulation_Thermostat_Ballon> Thermostats = aAssemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection;
                if (Thermostats != null && Thermostats.Count > 0)
                {
                    NORBEMEX_Gestion_Regulation_Thermostat_Ballon Thermostat = Thermostats[0];
                    if (Thermostat.Data_Gestion_Regulation_Thermostat_Ballon_Extension != null)
                        SSC_Extension = ExtensionsManager.AjouteGestionRegulationThermostatBallonAuMoteur(Thermostat.Data_Gestion_Regulation_Thermostat_Ballon_Extension.Element);
                }
                m_Gestion_Regulation_Boucle_Chauffage_pour_SSC = new COMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC(aAssemblage_Ballon.IGestion_Regulation_Boucle_Chauffage_pour_SSC, SSC_Extension);
            }

            // Slot 0 is the main tank or base and slot 1 is the secondary tank or backup; these
            // slots are indexed by E_Ballon and by generator position.
            m_Pertes_Deja_Calculees = new bool[2];
            m_Phi_vc_base_app = new double[2];
        }

        /// <summary>
        /// Reinitialisation des grandeurs horaires
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void OnNewHour(object sender, EventArgs e)
        {
            m_phi_perte_vc_sto = 0.0;
            m_Waux = 0.0;
            m_vp_tot = 0.0;
            m_Pertes_Deja_Calculees[0] = false;
            m_Pertes_Deja_Calculees[1] = false;
            // Cold-water temperature is refreshed every hour from the climate data and overwrites
            // any value set through Theta_CW.
            m_Theta_CW = Climat.Teau.Valeur;
            m_Phi_vc_base_app[0] = 0.0;
            m_Phi_vc_base_app[1] = 0.0;
        }

        /// <summary>
        /// Transmet au generateur de base s'il produit uniquement de l'ECS
        /// </summary>
        public void Communiquer_Id_Ecs_Seule()
        {
            // A base generator that supplies hot water only is always flagged 1. For a combined
            // assembly the flag set from outside is passed on. In any other case the flag is left
            // unchanged.
            if (Generateur_Ballon[0].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = 1;
            else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = IdEcs_Seul;
        }

        /// <summary>
        /// Calcul les consommations et pertes si 1 seul generateur
        /// </summary>
        /// <param name="aQ_req_ch"></param>
        /// <param name="aQ_req_ecs"></param>
        /// <param name="aQ_Cef_Ch"></param>
        /// <param name="aQ_Cef_Ecs"></param>
        /// <param name="aQ_fou"></param>
        /// <param name="aPhi_vc"></param>
        /// <param name="aQprelec"></param>
        public void Attribution_Consommations_Base_Monoposte(double aQ_req_ch, double aQ_req_ecs, RT_Consommations_Energies aQ_Cef_Ch, RT_Consommations_Energies aQ_Cef_Ecs, ref double aQ_fou, ref double aPhi_vc, ref double aQprelec)
        {
            // Monoposte: all consumption goes to whichever demand record is not null, with heating
            // checked first; if both records are null nothing is booked, but output and losses are
            // still added.
            var Id_En = m_Generateur_Base.Id_En_Gen;
            if (aQ_Cef_Ch != null)
            {
                aQ_Cef_Ch[Id_En] += (m_nb_assembl * m_Generateur_Base.Q_cons);
                aQ_Cef_Ch[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Base.Waux_Pro);
            }
            else if (aQ_Cef_Ecs != null)
            {
                aQ_Cef_Ecs[Id_En] += (m_nb_assembl * m_Generateur_Base.Q_cons);
                aQ_Cef_Ecs[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Base.Waux_Pro);
            }

            aQ_fou += m_Q_fou_base;
            // The tank's recoverable loss is booked here with the base only, so it is never
            // counted twice with the backup.
            aPhi_vc += (m_phi_perte_vc_sto + m_Generateur_Base.Phi_vc);

            aQprelec += m_Generateur_Base.Qprelec;
        }

        /// <summary>
        /// Calcul les consommations et pertes si 1 seul generateur
        /// </summary>
        /// <param name="aQ_req_ch"></param>
        /// <param name="aQ_req_ecs"></param>
        /// <param name="aQ_Cef_Ch"></param>
        /// <param name="aQ_Cef_Ecs"></param>
        /// <param name="aQ_fou"></param>
        /// <param name="aPhi_vc"></param>
        /// <param name="aQprelec"></param>
        public void Attribution_Consommations_Appoint_Monoposte(double aQ_req_ch, double aQ_req_ecs, RT_Consommations_Energies aQ_Cef_Ch, RT_Consommations_Energies aQ_Cef_Ecs, ref double aQ_fou, ref double aPhi_vc, ref double aQprelec)
        {
            var Id_En = m_Generateur_Appoint.Id_En_Gen;
            if (aQ_Cef_Ch != null)
            {
                aQ_Cef_Ch[Id_En] += (m_nb_assembl * m_Generateur_Appoint.Q_cons);
                aQ_Cef_Ch[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Appoint.Waux_Pro);
            }
            else if (aQ_Cef_Ecs != null)
            {
                aQ_Cef_Ecs[Id_En] += (m_nb_assembl * m_Generateur_Appoint.Q_cons);
                aQ_Cef_Ecs[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Appoint.Waux_Pro);
            }

            aQ_fou += m_Q_fou_app;
            aPhi_vc += m_Generateur_Appoint.Phi_vc;

            aQprelec += m_Generateur_Appoint.Qprelec;
        }

        /// <summary>
        /// Calcul les consommations et pertes si plusieurs generateurs
        /// </summary>
        /// <param name="aQ_req_ch"></param>
        /// <param name="aQ_req_ecs"></param>
        /// <param name="aQ_Cef_Ch"></param>
        /// <param name="aQ_Cef_Ecs"></param>
        /// <param name="aQ_fou"></param>
        /// <param name="aPhi_vc"></param>
        /// <param name="aQprelec"></param>
        public void Attribution_Consommations_Base_Multiposte(double aQ_req_ch, double aQ_req_ecs, RT_Consommations_Energies aQ_Cef_Ch, RT_Consommations_Energies aQ_Cef_Ecs, ref double aQ_fou, ref double aPhi_vc, ref double aQprelec)
        {
            var Id_En = m_Generateur_Base.Id_En_Gen;

            // Consumption is split by each function's share of the demand; for example 3 kWh for
            // heating and 1 kWh for hot water sends 75% to heating. Both records must be non-null.
            var aQ_req = aQ_req_ch + aQ_req_ecs;
            if (aQ_req != 0)
            {
                aQ_Cef_Ecs[Id_En] += (m_nb_assembl * m_Generateur_Base.Q_cons) * (aQ_req_ecs / aQ_req);
                aQ_Cef_Ecs[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Base.Waux_Pro) * (aQ_req_ecs / aQ_req);
                aQ_Cef_Ch[Id_En] += (m_nb_assembl * m_Generateur_Base.Q_cons) * (aQ_req_ch / aQ_req);
                aQ_Cef_Ch[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Base.Waux_Pro) * (aQ_req_ch / aQ_req);
            }
            else
            {
                if (m_Id_Fou_Default_mixte == E_Fonction_Generateur.Chauffage)
                {
                    aQ_Cef_Ch[Id_En] += (m_nb_assembl * m_Generateur_Base.Q_cons);
                    aQ_Cef_Ch[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Base.Waux_Pro);
                }
                else
                {
                    aQ_Cef_Ecs[Id_En] += (m_nb_assembl * m_Generateur_Base.Q_cons);
                    aQ_Cef_Ecs[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Base.Waux_Pro);
                }
            }

            aQ_fou += m_Q_fou_base;
            // Uses the loss value stored when the base ran, not the generator's current value,
            // because the same generator can run again later in the hour.
            aPhi_vc += (m_phi_perte_vc_sto + m_Phi_vc_base_app[0]);

            aQprelec += m_Generateur_Base.Qprelec;
        }

        /// <summary>
        /// Calcul les consommations et pertes si plusieurs generateurs
        /// </summary>
        /// <param name="aQ_req_ch"></param>
        /// <param name="aQ_req_ecs"></param>
        /// <param name="aQ_Cef_Ch"></param>
        /// <param name="aQ_Cef_Ecs"></param>
        /// <param name="aQ_fou"></param>
        /// <param name="aPhi_vc"></param>
        /// <param name="aQprelec"></param>
        public void Attribution_Consommations_Appoint_Multiposte(double aQ_req_ch, double aQ_req_ecs, RT_Consommations_Energies aQ_Cef_Ch, RT_Consommations_Energies aQ_Cef_Ecs, ref double aQ_fou, ref double aPhi_vc, ref double aQprelec)
        {
            var Id_En = m_Generateur_Appoint.Id_En_Gen;

            var aQ_req = aQ_req_ch + aQ_req_ecs;
            if (aQ_req != 0)
            {
                aQ_Cef_Ecs[Id_En] += (m_nb_assembl * m_Generateur_Appoint.Q_cons) * (aQ_req_ecs / aQ_req);
                aQ_Cef_Ecs[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Appoint.Waux_Pro) * (aQ_req_ecs / aQ_req);
                aQ_Cef_Ch[Id_En] += (m_nb_assembl * m_Generateur_Appoint.Q_cons) * (aQ_req_ch / aQ_req);
                aQ_Cef_Ch[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Appoint.Waux_Pro) * (aQ_req_ch / aQ_req);
            }
            else
            {
                if (m_Id_Fou_Default_mixte == E_Fonction_Generateur.Chauffage)
                {
                    aQ_Cef_Ch[Id_En] += (m_nb_assembl * m_Generateur_Appoint.Q_cons);
                    aQ_Cef_Ch[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Appoint.Waux_Pro);
                }
                else
                {
                    aQ_Cef_Ecs[Id_En] += (m_nb_assembl * m_Generateur_Appoint.Q_cons);
                    aQ_Cef_Ecs[RT_Types_Energies.Electricite] += (m_nb_assembl * m_Generateur_Appoint.Waux_Pro);
                }
            }

            aQ_fou += m_Q_fou_app;
            // The backup's loss value is captured when the backup runs; the tank's loss is already
            // booked with the base.
            aPhi_vc += m_Phi_vc_base_app[1];

            aQprelec += m_Generateur_Appoint.Qprelec;
        }

        /// <summary>
        /// Iteration de debit d'eau chaude pour la version N ballon
        /// </summary>
        /// <param name="aTheta_Cons_Sortie"> Temperature de consigne de sortie </param>
        /// <param name="aTheta_Eau_Entrant"> Temperature de CW ou autre </param>
        public void Une_Iteration_De_Puisage_Generique(double aTheta_Cons_Sortie, double aTheta_Eau_Entrant)
        {
            E_Ballon principal = E_Ballon.Principal;
            // On the main tank, draw-off starts from the top zone, n_zone.
            int azp = m_Ballon_Stockage_Collection[(int)principal].n_zone;

            Une_Iteration_De_Puisage_Generique(aTheta_Cons_Sortie, aTheta_Eau_Entrant, azp, principal);
        }

        /// <summary>
        /// Iteration de debit d'eau chaude
        /// </summary>
        /// <param name="aTheta_Cons_Sortie"> Temperature de consigne de sortie </param>
        /// <param name="aTheta_Eau_Entrant"> Temperature de CW ou autre </param>
        /// <param name="azp">Zone ou de base technique</param>
        /// <param name="aPrincipal_Ou_Appoint"></param>
        public void Une_Iteration_De_Puisage_Generique(double aTheta_Cons_Sortie, double aTheta_Eau_Entrant, int azp, E_Ballon aPrincipal_Ou_Appoint)
        {
            double v_zone_min = m_Ballon_Stockage_Collection[(int)aPrincipal_Ou_Appoint].v_zone_min;
            // Uses the previous iteration's temperature of the draw-off zone; azp counts from 1.
            double Theta_b = m_Ballon_Stockage_Collection[(int)aPrincipal_Ou_Appoint].Theta_bz_iter_prec[azp - 1];
            double m_Qw_sto_unit_e_req = 0;

            m_v_p_iter = 0.0;
            ForceArretPuisage = false; // Sera changé si on force l'arret perdant de l'iter --> Tag #867

            // Demand carried over from the previous iteration is added first, so each iteration
            // tries to cover whatever is still unmet.
            m_Qw_sto_unit_e += m_Qw_sto_unit_report_e;

            // The zone is hotter than the set point, so the volume is the one that lifts cold
            // water to the zone temperature. For example 1160.674 Wh of demand with a 50 K
            // difference gives 0.02 L (the constant is per liter and per kelvin).
            if (Theta_b > aTheta_Cons_Sortie) // ON est dans la zone de puisage
            {
                m_Qw_sto_unit_e_req = m_Qw_sto_unit_e / (m_Rho_Cp_Eau * (Theta_b - aTheta_Eau_Entrant)); // On definit ici le besoin au detriment du besoin total que l'on pourrait recuperer dans le ballon...!!
                // One iteration never draws more than one minimum zone volume; whatever is left
                // carries over to the next iteration.
                m_v_p_iter = Math.Min(m_Qw_sto_unit_e_req, v_zone_min);// Tag #868 -> il faut laisser v_zone_min ici car sinon impossible de reguler au plus juste (verif Calcul_Volume_Puise pdt 300 !!)

                m_Qw_sto_unit_report_e = m_Qw_sto_unit_e - (m_v_p_iter * m_Rho_Cp_Eau * (Theta_b - aTheta_Eau_Entrant)); // On ejecte le potentiel a la première iter car, soit il est suffisant, soit il est insufissant donc doit etre complété -> on le stock dans report !!
            }
            else if (m_Is_APPOINT_SEPARE && (aTheta_Eau_Entrant <= Theta_b && Theta_b <= aTheta_Cons_Sortie))
            {
                m_Qw_sto_unit_e_req = m_Qw_sto_unit_e / (m_Rho_Cp_Eau * (aTheta_Cons_Sortie - aTheta_Eau_Entrant)); // On definit ici le besoin au detriment du besoin total que l'on pourrait recuperer dans le ballon...!!

                m_v_p_iter = Math.Min(m_Qw_sto_unit_e_req, v_zone_min);// Tag #868 -> il faut laisser v_zone_min ici car sinon impossible de reguler au plus juste (verif Calcul_Volume_Puise pdt 300 !!)

                m_Qw_sto_unit_report_e = m_Qw_sto_unit_e - (m_v_p_iter * m_Rho_Cp_Eau * (Theta_b - aTheta_Eau_Entrant)); // On ejecte le potentiel a la première iter car, soit il est suffisant, soit il est insufissant donc doit etre complété -> on le stock dans report !!

                ForceArretPuisage = true; //Tag #867
            }
            else
            {
                m_v_p_iter = 0.0;
                m_Qw_sto_unit_report_e = m_Qw_sto_unit_e;
            }
            m_Qw_sto_unit_e = 0;

            // Leftovers below 0.001 are cleared so the loop can end instead of chasing rounding
            // residue.
            if (m_Qw_sto_unit_report_e < 0.001)
            {
                m_Qw_sto_unit_report_e = 0;
            }

            m_vp_tot += m_v_p_iter;
        }

        private void Set_Temperatures_Depart_Retour_PREV(RT_Types_Fonctionnements_Generateur aId_fonction)
        {
            if (aId_fonction == RT_Types_Fonctionnements_Generateur.Chauffage)
            {
                m_Theta_Retour_Ch_PREV = Theta_Retour_Ch;
                m_Theta_Cons_Sortie_Ch_PREV = Theta_Cons_Sortie_Ch;
                m_qv_Ch_PREV = qv_Ch;
            }
            else if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS)
            {
                m_Theta_Retour_ECS_PREV = Theta_Retour_Ecs;
                m_Theta_Cons_Sortie_ECS_PREV = Theta_Cons_Sortie_Ecs;
                // The hourly flow counts the loop flow plus the drawn volume times 12.
                m_qv_ECS_PREV = qv_boucle_Ecs + V_ef_Ecs * 12;
            }
        }

        /// <summary>
        /// Calcul Du volume d'eau chaude Pour une répartition avec ou non un appoint dans le même stockage
        /// </summary>
        /// <param name="aQw_req"> Besoin brut </param>
        /// <param name="aId_fonction"> l'utilisation possible du besoin => Chauffage ou ECS </param>
        public void Calcul_Volume_Puise_Sans_Appoint(double aQw_req, RT_Types_Fonctionnements_Generateur aId_fonction)
        {
            //Tag #460
            //On initialise le besoin (le besoin brut est ramené par unité de stockage)
            m_Qw_req = aQw_req;
            // Demand is handled per storage unit; nb_assembl must not be zero.
            m_Qw_sto_unit_e = m_Qw_req / nb_assembl;
            //// TAG #1856
            //on initialise Qw_unit_report_e a 0 (car si plusieurs stockage en //, le QRep est propre a chacun des stokages!!)
            m_Qw_sto_unit_report_e = 0;

            //On transfert les temperatures du pas horaire precedent vers l'iteration precedente

            m_Ballon_Stockage_Collection[0].p_e_z_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].p_e_z, 0);

            m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].theta_z_prec, 0);
            m_Ballon_Stockage_Collection[0].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].theta_z_prec_h_2, 0);
            m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].Theta_bz_iter_prec, 0);

            if (m_Gestion_Regulation_Thermostat_Ballon.Count > 1)
            {
                //on peut stocker l'appoint dans le même ballon que la base technique
                m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec, 0);
                m_Ballon_Stockage_Collection[0].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec_h_2, 0);
                m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].Theta_bz_iter_prec, 0);
            }

            //on defini les zone de puisage haute et basse : il n'y a pas de distinction puisage chauffage et eau chaude
            int aNb_Chaine = 1;
            bool aFin_iter = false;
            double Theta_Cons_Sortie = -99;
            double Theta_Eau_Entrant = -99;
            double Theta_Eau_Entrant_S = -99;
            // Zone slots are indexed from 0, so a function's slot is its value minus 1.
            int zp = m_Ballon_Stockage_Collection[0].z_p[(int)aId_fonction - 1];
            int z_inj = m_Ballon_Stockage_Collection[0].z_inj[(int)aId_fonction - 1];


            if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS)
                Theta_Cons_Sortie = Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max;
            else
                Theta_Cons_Sortie = Gestion_Regulation_Thermostat_Ballon[0].theta_ch_max;


            Theta_Eau_Entrant = Theta_CW;
            int vp_iter_max = m_nb_iter_vp;
            // The loop ends when nothing is left to carry over, when the iteration cap is reached,
            // when nothing was drawn, or when a forced stop is set. At least one iteration always
            // runs.
            while (!aFin_iter)
            {
                Une_Iteration_De_Puisage_Generique(Theta_Cons_Sortie, Theta_Eau_Entrant);

                Theta_Eau_Entrant_S = Theta_Eau_Entrant;

                m_Ballon_Stockage_Collection[0].v_p = m_v_p_iter;
                m_Ballon_Stockage_Collection[0].Calcul_Temperature_Pendant_Puisage(Theta_Eau_Entrant_S, z_inj, zp);
                m_Ballon_Stockage_Collection[0].Theta_bz_iter_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].Theta_bz_iter_prec, 0);
                //Nouveau travail pour les stocks >100 L pour eviter les problemes de vp trop faible a avoir ds le cas des debits faibles!!
                //Tag #466 //Si Qw_unit_report_e !=0 ET que l'on a pas fait l'ensemble des iterations previsionnelles ET que m_v_p_iter != 0


                // Tag #868 suppression du Math.Abs(m_Qw_sto_unit_report_e) > 0.0) il reste toujours au bout de la 4eme itération des petites valeurs donc on laisse escaper avec le critere 2
                if (!(m_Qw_sto_unit_report_e != 0 && aNb_Chaine < vp_iter_max && m_v_p_iter != 0) || ForceArretPuisage)
                    aFin_iter = true;
                else
                    aNb_Chaine++;

            }
            // The unmet demand is scaled back to the whole assembly.
            m_Qw_report = m_Qw_sto_unit_report_e * nb_assembl;
            Test_sous_dimensionnement(aId_fonction);
        }

        /// <summary>
        /// Choix de calcul de la chaine de volume puisé si avec appoint séparé ou instanantée
        /// </summary>
        /// <param name="aQw_req"></param>
        /// <param name="aId_fonction"></param>
        public void Calcul_Volume_Puise_Avec_Appoint_Separe_Instantane(double aQw_req, RT_Types_Fonctionnements_Generateur aId_fonction)
        {
            Calcul_Volume_Puise_Sans_Appoint(aQw_req, aId_fonction);
        }

        /// <summary>
        /// Choix de calcul de la chaine de volume puisé si avec appoint dans le même stockage
        /// </summary>
        /// <param name="aQw_req"> Besoin brut </param>
        /// <param name="aId_fonction"> L'utilisation possible du besoin </param>
        public void Calcul_Volume_Puise_Avec_Appoint(double aQw_req, RT_Types_Fonctionnements_Generateur aId_fonction)
        {
            Calcul_Volume_Puise_Sans_Appoint(aQw_req, aId_fonction);
        }

        /// <summary>
        /// Application de la routine de calcul de volume puisé selon la stratégie de deux ballons en série (Asservie ballon en ballon en série aval amont sur le ballon de préchauffage, ballon aval soutien ballon amont. Les deux ballons sont asservis)
        /// </summary>
        /// <param name="aQw_req"> Besoin brut </param>
        /// <param name="aId_fonction"> L'utilisation du besoin : chauffage ou eau chaude </param>
        public void Calcul_Volume_Puise_Avec_Ballon_AS_Ballon(double aQw_req, RT_Types_Fonctionnements_Generateur aId_fonction) /*REALISATION DE LA MULTI ITER*/
        {
            //Tag #460
            //On initialise le besoin (le besoin brut est ramené par unité de stockage)
            m_Qw_req = aQw_req;
            m_Qw_sto_unit_e = m_Qw_req / nb_assembl;
            //// TAG #1856
            //on initialise Qw_unit_report_e a 0 (car si plusieurs stockage en //, le QRep est propre a chacun des stokages!!)
            m_Qw_sto_unit_report_e = 0;

            //On transfert les temperatures du pas horaire precedent vers l'iteration precedente

            m_Ballon_Stockage_Collection[0].p_e_z_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].p_e_z, 0);
            m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].theta_z_prec, 0);
            m_Ballon_Stockage_Collection[0].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].theta_z_prec_h_2, 0);
            m_Ballon_Stockage_Collection[0].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].Theta_bz_iter_prec, 0);
            //BS N+1 --> Clone 0
            m_Ballon_Stockage_Collection[1].p_e_z_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].p_e_z, 0);
            m_Ballon_Stockage_Collection[1].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec, 0);
            m_Ballon_Stockage_Collection[1].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec_h_2, 0);
            m_Ballon_Stockage_Collection[1].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].Theta_bz_iter_prec, 0);

            //on defini les zone de puisage haute et basse : il n'y a pas de distinction puisage chauffage et eau chaude
            int aNb_Chaine = 1;
            bool aFin_iter = false;
            int vp_iter_max = m_nb_iter_vp;
            double Theta_Cons_Sortie = -99;
            double Theta_Eau_Entrant = -99;
            double Theta_Eau_Entrant_S = -99;
            int zp = m_Ballon_Stockage_Collection[0].z_p[(int)aId_fonction - 1];
            int z_inj = m_Ballon_Stockage_Collection[0].z_inj[(int)aId_fonction - 1];
            int zp_2 = m_Ballon_Stockage_Collection[1].z_p[(int)aId_fonction - 1];
            int z_inj_2 = m_Ballon_Stockage_Collection[1].z_inj[(int)aId_fonction - 1];

            if (aId_fonction == RT_Types_Fonctionnements_Generateur.ECS)
                Theta_Cons_Sortie = Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max;
            else
                Theta_Cons_Sortie = Gestion_Regulation_Thermostat_Ballon[0].theta_ch_max;


            Theta_Eau_Entrant = Theta_CW;

            while (!aFin_iter)
            {
                // The draw decision is based on the downstream tank's outlet zone, but both tanks
                // draw the same volume.
                Une_Iteration_De_Puisage_Generique(Theta_Cons_Sortie, Theta_Eau_Entrant, zp_2, E_Ballon.Appoint);

                Theta_Eau_Entrant_S = Theta_Eau_Entrant;

                m_Ballon_Stockage_Collection[0].v_p = m_v_p_iter;
                //BS N+1 --> Clone 0
                m_Ballon_Stockage_Collection[0].Calcul_Temperature_Pendant_Puisage(Theta_Eau_Entrant_S, z_inj, zp);

                m_Ballon_Stockage_Collection[1].v_p = m_v_p_iter;
                // clone 0 --> BS N+1
                m_Ballon_Stockage_Collection[1].Calcul_Temperature_Pendant_Puisage(m_Ballon_Stockage_Collection[0].Theta_bz[3], z_inj_2, zp_2);

                //Nouveau travail pour les stocks >100 L pour eviter les problemes de vp trop faible a avoir ds le cas des debits faibles!!
                //Tag #466 //Si Qw_unit_report_e !=0 ET que l'on a pas fait l'ensemble des iterations previsionnelles ET que m_v_p_iter != 0


                // Tag #868 suppression du Math.Abs(m_Qw_sto_unit_report_e) > 0.0) il reste toujours au bout de la 4eme itération des petites valeurs donc on laisse escaper avec le critere 2
                if (!(m_Qw_sto_unit_report_e != 0 && aNb_Chaine < vp_iter_max && m_v_p_iter != 0) || ForceArretPuisage)
                    aFin_iter = true;
                else
                    aNb_Chaine++;
            }

            m_Ballon_Stockage_Collection[0].Theta_bz_iter_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].Theta_bz_iter_prec, 0);
            m_Ballon_Stockage_Collection[1].Theta_bz_iter_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].Theta_bz_iter_prec, 0);

            // Unlike the single-tank path, the carry-over here is not multiplied by nb_assembl.
            m_Qw_report = m_Qw_sto_unit_report_e;
            Test_sous_dimensionnement(aId_fonction);
        }

        #region Gestion du puisage avec SSC sur la boucle de chauffage
        //Tag #867
        public void Calcul_Energie_Puise_Boucle_Chauffage_SSC(double aQreq_ch, ref double aTheta_amb)
        {
            m_Ballon_Stockage_Collection[0].Theta_bz.CopyTo(m_Gestion_Regulation_Boucle_Chauffage_pour_SSC.Theta_bz_iter_prec, 0);
            m_Gestion_Regulation_Boucle_Chauffage_pour_SSC.Q_req_ch = aQreq_ch;
            m_Gestion_Regulation_Boucle_Chauffage_pour_SSC.Theta_amb = aTheta_amb;
            m_Gestion_Regulation_Boucle_Chauffage_pour_SSC.Calcul_Energie_Puise_et_Restante();
        }
        #endregion

        /// <summary>
        /// Verifie si le systeme est sous dimensionné
        /// </summary>
        /// <param name="Id_fonction"></param>
        private void Test_sous_dimensionnement(RT_Types_Fonctionnements_Generateur Id_fonction)//TAG_RT2012-355
        {
            // Counts consecutive undersized calls and resets the count as soon as the demand is
            // met.
            if (m_Qw_report < 0.001)
            {
                m_nb_pas_de_temps_ss_dimension = 0;
            }
            else
            {
                m_nb_pas_de_temps_ss_dimension++;
            }
        }

        /// <summary>
        /// Calcul la puissance requise et la puissance fournie par la base
        /// </summary>
        /// <param name="aTheta_b_moy_ech"></param>
        /// <param name="aRat_puiDispo"></param>
        public void Calcul_Puissance_Requise_et_Fournie_par_la_base_Ecs(E_Ballon aBallon, double aTheta_b_moy_ech, double aRat_puiDispo)
        {
            m_Ballon_Stockage_Collection[(int)aBallon].p_e_z.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].p_e_z, 0);
            // The total drawn this hour must be set before the required power is computed.
            m_Gestion_Regulation_Thermostat_Ballon[0].vp_tot = m_vp_tot;
            m_Gestion_Regulation_Thermostat_Ballon[0].Calcul_fp_et_Puissance_Requise(true);
            m_Q_fou_base = m_Assemblage_Echangeur_Generateur_Ballon[0].Run_Ecs(m_Gestion_Regulation_Thermostat_Ballon[0].p_req_sto, aTheta_b_moy_ech, aRat_puiDispo);
            m_Phi_vc_base_app[0] = m_Assemblage_Echangeur_Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
            m_Q_fou_base_ballon = m_Q_fou_base;
        }

        public void Calcul_Puissance_Requise_et_Fournie_par_la_base(E_Ballon aBallon, double aQ_req_ECS, double aQ_req_CH)
        {
            m_Ballon_Stockage_Collection[(int)aBallon].p_e_z.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[0].p_e_z, 0);
            m_Gestion_Regulation_Thermostat_Ballon[0].vp_tot = m_vp_tot;
            m_Gestion_Regulation_Thermostat_Ballon[0].Calcul_fp_et_Puissance_Requise(true);

            double aQ_req_ECS_ou_CH = aQ_req_ECS + aQ_req_CH;
            double aQreq = m_Gestion_Regulation_Thermostat_Ballon[0].p_req_sto;
            double aTheta_b_moy_ech = Recoit_Temperature_Echangeur_Base();

            double aPuiDispo = 1.0;

            m_Q_fou_base = 0.0;
            m_Q_fou_base_ballon = 0.0;
            double Q_fou_CH = 0.0;

            if (IdEcs_Seul == 1 || aQ_req_ECS > 0.0)
            {
                // With no demand at all, the base's whole required power goes to hot water.
                // Otherwise the hot-water share is in proportion, for example 2 of 4 kWh gives
                // half.
                if (aQ_req_ECS_ou_CH == 0.0) // Cas de QECS=0 et QCH=0
                    m_Q_fou_base += m_Assemblage_Echangeur_Generateur_Ballon[0].Run_Ecs(aQreq, aTheta_b_moy_ech, aPuiDispo);
                else
                    m_Q_fou_base += m_Assemblage_Echangeur_Generateur_Ballon[0].Run_Ecs(aQreq * aQ_req_ECS / aQ_req_ECS_ou_CH, aTheta_b_moy_ech, aPuiDispo);

                m_Phi_vc_base_app[0] = m_Assemblage_Echangeur_Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
                m_Q_fou_base_ballon += m_Q_fou_base;

                aQreq -= m_Q_fou_base;
                // Hot-water running time reduces the share of power still available for heating.
                aPuiDispo -= ((IMoteur_Service_ECS)m_Assemblage_Echangeur_Generateur_Ballon[0].Generateur_Pour_Stockage).R_fonctecs;

            }
            if (IdEcs_Seul == 0 || aQ_req_CH > 0.0)
            {
                // Unmet draw-off demand is added to the heating request. Heating output first pays
                // back that carry-over, and only the surplus is counted as reaching the tank.
                if (m_Qw_report > 0) aQreq += m_Qw_report;

                Q_fou_CH = m_Assemblage_Echangeur_Generateur_Ballon[0].Run_Ch(aQreq, aTheta_b_moy_ech, aPuiDispo);

                m_Q_fou_base += Q_fou_CH;

                if (Q_fou_CH > m_Qw_report)
                {
                    m_Q_fou_base_ballon += (Q_fou_CH - m_Qw_report);
                    m_Qw_report = 0;
                }
                else m_Qw_report -= Q_fou_CH;
            }
        }

        /// <summary>
        /// Injection de puissance fournie au ballon par le générateur de base pour le volume d'une zone donnée
        /// </summary>
        /// <param name="aBallon"></param>
        /// <param name="aP_base"></param>
        /// <param name="Zone"></param>
        public void Injection_Puissance_Fournie_Zone(E_Ballon aBallon, double aP_base, int Zone)//refprop Inje_Pui_Fou_Zone
        {
            // Resets all zone inputs, so the base must be injected before the backup; the backup
            // adds on top of this.
            m_Ballon_Stockage_Collection[(int)aBallon].Init_Piz();
            m_Ballon_Stockage_Collection[(int)aBallon].p_iz[Zone] = aP_base;
        }

        public void Injection_Puissance_Fournie_dans_la_base(E_Ballon aBallon)
        {
            Injection_Puissance_Fournie_Zone(aBallon, m_Q_fou_base_ballon, m_Gestion_Regulation_Thermostat_Ballon[0].z);
        }

        /// <summary>
        /// Modifie les temperatures dans les ballons apres le multi puisage
        /// </summary>
        public void Calcul_Temperature_Apres_Multi_Puisage(E_Ballon aBallon)
        {
            m_Ballon_Stockage_Collection[(int)aBallon].Calcul_Temperature_Apres_Multi_Puisage();
            m_Ballon = aBallon;
        }

        public void Annule_Pertes_Appoint()
        {
            m_Ballon_Stockage_Collection[0].Init_Pez();
        }

        /// <summary>
        /// Calcul la puissance requise et fournie par l'appoint
        /// </summary>
        /// <param name="aTheta_b_moy_ech"> Theta_b moyenne de l'échangeur pour l'appoint</param>
        /// <param name="aRat_puiDispo"></param>
        /// <param name="aBallon"></param>
        public void Calcul_Puissance_Requise_et_Fournie_par_lappoint_Ecs(E_Ballon aBallon, double aTheta_b_moy_ech, double aRat_puiDispo)
        {
            // Removes the base input from the base zone before the backup runs; if both share a
            // zone, the base contribution is lost.
            m_Ballon_Stockage_Collection[(int)aBallon].p_iz[m_Gestion_Regulation_Thermostat_Ballon[0].z] = 0.0;
            m_Ballon_Stockage_Collection[(int)aBallon].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec_h_2, 0);
            m_Ballon_Stockage_Collection[(int)aBallon].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec, 0);
            m_Ballon_Stockage_Collection[(int)aBallon].Theta_bz.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].Theta_bz_iter_prec, 0);
            m_Gestion_Regulation_Thermostat_Ballon[1].vp_tot = m_vp_tot;
            m_Gestion_Regulation_Thermostat_Ballon[1].Calcul_fp_et_Puissance_Requise(false);
            m_Q_fou_app = m_Assemblage_Echangeur_Generateur_Ballon[1].Run_Ecs(m_Gestion_Regulation_Thermostat_Ballon[1].p_req_sto, aTheta_b_moy_ech, aRat_puiDispo);
            m_Phi_vc_base_app[1] = m_Assemblage_Echangeur_Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
            m_Q_fou_app_ballon = m_Q_fou_app;
        }

        /// <summary>
        /// Calcul la puissance requise et fournie par l'appoint
        /// </summary>
        /// <param name="aBallon"></param>
        /// <param name="aQ_req_ECS"> Besoin ECS </param>
        /// <param name="aQ_req_CH"> Besoin chauffage </param>
        public void Calcul_Puissance_Requise_et_Fournie_par_lappoint(E_Ballon aBallon, double aQ_req_ECS, double aQ_req_CH)
        {
            m_Ballon_Stockage_Collection[(int)aBallon].p_iz[m_Gestion_Regulation_Thermostat_Ballon[0].z] = 0.0;
            m_Ballon_Stockage_Collection[(int)aBallon].theta_bz_t_prec_2.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec_h_2, 0);
            m_Ballon_Stockage_Collection[(int)aBallon].theta_bz_t_prec.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].theta_z_prec, 0);
            m_Ballon_Stockage_Collection[(int)aBallon].Theta_bz.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].Theta_bz_iter_prec, 0);
            m_Ballon_Stockage_Collection[(int)aBallon].p_e_z.CopyTo(m_Gestion_Regulation_Thermostat_Ballon[1].p_e_z, 0);
            m_Gestion_Regulation_Thermostat_Ballon[1].vp_tot = m_vp_tot;
            m_Gestion_Regulation_Thermostat_Ballon[1].Calcul_fp_et_Puissance_Requise(false);

            double aQ_req_ECS_ou_CH = aQ_req_ECS + aQ_req_CH;
            double aQreq = m_Gestion_Regulation_Thermostat_Ballon[1].p_req_sto;
            double aTheta_b_moy_ech = Recoit_Temperature_Echangeur_Appoint();

            double aPuiDispo = 1.0;

            m_Q_fou_app = 0.0;
            m_Q_fou_app_ballon = 0.0;
            double Q_fou_CH = 0.0;

            if (IdEcs_Seul == 1 || aQ_req_ECS > 0.0)
            {
                m_Q_fou_app += m_Assemblage_Echangeur_Generateur_Ballon[1].Run_Ecs(aQreq, aTheta_b_moy_ech, aPuiDispo);
                m_Phi_vc_base_app[1] = m_Assemblage_Echangeur_Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
                m_Q_fou_app_ballon += m_Q_fou_app;

                aQreq -= m_Q_fou_app;
                aPuiDispo -= ((IMoteur_Service_ECS)m_Assemblage_Echangeur_Generateur_Ballon[1].Generateur_Pour_Stockage).R_fonctecs;
            }
            if (IdEcs_Seul == 0 || aQ_req_CH > 0.0)
            {
                if (m_Qw_report > 0) aQreq += m_Qw_report;

                Q_fou_CH = m_Assemblage_Echangeur_Generateur_Ballon[1].Run_Ch(aQreq, aTheta_b_moy_ech, aPuiDispo);

                m_Q_fou_app += Q_fou_CH;

                if (Q_fou_CH > m_Qw_report)
                {
                    m_Q_fou_app_ballon += (Q_fou_CH - m_Qw_report);
                    m_Qw_report = 0;
                }
                else m_Qw_report -= Q_fou_CH;
            }
        }

        /// <summary>
        /// Injection de puissance fournie au ballon par l'appoint selon la pui fourni
        /// </summary>
        /// <param name="aBallon"></param>
        public void Injection_Puissance_Fournie_dans_lappoint(E_Ballon aBallon, double aQ_fou_app)
        {
            // Adds to the zone, while the overload without aQ_fou_app replaces the zone value.
            m_Ballon_Stockage_Collection[(int)aBallon].p_iz[m_Gestion_Regulation_Thermostat_Ballon[1].z] += aQ_fou_app;
        }

        /// <summary>
        /// Methode d'injection de la puissance fournie par l'appoint, sans puissance fournie en parametre
        /// </summary>
        /// <param name="aBallon"></param>
        public void Injection_Puissance_Fournie_dans_lappoint(E_Ballon aBallon)
        {
            m_Ballon_Stockage_Collection[(int)aBallon].p_iz[m_Gestion_Regulation_Thermostat_Ballon[1].z] = m_Q_fou_app_ballon;
        }

        /// <summary>
        /// Calcul des pertes pour un des ballons selon une temperature
        /// </summary>
        /// <param name="aBallon"></param>
        /// <param name="aTheta_amb"> La temperature local du ballon </param>
        public void Calcul_Pertes(E_Ballon aBallon, double aTheta_amb)
        {
            // Runs only once per tank per hour; the flags are cleared in OnNewHour. The
            // recoverable loss is summed over the tanks computed.
            if (!m_Pertes_Deja_Calculees[(int)aBallon])
            {
                mTheta_amb = aTheta_amb;
                m_Ballon_Stockage_Collection[(int)aBallon].Calcul_pertes(aTheta_amb);
                m_phi_perte_vc_sto += Calcul_Pertes_Stockage_Recuperable(aBallon);

                m_Pertes_Deja_Calculees[(int)aBallon] = true;
            }
        }

        /// <summary>
        /// Donne les pertes du stockage qui vont dans le vc
        /// </summary>
        /// <param name="aBallon"></param>
        /// <returns></returns>
        private double Calcul_Pertes_Stockage_Recuperable_En_Volume_Chauffe(E_Ballon aBallon)
        {
            return m_nb_assembl * m_Ballon_Stockage_Collection[((int)aBallon)].p_e;
        }

        /// <summary>
        /// Retourne des pertes nulles meme si pas en volume chauffé pour cas de générateur en recup ou en comble non chauffé
        /// </summary>
        /// <param name="aBallon"></param>
        /// <returns></returns>
        private double Calcul_Pertes_Stockage_Recuperable_Hors_Volume_Chauffe(E_Ballon aBallon)
        {
            return 0;
        }
        #endregion //Methodes et Fonctions

        public double Recoit_Temperature_Echangeur_Base()
        {
            return m_Ballon_Stockage_Collection[0].Calcul_Temperature_Moyenne_Vue_Par_Un_Echangeur(m_Ballon_Stockage_Collection[0].hech_base, m_Gestion_Regulation_Thermostat_Ballon[0].z, (int)m_z_max_echangeur_et_hrest_base[0], m_z_max_echangeur_et_hrest_base[1]);
        }

        public double Recoit_Temperature_Echangeur_Appoint()
        {
            return m_Ballon_Stockage_Collection[0].Calcul_Temperature_Moyenne_Vue_Par_Un_Echangeur(m_Ballon_Stockage_Collection[0].hech_appoint, m_Gestion_Regulation_Thermostat_Ballon[1].z, (int)m_z_max_echangeur_et_hrest_appoint[0], m_z_max_echangeur_et_hrest_appoint[1]);
        }

        public void Recoit_Variables_Distribution_Chauffage(double aTheta_Retour_Ch, double aTheta_Depart_Ch, double aqv, double aV)
        {
            Theta_Cons_Sortie_Ch = aTheta_Depart_Ch;
            Theta_Retour_Ch = aTheta_Retour_Ch;
            qv_Ch = aqv;
        }

        public void Recoit_Variables_Distribution_ECS(double aTheta_Retour_ECS, double aTheta_Depart_ECS, double aqv_boucle, double aVef)
        {
            Theta_Cons_Sortie_Ecs = aTheta_Depart_ECS;
            // The return temperature mixes loop return water with cold make-up water, weighted by
            // flow. For example equal flows at 50 and 10 give 30. With no flow at all, the
            // cold-water temperature is used.
            if (aqv_boucle + aVef > 0) Theta_Retour_Ecs = (aqv_boucle * aTheta_Retour_ECS + aVef * Theta_CW) / (aqv_boucle + aVef);
            else Theta_Retour_Ecs = m_Theta_CW;
            qv_boucle_Ecs = aqv_boucle;
            V_ef_Ecs = aVef;
        }

    }


}
