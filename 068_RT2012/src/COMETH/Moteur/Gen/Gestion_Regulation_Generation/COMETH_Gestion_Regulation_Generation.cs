/*
 * Keeps the hour-by-hour generation management and regulation state of one generation system. This
 * state covers its generator collection, the primary ECS, heating and cooling distributions,
 * upstream sources, season, ambiance, and many Int32-keyed ratio, demand and consumption tables.
 * The constructor copies the input settings, builds every container empty and hooks three
 * Cadenceur events. OnInitialization pushes the distributions' maximum temperatures into each
 * water-tank assembly's regulators. OnNewHour resets the hourly totals and per-generator flags,
 * and OnEndHour runs Injecte_Data_Sortie to write the output object. Most fields are then reached
 * through plain get/set properties by the rest of the partial class and by callers.
 */
using System;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using COMETH.Data.Sortie.Gen.Data_Gestion_Regulation_Generation;
using COMETH.Moteur.Gen.Generateur;

namespace COMETH.Moteur.Gen.Gestion_Regulation_Generation
{
    public partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region Variables de la classe <<COMETH_Gestion_Regulation_Generation>>

        /// <summary>
        /// Backs B2nd. It starts at 0.0, but the constructor sets it to 1.0 before returning. A
        /// constructed object therefore reads 1.0 until B2nd is assigned.
        /// </summary>
        private double m_Btherm = 0.0;
        
        #endregion

        #region Constructeur de la classe <<COMETH_Gestion_Regulation_Generation>>

