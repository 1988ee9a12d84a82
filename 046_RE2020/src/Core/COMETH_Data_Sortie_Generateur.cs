/*
 * Records the hourly outputs of one generator into per-time-step arrays, sized from the simulation
 * length when the object is built. The constructor hooks a handler onto the clock's end-of-hour
 * event. At the end of each hour, if a linked engine generator is present, the handler copies that
 * generator's energy, load-rate and auxiliary figures into the slot for the current step. For
 * multi-function generators it splits the results by service. A second class wraps one
 * regulation-output object that it creates itself and that can be replaced through a property.
 */
using System;

using RE2020.GARTARADecoration;

using RE2020.Core.Engine;


namespace RE2020.Core
{
    /// <summary>
    /// Objet data sortie générateur COMETH V2026
    /// </summary>
    internal class COMETH_Data_Sortie_Generateur: COMETH_Data_Objet_Base, NORBEMEX_Data_Sortie_Generateur 
    {
        /// <summary>
        /// Engine generator whose hourly results are copied into this object; it is read only while
        /// IsAssociatedToGenerateurExtension is true.
        /// </summary>
        public IMoteur_Generateur Generateur_Extension_Associe { get; set; }
        /// <summary>
        /// Gate for the end-of-hour copy: while false, the handler writes nothing and the arrays
        /// keep their previous contents.
        /// </summary>
        public bool IsAssociatedToGenerateurExtension { get; set; }
        public bool IsBoucleSolaire { get; set; }
        /// <summary>
        /// Indicator d'un générateur cogénération
        /// </summary>
        public RT_Oui_Non Is_Cogeneration { get; set; }
        /// <summary>
        /// Power thermique gé par de cogénération
        /// </summary>
        internal double Pn_th_coge { get; set; }
        internal double R_activ_Prelec { get; set; }
        internal E_Cogeneration_Appoint_Separe_Integre Id_app_inte { get; set; }
        public E_Combustible_Gaz Combustible_Gaz { get; set; }
        public bool IsChaudiereGaz { get; set; }
        /// <summary>
        /// Subscribes the copy handler first, then allocates every per-step output array with the
        /// same length, taken from the simulation duration at construction time.
        /// </summary>
        public COMETH_Data_Sortie_Generateur()
        {
            // Each instance adds its own handler to the shared clock event, so every constructed
            // output object is filled at each hour end.
            Cadenceur.OnEndHour += Injecte_Data_Sortie_Genrateur_Extension;

            // Array length for all outputs; the current-step index read in the handler must stay
            // below this value.
            int nbpasdetemps = Cadenceur.Duree_Simul.Valeur;

            // Each slot needs its own consumption matrix because the handler calls Add on
            // O_Q_Cef[t], and an unfilled slot would be null.
            O_Q_Cef = new COMETH_Matrice_Consommation[nbpasdetemps];
            for (int i_pdt = 0; i_pdt < nbpasdetemps; i_pdt++)
            {
                O_Q_Cef[i_pdt] = new COMETH_Matrice_Consommation();
            }

            // New double and int arrays start at zero, so the += accumulations in the handler
            // begin from 0 and slots never written read as 0.
            O_Waux_Pro = new double[nbpasdetemps];
            O_Qprelec = new double[nbpasdetemps];
            O_Q_fou_Ecs = new double[nbpasdetemps];
            O_Q_fou_Ch = new double[nbpasdetemps];
            O_Q_fou_Fr = new double[nbpasdetemps];
            O_Taux_Charge = new double[nbpasdetemps];
            O_Taux_Charge_Ch = new double[nbpasdetemps];
            O_Taux_Charge_Fr = new double[nbpasdetemps];
            O_Taux_Charge_Ecs = new double[nbpasdetemps];
            O_Qreq = new double[nbpasdetemps];
            O_Id_encl_e = new int[nbpasdetemps];
            O_Autorisation_Gen_Ch = new int[nbpasdetemps];
            O_Autorisation_Gen_Fr = new int[nbpasdetemps];
            O_P_sol = new double[nbpasdetemps];
            // The three ProdElec arrays get the same length as the other outputs; nothing in this
            // class writes them.
            ProdElecEcs = new double[nbpasdetemps];
            ProdElecCh = new double[nbpasdetemps];
            ProdElecFr = new double[nbpasdetemps];
            O_phi_ballon_cef = new double[nbpasdetemps];
            O_Phi_Vc_Gen = new double[nbpasdetemps];
            O_Qfou = new double[nbpasdetemps];
            O_Qcons = new double[nbpasdetemps];
            O_Waux = new double[nbpasdetemps];
            O_Waux_Am = new double[nbpasdetemps];
            O_Phi_Rejet = new double[nbpasdetemps];
            O_Eer_Fr = new double[nbpasdetemps];
        }
        /// <summary>
        /// Quantité d'origine énergie du générateur pour chauffage, retour dimensionnement cogen
        /// </summary>
        [RentaRo_Property(Title = "Consommation en énegie finale du génératur", Unit = "Wh", Visible = 0)]
        public COMETH_Matrice_Consommation[] O_Q_Cef { get; set; }
        public string ProdElecName { get; set; }
        public double[] ProdElecEcs { get; set; }
        public double[] ProdElecCh { get; set; }
        public double[] ProdElecFr { get; set; }

