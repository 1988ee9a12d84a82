/*
 * Holds one generator's hourly result series for a whole simulation, and at the end of each hour
 * copies the results of an associated generator engine into them. The constructor sizes every
 * series to `Cadenceur.Duree_Simul.Valeur`, gives each hour its own consumption matrices, and
 * subscribes the end-of-hour handler to `Cadenceur.OnEndHour`. The handler writes at index
 * `Cadenceur.T_Simul.Valeur`. It splits consumption, supplied energy and load ratio between
 * heating, cooling and ECS, based on the associated engine's service type or interface. It then
 * derives a total final-energy consumption and a total auxiliary consumption for that hour.
 * Nothing is written unless `IsAssociatedToGenerateurExtension` is true and
 * `Generateur_Extension_Associe` is set before the event fires.
 */
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH.Data.Sortie.Gen.Data_Generateur
{

    /// <summary>
    /// Description résumée de COMETH_Data_Sortie_Generateur.
    ///
    /// COMETH_Data_Sortie_Generateur est une classe utilitaire permettant de stocker les
    /// résultats propres aux genérateurs
    /// </summary>
    public class COMETH_Data_Sortie_Generateur : COMETH_Data_Objet_Base, NORBEMEX_Data_Sortie_Generateur
    {

        /// <summary>
        /// Energie consommée par le générateur
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Consommation en énegie finale du génératur", Unit = "Wh", Visible = 0)]
        public COMETH.Moteur.Gen.Generateur.COMETH_Matrice_Consommation[] O_Q_Cef { get; set; }

        /// <summary>
        /// Production PV associé
        /// </summary>
        public string ProdElecName { get; set; }

        /// <summary>
        /// Energies électriques produites par le PV et dédiées à l'ECS par le présent générateur
        /// </summary>
        public double[] ProdElecEcs { get; set; }

        /// <summary>
        /// Energies électriques produites par le PV et dédiées aux auxiliaires du chauffage du présent générateur
        /// </summary>
        public double[] ProdElecCh { get; set; }

        /// <summary>
        /// Energies électriques produites par le PV et dédiées aux auxiliaires du refroidissement du présent générateur
        /// </summary>
        public double[] ProdElecFr { get; set; }

        /// <summary>
        /// Type de combustible bois utilisé (le cas échéant)
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Type de combustible bois", Unit = "-")]
        public RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }

        /// <summary>
        /// Consommation en énergie primaire du générateur soit en :
        ///    -	kWh d’énergie primaire totale (P_enr_1 + P_enr_2)/2 équivalente
        ///    -	kWh d’énergie primaire non renouvelable
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Consommation en énegie primaire du génératur", Unit = "Wh", Visible = 0)]
        public COMETH.Moteur.Gen.Generateur.COMETH_Matrice_Consommation[] O_Q_Cep { get; set; }

        /// <summary>
        /// Energie électrique produite pas le générateur gnr au pas de temps h.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Energie électrique produite pas le générateur gnr au pas de temps h", Unit = "Wh")]
        public Double[] O_Qprelec { get; set; }

        /// <summary>
        /// Energies fournies par le générateur ecs gnr au pas de temps h pour l'ECS.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en Ecs", Unit = "Wh")]
        public Double[] O_Q_fou_Ecs { get; set; }

        /// <summary>
        /// Energies fournies par le générateur g gnr au pas de temps h pour le chauffage.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en chauffage", Unit = "Wh")]
        public Double[] O_Q_fou_Ch { get; set; }

        /// <summary>
        /// Energies fournies par le générateur gnr au pas de temps h pour le refroidissement.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en refroidissement", Unit = "Wh")]
        public Double[] O_Q_fou_Fr { get; set; }

        /// <summary>
        /// Quantité d'énergie consommée par les auxialiaires internes du générateur (hors source amont) - IE Atu AMOT PAC
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Quantité d'énergie consommée par les auxiliaires internes du générateur (hors source amont)", Unit = "Wh")]
        public Double[] O_Waux_Pro { get; set; }

        /// <summary>
        /// Not written by the end-of-hour handler in this class; its value comes from whatever code
        /// sets it.
        /// </summary>
        public bool O_IsRd_Chaleur { get; set; }

        /// <summary>
        /// Set to true by the end-of-hour handler when the associated engine is thermodynamic. This
        /// class never sets it back to false, so once true it stays true.
        /// </summary>
        public bool O_IsGen_Thermo { get; set; }

        /// <summary>
        /// Taux de charge du générateur gnr au pas de temps h en chauffage, en refroidissement et pour l'ECS
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Taux de charge global du générateur ", Unit = "-")]
        public Double[] O_Taux_Charge { get; set; }


        /// <summary>
        /// Taux de charge du générateur gnr au pas de temps h en chauffage.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Taux de charge du générateur gnr en mode Chauffage", Unit = "-")]
        public Double[] O_Taux_Charge_Ch { get; set; }

        /// <summary>
        /// Taux de charge du générateur gnr au pas de temps h en refroidissement.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Taux de charge du générateur gnr en mode refroidissement", Unit = "-")]
        public Double[] O_Taux_Charge_Fr { get; set; }

        /// <summary>
        /// Taux de charge du générateur gnr au pas de temps h en ECS
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Taux de charge du générateur gnr en mode ECS", Unit = "-")]
        public Double[] O_Taux_Charge_Ecs { get; set; }

        /// <summary>
        /// Quantité d'énergie demandée au générateur au pas de temps h
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Quantité d'énergie demandée au générateur au pas de temps h", Unit = "Wh")]
        public Double[] O_Qreq { get; set; }

        /// <summary>
        /// Type d'énergie du générateur
        /// </summary>
        public RT_Types_Energies O_Id_En_Gen { get; set; }

        /// <summary>
        /// Internal flag that is not read or written by the shown members of this class.
        /// </summary>
        internal bool Is_Generateur_Poel { get; set; }

        /// <summary>
        /// Service d'usage fourni par le générateur
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }

        /// <summary>
        /// Puissance nominale de l'installation
        /// </summary>
        public double Pn_Gen { get; set; }

        /// <summary>
        /// Quantité d'énergie transmise au travers de l'enveloppe du générateur vers l'ambiance
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Quantité d'énergie transmise au travers de l'enveloppe du générateur vers l'ambiance", Unit = "Wh")]
        public Double[] O_Phi_Vc_Gen { get; set; }

        /// <summary>
        /// Quantité d'énergie principale consommée (chauffage + refroidissement + ECS) pas le générateur au pas de temps h
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Quantité d'énergie principale consommée (chauffage + refroidissement + ECS) au pas de temps h", Unit = "Wh")]
        public Double[] O_Qcons { get; set; }

        /// <summary>
        /// Quantité d'énergie fournie (chauffage + refroidissement + ECS) au pas de temps h
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Quantité d'énergie fournie (chauffage + refroidissement + ECS) au pas de temps h", Unit = "Wh")]
        public Double[] O_Qfou { get; set; }

        /// <summary>
        /// Consommation  électrique globale des auxiliaires du générateur (générateur + auxiliaires amonts)
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Consommation  électrique globale des auxiliaires du générateur gnr", Unit = "Wh")]
        public Double[] O_Waux { get; set; }

        /// <summary>
        /// Consommations de l'ensemble des auxiliaires amonts tel ECU, Ventilo, etc des générateurs
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Consommations électrique des auxiliaires amonts d’un générateur", Unit = "Wh")]
        public Double[] O_Waux_Am { get; set; }

        /// <summary>
        /// Quantité d'énergie rejetée par le générateur thermodynamique
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Quantité d'énergie rejetée par le générateur thermodynamique", Unit = "Wh")]
        public Double[] O_Phi_Rejet { get; set; }


        /// <summary>
        /// One entry per simulated hour, allocated by the constructor with the simulation length
        /// and left at zero by this class.
        /// </summary>
        public int[] O_Autorisation_Gen_Ch { get; set; }
        public int[] O_Autorisation_Gen_Fr { get; set; }
        /// <summary>
        /// Per-hour integer series sized to the simulation length; the end-of-hour handler does not
        /// fill it.
        /// </summary>
        public int[] O_Id_encl_e { get; set; }
        public int IdGeneration { get; set; }

        /// <summary>
        /// Internal per-hour series allocated with the simulation length; it is not filled by the
        /// handler here.
        /// </summary>
        internal Double[] O_P_sol { get; set; }

        /// <summary>
        /// Protected per-hour series, so derived classes share this hourly buffer; it is allocated
        /// here and left at zero.
        /// </summary>
        protected Double[] O_phi_ballon_cef { get; set; }


        /// <summary>
        /// Builds empty hourly series and wires the instance to the hour clock, so results are
        /// filled in as the simulation advances rather than after it.
        /// </summary>
        public COMETH_Data_Sortie_Generateur()
        {
            // The handler is attached before any array exists, and this class never detaches it.
            // Every instance stays registered for as long as the event source keeps its handler
            // list.
            Cadenceur.OnEndHour += new EventHandler(this.Injecte_Data_Sortie_Genrateur_Extension);

            // The length is read once. Every later write uses `Cadenceur.T_Simul.Valeur` as the
            // index, so that index must stay below this length, or the array access throws
            // IndexOutOfRangeException.
            int lengh = Cadenceur.Duree_Simul.Valeur;

            O_Q_Cef = new COMETH.Moteur.Gen.Generateur.COMETH_Matrice_Consommation[lengh];
            O_Q_Cep = new COMETH.Moteur.Gen.Generateur.COMETH_Matrice_Consommation[lengh];

            // Each hour gets its own consumption matrix in both series. Without this, the
            // handler's `Add` and `AddToCep` calls on `O_Q_Cef[t]` and `O_Q_Cep[t]` would hit null
            // elements.
            for (int i = 0; i < lengh; i++)
            {
                O_Q_Cef[i] = new COMETH.Moteur.Gen.Generateur.COMETH_Matrice_Consommation();
                O_Q_Cep[i] = new COMETH.Moteur.Gen.Generateur.COMETH_Matrice_Consommation();
            }


            // Plain double and int arrays start at zero. Hours that the handler never visits, or
            // visits while not associated, therefore read as zero.
            O_Waux_Pro = new double[lengh];
            O_Qprelec = new double[lengh];

            O_Q_fou_Ecs = new double[lengh];
            O_Q_fou_Ch = new double[lengh];
            O_Q_fou_Fr = new double[lengh];

            O_Taux_Charge = new double[lengh];
            O_Taux_Charge_Ch = new double[lengh];
            O_Taux_Charge_Fr = new double[lengh];
            O_Taux_Charge_Ecs = new double[lengh];

            O_Qreq = new double[lengh];
            O_Id_encl_e = new int[lengh];

            O_Autorisation_Gen_Ch = new int[lengh];
            O_Autorisation_Gen_Fr = new int[lengh];

            O_P_sol = new double[lengh];
            ProdElecEcs = new Double[lengh];
            ProdElecCh = new Double[lengh];
            ProdElecFr = new Double[lengh];

            O_phi_ballon_cef = new double[lengh];

            O_Phi_Vc_Gen = new double[lengh];

            O_Qfou = new double[lengh];
            O_Qcons = new double[lengh];

            O_Waux = new double[lengh];
            O_Waux_Am = new double[lengh];

            O_Phi_Rejet = new double[lengh];

        }

        /// <summary>
        /// Internal mode value that the shown handler does not read.
        /// </summary>
        internal COMETH.Extensions.Enums.E_Cogeneration_Appoint_Separe_Integre Id_app_inte { get; set; }

        #region résultats d'extensions de générateur
        /// <summary>
        /// Source engine read by the end-of-hour handler. It must be non-null whenever
        /// `IsAssociatedToGenerateurExtension` is true, since the handler dereferences it without a
        /// check.
        /// </summary>
        public IMoteur_Generateur Generateur_Extension_Associe { get; set; }
        public RT_Oui_Non Is_Cogeneration { get; set; }
        /// <summary>
        /// Gate for the end-of-hour handler: while false, the handler returns without touching any
        /// series.
        /// </summary>
        public bool IsAssociatedToGenerateurExtension { get; set; }

        #region Stockages

        public E_Combustible_Gaz Combustible_Gaz { get; set; }

        public bool IsBoucleSolaire { get; set; }

        public bool IsChaudiereGaz { get; set; }

        internal Double Pn_th_coge { get; set; }

        internal Double R_activ_Prelec { get; set; }

        #endregion

        /// <summary>
        /// Runs once per end-of-hour event and fills index `t_Simul` of the series from the
        /// associated engine. The thermodynamic block runs first and independently. The service
        /// chain then picks exactly one branch. A total consumption is then rebuilt from the
        /// matrix, and the auxiliary totals are copied last.
        /// </summary>
        private void Injecte_Data_Sortie_Genrateur_Extension(object sender, EventArgs e)
        {
            // When no engine is associated, this hour keeps whatever the series already held,
            // which is zero unless other code wrote there.
            if (IsAssociatedToGenerateurExtension)
            {
                #region Alimentation des résultats du générateur associé

                // Current hour index, shared by every write below.
                int t_Simul = Cadenceur.T_Simul.Valeur;

                // This check is separate from the chain below, so a thermodynamic engine gets its
                // reject energy and upstream auxiliaries recorded here and then also enters one of
                // the service branches.
                if (Generateur_Extension_Associe is IMoteur_Generateur_Thermodynamique)
                {
                    O_IsGen_Thermo = true;
                    O_Phi_Rejet[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique).Phi_Rejet;
                    O_Waux_Am[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique).Waux_Am;
                }

                // Branch order matters: the single-service `Id_Fou_Gen` tests come before the
                // double, reversible and triple interface tests. An engine whose `Id_Fou_Gen` is
                // Chauffage, Refroidissement or ECS takes that single branch even if it also
                // implements one of those interfaces.
                if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                {
                    // The engine must implement `IMoteur_Service_Chauffage` in this branch,
                    // because the `as` cast gives null otherwise and reading `Q_Cef_Ch` would
                    // throw.
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    // `O_Q_Cep` receives the same final-energy amount as `O_Q_Cef`, but through
                    // `AddToCep`. Any difference between the two matrices comes from that method
                    // alone.
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);

                    // The per-service supply is added onto the value already at this hour, while
                    // the total supply and the load ratio on the next lines replace it.
                    O_Q_fou_Ch[t_Simul] += Generateur_Extension_Associe.Q_fou;
                    O_Qfou[t_Simul] = Generateur_Extension_Associe.Q_fou;
                    O_Taux_Charge_Ch[t_Simul] = Generateur_Extension_Associe.Taux_Charge;
                }
                else if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement)
                {
                    // Same pattern as the heating branch, with the engine required to implement
                    // `IMoteur_Service_Refroidissement` so that the `Q_Cef_Fr` read does not
                    // throw.
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Refroidissement, (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Q_Cef_Fr);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Refroidissement, (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Q_Cef_Fr);

                    O_Q_fou_Fr[t_Simul] += Generateur_Extension_Associe.Q_fou;
                    O_Qfou[t_Simul] = Generateur_Extension_Associe.Q_fou;
                    O_Taux_Charge_Fr[t_Simul] = Generateur_Extension_Associe.Taux_Charge;
                }
                else if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                {
                    // Same pattern for ECS; the engine must implement `IMoteur_Service_ECS`.
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.ECS, (Generateur_Extension_Associe as IMoteur_Service_ECS).Q_Cef_Ecs);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.ECS, (Generateur_Extension_Associe as IMoteur_Service_ECS).Q_Cef_Ecs);

                    O_Q_fou_Ecs[t_Simul] += Generateur_Extension_Associe.Q_fou;
                    O_Qfou[t_Simul] = Generateur_Extension_Associe.Q_fou;
                    O_Taux_Charge_Ecs[t_Simul] = Generateur_Extension_Associe.Taux_Charge;
                }
                else if (Generateur_Extension_Associe is IMoteur_Generateur_Thermodynamique_Double_service)
                {
                    // Heating consumption is read from the outer engine through
                    // `IMoteur_Service_Chauffage`, while supply and load ratio come from its
                    // `Generateur_Thermo_Chauffage` sub-engine.
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Chauffage, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service) as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Chauffage, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service) as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_fou_Ch[t_Simul] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_Chauffage.Q_fou;
                    O_Taux_Charge_Ch[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_Chauffage.Taux_Charge;


                    // ECS consumption is read from the `Generateur_Thermo_ECS` sub-engine rather
                    // than from the outer engine, which differs from the heating line above.
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.ECS, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS as IMoteur_Service_ECS).Q_Cef_Ecs);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.ECS, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS as IMoteur_Service_ECS).Q_Cef_Ecs);
                    O_Q_fou_Ecs[t_Simul] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS.Q_fou;
                    // Computed after both `+=` lines, so the total supply includes any value these
                    // two slots already held before this hour's additions.
                    O_Qfou[t_Simul] = O_Q_fou_Ch[t_Simul] + O_Q_fou_Ecs[t_Simul];
                    O_Taux_Charge_Ecs[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS.Taux_Charge;
                    // Replaces the upstream auxiliary value that the thermodynamic block may have
                    // written above with the sum of the two sub-engines. For example, 12 Wh from
                    // ECS plus 8 Wh from heating gives 20 Wh.
                    O_Waux_Am[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS.Waux_Am + (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_Chauffage.Waux_Am;

                }
                else if (Generateur_Extension_Associe is IMoteur_Generateur_Thermodynamique_Reversible)
                {
                    // Reversible engine: heating and cooling are recorded from their own
                    // sub-engines, with no ECS share.
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Chauffage, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible) as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Chauffage, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible) as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_fou_Ch[t_Simul] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage.Q_fou;
                    O_Taux_Charge_Ch[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage.Taux_Charge;

                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Refroidissement, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible) as IMoteur_Service_Refroidissement).Q_Cef_Fr);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Refroidissement, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible) as IMoteur_Service_Refroidissement).Q_Cef_Fr);
                    O_Q_fou_Fr[t_Simul] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Refroidissement.Q_fou;
                    O_Taux_Charge_Fr[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Refroidissement.Taux_Charge;

                    // The total supply is the sum of the heating and cooling slots, read after
                    // their accumulation.
                    O_Qfou[t_Simul] = O_Q_fou_Ch[t_Simul] + O_Q_fou_Fr[t_Simul];

                    // Overwrites any upstream auxiliary value from the thermodynamic block with
                    // the cooling plus heating sub-engine values.
                    O_Waux_Am[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Refroidissement.Waux_Am + (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage.Waux_Am;

                }
                else if (Generateur_Extension_Associe is IMoteur_Generateur_Thermodynamique_Triple_service)
                {
                    // Triple-service engine: each of heating, ECS and cooling takes its supply and
                    // load ratio from its own sub-engine. The ECS consumption also comes from the
                    // sub-engine, whereas the heating and cooling consumption come from the outer
                    // engine.
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Chauffage, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service) as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Chauffage, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service) as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_fou_Ch[t_Simul] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Chauffage.Q_fou;
                    O_Taux_Charge_Ch[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Chauffage.Taux_Charge;


                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.ECS, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS as IMoteur_Service_ECS).Q_Cef_Ecs);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.ECS, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS as IMoteur_Service_ECS).Q_Cef_Ecs);
                    O_Q_fou_Ecs[t_Simul] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS.Q_fou;
                    O_Taux_Charge_Ecs[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS.Taux_Charge;

                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Refroidissement, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service) as IMoteur_Service_Refroidissement).Q_Cef_Fr);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Refroidissement, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service) as IMoteur_Service_Refroidissement).Q_Cef_Fr);
                    O_Q_fou_Fr[t_Simul] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Refroidissement.Q_fou;
                    O_Taux_Charge_Fr[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Refroidissement.Taux_Charge;


                    // Total supply is rebuilt from all three accumulated per-service slots.
                    O_Qfou[t_Simul] = O_Q_fou_Ch[t_Simul] + O_Q_fou_Ecs[t_Simul] + O_Q_fou_Fr[t_Simul];

                    // Upstream auxiliaries are the sum over the three sub-engines, replacing any
                    // value set by the thermodynamic block.
                    O_Waux_Am[t_Simul] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS.Waux_Am + (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Chauffage.Waux_Am + (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Refroidissement.Waux_Am;
                }

                else if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                {
                    // A single engine serving heating and ECS: both consumptions are recorded as
                    // reported, but the one supply value is split using `R_fonctecs`.
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.ECS, (Generateur_Extension_Associe as IMoteur_Service_ECS).Q_Cef_Ecs);

                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.ECS, (Generateur_Extension_Associe as IMoteur_Service_ECS).Q_Cef_Ecs);

                    O_Qfou[t_Simul] = Generateur_Extension_Associe.Q_fou;

                    // Heating receives the share `(1 - R_fonctecs)` and ECS receives `R_fonctecs`.
                    // For example, with Q_fou = 1000 Wh and R_fonctecs = 0.3, heating gets 700 Wh
                    // and ECS gets 300 Wh, and the load ratio is split the same way.
                    O_Q_fou_Ch[t_Simul] += Generateur_Extension_Associe.Q_fou * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);
                    O_Taux_Charge_Ch[t_Simul] = Generateur_Extension_Associe.Taux_Charge * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);

                    O_Q_fou_Ecs[t_Simul] += Generateur_Extension_Associe.Q_fou * (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs;
                    O_Taux_Charge_Ecs[t_Simul] = Generateur_Extension_Associe.Taux_Charge * (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs;

                }
                else if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)
                {
                    // A single engine serving heating and cooling, with `Id_Refroidi` used as the
                    // multiplier that divides the supply between the two.
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Refroidissement, (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Q_Cef_Fr);

                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Refroidissement, (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Q_Cef_Fr);

                    O_Qfou[t_Simul] = Generateur_Extension_Associe.Q_fou;

                    // With Q_fou = 1000 Wh and Id_Refroidi at 0, heating gets 1000 Wh and cooling
                    // gets 0. At 1, heating gets 0 and cooling gets 1000 Wh. The load ratio
                    // follows the same factors.
                    O_Q_fou_Ch[t_Simul] += Generateur_Extension_Associe.Q_fou * (1 - (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi);
                    O_Taux_Charge_Ch[t_Simul] = Generateur_Extension_Associe.Taux_Charge * (1 - (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi);

                    O_Q_fou_Fr[t_Simul] += Generateur_Extension_Associe.Q_fou * (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi;
                    O_Taux_Charge_Fr[t_Simul] = Generateur_Extension_Associe.Taux_Charge * (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi;
                }
                else if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                {
                    // A single engine serving all three services: ECS takes `R_fonctecs` of the
                    // supply, and the remainder is divided between heating and cooling by
                    // `Id_Refroidi`.
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.ECS, (Generateur_Extension_Associe as IMoteur_Service_ECS).Q_Cef_Ecs);
                    O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Refroidissement, (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Q_Cef_Fr);

                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.ECS, (Generateur_Extension_Associe as IMoteur_Service_ECS).Q_Cef_Ecs);
                    O_Q_Cep[t_Simul].AddToCep(E_Fonction_Generateur.Refroidissement, (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Q_Cef_Fr);

                    O_Qfou[t_Simul] = Generateur_Extension_Associe.Q_fou;

                    // The three shares add back to Q_fou. For example, with Q_fou = 1000 Wh,
                    // R_fonctecs = 0.2 and Id_Refroidi = 0, heating gets 1000 × 1 × 0.8 = 800 Wh,
                    // cooling gets 0 and ECS gets 200 Wh.
                    O_Q_fou_Ch[t_Simul] += Generateur_Extension_Associe.Q_fou * (1 - (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi) * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);
                    O_Taux_Charge_Ch[t_Simul] = Generateur_Extension_Associe.Taux_Charge * (1 - (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi) * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);

                    O_Q_fou_Fr[t_Simul] += Generateur_Extension_Associe.Q_fou * (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);
                    O_Taux_Charge_Fr[t_Simul] = Generateur_Extension_Associe.Taux_Charge * (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);

                    O_Q_fou_Ecs[t_Simul] += Generateur_Extension_Associe.Q_fou * (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs;
                    O_Taux_Charge_Ecs[t_Simul] = Generateur_Extension_Associe.Taux_Charge * (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs;
                }


                #region Calcul d'une consommation globale

                // Reset first so that the sum below holds only this call's reading of the matrix
                // and does not grow on a repeated call for the same hour.
                O_Qcons[t_Simul] = 0;

                // The energy column index is derived from the generator's energy type. For
                // example, an `O_Id_En_Gen` with integer value 0 gives 10, and value 2 gives 30.
                int ind = (((int)O_Id_En_Gen) + 1) * 10;

                // Each service the engine implements adds its matrix entry under this generator's
                // own energy column. Consumption stored under other energy columns of the matrix
                // is not counted in this total.
                if (Generateur_Extension_Associe is IMoteur_Service_Chauffage)
                    O_Qcons[t_Simul] += O_Q_Cef[t_Simul][E_Fonction_Generateur.Chauffage, (E_Id_En_Gen)ind];

                if (Generateur_Extension_Associe is IMoteur_Service_Refroidissement)
                    O_Qcons[t_Simul] += O_Q_Cef[t_Simul][E_Fonction_Generateur.Refroidissement, (E_Id_En_Gen)ind];

                if (Generateur_Extension_Associe is IMoteur_Service_ECS)
                    O_Qcons[t_Simul] += O_Q_Cef[t_Simul][E_Fonction_Generateur.ECS, (E_Id_En_Gen)ind];

                #endregion //Calcul d'une consommation globale

                // These values are copied for every associated engine, whichever branch ran above;
                // `O_Taux_Charge` keeps the engine's overall load ratio, unsplit.
                O_Qprelec[t_Simul] = Generateur_Extension_Associe.Qprelec;
                O_Taux_Charge[t_Simul] = Generateur_Extension_Associe.Taux_Charge;
                O_Phi_Vc_Gen[t_Simul] = Generateur_Extension_Associe.Phi_vc;
                O_Waux_Pro[t_Simul] = Generateur_Extension_Associe.Waux_Pro;
                // Must come after every write to `O_Waux_Am` above, so that the total includes the
                // branch's upstream value. For example, 50 Wh internal plus 20 Wh upstream gives
                // 70 Wh.
                O_Waux[t_Simul] = O_Waux_Pro[t_Simul] + O_Waux_Am[t_Simul];


                #endregion //Alimentation des résultats du générateur associé

            }
        }

        #endregion //résultats d'extensions de générateur
    }
}