        /// <summary>
        /// aId_Gen is used only to build the season object, while the input object feeds both Copy
        /// and the season. Order matters here: Copy must run before the Pos_Gen test that picks the
        /// ambiance. Until Copy runs, m_Pos_Gen is 0, and the exterior ambiance would be chosen
        /// regardless of the input.
        /// </summary>
        public COMETH_Gestion_Regulation_Generation(NORBEMEX_Gestion_Regulation_Generation aCOMETH_Gestion_Regulation_Generation, COMETH_Data_Sortie_Gestion_Regulation_Generation aData_Sortie_Gestion_Regulation_Generation, Int32 aId_Gen)
        {
            // This is the output object that Injecte_Data_Sortie fills at each hour end.
            m_Data_Sortie_Gestion_Regulation_Generation = aData_Sortie_Gestion_Regulation_Generation;
            
            // Subscribed once per constructed instance, so each OnEndHour calls
            // Injecte_Data_Sortie on this object. The constructor never unsubscribes it, so the
            // handler stays attached for as long as Cadenceur holds it.
            Cadenceur.OnEndHour += Injecte_Data_Sortie;

            // Fills the eleven scalar settings (position, building id, heating and cooling
            // management types, the three temperatures, connection id, priority type, Id_Et,
            // switch count) from the input.
            Copy(aCOMETH_Gestion_Regulation_Generation);

            // Starts empty. Both event handlers loop over it, so until generators are added,
            // initialization and new-hour processing do nothing per generator.
            m_Generateur_Collection = new COMETH_Generateur_Collection();
            // The OnInitialization handler reads Count and Max_Theta_moy from this collection.
            // While it is empty, no tank assembly receives an ECS temperature limit.
            m_Dist_Primaire_ECS_Collection = new COMETH_Distribution_Intergroupe_ECS_Collection();

            // The season object supplies Aut_eff_gen_ch and Aut_eff_gen_fr, which the OnNewHour
            // handler reads to decide IdEcs_Seul for each generator.
            m_Saison_Generation = new COMETH_Saison_Generation(aCOMETH_Gestion_Regulation_Generation, aId_Gen);
            // The OnInitialization handler reads Count and Theta_Max_Ch from the heating
            // distributions to set each tank's heating limit.
            m_Dist_Primaire_Chaud_Collection = new COMETH_Distribution_Intergroupe_Chaud_Collection();
            m_Dist_Primaire_Froid_Collection = new COMETH_Distribution_Intergroupe_Froid_Collection();

            m_Source_Amont_Collection = new Source_Amont.COMETH_Source_Amont_Collection();

            // Requested energy per Int32 key for cooling, ECS and heating. All three start empty.
            m_Q_req_fr = new Dictionary<Int32, Double>();
            m_Q_req_ecs = new Dictionary<Int32, Double>();
            m_Q_req_ch = new Dictionary<Int32, Double>();

            // Generation-wide consumption matrix. OnNewHour clears it each hour, and Q_Cef_Gen
            // exposes this same instance read-only.
            m_Q_Cef_Gen = new COMETH_Matrice_Consommation();

            m_List_Gr = new List<Int32>();
            // Per-key consumption matrices. The Q_Cef_gr and Q_Cep_gr getters hand out these same
            // dictionary instances, so callers can add or remove entries but not replace the
            // dictionaries.
            m_Q_Cef_gr = new Dictionary<Int32, COMETH_Matrice_Consommation>();
            m_Q_Cep_gr = new Dictionary<Int32, COMETH_Matrice_Consommation>();

            // A capacity argument of 0 only sets the initial size; these dictionaries grow on
            // insertion exactly like the ones created without an argument.
            m_Rat_Bes_Gen_Ch = new Dictionary<Int32, Double>(0);
            m_Rat_Bes_Gen_Ecs = new Dictionary<Int32, Double>(0);
            m_Rat_Bes_Gen_Fr = new Dictionary<Int32, Double>(0);
            m_Rat_Surf_Gen = new Dictionary<Int32, Double>(0);

            m_Rat_Surf_Dess_Ch = new Dictionary<Int32, Double>(0);
            m_Rat_Surf_Dess_Ecs = new Dictionary<Int32, Double>(0);
            m_Rat_Surf_Dess_Fr = new Dictionary<Int32, Double>(0);
            m_Rat_Pngen_Ch = new Dictionary<Int32, Double>(0);
            m_Rat_Pngen_Fr = new Dictionary<Int32, Double>(0);
            m_Rat_Pngen_Ecs = new Dictionary<Int32, Double>(0);

            m_List_Gr_ECS = new List<Int32>();
            m_List_Gr_Ch = new List<Int32>();
            m_List_Gr_Fr = new List<Int32>();
            m_List_Gr_Ch_Ecs = new List<Int32>();

            m_Rat_Bes_gr_Ecs = new Dictionary<Int32, Double>();
            m_Rat_Bes_gr_Ch = new Dictionary<Int32, Double>();
            m_Rat_Bes_gr_Fr = new Dictionary<Int32, Double>();
            m_Rat_Bes_gr_Ch_Ecs = new Dictionary<Int32, Double>();

            m_List_Pos_Gen_Ch = new List<Int32>();
            m_List_Pos_Gen_Fr = new List<Int32>();
            m_List_Pos_Gen_Ecs = new List<Int32>();
            m_List_Pos_Gen_Ch_Ecs = new List<Int32>();
            m_List_Pos_Gen_Fr_Ecs = new List<Int32>();

            // Explicit resets of the counters and flags. 0 and false are already the defaults of
            // these fields, so these lines only make the starting state visible.
            m_Nbsousdim_Ch_h_1 = 0;
            m_Nbsousdim_Fr_h_1 = 0;
            m_Idsousdim_Court_Ch = false;
            m_Idsousdim_Long_Ch = false;
            m_Idsousdim_Court_Fr = false;
            m_Idsousdim_Long_Fr = false;

            // Dictionary counterparts of the scalar counters and flags, keyed by Int32. The public
            // Idsousdim_* properties further down return the scalar fields, not these
            // dictionaries.
            Nbsousdim_Ch_h_1_BE = new Dictionary<Int32, Int32>(0);
            Nbsousdim_Ch_BE = new Dictionary<Int32, Int32>(0);
            Idsousdim_Court_Ch_BE = new Dictionary<Int32, Boolean>(0);
            Idsousdim_Long_Ch_BE = new Dictionary<Int32, Boolean>(0);
            Nbsousdim_Fr_h_1_BE = new Dictionary<Int32, Int32>(0);
            Nbsousdim_Fr_BE = new Dictionary<Int32, Int32>(0);
            Idsousdim_Court_Fr_BE = new Dictionary<Int32, Boolean>(0);
            Idsousdim_Long_Fr_BE = new Dictionary<Int32, Boolean>(0);

            // Both handlers read m_Generateur_Collection, the distributions and the season when
            // the event fires. An object swapped in through a setter before then is therefore the
            // one they use.
            Cadenceur.OnInitialization += COMETH_Gestion_Regulation_Generation_OnInitialization;
            Cadenceur.OnNewHour += COMETH_Gestion_Regulation_Generation_OnNewHour;

            // Each per-group demand delegate starts bound to its Inactive method. Any call before
            // the delegate is rebound runs that Inactive method.
            Calcul_Demande_energie_par_groupe_Chaud = Calcul_Demande_energie_par_groupe_chaud_Inactive;
            Calcul_Demande_energie_par_groupe_Ecs = Calcul_Demande_energie_par_groupe_ecs_Inactive;
            Calcul_Demande_energie_par_groupe_Froid = Calcul_Demande_energie_par_groupe_froid_Inactive;

            // Du fait de l'ambiance
            m_Btherm = 1.0;
            
            // m_Pos_Gen comes from Copy. Exactly 1 selects the interior ambiance; any other value,
            // including 0 or 2, selects the exterior one. Both ambiance objects receive this
            // instance.
            if (m_Pos_Gen == 1)
            {
                mAmbiance = new COMETH_AmbianceInterieurePourGeneration(this);
            }
            else
            {
                mAmbiance = new COMETH_AmbianceExterieurePourGeneration(this);
            }



            // Groupement des controles
            m_generateurs_en_froid = new List<IMoteur_Generateur>();

            // Generator lists and generator-keyed counters all start empty.
            m_Generateurs_Base_Appoint_ECS = new List<IMoteur_Generateur>();
            m_Generateurs_Base_Appoint_CH = new List<IMoteur_Generateur>();

            // Keyed by generator instance, so lookups use the generator's equality, which is
            // reference equality unless the generator type overrides it.
            m_Nb_Basculements_Generateurs = new Dictionary<IMoteur_Generateur, Int32>();
            m_Nb_Assemblage_Generateurs_Base_Appoint = new Dictionary<IMoteur_Generateur, Int32>();

            // A second generator collection, separate from m_Generateur_Collection. Neither event
            // handler here reads it.
            m_Assemblage_Ballon_Collection = new COMETH_Generateur_Collection();
        }

