/*
 * Runs the hourly regulation of shared generation. It holds the generators, the season object and
 * the primary heating, cooling and ECS distribution collections. The constructor copies the input
 * description and builds empty collections and dictionaries. It then hooks three clock events:
 * initialization, the start of each hour and the end of each hour. At initialization, each tank
 * assembly's maximum ECS and heating temperatures are copied from the primary distribution
 * collections. At each new hour, the accumulators are reset and every generator's ECS-only and
 * seasonal ECS flags are recomputed from the season's heating and cooling authorizations. Only the
 * three per-group demand hooks get a target in the constructor.
 */
using System;
using System.Collections.Generic;


namespace RE2020
{
    namespace Core 
    {
        namespace Engine
        {		
            #region  UC 5.1   Gestion centralisée / mutualisée de la production en plateforme
            /// <summary>
            /// tache 5.1 Gestion centralisée / Mutualisée de la production en plateforme
            /// </summary>
            internal partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
            {
                #region setters/getters des attributs internes + des attributs internes partagés avec les classes tasks
                
                // attributs:
                protected IMoteur_Distribution_Rafraichissement_Direct m_Dist_Raf_Direct;
                /// <summary>
                /// Built in the constructor from the same input object that Copy receives, together
                /// with the generator id. Its Aut_eff_gen_ch and Aut_eff_gen_fr values, compared
                /// with 0 and 1, decide the hourly ECS flags set in the new-hour handler.
                /// </summary>
                protected COMETH_Saison_Generation m_Saison_Generation;
                protected COMETH_Source_Amont_Collection m_Source_Amont_Collection;
                protected COMETH_Generateur_Collection m_Generateur_Collection;
                /// <summary>
                /// Both collections start empty in the constructor. Unlike its neighbours,
                /// m_t5_JALVAVIK_Geopacsystem_Collection is a public field, so other classes can
                /// read or replace it directly without a property.
                /// </summary>
                protected COMETH_Generateur_Collection m_Generateur_sous_Jalvavik_Collection;
                public COMETH_Generateur_Collection m_t5_JALVAVIK_Geopacsystem_Collection;
                /// <summary>
                /// The three primary distribution collections are read in the initialization
                /// handler. A collection whose Count is 0 leaves the matching thermostat limits of
                /// every tank assembly untouched.
                /// </summary>
                protected COMETH_Distribution_Intergroupe_ECS_Collection m_Dist_Primaire_ECS_Collection;
                protected COMETH_Distribution_Intergroupe_Chaud_Collection m_Dist_Primaire_Chaud_Collection;
                protected COMETH_Distribution_Intergroupe_Froid_Collection m_Dist_Primaire_Froid_Collection;

                /// <summary>
                /// Keyed by int and created empty in the constructor. Unlike m_Q_Cef_Gen and
                /// m_Q_prelec_gr, these are not cleared by the new-hour handler.
                /// </summary>
                protected Dictionary<int, double> m_Q_req_fr;
                protected Dictionary<int, double> m_Q_req_ecs;
                protected Dictionary<int, double> m_Q_req_ch;

                /// <summary>
                /// Project reference taken from the last constructor parameter and stored
                /// unchanged.
                /// </summary>
                private COMETH_Projet projet;
                private int m_Pos_Gen;
                private int m_Id_Bat;
                private E_Type_Gestion_Chaud m_Type_Gest_Ch;
                private E_Type_Gestion_Froid m_Type_Gest_Fr;
                private double m_Theta_Wm_Ch;
                private double m_Theta_Wm_Fr;
                private double m_Theta_Wm_Ecs;
                private E_Type_Priorite m_Type_Priorite;
                private int m_Idraccord_Gnr;
                /// <summary>
                /// Set to 1 in the constructor after Copy has run, so any value Copy might leave
                /// here is overwritten. It is exposed as the B2nd property.
                /// </summary>
                private double m_Btherm;
                private int m_Nbasculement;
                private int m_Id_Et;
                /// <summary>
                /// Chosen once in the constructor from m_Pos_Gen: a value of 1 gives the interior
                /// ambiance and any other value gives the exterior one. Both kinds receive this
                /// instance.
                /// </summary>
                private NORBEMEX_Ambiance mAmbiance;

                /// <summary>
                /// Created empty, with capacity 0, in the constructor. They are keyed by int, like
                /// the other ratio dictionaries.
                /// </summary>
                private Dictionary<int, double> m_Rat_Surf_Dess_Ch;
                private Dictionary<int, double> m_Rat_Surf_Dess_Fr;
                private Dictionary<int, double> m_Rat_Surf_Dess_Ecs;

                protected Dictionary<int, double> m_Rat_Bes_gr_Ecs;
                protected Dictionary<int, double> m_Rat_Bes_gr_Ch;
                protected Dictionary<int, double> m_Rat_Bes_gr_Fr;
                protected Dictionary<int, double> m_Rat_Bes_gr_Ch_Ecs;
                /// <summary>
                /// m_List_Gr is exposed through the List_Gr property and m_List_Gr_ECS through
                /// List_Gr_ECS. Both can be swapped for another list by a setter.
                /// </summary>
                protected List<int> m_List_Gr;
                protected List<int> m_List_Gr_ECS;
                protected List<int> m_List_Gr_Ch;
                protected List<int> m_List_Gr_Fr;
                protected List<int> m_List_Gr_Ch_Ecs;
                protected double m_A_dess_Ch_ECS;
                protected double m_Q_rep_Ch;
                protected double m_Q_rep_Fr;
                private double m_Q_rep_Ecs;
                protected double m_Q_rep_Ch_h_1;
                protected double m_Q_rep_Fr_h_1;
                private double m_Q_rep_Ecs_h_1;
                private Boolean m_Irelance_Ch;
                private Boolean m_Irelance_Fr;

                protected double m_Theta_Aval_Ch;
                private double m_Theta_Aval_Ch_h_1;
                protected double m_Theta_Aval_Fr;
                private double m_Theta_Aval_Fr_h_1;
                private double m_Theta_Aval_Ecs;

                protected double m_Theta_Retour_Ecs;
                protected double m_Theta_Depart_Ecs;
                protected double m_qv_boucle_e;
                protected double m_Qw_rechauboucle;
                protected double m_V_ef_ECS;

                private int m_Nbsousdim_Ch;
                private int m_Nbsousdim_Ch_h_1;
                private int m_Nbsousdim_Fr;
                private int m_Nbsousdim_Fr_h_1;
                private double m_Theta_Max_Ch_dp;
                private double m_Theta_Min_Fr_dp;

                protected double m_Pngen_Tot_Ch;
                protected double m_Pngen_Tot_Fr;
                private double m_Pngen_Tot_Ecs;

                protected Dictionary<int, double> m_Rat_Pngen_Ch;
                protected Dictionary<int, double> m_Rat_Pngen_Fr;
                protected Dictionary<int, double> m_Rat_Pngen_Ecs;

                /// <summary>
                /// The only auto-property in this block. Callers use it like the neighbouring list
                /// fields, and the constructor creates it empty.
                /// </summary>
                private List<int> m_List_Pos_Gen_Ch { get; set; }
                private List<int> m_List_Pos_Gen_Fr;
                private List<int> m_List_Pos_Gen_Ecs;
                private List<int> m_List_Pos_Gen_Ch_Ecs;
                private List<int> m_List_Pos_Gen_Fr_Ecs;

                /// <summary>
                /// Unlike the lists and dictionaries, these arrays are not allocated in the
                /// constructor. They stay null until assigned.
                /// </summary>
                private double[] m_Pngen_Ch_Ecs;
                private double[] m_Pngen_Fr_Ecs;

                private double[] m_Pngen_Ch;
                private double[] m_Pngen_Fr;
                private double[] m_Pngen_Ecs;

                /// <summary>
                /// Liste des générateurs en froid
                /// </summary>
                protected List<IMoteur_Generateur> m_generateurs_en_froid;

                private double m_Q_fou_gnr_fr;

                /// <summary>
                /// SR and AR totals are kept as separate fields for each service. The new-hour
                /// handler does not reset them.
                /// </summary>
                protected double m_Q_req_Ch_Tot_SR;
                protected double m_Q_req_Fr_Tot_SR;
                protected double m_Q_req_Ecs_Tot_SR;
                protected double m_Q_req_Ch_Tot_AR;
                protected double m_Q_req_Fr_Tot_AR;
                protected double m_Q_req_Ecs_Tot_AR;

                /// <summary>
                /// Cleared at the start of every hour by the new-hour handler, so it holds at most
                /// one hour's consumption at a time.
                /// </summary>
                protected COMETH_Matrice_Consommation m_Q_Cef_Gen;

                private double m_Sum_Agr_Gen;

                private Dictionary<int, double> m_Rat_Surf_Gen;

                private Dictionary<int, double> m_Rat_Bes_Gen_Ch;
                private Dictionary<int, double> m_Rat_Bes_Gen_Fr;
                private Dictionary<int, double> m_Rat_Bes_Gen_Ecs;

                /// <summary>
                /// Both totals are set back to 0 at the start of each hour, before any accumulation
                /// for that hour.
                /// </summary>
                protected double m_Phi_Vc_Tot;
                protected double m_Qprelec_Tot;

                /// <summary>
                /// All four start false in the constructor. Their per-key counterparts, the *_BE
                /// dictionaries, are created empty at the same point.
                /// </summary>
                private bool m_Idsousdim_Court_Ch;
                private bool m_Idsousdim_Long_Ch;
                private bool m_Idsousdim_Court_Fr;
                private bool m_Idsousdim_Long_Fr;

                // en sortie
                private Dictionary<int, COMETH_Matrice_Consommation> m_Q_Cef_gr;
                /// <summary>
                /// Cleared each hour, as m_Q_Cef_Gen is. The per-group consumption dictionary
                /// m_Q_Cef_gr above is created in the constructor but not cleared by the new-hour
                /// handler.
                /// </summary>
                private Dictionary<int, double> m_Q_prelec_gr;

                private List<IMoteur_Generateur> m_Generateurs_Base_Appoint_ECS;
                private List<IMoteur_Generateur> m_Generateurs_Base_Appoint_CH;
                protected COMETH_Generateur_Collection m_Assemblage_Ballon_Collection;
                /// <summary>
                /// Keyed by generator instance. Lookups use the generator's Equals and GetHashCode,
                /// which is reference identity unless the generator type overrides them.
                /// </summary>
                private Dictionary<IMoteur_Generateur, int> m_Nb_Assemblage_Generateurs_Base_Appoint;
                private Dictionary<IMoteur_Generateur, int> m_Nb_Basculements_Generateurs;

                private const double m_Rho_Cp_Eau = 1160.674;

                /// <summary>
                /// Receives the output holder passed to the constructor. It is assigned in the same
                /// step that subscribes Injecte_Data_Sortie to the end-of-hour event.
                /// </summary>
                protected COMETH_Data_Sortie_Gestion_Regulation_Generation m_Data_Sortie_Gestion_Regulation_Generation;
                #endregion

                #region events et délégués

                /// <summary>
                /// Shared signature for the heating and cooling demand broadcasts: one dictionary
                /// keyed by int per call.
                /// </summary>
                internal delegate void Broadcast_Qreq(Dictionary<int, double> aQreq);

                /// <summary>
                /// Because these are events, only code in this class can raise them, while outside
                /// code can only add or remove handlers. With no subscriber the event is null, so
                /// raising it needs a null check or ?.Invoke.
                /// </summary>
                internal event Broadcast_Qreq Broadcast_Qreq_Ch;

                internal event Broadcast_Qreq Broadcast_Qreq_Fr;

                /// <summary>
                /// Carries per-group values in a dictionary keyed by int, the same shape as
                /// m_Q_prelec_gr.
                /// </summary>
                internal delegate void Broadcast_Qprelec(Dictionary<int, double> aQprelec);
                internal event Broadcast_Qprelec Broadcast_Qprelec_Groupes;


                /// <summary>
                /// Delivers the heating and cooling values together in one call, so a subscriber
                /// sees both for the same step.
                /// </summary>
                internal delegate void Broadcast_Qrep_Ch_Fr(double aQrep_Ch, double aQrep_Fr);

                internal event Broadcast_Qrep_Ch_Fr Broadcast_Qrep;

                /// <summary>
                /// Uses the Broadcast_Matrice_Conso delegate type rather than one declared in this
                /// class.
                /// </summary>
                internal event Broadcast_Matrice_Conso Broadcast_Cef;


                #endregion

                /// <summary>
                /// Parameterless hook type. The three fields below are plain delegate fields rather
                /// than events, so any code in the assembly can replace their target outright.
                /// </summary>
                internal delegate void Calcul_Demande_energie_par_groupe();
                internal Calcul_Demande_energie_par_groupe Calcul_Demande_energie_par_groupe_Chaud;
                internal Calcul_Demande_energie_par_groupe Calcul_Demande_energie_par_groupe_Froid;
                internal Calcul_Demande_energie_par_groupe Calcul_Demande_energie_par_groupe_Ecs;

                /// <summary>
                /// Constructeur 
                /// </summary>
                /// <param name="aCOMETH_Gestion_Regulation_Generation"></param>
                /// <param name="aId_Gen"></param>
                /// <param name="aData_Sortie_Gestion_Regulation_Generation"></param>
                public COMETH_Gestion_Regulation_Generation(  NORBEMEX_Gestion_Regulation_Generation aCOMETH_Gestion_Regulation_Generation,
                                                            COMETH_Data_Sortie_Gestion_Regulation_Generation aData_Sortie_Gestion_Regulation_Generation,
                                                            int aId_Gen, COMETH_Projet projet)
                {
                    this.projet = projet;
                    //RecupÃ©ration des sorties que doit alimenter cet objet.
                    m_Data_Sortie_Gestion_Regulation_Generation = aData_Sortie_Gestion_Regulation_Generation;
                    // The clock event keeps a reference to this instance through the handler for
                    // as long as the subscription stands.
                    Cadenceur.OnEndHour += new EventHandler(Injecte_Data_Sortie);

                    // Copy runs before the collections below are created. If Copy sets any of
                    // those fields, the assignments that follow replace them with empty
                    // collections.
                    Copy(aCOMETH_Gestion_Regulation_Generation);

                    m_Generateur_Collection = new COMETH_Generateur_Collection();
                    m_Generateur_sous_Jalvavik_Collection = new COMETH_Generateur_Collection();
                    m_t5_JALVAVIK_Geopacsystem_Collection = new COMETH_Generateur_Collection();
                    m_Dist_Primaire_ECS_Collection = new COMETH_Distribution_Intergroupe_ECS_Collection();
                    // The generator id parameter is used only here, to build the season object.
                    m_Saison_Generation = new COMETH_Saison_Generation(aCOMETH_Gestion_Regulation_Generation, aId_Gen);
                    m_Dist_Primaire_Chaud_Collection = new COMETH_Distribution_Intergroupe_Chaud_Collection();
                    m_Dist_Primaire_Froid_Collection = new COMETH_Distribution_Intergroupe_Froid_Collection();
                    m_Source_Amont_Collection = new COMETH_Source_Amont_Collection();

                    m_Q_req_fr = new Dictionary<int, double>();
                    m_Q_req_ecs = new Dictionary<int, double>();
                    m_Q_req_ch = new Dictionary<int, double>();

                    //attributs interne
                    m_Q_Cef_Gen = new COMETH_Matrice_Consommation();
                    m_List_Gr = new List<int>();
                    m_Q_Cef_gr = new Dictionary<int, COMETH_Matrice_Consommation>();
                    m_Q_prelec_gr = new Dictionary<int, double>();
                    // A capacity of 0 behaves like the default constructor: each dictionary grows
                    // as entries are added.
                    m_Rat_Bes_Gen_Ch = new Dictionary<int, double>(0);
                    m_Rat_Bes_Gen_Ecs = new Dictionary<int, double>(0);
                    m_Rat_Bes_Gen_Fr = new Dictionary<int, double>(0);
                    m_Rat_Surf_Gen = new Dictionary<int, double>(0);
                    m_Rat_Surf_Dess_Ch = new Dictionary<int, double>(0);
                    m_Rat_Surf_Dess_Ecs = new Dictionary<int, double>(0);
                    m_Rat_Surf_Dess_Fr = new Dictionary<int, double>(0);
                    m_Rat_Pngen_Ch = new Dictionary<int, double>(0);
                    m_Rat_Pngen_Fr = new Dictionary<int, double>(0);
                    m_Rat_Pngen_Ecs = new Dictionary<int, double>(0);
                    m_List_Gr_ECS = new List<int>();
                    m_List_Gr_Ch = new List<int>();
                    m_List_Gr_Fr = new List<int>();
                    m_List_Gr_Ch_Ecs = new List<int>();
                    m_Rat_Bes_gr_Ecs = new Dictionary<int, double>();
                    m_Rat_Bes_gr_Ch = new Dictionary<int, double>();
                    m_Rat_Bes_gr_Fr = new Dictionary<int, double>();
                    m_Rat_Bes_gr_Ch_Ecs = new Dictionary<int, double>();
                    m_List_Pos_Gen_Ch = new List<int>();
                    m_List_Pos_Gen_Fr = new List<int>();
                    m_List_Pos_Gen_Ecs = new List<int>();
                    m_List_Pos_Gen_Ch_Ecs = new List<int>();
                    m_List_Pos_Gen_Fr_Ecs = new List<int>();
                    //***initialisation des variables***
                    m_Nbsousdim_Ch_h_1 = 0;
                    m_Nbsousdim_Fr_h_1 = 0;

                    m_Idsousdim_Court_Ch = false;
                    m_Idsousdim_Long_Ch = false;
                    m_Idsousdim_Court_Fr = false;
                    m_Idsousdim_Long_Fr = false;

                    // Per-key versions of the count and flag fields above. They start empty and
                    // are filled by key later.
                    Nbsousdim_Ch_h_1_BE = new Dictionary<int, int>(0);
                    Nbsousdim_Ch_BE = new Dictionary<int, int>(0);
                    Idsousdim_Court_Ch_BE = new Dictionary<int, Boolean>(0);
                    Idsousdim_Long_Ch_BE = new Dictionary<int, Boolean>(0);
                    Nbsousdim_Fr_h_1_BE = new Dictionary<int, int>(0);
                    Nbsousdim_Fr_BE = new Dictionary<int, int>(0);
                    Idsousdim_Court_Fr_BE = new Dictionary<int, Boolean>(0);
                    Idsousdim_Long_Fr_BE = new Dictionary<int, Boolean>(0);

                    // Subscribed only after every collection and dictionary exists, so the
                    // handlers never meet a null collection on their first call.
                    Cadenceur.OnInitialization += new EventHandler(COMETH_Gestion_Regulation_Generation_OnInitialization);
                    Cadenceur.OnNewHour += new EventHandler(COMETH_Gestion_Regulation_Generation_OnNewHour);

                    // Each per-group demand hook starts on its Inactive method. Invoking any of
                    // the three is therefore valid before another target is assigned.
                    Calcul_Demande_energie_par_groupe_Chaud = Calcul_Demande_energie_par_groupe_chaud_Inactive;
                    Calcul_Demande_energie_par_groupe_Ecs = Calcul_Demande_energie_par_groupe_ecs_Inactive;
                    Calcul_Demande_energie_par_groupe_Froid = Calcul_Demande_energie_par_groupe_froid_Inactive;

                    m_Btherm = 1d;

                    // Reads m_Pos_Gen as left by Copy. If Copy left it at the int default 0, the
                    // exterior ambiance is built. Only exactly 1 selects the interior one.
                    if (m_Pos_Gen == 1)
                    {
                        mAmbiance = new COMETH_AmbianceInterieurePourGeneration(this);
                    }
                    else
                    {
                        mAmbiance = new COMETH_AmbianceExterieurePourGeneration(this);
                    }

                    // m_generateurs_en_froid must exist before the first hour, because the
                    // new-hour handler clears it without a null check.
                    m_generateurs_en_froid = new List<IMoteur_Generateur>();
                    m_Generateurs_Base_Appoint_ECS = new List<IMoteur_Generateur>();
                    m_Generateurs_Base_Appoint_CH = new List<IMoteur_Generateur>();
                    m_Nb_Basculements_Generateurs = new Dictionary<IMoteur_Generateur, int>();
                    m_Nb_Assemblage_Generateurs_Base_Appoint = new Dictionary<IMoteur_Generateur, int>();

                    m_Assemblage_Ballon_Collection = new COMETH_Generateur_Collection();
                    // The 2018 generator collection is created here. Its instantaneous counterpart
                    // is not.
                    m_Generateur_Collection_2018 = new COMETH_Generateur_Collection();
                }

                #region Initialisation

                /// <summary>
                /// Runs once on the clock's initialization event. It pushes the primary
                /// distributions' temperature limits into each tank assembly's regulation.
                /// </summary>
                private void COMETH_Gestion_Regulation_Generation_OnInitialization(object sender,EventArgs e)
                {
                    // The type tests form a single else-if chain, so each generator goes through
                    // at most one branch. A tank assembly that also implements
                    // IMoteur_Service_Refroidissement does not get the Id_Refroidi reset here.
                    foreach (IMoteur_Generateur lGenerateur in m_Generateur_Collection)
                    {
                        if (lGenerateur is COMETH_Assemblage_Ballon_BaseSeule)
                        {
                            // The ECS limit is the distribution collection's Max_Theta_moy.
                            // Single-thermostat types such as BaseSeule and AS_Instantane write it
                            // only to thermostat index 0.
                            if (m_Dist_Primaire_ECS_Collection.Count > 0)
                                ((COMETH_Assemblage_Ballon_BaseSeule)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                            if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                                ((COMETH_Assemblage_Ballon_BaseSeule)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                        }

                        else if (lGenerateur is COMETH_Assemblage_Ballon_Base_et_Appoint)
                        {
                            // Two-thermostat types write the ECS limit to both index 0 and index
                            // 1. Each of these types must therefore expose at least two
                            // thermostats, or the index 1 access throws.
                            if (m_Dist_Primaire_ECS_Collection.Count > 0)
                            {
                                ((COMETH_Assemblage_Ballon_Base_et_Appoint)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                                ((COMETH_Assemblage_Ballon_Base_et_Appoint)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                            }
                            // The heating limit goes only to thermostat 0, even for the
                            // two-thermostat types.
                            if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                                ((COMETH_Assemblage_Ballon_Base_et_Appoint)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                        }

                        else if (lGenerateur is COMETH_Assemblage_Ballon_AS_Instantane)
                        {
                            if (m_Dist_Primaire_ECS_Collection.Count > 0)
                                ((COMETH_Assemblage_Ballon_AS_Instantane)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                            if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                                ((COMETH_Assemblage_Ballon_AS_Instantane)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                        }

                        else if (lGenerateur is COMETH_Assemblage_Ballon_AS_Ballon)
                        {
                            if (m_Dist_Primaire_ECS_Collection.Count > 0)
                            {
                                ((COMETH_Assemblage_Ballon_AS_Ballon)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                                ((COMETH_Assemblage_Ballon_AS_Ballon)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                            }
                            if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                                ((COMETH_Assemblage_Ballon_AS_Ballon)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                        }

                        else if (lGenerateur is COMETH_Assemblage_Ballon_SSC_ap_ch_Independant)
                        {
                            // For the SSC assemblies, the heating limit goes to the heating loop's
                            // Theta_gen_ch_max instead of a thermostat, while the ECS limit still
                            // goes to both thermostats.
                            if (m_Dist_Primaire_ECS_Collection.Count > 0)
                            {
                                ((COMETH_Assemblage_Ballon_SSC_ap_ch_Independant)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                                ((COMETH_Assemblage_Ballon_SSC_ap_ch_Independant)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                            }
                            if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                                ((COMETH_Assemblage_Ballon_SSC_ap_ch_Independant)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Theta_gen_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                        }

                        else if (lGenerateur is COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde)
                        {
                            if (m_Dist_Primaire_ECS_Collection.Count > 0)
                            {
                                ((COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                                ((COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].theta_ecs_max = m_Dist_Primaire_ECS_Collection.Max_Theta_moy;
                            }
                            if (m_Dist_Primaire_Chaud_Collection.Count > 0)
                                ((COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde)lGenerateur).Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Theta_gen_ch_max = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                        }
                        else if (lGenerateur is IMoteur_Service_Refroidissement)
                        {
                            ((IMoteur_Service_Refroidissement)lGenerateur).Id_Refroidi = 0;
                        }

                    }
                }

                #endregion

                #region Traitement du pas de temps
                /// <summary>
                /// Traitement de la séquence de temps
                /// </summary>
                private void COMETH_Gestion_Regulation_Generation_OnNewHour(object sender, EventArgs e)
                {

                    // Hourly accumulators restart at zero, so totals never carry over from the
                    // previous hour.
                    m_Phi_Vc_Tot = 0;
                    m_Qprelec_Tot = 0;

                    // Both outputs are emptied rather than replaced, so any holder of a reference
                    // to them sees the cleared state.
                    m_Q_Cef_Gen.Clear();
                    m_Q_prelec_gr.Clear();

                    //2016-02-24: réinitialisation de m_generateurs_en_froid à chaque nouveau pas de temps
                    m_generateurs_en_froid.Clear();

                    // The first pass resets each generator's per-hour flags. The seasonal ECS flag
                    // waits for the second pass.
                    foreach (IMoteur_Generateur lGenerateur in m_Generateur_Collection)
                    {

                        // IdEcs_Seul is set to 0 first, then raised to 1 in three cases: an
                        // ECS-only generator, a heating and ECS generator when Aut_eff_gen_ch is
                        // 0, and a heating, cooling and ECS generator when both authorizations are
                        // 0. For example, with Aut_eff_gen_ch = 0 and Aut_eff_gen_fr = 1, a
                        // heating and ECS generator gets 1, while a heating, cooling and ECS one
                        // stays at 0.
                        if (lGenerateur is IMoteur_Service_ECS)
                        {
                            ((IMoteur_Service_ECS)lGenerateur).IdEcs_Seul = 0;

                            //l'eau chaude sanitaire peut être fournie par un chauffage seul
                            if (lGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                                ((IMoteur_Service_ECS)lGenerateur).IdEcs_Seul = 1;
                            else if (lGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS && m_Saison_Generation.Aut_eff_gen_ch == 0)
                            {
                                ((IMoteur_Service_ECS)lGenerateur).IdEcs_Seul = 1;
                            }
                            else if (lGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS && m_Saison_Generation.Aut_eff_gen_ch == 0 && m_Saison_Generation.Aut_eff_gen_fr == 0)
                            {
                                ((IMoteur_Service_ECS)lGenerateur).IdEcs_Seul = 1;
                            }
                        }
                        // This is a separate if, not an else, so a generator serving both ECS and
                        // cooling gets both resets.
                        if (lGenerateur is IMoteur_Service_Refroidissement)
                        {
                            ((IMoteur_Service_Refroidissement)lGenerateur).Id_Refroidi = 0;
                        }

                    }

                    // détermination de l'ECS estival/hivernal
                    foreach (IMoteur_Generateur lGenerateur in m_Generateur_Collection)
                    {
                        // IdGnr_ecs_saisonnier restarts at 0 every hour and depends only on the
                        // generator's seasonal setting and Aut_eff_gen_ch. Aut_eff_gen_fr plays no
                        // part.
                        if (lGenerateur is IMoteur_Service_ECS)
                        {
                            ((IMoteur_Service_ECS)lGenerateur).IdGnr_ecs_saisonnier = 0;

                            // Annuel always gives 1. Hivernal gives 1 only when Aut_eff_gen_ch is
                            // 1, and Estival only when it is 0. For example, in an hour with
                            // Aut_eff_gen_ch = 0, an Estival generator gets 1 and a Hivernal one
                            // gets 0. Any other value of Aut_eff_gen_ch leaves both at 0.
                            if (((IMoteur_Service_ECS)lGenerateur).Id_Saisonnier_ECS == E_Id_Saisonnier_ECS.Annuel)
                                ((IMoteur_Service_ECS)lGenerateur).IdGnr_ecs_saisonnier = 1;
                            else if (((IMoteur_Service_ECS)lGenerateur).Id_Saisonnier_ECS == E_Id_Saisonnier_ECS.Hivernal && m_Saison_Generation.Aut_eff_gen_ch == 1)
                                ((IMoteur_Service_ECS)lGenerateur).IdGnr_ecs_saisonnier = 1;
                            else if (((IMoteur_Service_ECS)lGenerateur).Id_Saisonnier_ECS == E_Id_Saisonnier_ECS.Estival && m_Saison_Generation.Aut_eff_gen_ch == 0)
                                ((IMoteur_Service_ECS)lGenerateur).IdGnr_ecs_saisonnier = 1;
                        }
                    }
                }

                #endregion

                #region setters/getters des attributs partagés avec les classes tasks

                #region exterieur

                // attributs:

                public IMoteur_Distribution_Rafraichissement_Direct Dist_Raf_Direct
                {
                    // Plain pass-through. Nothing in the constructor assigns this field, so it
                    // stays null until this setter or Copy sets it.
                    get { return m_Dist_Raf_Direct; }
                    set { m_Dist_Raf_Direct = value; }
                }

                // attributs:

                public COMETH_Generateur_Collection Generateur_Collection
                {
                    // Assigning through this setter after initialization bypasses the temperature
                    // limits that the initialization handler pushed into the previous collection's
                    // tank assemblies.
                    get { return m_Generateur_Collection; }
                    set { m_Generateur_Collection = value; }
                }

                internal COMETH_Source_Amont_Collection Source_Amont_Collection
                {
                    // Internal rather than public, unlike the neighbouring collection properties.
                    get { return m_Source_Amont_Collection; }
                    set { m_Source_Amont_Collection = value; }
                }

                public COMETH_Distribution_Intergroupe_ECS_Collection Dist_Primaire_ECS_Collection
                {
                    // The initialization handler reads whichever collection this property holds at
                    // that time. Replacing it later does not update the limits already copied.
                    get { return m_Dist_Primaire_ECS_Collection; }
                    set { m_Dist_Primaire_ECS_Collection = value; }
                }

                public COMETH_Saison_Generation Saison_Generation
                {
                    // The new-hour handler reads the season through the field, so a replacement
                    // takes effect from the next hour.
                    get { return m_Saison_Generation; }
                    set { m_Saison_Generation = value;}
                }

                public COMETH_Distribution_Intergroupe_Chaud_Collection Dist_Primaire_Chaud_Collection
                {
                    // Expression-bodied accessors behave exactly like the block-bodied ones above.
                    get => m_Dist_Primaire_Chaud_Collection;
                    set => m_Dist_Primaire_Chaud_Collection = value;
                }

                public COMETH_Distribution_Intergroupe_Froid_Collection Dist_Primaire_Froid_Collection
                {
                    get => m_Dist_Primaire_Froid_Collection;
                    set => m_Dist_Primaire_Froid_Collection = value;
                }

                #endregion

                // attributs:
                public int Pos_Gen
                {
                    // Changing Pos_Gen after construction does not rebuild the ambiance chosen in
                    // the constructor.
                    get { return m_Pos_Gen; }
                    set { m_Pos_Gen = value; }
                }

                public int Id_Bat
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

                /// <summary>
                /// Stored as given, with no range check, as are the cooling and ECS counterparts.
                /// </summary>
                public double Theta_Wm_Ch
                {
                    get { return m_Theta_Wm_Ch; }
                    set { m_Theta_Wm_Ch = value; }
                }

                public double Theta_Wm_Fr
                {
                    get { return m_Theta_Wm_Fr; }
                    set { m_Theta_Wm_Fr = value; }
                }

                public double Theta_Wm_Ecs
                {
                    get { return m_Theta_Wm_Ecs; }
                    set { m_Theta_Wm_Ecs = value; }
                }

                /// <summary>
                /// Private property: only this class reads or sets the priority type.
                /// </summary>
                private E_Type_Priorite Type_Priorite
                {
                    get { return m_Type_Priorite; }
                    set { m_Type_Priorite = value; }
                }

                public int Idraccord_Gnr
                {
                    get { return m_Idraccord_Gnr; }
                    set { m_Idraccord_Gnr = value; }
                }

                /// <summary>
                /// Named B2nd but backed by m_Btherm, which the constructor sets to 1.
                /// </summary>
                public double B2nd
                {
                    get { return m_Btherm; }
                    set { m_Btherm = value; }
                }

                public int Nbasculement
                {
                    get { return m_Nbasculement; }
                    set { m_Nbasculement = value; }
                }

                /// <summary>
                /// Internal setter. It can replace the interior or exterior ambiance picked in the
                /// constructor.
                /// </summary>
                internal NORBEMEX_Ambiance Ambiance
                {
                    get { return mAmbiance; }
                    set { mAmbiance = value; }
                }



                public List<int> List_Gr
                {
                    // The getter returns the live list, so callers that modify it change this
                    // object's state. The setter swaps in another list instance.
                    get { return m_List_Gr; }
                    set { m_List_Gr = value; }
                }
                /// <summary>
                /// tyoe de saison géneration
                /// </summary>
                public int Id_Et
                {
                    // Get-only, so m_Id_Et can be changed only from inside the class.
                    get { return m_Id_Et; }
                }

                public List<int> List_Gr_ECS
                {
                    // Same live-list behaviour as List_Gr.
                    get { return m_List_Gr_ECS; }
                    set { m_List_Gr_ECS = value; }
                }

                #endregion

                #region charge partielle par générateur

                /// <summary>
                /// Not created in the constructor, so it is null until assigned.
                /// </summary>
                private List<int> m_List_Prio_Gen;

                #endregion

                #region Version 2018 GD 02/2022
                /// <summary>
                /// The constructor creates m_Generateur_Collection_2018 empty.
                /// m_Generateur_Instantanne_Collection_2018 is not created there and stays null
                /// until assigned.
                /// </summary>
                protected COMETH_Generateur_Collection m_Generateur_Collection_2018;
                protected COMETH_Generateur_Collection m_Generateur_Instantanne_Collection_2018;
                #endregion
            }
            #endregion
            #region UC 5.1.1   Ajustement de la production de la plateforme aux demandes exprimees
            #region tache 5.1.1.1  Distributions primaires chaud/Froid  exterieur
            /// <summary>
            /// Gestion des distributions primaires chaud/froid
            /// </summary>
            internal partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet
            {
                #region Delegates
                /// <summary>
                /// Public delegate type and field, so outside code can set or call the ECS primary
                /// distribution step directly. The constructor gives these hooks no target, so each
                /// is null until set, and invoking a null delegate field throws
                /// NullReferenceException.
                /// </summary>
                public delegate void Run_Dist_Primaire_ECS();
                public Run_Dist_Primaire_ECS m_Calcul_Dist_Primaire_ECS;

                /// <summary>
                /// Private, unlike the ECS distribution hook: only this class can assign or invoke
                /// the ECS ratio step.
                /// </summary>
                private delegate void Calcul_Ratio_Besoins_Ecs();
                private Calcul_Ratio_Besoins_Ecs m_Calcul_Ratio_Besoins_Ecs;

                /// <summary>
                /// The heating and cooling hooks are protected, so derived classes can assign them
                /// as well.
                /// </summary>
                protected delegate void Run_Dist_Primaire_Chaud();
                protected Run_Dist_Primaire_Chaud m_Calcul_Dist_Primaire_Chaud;

                protected delegate void Calcul_Ratio_Besoins_Chaud();
                protected Calcul_Ratio_Besoins_Chaud m_Calcul_Ratio_Besoins_Chaud;

                protected delegate void Run_Dist_Primaire_Froid();
                protected Run_Dist_Primaire_Froid m_Calcul_Dist_Primaire_Froid;

                protected delegate void Calcul_Ratio_Besoins_Froid();
                protected Calcul_Ratio_Besoins_Froid m_Calcul_Ratio_Besoins_Froid;
                #endregion
            }
            #endregion
            #region tache 5.1.1.2  Gestion priorite entre fonctionnement chaudiere et fonctionnement EFS exterieur
            internal partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet
            {
                /// <summary>
                /// Public hook for the priority between generator and tank operation. It has no
                /// target until one is assigned.
                /// </summary>
                public delegate void Gestion_Priorite_Fonctionnement_Generateur();
                public Gestion_Priorite_Fonctionnement_Generateur m_Gestion_Priorite_Fonctionnement_Generateur;
            }
            #endregion
            #region tache 5.1.1.3  Calcul températures fonctionnement des chaudières chaud/froid
            /// <summary>
            /// Calcul températures fonctionnement des chaudières chaud/froid
            /// </summary>
            internal partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet
            {
                #region Delegates

                /// <summary>
                /// Parameterless hooks for the heating and cooling operating temperatures. They are
                /// protected, like the heating and cooling distribution hooks.
                /// </summary>
                protected delegate void Calcul_Temperatures_Fonctionnement_Generation_Chaud();
                protected Calcul_Temperatures_Fonctionnement_Generation_Chaud m_Calcul_Temperatures_Fonctionnement_Generation_Chaud;

                protected delegate void Calcul_Temperatures_Fonctionnement_Generation_Froid();
                protected Calcul_Temperatures_Fonctionnement_Generation_Froid m_Calcul_Temperatures_Fonctionnement_Generation_Froid;
                #endregion
            }
            #endregion
            #endregion

            #region 5.3.7	Type de gestion des EFS assemblés avec Générateurs
            /// <summary>
            /// Assemblage Ballon: 
            /// gestion des debut/ fin  de période de demande de (Cascade , Alterne, Sans Priorite)             
            /// </summary>
            internal partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet
            {
                #region Delegates
                /// <summary>
                /// Each management mode (no priority, cascade, alternating single-station) has one
                /// private hook per service: heating, cooling and ECS. Only this class can assign
                /// or invoke them.
                /// </summary>
                private delegate void Gestion_Sans_Priorite_Avec_Sans_Chauffage();
                private Gestion_Sans_Priorite_Avec_Sans_Chauffage m_Gestion_Sans_Priorite_Avec_Sans_Chauffage;
                private delegate void Gestion_Sans_Priorite_Avec_Sans_Refroidissement();
                private Gestion_Sans_Priorite_Avec_Sans_Refroidissement m_Gestion_Sans_Priorite_Avec_Sans_Refroidissement;
                private delegate void Gestion_Sans_Priorite_Avec_Sans_Ecs();
                private Gestion_Sans_Priorite_Avec_Sans_Ecs m_Gestion_Sans_Priorite_Avec_Sans_Ecs;

                /// <summary>
                /// Cascade hooks follow the same per-service pattern and are also null until
                /// assigned.
                /// </summary>
                private delegate void Gestion_Cascade_Avec_Sans_Chauffage();
                private Gestion_Cascade_Avec_Sans_Chauffage m_Gestion_Cascade_Avec_Sans_Chauffage;
                private delegate void Gestion_Cascade_Avec_Sans_Refroidissement();
                private Gestion_Cascade_Avec_Sans_Refroidissement m_Gestion_Cascade_Avec_Sans_Refroidissement;
                private delegate void Gestion_Cascade_Avec_Sans_Ecs();
                private Gestion_Cascade_Avec_Sans_Ecs m_Gestion_Cascade_Avec_Sans_Ecs;

                /// <summary>
                /// Alternating hooks carry the Mono_Poste suffix in both type and field names, and
                /// like the others have no target set in the constructor.
                /// </summary>
                private delegate void Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste();
                private Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste m_Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste;
                private delegate void Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste();
                private Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste m_Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste;
                private delegate void Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste();
                private Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste m_Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste;
                #endregion
            }
            #endregion


        }
    }
}