        [RentaRo_Property(Title = "Type de combustible bois", Unit = "-")]
        public RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }

        [RentaRo_Property(Title = "Energie électrique produite pas le générateur gnr au pas de temps h", Unit = "Wh")]
        public double[] O_Qprelec { get; set; }
        [RentaRo_Property(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en Ecs", Unit = "Wh")]
        public double[] O_Q_fou_Ecs { get; set; }
        [RentaRo_Property(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en chauffage", Unit = "Wh")]
        public double[] O_Q_fou_Ch { get; set; }
        [RentaRo_Property(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en refroidissement", Unit = "Wh")]
        public double[] O_Q_fou_Fr { get; set; }
        [RentaRo_Property(Title = "Quantité d'énergie consommée par les auxiliaires internes du générateur (hors source amont)", Unit = "Wh")]
        public double[] O_Waux_Pro { get; set; }
        public bool O_IsRd_Chaleur { get; set; }
        public bool O_IsGen_Thermo { get; set; }

        [RentaRo_Property(Title = "Taux de charge global du générateur ", Unit = "-")]
        public double[] O_Taux_Charge { get; set; }
        [RentaRo_Property(Title = "Taux de charge du générateur gnr en mode Chauffage", Unit = "-")]
        public double[] O_Taux_Charge_Ch { get; set; }
        [RentaRo_Property(Title = "Taux de charge du générateur gnr en mode refroidissement", Unit = "-")]
        public double[] O_Taux_Charge_Fr { get; set; }
        [RentaRo_Property(Title = "Taux de charge du générateur gnr en mode ECS", Unit = "-")]
        public double[] O_Taux_Charge_Ecs { get; set; }
        [RentaRo_Property(Title = "Quantité d'énergie demandée au générateur au pas de temps h", Unit = "Wh")]
        public double[] O_Qreq { get; set; }
        /// <summary>
        /// Second index used when reading O_Q_Cef back into O_Qcons, so it must be set before the
        /// first hour-end event.
        /// </summary>
        public E_Id_En_Gen O_Id_En_Gen { get; set; }
        internal bool Is_Generateur_Poel { get; set; }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }
        public double Pn_Gen { get; set; }
        public double[] O_Eer_Fr { get; set; }
        [RentaRo_Property(Title = "Quantité d'énergie transmise au travers de l'enveloppe du générateur vers l'ambiance", Unit = "Wh")]
        public double[] O_Phi_Vc_Gen { get; set; }
        [RentaRo_Property(Title = "Quantité d'énergie principale consommée (chauffage + refroidissement + ECS) au pas de temps h", Unit = "Wh")]
        public double[] O_Qcons { get; set; }

        [RentaRo_Property(Title = "Quantité d'énergie fournie (chauffage + refroidissement + ECS) au pas de temps h", Unit = "Wh")]
        public double[] O_Qfou { get; set; }
        [RentaRo_Property(Title = "Consommation  électrique globale des auxiliaires du générateur gnr", Unit = "Wh")]
        public double[] O_Waux { get; set; }
        [RentaRo_Property(Title = "Consommations électrique des auxiliaires amonts d’un générateur", Unit = "Wh")]
        public double[] O_Waux_Am { get; set; }
        [RentaRo_Property(Title = "Quantité d'énergie rejetée par le générateur thermodynamique", Unit = "Wh")]
        public double[] O_Phi_Rejet { get; set; }
        public int[] O_Autorisation_Gen_Ch { get; set; }
        public int[] O_Autorisation_Gen_Fr { get; set; }
        public int[] O_Id_encl_e { get; set; }
        public int IdGeneration { get; set; }
        internal double[] O_P_sol { get; set; }
        protected double[] O_phi_ballon_cef { get; set; }
        public bool IsReliePrechauffageCW { get; set; }
        public int NbReports_ECS { get; set; }
        /// <summary>
        /// Runs at each hour end and fills slot t for the current simulation step. It first records
        /// thermodynamic extras, then takes exactly one branch of the service chain, and finally
        /// writes the totals shared by all generators.
        /// </summary>
        private void Injecte_Data_Sortie_Genrateur_Extension(object sender, EventArgs e)
        {
            if (IsAssociatedToGenerateurExtension)
            {
                // Current step index; every write below targets this slot only.
                int t = Cadenceur.T_Simul.Valeur;

                // Independent of the service chain below, so a thermodynamic generator records its
                // reject heat and upstream auxiliaries before any branch runs.
                if (Generateur_Extension_Associe is IMoteur_Generateur_Thermodynamique)
                {
                    O_IsGen_Thermo = true;
                    O_Phi_Rejet[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique).Phi_Rejet;
                    O_Waux_Am[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique).Waux_Am;
                }

                // The branches are tested in order and only the first match runs. A generator
                // whose Id_Fou_Gen is Chauffage, Refroidissement or ECS therefore takes a
                // single-service branch even if it also matches a later type test. The generator
                // must implement the service interface that is cast here, because the result of
                // the as-cast is dereferenced.
                if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                {
                    O_Q_Cef[t].Add(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    // Per-service supply uses += and adds to whatever the slot already holds,
                    // while O_Qfou and the load rate overwrite it.
                    O_Q_fou_Ch[t] += Generateur_Extension_Associe.Q_fou;
                    O_Qfou[t] = Generateur_Extension_Associe.Q_fou;
                    O_Taux_Charge_Ch[t] = Generateur_Extension_Associe.Taux_Charge;

                }
                else if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement)
                {
                    // Cooling counterpart of the heating branch: the cooling consumption is added
                    // to the matrix and the supplied energy goes to the cooling slot.
                    O_Q_Cef[t].Add(E_Fonction_Generateur.Refroidissement, (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Q_Cef_Fr);

                    O_Q_fou_Fr[t] += Generateur_Extension_Associe.Q_fou;
                    O_Qfou[t] = Generateur_Extension_Associe.Q_fou;
                    O_Taux_Charge_Fr[t] = Generateur_Extension_Associe.Taux_Charge;
                }
                else if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                {
                    // DHW counterpart: the DHW consumption and supplied energy are recorded under
                    // the ECS function.
                    O_Q_Cef[t].Add(E_Fonction_Generateur.ECS, (Generateur_Extension_Associe as IMoteur_Service_ECS).Q_Cef_Ecs);
                    
                    O_Q_fou_Ecs[t] += Generateur_Extension_Associe.Q_fou;
                    O_Qfou[t] = Generateur_Extension_Associe.Q_fou;
                    O_Taux_Charge_Ecs[t] = Generateur_Extension_Associe.Taux_Charge;
                }
                else if (Generateur_Extension_Associe is IMoteur_Generateur_Thermodynamique_Double_service)
                {
                    O_Q_Cef[t].Add(E_Fonction_Generateur.Chauffage, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service) as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_fou_Ch[t] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_Chauffage.Q_fou;
                    O_Taux_Charge_Ch[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_Chauffage.Taux_Charge;

                    O_Q_Cef[t].Add(E_Fonction_Generateur.ECS, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS as IMoteur_Service_ECS).Q_Cef_Ecs);
                    O_Q_fou_Ecs[t] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS.Q_fou;
                    // Total supply is the sum of the accumulated heating and DHW slots, so it
                    // includes anything already present in those slots for this step.
                    O_Qfou[t] = O_Q_fou_Ch[t] + O_Q_fou_Ecs[t];
                    O_Taux_Charge_Ecs[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS.Taux_Charge;
                    // Upstream auxiliaries are the sum of both sub-generators' values and replace
                    // the value written by the thermodynamic check above.
                    O_Waux_Am[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS.Waux_Am + (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_Chauffage.Waux_Am;
                }
                else if (Generateur_Extension_Associe is IMoteur_Generateur_Thermodynamique_Reversible)
                {
                    // Reversible generator: heating and cooling are taken from separate
                    // sub-generators, and the total supply and upstream auxiliaries are their
                    // sums.
                    O_Q_Cef[t].Add(E_Fonction_Generateur.Chauffage, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible) as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_fou_Ch[t] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage.Q_fou;
                    O_Taux_Charge_Ch[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage.Taux_Charge;

                    O_Q_Cef[t].Add(E_Fonction_Generateur.Refroidissement, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible) as IMoteur_Service_Refroidissement).Q_Cef_Fr);
                    O_Q_fou_Fr[t] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Refroidissement.Q_fou;
                    O_Taux_Charge_Fr[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Refroidissement.Taux_Charge;
                    O_Qfou[t] = O_Q_fou_Ch[t] + O_Q_fou_Fr[t];
                    O_Waux_Am[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Refroidissement.Waux_Am + (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage.Waux_Am;
                }
                else if (Generateur_Extension_Associe is IMoteur_Generateur_Thermodynamique_Triple_service)
                {
                    // Triple-service generator: heating, DHW and cooling each come from their own
                    // sub-generator, and the supply total and upstream auxiliaries add all three.
                    O_Q_Cef[t].Add(E_Fonction_Generateur.Chauffage, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service) as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_fou_Ch[t] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Chauffage.Q_fou;
                    O_Taux_Charge_Ch[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Chauffage.Taux_Charge;

                    O_Q_Cef[t].Add(E_Fonction_Generateur.ECS, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS as IMoteur_Service_ECS).Q_Cef_Ecs);
                    O_Q_fou_Ecs[t] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS.Q_fou;
                    O_Taux_Charge_Ecs[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS.Taux_Charge;

                    O_Q_Cef[t].Add(E_Fonction_Generateur.Refroidissement, ((Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service) as IMoteur_Service_Refroidissement).Q_Cef_Fr);
                    O_Q_fou_Fr[t] += (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Refroidissement.Q_fou;
                    O_Taux_Charge_Fr[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Refroidissement.Taux_Charge;
                    O_Qfou[t] = O_Q_fou_Ch[t] + O_Q_fou_Ecs[t] + O_Q_fou_Fr[t];
                    O_Waux_Am[t] = (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS.Waux_Am + (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Chauffage.Waux_Am + (Generateur_Extension_Associe as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Refroidissement.Waux_Am;
                }
                else if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                {
                    O_Q_Cef[t].Add(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cef[t].Add(E_Fonction_Generateur.ECS, (Generateur_Extension_Associe as IMoteur_Service_ECS).Q_Cef_Ecs);
                    O_Qfou[t] = Generateur_Extension_Associe.Q_fou;
                    // Example: Q_fou = 1000 Wh and R_fonctecs = 0.3 give 700 Wh to heating here
                    // and 300 Wh to DHW below; the load rate is split the same way.
                    O_Q_fou_Ch[t] += Generateur_Extension_Associe.Q_fou * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);
                    O_Taux_Charge_Ch[t] = Generateur_Extension_Associe.Taux_Charge * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);
                    O_Q_fou_Ecs[t] += Generateur_Extension_Associe.Q_fou * (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs;
                    O_Taux_Charge_Ecs[t] = Generateur_Extension_Associe.Taux_Charge * (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs;
                }
                else if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)
                {
                    O_Q_Cef[t].Add(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cef[t].Add(E_Fonction_Generateur.Refroidissement, (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Q_Cef_Fr);
                    O_Qfou[t] = Generateur_Extension_Associe.Q_fou;
                    // Example: Q_fou = 1000 Wh with Id_Refroidi = 1 gives 0 Wh to heating and 1000
                    // Wh to cooling; with Id_Refroidi = 0 it is the reverse.
                    O_Q_fou_Ch[t] += Generateur_Extension_Associe.Q_fou * (1 - (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi);
                    O_Taux_Charge_Ch[t] = Generateur_Extension_Associe.Taux_Charge * (1 - (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi);
                    O_Q_fou_Fr[t] += Generateur_Extension_Associe.Q_fou * (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi;
                    O_Taux_Charge_Fr[t] = Generateur_Extension_Associe.Taux_Charge * (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi;
                }
                else if (Generateur_Extension_Associe.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                {
                    O_Q_Cef[t].Add(E_Fonction_Generateur.Chauffage, (Generateur_Extension_Associe as IMoteur_Service_Chauffage).Q_Cef_Ch);
                    O_Q_Cef[t].Add(E_Fonction_Generateur.ECS, (Generateur_Extension_Associe as IMoteur_Service_ECS).Q_Cef_Ecs);
                    O_Q_Cef[t].Add(E_Fonction_Generateur.Refroidissement, (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Q_Cef_Fr);
                    O_Qfou[t] = Generateur_Extension_Associe.Q_fou;
                    // Example: Q_fou = 1000 Wh, R_fonctecs = 0.2, Id_Refroidi = 1 gives 0 Wh
                    // heating, 800 Wh cooling and 200 Wh DHW, which together make up the full 1000
                    // Wh.
                    O_Q_fou_Ch[t] += Generateur_Extension_Associe.Q_fou * (1 - (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi) * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);
                    O_Taux_Charge_Ch[t] = Generateur_Extension_Associe.Taux_Charge * (1 - (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi) * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);
                    O_Q_fou_Fr[t] += Generateur_Extension_Associe.Q_fou * (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);
                    O_Taux_Charge_Fr[t] = Generateur_Extension_Associe.Taux_Charge * (Generateur_Extension_Associe as IMoteur_Service_Refroidissement).Id_Refroidi * (1 - (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs);
                    O_Q_fou_Ecs[t] += Generateur_Extension_Associe.Q_fou * (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs;
                    O_Taux_Charge_Ecs[t] = Generateur_Extension_Associe.Taux_Charge * (Generateur_Extension_Associe as IMoteur_Service_ECS).R_fonctecs;
                }
                // Reset before summing, so O_Qcons is rebuilt at each hour end rather than
                // accumulated.
                O_Qcons[t] = 0;

                // Ajout pour la dernière formulation avec les auxiliaires amonts
                // On remet ce que "consomme le générateur" issu du SmartGrid dans l'objet
                if (Generateur_Extension_Associe is IMoteur_Service_Chauffage)
                {
                    // Reads the heating entry just added to the matrix for the generator's energy
                    // index; it is added only when the generator implements the heating service
                    // interface.
                    O_Qcons[t] += O_Q_Cef[t][E_Fonction_Generateur.Chauffage, O_Id_En_Gen];
                }
                if (Generateur_Extension_Associe is IMoteur_Service_Refroidissement)
                {
                    O_Qcons[t] += O_Q_Cef[t][E_Fonction_Generateur.Refroidissement, O_Id_En_Gen];
                }
                if (Generateur_Extension_Associe is IMoteur_Service_ECS)
                {
                   O_Qcons[t] +=O_Q_Cef[t][E_Fonction_Generateur.ECS, O_Id_En_Gen];
                }
                // These copies run for every associated generator, whichever branch was taken.
                O_Qprelec[t] = Generateur_Extension_Associe.Qprelec;
                O_Taux_Charge[t] = Generateur_Extension_Associe.Taux_Charge;
                O_Phi_Vc_Gen[t] = Generateur_Extension_Associe.Phi_vc;
                O_Waux_Pro[t] = Generateur_Extension_Associe.Waux_Pro;
                // Total auxiliaries are computed last, after O_Waux_Am may have been set by the
                // thermodynamic check or a multi-service branch.
                O_Waux[t] = O_Waux_Pro[t] + O_Waux_Am[t];
            }
        }
    }

    /// <summary>
    /// Objet data sortie flux secondaire COMETH V2026
    /// </summary>
    internal class COMETH_Data_Sortie_Generation: COMETH_Data_Objet_Base
    {
        /// <summary>
        /// Backing field for the regulation output, created in the constructor so the property is
        /// non-null until a caller replaces it.
        /// </summary>
        private COMETH_Data_Sortie_Gestion_Regulation_Generation m_Data_Sortie_Gestion_Regulation_Generation;
        
        /// <summary>
        /// Creates a fresh regulation-output object for each instance, so instances do not share
        /// one.
        /// </summary>
        public COMETH_Data_Sortie_Generation()
        {
            m_Data_Sortie_Gestion_Regulation_Generation = new COMETH_Data_Sortie_Gestion_Regulation_Generation();
        }
        /// <summary>
        /// 	Property getter and setter corresponding to the member m_Data_Sortie_Gestion_Regulation_Generation.
        /// </summary>
        public COMETH_Data_Sortie_Gestion_Regulation_Generation Data_Sortie_Gestion_Regulation_Generation
        {
            get { return m_Data_Sortie_Gestion_Regulation_Generation; }
            set { m_Data_Sortie_Gestion_Regulation_Generation = value; }
        }
        
    }
}