        /// <summary>
        /// Runs on Cadenceur.OnInitialization. For each generator, an else-if chain on the concrete
        /// tank-assembly type copies Max_Theta_moy into the ECS limits and Theta_Max_Ch into the
        /// heating limit. A generator matches at most one branch. A tank assembly that also
        /// implements IMoteur_Service_Refroidissement therefore does not get Id_Refroidi reset
        /// here.
        /// </summary>
        private void COMETH_Gestion_Regulation_Generation_OnInitialization(Object sender, EventArgs e)
        {
            // Each generator writes only to its own assembly's regulators, so the order of the
            // collection does not affect the result.
            foreach (var vgenerateurs in m_Generateur_Collection)
            {
                //On récupere theta_ecs_max des assemblages ballon
                if (vgenerateurs is Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_BaseSeule)
                {
                    // Count > 0 guard: with no ECS distribution, theta_ecs_max keeps whatever
                    // value the assembly already holds. The heating guard below works the same way
                    // for theta_ch_max.
                    if (m_Dist_Primaire_ECS_Collection.Count > 0)
                    {
                        (vgenerateurs as COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_BaseSeule).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                    }
                    // Base-only assembly: thermostat 0 alone receives the heating limit.
                    if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                    {
                        (vgenerateurs as COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_BaseSeule).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                    }
                    
                }
                else if (vgenerateurs is COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_Base_et_Appoint)
                {
                    // Base-and-top-up assembly: thermostats 0 and 1 both get the same ECS maximum,
                    // while only thermostat 0 gets the heating maximum below.
                    if (m_Dist_Primaire_ECS_Collection.Count > 0)
                    {
                        // The local variable avoids repeating the cast for the two thermostat
                        // writes.
                        var assemblage = (vgenerateurs as COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon_Generique;
                        assemblage.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                        assemblage.Gestion_Regulation_Thermostat_Ballon[1].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                    }
                    if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                    {
                        (vgenerateurs as COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                    }
                }
                else if (vgenerateurs is COMETH.COMETH_Assemblage_Ballon_AS_Instantane)
                {
                    // The instantaneous variant writes thermostat 0 only, for both the ECS and
                    // heating limits. Unlike the next branch, it never touches thermostat 1.
                    if (m_Dist_Primaire_ECS_Collection.Count > 0)
                        (vgenerateurs as COMETH.COMETH_Assemblage_Ballon_AS_Instantane).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                    if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                        (vgenerateurs as COMETH.COMETH_Assemblage_Ballon_AS_Instantane).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                }
                else if (vgenerateurs is COMETH.COMETH_Assemblage_Ballon_AS_Ballon)
                {
                    // Both thermostats receive the ECS maximum, as in the base-and-top-up case,
                    // and only thermostat 0 gets the heating limit.
                    if (m_Dist_Primaire_ECS_Collection.Count > 0)
                    {
                        (vgenerateurs as COMETH.COMETH_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                        (vgenerateurs as COMETH.COMETH_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                    }
                    if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                        (vgenerateurs as COMETH.COMETH_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                }
                else if (vgenerateurs is COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_SSC_ap_ch_Independant)
                {
                    // ECS limits go to thermostats 0 and 1. The heating limit goes to the SSC
                    // heating-loop regulator's Theta_gen_ch_max instead of a thermostat.
                    if (m_Dist_Primaire_ECS_Collection.Count > 0)
                    {
                        (vgenerateurs as COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_SSC_ap_ch_Independant).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                        (vgenerateurs as COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_SSC_ap_ch_Independant).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                    }
                    if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                        (vgenerateurs as COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_SSC_ap_ch_Independant).Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Theta_gen_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                }
                else if (vgenerateurs is COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde)
                {
                    // Same writes as the independent SSC branch, applied to the connected
                    // variant's assembly.
                    if (m_Dist_Primaire_ECS_Collection.Count > 0)
                    {
                        (vgenerateurs as COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                        (vgenerateurs as COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                    }
                    if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                        (vgenerateurs as COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde).Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Theta_gen_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                }
                //raz
                else if (vgenerateurs is IMoteur_Service_Refroidissement)
                {
                    (vgenerateurs as IMoteur_Service_Refroidissement).Id_Refroidi = 0;
                }

            }
        }

        /// <summary>
        /// Runs on Cadenceur.OnNewHour. It zeroes the hourly totals, empties the hourly lists and
        /// recomputes per-generator flags from the current season authorisations. Example: a
        /// Chauffage_et_ECS generator gets IdEcs_Seul = 1 in an hour where Aut_eff_gen_ch is 0. In
        /// the next hour, with Aut_eff_gen_ch = 1, the reset leaves it at 0.
        /// </summary>
        private void COMETH_Gestion_Regulation_Generation_OnNewHour(Object sender, EventArgs e)
        {

            // Autonomisation du generateur & RAZ de l'indicateur
            m_Phi_Vc_Tot = 0;
            // Both totals restart at zero each hour, so Phi_Vc_Tot and Qprelec_Tot only hold what
            // has been added since the latest hour began.
            m_Qprelec_Tot = 0.0;
            //RAZ
            m_Q_Cef_Gen.Clear();
            // The consumption matrix and the list of generators in cooling mode are emptied before
            // any of the hour's generator work.
            m_generateurs_en_froid.Clear();

            // Unlike the initialization loop, the two checks here are independent ifs. A generator
            // implementing both service interfaces gets both resets.
            foreach (var vgenerateurs in m_Generateur_Collection)
            {
                //raz
                if (vgenerateurs is IMoteur_Service_ECS)
                {
                    (vgenerateurs as IMoteur_Service_ECS).IdEcs_Seul = 0;
                    // IdEcs_Seul is set back to 0 each hour and only raised to 1 here. ECS is
                    // always DHW-only. Chauffage_et_ECS is DHW-only only while heating is not authorised. Chauffage_et_Refroidissement_et_ECS
                    // is DHW-only only while both heating and cooling are not authorised. Every
                    // other operating type stays at 0.
                    if (vgenerateurs.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                        (vgenerateurs as IMoteur_Service_ECS).IdEcs_Seul = 1;
                    else if (vgenerateurs.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS && m_Saison_Generation.Aut_eff_gen_ch == 0)
                        (vgenerateurs as IMoteur_Service_ECS).IdEcs_Seul = 1;
                    else if (vgenerateurs.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS && m_Saison_Generation.Aut_eff_gen_ch == 0 && m_Saison_Generation.Aut_eff_gen_fr == 0)
                        (vgenerateurs as IMoteur_Service_ECS).IdEcs_Seul = 1;

                }
                //raz
                if (vgenerateurs is IMoteur_Service_Refroidissement)
                {
                    (vgenerateurs as IMoteur_Service_Refroidissement).Id_Refroidi = 0;
                }

            }

        }
        #endregion

        #region Proprietes de la classe  <<COMETH_Gestion_Regulation_Generation>>

        /// <summary>
        /// Plain accessors follow; each setter replaces the referenced object outright with no
        /// checks, null included.
        /// </summary>
        public IMoteur_Distribution_Rafraichissement_Direct Dist_Raf_Direct
        {
            get { return m_Dist_Raf_Direct; }
            set { m_Dist_Raf_Direct = value; }
        }

        public COMETH_Generateur_Collection Generateur_Collection
        {
            get { return m_Generateur_Collection; }
            set { m_Generateur_Collection = value; }
        }

        /// <summary>
        /// Reads and writes m_Btherm, which the constructor leaves at 1.0.
        /// </summary>
        public double B2nd
        {
            get { return m_Btherm; }
            set { m_Btherm = value; }
        }

        /// <summary>
        /// Internal, so only code in the same assembly can reach or replace the upstream sources.
        /// </summary>
        internal Source_Amont.COMETH_Source_Amont_Collection Source_Amont_Collection
        {
            get { return m_Source_Amont_Collection; }
            set { m_Source_Amont_Collection = value; }
        }

        public COMETH_Distribution_Intergroupe_ECS_Collection Dist_Primaire_ECS_Collection
        {
            get { return m_Dist_Primaire_ECS_Collection; }
            set { m_Dist_Primaire_ECS_Collection = value; }
        }

        /// <summary>
        /// Replacing the season changes the object that OnNewHour reads its authorisations from.
        /// </summary>
        public COMETH_Saison_Generation Saison_Generation
        {
            get { return m_Saison_Generation; }
            set { m_Saison_Generation = value; }
        }

        /// <summary>
        /// Replacing this collection changes the Theta_Max_Ch source used at initialization.
        /// </summary>
        public COMETH_Distribution_Intergroupe_Chaud_Collection Dist_Primaire_Chaud_Collection
        {
            get { return m_Dist_Primaire_Chaud_Collection; }
            set { m_Dist_Primaire_Chaud_Collection = value; }
        }

        public COMETH_Distribution_Intergroupe_Froid_Collection Dist_Primaire_Froid_Collection
        {
            get { return m_Dist_Primaire_Froid_Collection; }
            set { m_Dist_Primaire_Froid_Collection = value; }
        }


        // Caracteristique Intrinsique du Systeme
        public Int32 Pos_Gen
        {
            // Setting Pos_Gen after construction does not change the ambiance already chosen in
            // the constructor.
            get { return m_Pos_Gen; }
            set { m_Pos_Gen = value; }
        }

        public Int32 Id_Bat
        {
            get { return m_Id_Bat; }
            set { m_Id_Bat = value; }
        }

        public E_Type_Gestion_Chaud Type_Gest_Ch
        {
            get { return m_Type_Gest_Ch; }
            set { m_Type_Gest_Ch = value; }
        }
        public E_Type_Gestion_Froid Type_Gest_Fr
        {
            get { return m_Type_Gest_Fr; }
            set { m_Type_Gest_Fr = value; }
        }

        public Double Theta_Wm_Ch
        {
            get { return m_Theta_Wm_Ch; }
            set { m_Theta_Wm_Ch = value; }
        }
        public Double Theta_Wm_Fr
        {
            get { return m_Theta_Wm_Fr; }
            set { m_Theta_Wm_Fr = value; }
        }
        public Double Theta_Wm_Ecs
        {
            get { return m_Theta_Wm_Ecs; }
            set { m_Theta_Wm_Ecs = value; }
        }

        /// <summary>
        /// Private, so the priority type is visible only within this partial class.
        /// </summary>
        private E_Type_Priorite Type_Priorite
        {
            get { return m_Type_Priorite; }
            set { m_Type_Priorite = value; }
        }

        #endregion


        #region Variables de la classe <<COMETH_Gestion_Regulation_Generation>>

        // Caracteristique Intrinsique du Systeme
        protected IMoteur_Distribution_Rafraichissement_Direct m_Dist_Raf_Direct;
        /// <summary>
        /// The season, sources, generators and distributions below are protected, open to derived
        /// types as well as this partial class.
        /// </summary>
        protected COMETH_Saison_Generation m_Saison_Generation;
        protected Source_Amont.COMETH_Source_Amont_Collection m_Source_Amont_Collection;
        protected COMETH_Generateur_Collection m_Generateur_Collection;

        protected COMETH_Distribution_Intergroupe_ECS_Collection m_Dist_Primaire_ECS_Collection;

        protected COMETH_Distribution_Intergroupe_Chaud_Collection m_Dist_Primaire_Chaud_Collection;
        protected COMETH_Distribution_Intergroupe_Froid_Collection m_Dist_Primaire_Froid_Collection;

        // Variables Intermediaires
        protected Dictionary<Int32, Double> m_Q_req_fr;
        protected Dictionary<Int32, Double> m_Q_req_ecs;
        protected Dictionary<Int32, Double> m_Q_req_ch;

        private Int32 m_Pos_Gen;
        private Int32 m_Id_Bat;

        private E_Type_Gestion_Chaud m_Type_Gest_Ch;
        private E_Type_Gestion_Froid m_Type_Gest_Fr;

        private Double m_Theta_Wm_Ch;
        private Double m_Theta_Wm_Fr;
        private Double m_Theta_Wm_Ecs;

        private E_Type_Priorite m_Type_Priorite;

        /// <summary>
        /// Filled by Copy. Only m_Id_Et also has a public accessor, Id_Et.
        /// </summary>
        private Int32 m_Idraccord_Gnr;
        private Int32 m_Nbasculement;
        private Int32 m_Id_Et;

        // Variables Intermediaires
        private NORBEMEX_Ambiance mAmbiance;

        /// <summary>
        /// Exposed through getter-only properties that return these same dictionary instances.
        /// </summary>
        private Dictionary<Int32, Double> m_Rat_Surf_Dess_Ch;
        private Dictionary<Int32, Double> m_Rat_Surf_Dess_Fr;
        private Dictionary<Int32, Double> m_Rat_Surf_Dess_Ecs;

        protected Dictionary<Int32, Double> m_Rat_Bes_gr_Ecs;
        protected Dictionary<Int32, Double> m_Rat_Bes_gr_Ch;
        protected Dictionary<Int32, Double> m_Rat_Bes_gr_Fr;
        protected Dictionary<Int32, Double> m_Rat_Bes_gr_Ch_Ecs;

        protected List<Int32> m_List_Gr;

        protected List<Int32> m_List_Gr_ECS;
        protected List<Int32> m_List_Gr_Ch;
        protected List<Int32> m_List_Gr_Fr;
        protected List<Int32> m_List_Gr_Ch_Ecs;

        protected Double m_A_dess_Ch_ECS;

        // Caracteristique Intrinsique du Systeme
        protected Double m_Q_rep_Ch;
        protected Double m_Q_rep_Fr;
        private Double m_Q_rep_Ecs;

        /// <summary>
        /// Scalar counterparts for each service, set to their defaults at construction.
        /// </summary>
        protected Double m_Q_rep_Ch_h_1;
        protected Double m_Q_rep_Fr_h_1;
        private Double m_Q_rep_Ecs_h_1;

        private Boolean m_Irelance_Ch;
        private Boolean m_Irelance_Fr;

        protected Double m_Theta_Aval_Ch;
        private Double m_Theta_Aval_Ch_h_1;
        protected Double m_Theta_Aval_Fr;
        private Double m_Theta_Aval_Fr_h_1;
        private Double m_Theta_Aval_Ecs;

        /// <summary>
        /// Only the _h_1 counters are reset explicitly in the constructor; the others keep the
        /// default 0.
        /// </summary>
        private Int32 m_Nbsousdim_Ch;
        private Int32 m_Nbsousdim_Ch_h_1;
        private Int32 m_Nbsousdim_Fr;
        private Int32 m_Nbsousdim_Fr_h_1;

        private Double m_Theta_Max_Ch_dp;
        private Double m_Theta_Min_Fr_dp;

        protected Double m_Pngen_Tot_Ch;
        protected Double m_Pngen_Tot_Fr;
        private Double m_Pngen_Tot_Ecs;

        protected Dictionary<Int32, Double> m_Rat_Pngen_Ch;
        protected Dictionary<Int32, Double> m_Rat_Pngen_Fr;
        protected Dictionary<Int32, Double> m_Rat_Pngen_Ecs;

        private List<Int32> m_List_Pos_Gen_Ch;
        private List<Int32> m_List_Pos_Gen_Fr;
        private List<Int32> m_List_Pos_Gen_Ecs;

        private List<Int32> m_List_Pos_Gen_Ch_Ecs;
        private List<Int32> m_List_Pos_Gen_Fr_Ecs;

        // Pour tester la priorité ECS en gestion selon priorité
        private Double[] m_Pngen_Ch_Ecs;
        /// <summary>
        /// These arrays are not allocated by the constructor and stay null until assigned.
        /// </summary>
        private Double[] m_Pngen_Fr_Ecs;

        private Double[] m_Pngen_Ch;
        private Double[] m_Pngen_Fr;
        private Double[] m_Pngen_Ecs;

        protected List<IMoteur_Generateur> m_generateurs_en_froid;

        private Double m_Q_fou_gnr_fr;

        protected Double m_Q_req_Ch_Tot_SR;
        protected Double m_Q_req_Fr_Tot_SR;
        protected Double m_Q_req_Ecs_Tot_SR;

        protected Double m_Q_req_Ch_Tot_AR;
        protected Double m_Q_req_Fr_Tot_AR;
        protected Double m_Q_req_Ecs_Tot_AR;

        /// <summary>
        /// Cleared at each new hour by OnNewHour.
        /// </summary>
        protected COMETH_Matrice_Consommation m_Q_Cef_Gen;

        private Double m_Sum_Agr_Gen;

        private Dictionary<Int32, Double> m_Rat_Surf_Gen;
        private Dictionary<Int32, Double> m_Rat_Bes_Gen_Ch;
        private Dictionary<Int32, Double> m_Rat_Bes_Gen_Fr;
        private Dictionary<Int32, Double> m_Rat_Bes_Gen_Ecs;

        /// <summary>
        /// Both totals are zeroed at each new hour. Qprelec_Tot's property is virtual and settable,
        /// and Phi_Vc_Tot's is get-only.
        /// </summary>
        protected Double m_Phi_Vc_Tot;
        protected Double m_Qprelec_Tot;

        /// <summary>
        /// Scalar flags set to false by the constructor and exposed read-only through the
        /// Idsousdim_* properties.
        /// </summary>
        private Boolean m_Idsousdim_Court_Ch;
        private Boolean m_Idsousdim_Long_Ch;

        private Boolean m_Idsousdim_Court_Fr;
        private Boolean m_Idsousdim_Long_Fr;

        private Dictionary<Int32, COMETH_Matrice_Consommation> m_Q_Cef_gr;
        private Dictionary<Int32, COMETH_Matrice_Consommation> m_Q_Cep_gr;

        /// <summary>
        /// Protected auto-properties whose null defaults the constructor replaces with empty
        /// dictionaries.
        /// </summary>
        protected Dictionary<Int32, Int32> Nbsousdim_Ch_BE { get; set; }
        protected Dictionary<Int32, Int32> Nbsousdim_Ch_h_1_BE { get; set; }
        protected Dictionary<Int32, Int32> Nbsousdim_Fr_BE { get; set; }
        protected Dictionary<Int32, Int32> Nbsousdim_Fr_h_1_BE { get; set; }

        /// <summary>
        /// Public setters let callers swap these flag dictionaries for other instances.
        /// </summary>
        public Dictionary<Int32, Boolean> Idsousdim_Court_Ch_BE { get; set; }
        public Dictionary<Int32, Boolean> Idsousdim_Long_Ch_BE { get; set; }

        public Dictionary<Int32, Boolean> Idsousdim_Court_Fr_BE { get; set; }
        public Dictionary<Int32, Boolean> Idsousdim_Long_Fr_BE { get; set; }

        /// <summary>
        /// gestion des priorités force le besoin ECS sur un générateur pour séparer
        /// des besoins ECS différant(Ballon hors eau chaude dédiée) 
        /// </summary>

        private List<IMoteur_Generateur> m_Generateurs_Base_Appoint_ECS;
        /// <summary>
        /// Start empty, like the ECS list above.
        /// </summary>
        private List<IMoteur_Generateur> m_Generateurs_Base_Appoint_CH;
        /// <summary>
        /// Created empty in the constructor, apart from m_Generateur_Collection.
        /// </summary>
        protected COMETH_Generateur_Collection m_Assemblage_Ballon_Collection;

        // Nombre des assemblages ballon par générateur
        private Dictionary<IMoteur_Generateur, Int32> m_Nb_Assemblage_Generateurs_Base_Appoint;
        // Nombre basculements entre générateur élémentaires  
        private Dictionary<IMoteur_Generateur, Int32> m_Nb_Basculements_Generateurs;


        /// <summary>
        /// Set from the constructor argument before any Cadenceur subscription.
        /// </summary>
        protected COMETH_Data_Sortie_Gestion_Regulation_Generation m_Data_Sortie_Gestion_Regulation_Generation;
        #endregion

        #region operations de la classe <<COMETH_Gestion_Regulation_Generation>>

        /// <summary>
        /// None of these members is assigned in the constructor.
        /// </summary>
        public Run_Dist_Primaire_ECS m_Calcul_Dist_Primaire_ECS;
        Calcul_Ratio_Besoins_Ecs m_Calcul_Ratio_Besoins_Ecs;

        protected Run_Dist_Primaire_Chaud m_Calcul_Dist_Primaire_Chaud;
        protected Calcul_Ratio_Besoins_Chaud m_Calcul_Ratio_Besoins_Chaud;

        protected Run_Dist_Primaire_Froid m_Calcul_Dist_Primaire_Froid;
        protected Calcul_Ratio_Besoins_Froid m_Calcul_Ratio_Besoins_Froid;





        /// <summary>
        /// A public field, so any caller can replace it without going through a property.
        /// </summary>
        public Gestion_Priorite_Fonctionnement_Generateur m_Gestion_Priorite_Fonctionnement_Generateur;

        protected Calcul_Temperatures_Fonctionnement_Generation_Chaud m_Calcul_Temperatures_Fonctionnement_Generation_Chaud;
        protected Calcul_Temperatures_Fonctionnement_Generation_Froid m_Calcul_Temperatures_Fonctionnement_Generation_Froid;


        Gestion_Sans_Priorite_Avec_Sans_Chauffage m_Gestion_Sans_Priorite_Avec_Sans_Chauffage;
        Gestion_Sans_Priorite_Avec_Sans_Refroidissement m_Gestion_Sans_Priorite_Avec_Sans_Refroidissement;
        Gestion_Sans_Priorite_Avec_Sans_Ecs m_Gestion_Sans_Priorite_Avec_Sans_Ecs;

        Gestion_Cascade_Avec_Sans_Chauffage m_Gestion_Cascade_Avec_Sans_Chauffage;
        Gestion_Cascade_Avec_Sans_Refroidissement m_Gestion_Cascade_Avec_Sans_Refroidissement;
        Gestion_Cascade_Avec_Sans_Ecs m_Gestion_Cascade_Avec_Sans_Ecs;

        Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste m_Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste;
        Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste m_Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste;
        Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste m_Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste;



        #region Operations de la classe <<Data_Sortie>>

        /// <summary>
        ///calcul de la demande energie par groupe pour les besoins 
        ///en chauffage
        /// </summary>

        internal Calcul_Demande_energie_par_groupe Calcul_Demande_energie_par_groupe_Chaud;
        /// <summary>
        ///calcul de la demande energie par groupe pour les besoins 
        ///en froid
        /// </summary>
        internal Calcul_Demande_energie_par_groupe Calcul_Demande_energie_par_groupe_Froid;
            /// <summary>
        ///calcul de la demande energie par groupe pour les besoins
        ///en en eau chaude sanitaire
        ///  </summary>

        internal Calcul_Demande_energie_par_groupe Calcul_Demande_energie_par_groupe_Ecs;

        /// <summary>
        /// Heating and cooling requests use separate events of the same delegate type, and one
        /// event carries the Qrep values.
        /// </summary>
        internal event Broadcast_Qreq Broadcast_Qreq_Ch;
        internal event Broadcast_Qreq Broadcast_Qreq_Fr;
        internal event Broadcast_Qrep_Ch_Fr Broadcast_Qrep;
        internal event Broadcast_Matrice_Conso Broadcast_Cef;
        #endregion

        #endregion
        /// <summary>
        /// Raised before the generators of the hour are dispatched (empty EventArgs).
        /// </summary>
        public event EventHandler OnStartCalculGenerateur;
        /// <summary>
        /// Checks for subscribers before invoking, because raising an event with no handler
        /// attached would throw NullReferenceException. A fresh EventArgs instance is passed on
        /// each call.
        /// </summary>
        protected virtual void StartCalculGenerateur()
        {
            if (OnStartCalculGenerateur != null)
            {
                OnStartCalculGenerateur(this, new EventArgs());
            }
        }

        /// <summary>
        /// Raised after the generators of the hour are dispatched (empty EventArgs).
        /// </summary>
        public event EventHandler OnFinishCalculGenerateur;
        /// <summary>
        /// Same null check and fresh EventArgs as StartCalculGenerateur.
        /// </summary>
        protected virtual void FinishCalculGenerateur()
        {
            if (OnFinishCalculGenerateur != null)
            {
                OnFinishCalculGenerateur(this, new EventArgs());
            }
        }

        /// <summary>
        /// Copies the generation's settings from its input (called first by the constructor).
        /// </summary>
        private void Copy(NORBEMEX_Gestion_Regulation_Generation aCOMETH_Gestion_Regulation_Generation)
        {
            // Straight field-by-field copy with no validation; the input's values are taken as
            // they are, including a Pos_Gen other than 1.
            m_Pos_Gen = aCOMETH_Gestion_Regulation_Generation.Pos_Gen;
            m_Id_Bat = aCOMETH_Gestion_Regulation_Generation.Id_Bat;
            m_Type_Gest_Ch = aCOMETH_Gestion_Regulation_Generation.Type_Gest_Ch;
            m_Type_Gest_Fr = aCOMETH_Gestion_Regulation_Generation.Type_Gest_Fr;
            m_Theta_Wm_Ch = aCOMETH_Gestion_Regulation_Generation.Theta_Wm_Ch;
            m_Theta_Wm_Fr = aCOMETH_Gestion_Regulation_Generation.Theta_Wm_Fr;
            m_Theta_Wm_Ecs = aCOMETH_Gestion_Regulation_Generation.Theta_Wm_Ecs;
            m_Idraccord_Gnr = aCOMETH_Gestion_Regulation_Generation.Idraccord_Gnr;
            m_Type_Priorite = aCOMETH_Gestion_Regulation_Generation.Type_Priorite;
            m_Id_Et = aCOMETH_Gestion_Regulation_Generation.Id_Et;
            m_Nbasculement = aCOMETH_Gestion_Regulation_Generation.Nbasculement;
        }

            #region Accès aux données de la gestion / régulation de la génération

        /// <summary>
        /// The setters replace the list the class holds, so code keeping the old reference no
        /// longer sees later changes.
        /// </summary>
        public List<int> List_Gr { get => m_List_Gr; set => m_List_Gr = value; }
        public List<int> List_Gr_Ch { get => m_List_Gr_Ch; set => m_List_Gr_Ch = value; }
        public List<int> List_Gr_Fr { get => m_List_Gr_Fr; set => m_List_Gr_Fr = value; }
        public List<int> List_Gr_ECS { get => m_List_Gr_ECS; set => m_List_Gr_ECS = value; }
        public Int32 Id_Et { get => m_Id_Et; set => m_Id_Et = value; }
        /// <summary>
        /// Getter only, but it returns the same dictionary instance, so callers can still modify
        /// its entries.
        /// </summary>
        public Dictionary<Int32, COMETH_Matrice_Consommation> Q_Cep_gr { get => m_Q_Cep_gr; }

        public Dictionary<int, double> Rat_Surf_Dess_Ch => m_Rat_Surf_Dess_Ch;
        public Dictionary<int, double> Rat_Surf_Dess_Fr => m_Rat_Surf_Dess_Fr;
        public Dictionary<int, double> Rat_Surf_Dess_Ecs => m_Rat_Surf_Dess_Ecs;
        public Dictionary<int, double> Rat_Surf_Gen { get => m_Rat_Surf_Gen; set => m_Rat_Surf_Gen = value; }

        /// <summary>
        /// Returns the matrix that OnNewHour clears at each hour.
        /// </summary>
        public COMETH_Matrice_Consommation Q_Cef_Gen => m_Q_Cef_Gen;
        public double Sum_Agr_Gen { get => m_Sum_Agr_Gen; set => m_Sum_Agr_Gen = value; }
        public Dictionary<int, double> Rat_Bes_Gen_Ch => m_Rat_Bes_Gen_Ch;
        public Dictionary<int, double> Rat_Bes_Gen_Fr => m_Rat_Bes_Gen_Fr;
        public Dictionary<int, double> Rat_Bes_Gen_Ecs => m_Rat_Bes_Gen_Ecs;

        /// <summary>
        /// Read-only to callers. Its value is zeroed at each new hour.
        /// </summary>
        public double Phi_Vc_Tot { get => m_Phi_Vc_Tot; }
        /// <summary>
        /// Virtual, so a derived type can change how the total is read or stored.
        /// </summary>
        public virtual double Qprelec_Tot { get => m_Qprelec_Tot; set => m_Qprelec_Tot = value; }

        /// <summary>
        /// These report the scalar flags, not the per-key *_BE dictionaries.
        /// </summary>
        public bool Idsousdim_Court_Ch { get => m_Idsousdim_Court_Ch; }
        public bool Idsousdim_Long_Ch { get => m_Idsousdim_Long_Ch; }
        public bool Idsousdim_Court_Fr { get => m_Idsousdim_Court_Fr; }
        public bool Idsousdim_Long_Fr { get => m_Idsousdim_Long_Fr; }

        /// <summary>
        /// Same dictionary instance as m_Q_Cef_gr, exposed without a setter.
        /// </summary>
        public Dictionary<int, COMETH_Matrice_Consommation> Q_Cef_gr => m_Q_Cef_gr;

        #endregion
    }
}
