/*
 * Models a heat pump that draws its heat from a collector loop and serves domestic hot water (ECS)
 * and space heating. It plugs into the host as a MEF-exported generator. Initialise sets up the
 * loop flow, the COP and absorbed-power grids, the auxiliary power and the monthly setpoints. Each
 * hour, Init_OnNewHour records the previous outlet temperature. Run_Ecs then computes the loop
 * temperature arriving at the heat pump, followed by the ECS output. Run_Ch reuses that inlet
 * temperature and the ECS load ratio left in shared fields, so within a step Run_Ecs has to run
 * before Run_Ch.
 */
using RE2020.Entree.Gen;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;

namespace RE2020.Core
{
    /// <summary>
    /// The export contract and the DataType metadata let the MEF container pair this engine with
    /// the data class named in the metadata string.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Jalvaviksystem_DS_Data")]
    class Jalvaviksystem_DS_Moteur : COMETH_Generateur, IMoteur_Boucle_Solaire, IMoteur_Generateur, IMoteur_Generateur_Extension, IMoteur_Extension, IMoteur_Service_ECS, IMoteur_Service_Chauffage, IMoteur_Jalvavik
    {
        #region Propriétés

        /// <summary>
        /// Set through the Data setter, and read by every calculation method, so it has to be
        /// assigned before Initialise is called.
        /// </summary>
        public RE2020.Jalvaviksystem_DS_Data _Data;

        public int drapeau_Q_cef_ECS { get; set; }

        /// <summary>
        /// Hot-water setpoint per month, built in Initialise and indexed by the month number in
        /// Run_Ecs.
        /// </summary>
        public double[] Tcons { get; private set; }

        #endregion

        #region Constructeur / Destructeur

        /// <summary>
        /// The two consumption containers are created here because Run_Ecs and Run_Ch write into
        /// them by energy key without creating them.
        /// </summary>
        public Jalvaviksystem_DS_Moteur()
        {
            drapeau_Q_cef_ECS = 0;
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        ~Jalvaviksystem_DS_Moteur()
        {
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
        }

        #endregion

        #region Interface IMoteur

        public NORBEMEX_Data_Generateur Data
        {
            set
            {
                // Throws InvalidCastException if any other NORBEMEX_Data_Generateur is assigned.
                _Data = (RE2020.Jalvaviksystem_DS_Data)value;
            }
            get { return _Data; }
        }

        /// <summary>
        /// Used as a 0/1 multiplier on the idle share of auxiliary power in the ECS calculation,
        /// and as a switch that decides whether an idle combined system still draws auxiliary
        /// power.
        /// </summary>
        public int IdEcs_Seul { get; set; }

        public E_Id_En_Gen Id_En_Gen { get; internal set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return _Data.Id_Fou_Gen; }
        }

        public double Phi_vc { get; internal set; }

        public double Pmax { get; internal set; }

        public double Pn_Gen_Ch { get; set; }

        public double Pn_Gen_Ecs { get; set; }

        public double Qprelec { get; internal set; }

        public double Qrest { get; internal set; }

        public RT_Consommations_Energies Q_Cef_Ch { get; internal set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public double Q_cons { get; internal set; }

        public double Q_fou { get; set; }

        public double R_fonctecs { get; internal set; }

        public double Taux_Charge { get; internal set; }

        public double Theta_amb { get; set; }

        public double Waux_Pro { get; internal set; }

        /// <summary>
        /// Order matters: the loop flow and the performance grids are built before the setpoint
        /// check, so an out-of-range setpoint throws only after PAC initialisation has succeeded.
        /// Invalid status values in Initialise_PAC throw first.
        /// </summary>
        public void Initialise()
        {
            // Every consumption is booked under the electricity key, because Run_Ecs and Run_Ch
            // index the consumption containers with this value.
            Id_En_Gen = E_Id_En_Gen.Electricite;

            Initialise_Boucle_Solaire();
            Initialise_PAC();

            // Both setpoints must lie in 30–55 °C inclusive; a value of 29.9 or 55.1 on either one
            // rejects the whole component.
            if (_Data.Tcons_hiver < 30 || _Data.Tcons_hiver > 55 || _Data.Tcons_ete < 30 || _Data.Tcons_ete > 55)
            {
                throw new Exception($"Les températures de consigne de chauffe de l'ECS par le système (Tcons_hiver et Tcons_ete) dans {_Data.Name} doivent être comprises entre 30°C et 55°C.");
            }
            // Thirteen entries: entry 0 is 0, entries 5 to 9 take the summer setpoint, and entries
            // 1–4 and 10–12 take the winter setpoint.
            Tcons = new double[] { 0, _Data.Tcons_hiver, _Data.Tcons_hiver, _Data.Tcons_hiver, _Data.Tcons_hiver, _Data.Tcons_ete, _Data.Tcons_ete, _Data.Tcons_ete, _Data.Tcons_ete, _Data.Tcons_ete, _Data.Tcons_hiver, _Data.Tcons_hiver, _Data.Tcons_hiver };
        }

        /// <summary>
        /// Both hourly initialisations run in this order; only the PAC one does any work, storing
        /// last hour's outlet temperature for the loop calculation.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Init_OnNewHour_Boucle_Solaire();
            Init_OnNewHour_PAC();
        }

        /// <summary>
        /// The loop result is stored in Tentree_PAC so that Run_Ch can reuse it in the same step
        /// without recomputing the loop.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Tentree_PAC = Calcul_boucle_solaire();

            //On calcule la consigne de la PAC en fonction du mois
            double Theta_aval_pc = 0;
            int IMois = (int)Cadenceur.IMOIS.Valeur;
            // No heat pump demand when the incoming water is already at or above this month's
            // setpoint, or when nothing is requested.
            if (aTheta_aval >= Tcons[IMois] || aQreq == 0)
            {
                Theta_aval_pc = 0;
            }
            else
            {
                // Theta_aval_pc holds a share of the demand, not a temperature: the part of the
                // lift up to the setpoint out of the lift up to 55 °C. For example, 1000 requested
                // at 10 °C with a 45 °C setpoint gives 1000 × 35 / 45 ≈ 777.8.
                Theta_aval_pc = aQreq * ((Tcons[IMois] - aTheta_aval) / (55 - aTheta_aval));
            }

            // The scaled demand goes in as the request, while the real incoming water temperature
            // is used as the downstream temperature for the COP lookup.
            Calcul_puissance_fournie_PAC_ECS(Theta_aval_pc, aTheta_aval, Tentree_PAC);

            // Primary circulator power is charged in proportion to the ECS load ratio, on top of
            // the secondary circulator share computed in the PAC step.
            Waux_Pro = Waux_pro_PAC + _Data.Pcirc_prim * Tcharge_PAC;
            Q_cons = Qcons_PAC;

            // The consumption container is indexed by energy kind, here electricity as set in
            // Initialise.
            Q_Cef_Ecs[Id_En_Gen] = Q_cons;

            Q_fou = Qfou_PAC;
            Taux_Charge = Tcharge_PAC;
            R_fonctecs = 0;//Hélio ne transmet pas l'état de la réserve ECS
            Qrest = 0;
            Phi_vc = 0;
            double Q_fou_jalvavik_ecs = Q_fou;
            return Q_fou_jalvavik_ecs;

        }


        /// <summary>
        /// Relies on Tentree_PAC and Tcharge_PAC as left by Run_Ecs in the same step.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // The ECS load ratio already used is taken off the available ratio, so heating works
            // with what remains; for example, 1 − 0.4 leaves 0.6.
            aRat_puiDispo -= Tcharge_PAC;
            Calcul_puissance_fournie_PAC_CH(aQreq, aTheta_aval, Tentree_PAC, aRat_puiDispo);

            // The primary circulator term scales with both the remaining ratio and this step's
            // heating load ratio.
            Waux_Pro = Waux_pro_PAC + _Data.Pcirc_prim * aRat_puiDispo * Tcharge_PAC;
            Q_cons = Qcons_PAC;

            Q_Cef_Ch[Id_En_Gen] = Q_cons;

            Q_fou = Qfou_PAC;
            Taux_Charge = Tcharge_PAC;
            // Unmet heating demand, passed back as the remaining load.
            Qrest = aQreq - Q_fou;
            Phi_vc = 0;
            double Q_fou_jalvavik_ch = Q_fou;
            return Q_fou_jalvavik_ch;
        }

        public void Termine(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Divisor used in the part-load consumption term of the heating calculation, chosen by
        /// emitter type. A type missing from this table makes the lookup throw
        /// KeyNotFoundException.
        /// </summary>
        private Dictionary<E_Type_Emetteur_Jalvavik, double> _listeCorrespondanceTypoEmetteurDfou0 = new Dictionary<E_Type_Emetteur_Jalvavik, double>
        {
            {E_Type_Emetteur_Jalvavik.Plancher_et_plafond_chauffant_ou_rafraichissants_integres_au_bati_inertie_forte,32 },
            {E_Type_Emetteur_Jalvavik.Radiateurs_et_plafonds_chauffants_ou_rafraichissants_inertie_moyenne,19 },
            {E_Type_Emetteur_Jalvavik.VCV_et_plafonds_chauffants_ou_rafraichissants_inertie_faible,6 },
            {E_Type_Emetteur_Jalvavik.Systemes_a_air,2 }
        };


        #endregion

        #region IMoteur_Boucle_Solaire

        public int Id_Parent_Production_Stockage { get; set; }

        public int[] Id_Mas { get; set; }

        public int Id_Ori { get; set; }

        public double Isr_star { get; set; }

        public IMoteur_Masque_Collection Masque_Collection { get; set; }

        public double p_p { get; internal set; }

        public double p_sol { get; internal set; }

        /// <summary>
        /// The product Dv_boucle_sol × Rho_wg × C_wg is used throughout as the heat capacity flow
        /// of the loop, dividing every heat flow to give a temperature change.
        /// </summary>
        public const double Rho_wg = 1.039;

        public const double C_wg = 1.038;

        /// <summary>
        /// Coefficient applied to the sky-minus-air temperature difference in the night-time
        /// collector term.
        /// </summary>
        private const double hre = 5.5;

        #region Valriables internes à la boucle solaire

        private double Tentree_capteur;

        private double Tsortie_capteur;

        #endregion

        #region variables internes à la boucle solaire

        private double Dv_boucle_sol;

        /// <summary>
        /// Written by Run_Ecs and read by Run_Ch; holds the temperature at the heat pump inlet for
        /// the current step.
        /// </summary>
        private double Tentree_PAC;

        private double Qer_star;

        private double Tsortie_boucle_sol;

        #endregion

        private void Initialise_Boucle_Solaire()
        {
            // Loop flow grows with Rdim; for example, Rdim 2 gives 3000.
            Dv_boucle_sol = (_Data.Rdim + 1) * 1000;
        }

        private void Init_OnNewHour_Boucle_Solaire()
        {
        }

        /// <summary>
        /// Calcul boucle solaire pour DS2
        /// </summary>
        /// <returns> Température d'entrée sur la pompe à chaleur</returns>
        private double Calcul_boucle_solaire()
        {
            // Water returning from the heat pump loses heat over one half of the piping before
            // reaching the collectors: Ue times the gap to outdoor air over twice the heat
            // capacity flow.
            Tentree_capteur = Tsortie_PAC_h_moins_1 - _Data.Ue * (Tsortie_PAC_h_moins_1 - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);

            // When the sun height is above 0.01, the sky exchange term is dropped; at night it is
            // kept.
            if (Hauteur_soleil.Valeur > 0.01)
            {
                Qer_star = 0;
            }
            else
            {
                // Beta is in degrees. Collectors facing downward get no sky term.
                Qer_star = hre * (Te_ciel.Valeur - Theta_ext.Valeur) * Math.Max(Math.Cos(_Data.Beta * Math.PI / 180), 0);
            }

            // Energy balance of the collector solved for the outlet temperature. Losses use the
            // mean of inlet and outlet, which is why half the inlet appears in the numerator and
            // half the loss coefficient is added to the denominator. The unmasked area is reduced
            // by the masked percentage.
            Tsortie_capteur = (_Data.S_capteur * (1 - _Data.Rat_capt_masq / 100) * (Qer_star + Isr_star * _Data.Eta_0 * _Data.K_theta * (1 - _Data.bu * V_vent.Valeur))
                + _Data.S_capteur * (_Data.b1 + _Data.b2 * V_vent.Valeur) * (Theta_ext.Valeur - Tentree_capteur / 2) + Dv_boucle_sol * Rho_wg * C_wg * Tentree_capteur)
                / (Dv_boucle_sol * Rho_wg * C_wg + (_Data.b1 + _Data.b2 * V_vent.Valeur) * _Data.S_capteur / 2);

            // The second half of the piping loss is applied on the way to the heat pump, mirroring
            // the loss applied to the collector inlet.
            Tsortie_boucle_sol = Tsortie_capteur - _Data.Ue * (Tsortie_capteur - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);

            return Tsortie_boucle_sol;
        }
        #endregion

        #region Plug out
        /// <summary>
        /// Host-supplied climate outputs, read through Valeur at each call.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Hs)]
        public ISortieMoteur<double> Hauteur_soleil { get; set; }

        #region Climat
        [RT_SortieClimat(RT_Types_SortiesClimat.Vent)]
        public ISortieMoteur<double> V_vent { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Ciel)]
        public ISortieMoteur<double> Te_ciel { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        //Pas d'aléa
        public ISortieMoteur<double> Teau { get; set; }
        #endregion

        #endregion

        #region Production

        public double[] TableauGenereValTempAmont { get; private set; }

        public double[] TableauGenereValTempAval { get; private set; }

        public double[,] TableauPerformance { get; private set; }

        public double[,] TableauPabs { get; private set; }

        /// <summary>
        /// Ceiling applied to the declared COP after its 0.8 reduction.
        /// </summary>
        public const double COP_util_max = 3.4;

        /// <summary>
        /// Together with Theta_max_am, this bounds the inlet temperature range in which the heat
        /// pump runs; outside it, output is zero.
        /// </summary>
        public const double Theta_min_am = -10; //°C

        public const double Theta_max_am = 75; //°C

        /// <summary>
        /// Load ratio of the last PAC calculation, shared from Run_Ecs to Run_Ch within a step.
        /// </summary>
        private double Tcharge_PAC;

        private double COP_pc;

        private double Pabs_pc;

        private double Paux;

        private double Qreq_act;

        /// <summary>
        /// Outlet temperature at the end of the previous hour, set in Init_OnNewHour_PAC and used
        /// as the loop return temperature.
        /// </summary>
        private double Tsortie_PAC_h_moins_1;

        /// <summary>
        /// Assigned by the ECS calculation and then lowered further by the heating calculation, so
        /// at the hour's end it reflects both extractions.
        /// </summary>
        private double Tsortie_PAC;

        private double Qcons_PAC;

        private double Qfou_PAC;

        private double Phi_sout_PAC;

        private double Waux_pro_PAC;

        #endregion

        #region Paramètres internes
        private void Initialise_PAC()
        {
            double COP_pivot;
            double COP_10_65 = 0;

            // COP depends on the evidence level: certified values are taken as is, justified
            // values are cut by 10 %, and declared values are cut by 20 % and capped at 3.4 (5 → 4
            // → 3.4). Otherwise a fixed 2.72 is used. COP_10_65 is only filled for the first two
            // cases, which are the only ones that read it.
            switch (_Data.Statut_Performances)
            {
                case E_Statut_Performances_Jalvavik.Certifie:
                    COP_pivot = _Data.COP_pivot;
                    COP_10_65 = _Data.COP_10_65;
                    break;
                case E_Statut_Performances_Jalvavik.Justifie:
                    COP_pivot = _Data.COP_pivot * 0.9;
                    COP_10_65 = _Data.COP_10_65 * 0.9;
                    break;
                case E_Statut_Performances_Jalvavik.Declare:
                    COP_pivot = Math.Min(_Data.COP_pivot * 0.8, COP_util_max);
                    break;
                case E_Statut_Performances_Jalvavik.Defaut:
                    COP_pivot = 2.72;
                    break;
                default:
                    throw new Exception($"Statut_Performances non valide dans {_Data.Name}. Voulu : 0 (Certifie) ou 1 (Justifie).");
            }

            // Absorbed power is taken as given whatever the status.
            double Pabs_pivot = _Data.Pabs_pivot;
            double Pabs_10_65 = _Data.Pabs_10_65;

            //Génération des matrices de performances et de puissance absorbée par la PAC
            TableauGenereValTempAmont = new double[] { -6.5, -1.5, 8.5, 18.5, 48.5 };

            // Grid axes: columns are five inlet temperatures, rows are seven outlet temperatures.
            // The pivot sits at inlet 8.5 and outlet 45 (column 2, row 4); the other cells are the
            // pivot scaled by the ratios below.
            TableauGenereValTempAval = new double[] { 5, 15, 25, 35, 45, 55, 65 };

            //Ratios de COP selon la température amont
            double Rat1 = 0.7;
            double Rat2 = 0.8;
            double Rat3 = 1.2;
            double Rat4 = 1.8;

            //Ratios de COP selon la température aval
            double Rat5 = 1.6;
            double Rat6 = 1.5;
            double Rat7 = 1.4;
            double Rat8 = 1.2;

            //Ratios de COP aux températures aval élevées (valeurs par défaut)
            double Rat9 = 0.8;
            double Rat10 = 0.6;

            //Ratios de puissance absorbée selon la température amont
            double Rat11 = 0.8;
            double Rat12 = 0.9;
            double Rat13 = 1.1;
            double Rat14 = 1.4;

            //Ratios de puissance absorbée selon la température aval
            double Rat15 = 1.4;
            double Rat16 = 1.3;
            double Rat17 = 1.2;
            double Rat18 = 1.1;

            //Ratios de puissance absorbée aux températures aval élevées (valeurs par défaut)
            double Rat19 = 0.9;
            double Rat20 = 0.8;

            // With certified or justified data, the two hottest rows come from the measured 65 °C
            // point instead of fixed reduction ratios.
            if (_Data.Statut_Performances == E_Statut_Performances_Jalvavik.Certifie || _Data.Statut_Performances == E_Statut_Performances_Jalvavik.Justifie)
            {
                // This expression reduces to (COP_10_65 + COP_pivot) / 2, so the 55 °C row sits
                // midway; a pivot of 3 and a 65 °C COP of 2 give 2.5.
                double COP_70_65 = (55 * (COP_10_65 - COP_pivot)) / 20 - (COP_10_65 * 45 - COP_pivot * 65) / 20;
                double Pabs_70_65 = (55 * (Pabs_10_65 - Pabs_pivot)) / 20 - (Pabs_10_65 * 45 - Pabs_pivot * 65) / 20;

                // Row index is the outlet temperature and column index is the inlet temperature,
                // matching how interpolerDepuisMatriceAvalAmont reads [aval, amont].
                TableauPerformance = new double[,]{
                    {COP_pivot*Rat1*Rat5, COP_pivot*Rat2*Rat5, COP_pivot*Rat5, COP_pivot*Rat3*Rat5, COP_pivot*Rat4*Rat5 },
                    {COP_pivot*Rat1*Rat6, COP_pivot*Rat2*Rat6, COP_pivot*Rat6, COP_pivot*Rat3*Rat6, COP_pivot*Rat4*Rat6 },
                    {COP_pivot*Rat1*Rat7, COP_pivot*Rat2*Rat7, COP_pivot*Rat7, COP_pivot*Rat3*Rat7, COP_pivot*Rat4*Rat7 },
                    {COP_pivot*Rat1*Rat8, COP_pivot*Rat2*Rat8, COP_pivot*Rat8, COP_pivot*Rat3*Rat8, COP_pivot*Rat4*Rat8 },
                    { COP_pivot*Rat1, COP_pivot*Rat2, COP_pivot, COP_pivot*Rat3, COP_pivot*Rat4 },
                    { COP_70_65*Rat1, COP_70_65*Rat2, COP_70_65, COP_70_65*Rat3, COP_70_65*Rat4 },
                    { COP_10_65*Rat1, COP_10_65*Rat2, COP_10_65, COP_10_65*Rat3, COP_10_65*Rat4 }
                };

                TableauPabs = new double[,]{
                    { Pabs_pivot * Rat11 * Rat15, Pabs_pivot * Rat12 * Rat15, Pabs_pivot * Rat15, Pabs_pivot * Rat13 * Rat15, Pabs_pivot * Rat14 * Rat15 },
                    { Pabs_pivot * Rat11 * Rat16, Pabs_pivot * Rat12 * Rat16, Pabs_pivot * Rat16, Pabs_pivot * Rat13 * Rat16, Pabs_pivot * Rat14 * Rat16 },
                    { Pabs_pivot * Rat11 * Rat17, Pabs_pivot * Rat12 * Rat17, Pabs_pivot * Rat17, Pabs_pivot * Rat13 * Rat17, Pabs_pivot * Rat14 * Rat17 },
                    { Pabs_pivot * Rat11 * Rat18, Pabs_pivot * Rat12 * Rat18, Pabs_pivot * Rat18, Pabs_pivot * Rat13 * Rat18, Pabs_pivot * Rat14 * Rat18 },
                    { Pabs_pivot * Rat11, Pabs_pivot * Rat12, Pabs_pivot, Pabs_pivot * Rat13, Pabs_pivot * Rat14 },
                    { Pabs_70_65 * Rat11, Pabs_70_65 * Rat12, Pabs_70_65, Pabs_70_65 * Rat13, Pabs_70_65 * Rat14 },
                    { Pabs_10_65 * Rat11, Pabs_10_65 * Rat12, Pabs_10_65, Pabs_10_65 * Rat13, Pabs_10_65 * Rat14 }
                };
            }
            else //Par défaut ou hypothèse
            {
                // Without a measured 65 °C point, the 55 and 65 °C rows scale the pivot by 0.8 and
                // 0.6 for COP, and by 0.9 and 0.8 for absorbed power.
                TableauPerformance = new double[,]{
                    {COP_pivot*Rat1*Rat5, COP_pivot*Rat2*Rat5, COP_pivot*Rat5, COP_pivot*Rat3*Rat5, COP_pivot*Rat4*Rat5 },
                    {COP_pivot*Rat1*Rat6, COP_pivot*Rat2*Rat6, COP_pivot*Rat6, COP_pivot*Rat3*Rat6, COP_pivot*Rat4*Rat6 },
                    {COP_pivot*Rat1*Rat7, COP_pivot*Rat2*Rat7, COP_pivot*Rat7, COP_pivot*Rat3*Rat7, COP_pivot*Rat4*Rat7 },
                    {COP_pivot*Rat1*Rat8, COP_pivot*Rat2*Rat8, COP_pivot*Rat8, COP_pivot*Rat3*Rat8, COP_pivot*Rat4*Rat8 },
                    {COP_pivot*Rat1, COP_pivot*Rat2, COP_pivot, COP_pivot*Rat3, COP_pivot*Rat4 },
                    {COP_pivot*Rat1*Rat9, COP_pivot*Rat2*Rat9, COP_pivot*Rat9, COP_pivot*Rat3*Rat9, COP_pivot*Rat4*Rat9 },
                    {COP_pivot*Rat1*Rat10, COP_pivot*Rat2*Rat10, COP_pivot*Rat10, COP_pivot*Rat3*Rat10, COP_pivot*Rat4*Rat10 }
                };

                TableauPabs = new double[,]{
                    { Pabs_pivot * Rat11 * Rat15, Pabs_pivot * Rat12 * Rat15, Pabs_pivot * Rat15, Pabs_pivot * Rat13 * Rat15, Pabs_pivot * Rat14 * Rat15 },
                    { Pabs_pivot * Rat11 * Rat16, Pabs_pivot * Rat12 * Rat16, Pabs_pivot * Rat16, Pabs_pivot * Rat13 * Rat16, Pabs_pivot * Rat14 * Rat16 },
                    { Pabs_pivot * Rat11 * Rat17, Pabs_pivot * Rat12 * Rat17, Pabs_pivot * Rat17, Pabs_pivot * Rat13 * Rat17, Pabs_pivot * Rat14 * Rat17 },
                    { Pabs_pivot * Rat11 * Rat18, Pabs_pivot * Rat12 * Rat18, Pabs_pivot * Rat18, Pabs_pivot * Rat13 * Rat18, Pabs_pivot * Rat14 * Rat18 },
                    { Pabs_pivot * Rat11, Pabs_pivot * Rat12, Pabs_pivot, Pabs_pivot * Rat13, Pabs_pivot * Rat14 },
                    { Pabs_pivot * Rat11 * Rat19, Pabs_pivot * Rat12 * Rat19, Pabs_pivot * Rat19, Pabs_pivot * Rat13 * Rat19, Pabs_pivot * Rat14 * Rat19 },
                    { Pabs_pivot * Rat11 * Rat20, Pabs_pivot * Rat12 * Rat20, Pabs_pivot * Rat20, Pabs_pivot * Rat13 * Rat20, Pabs_pivot * Rat14 * Rat20 }
                };
            }

            //On utilise les temps de fonctionnement donnés en entrées ou les valeurs par défaut
            //Taux de fonctionnement de la resistance électrique
            double Taux;

            // Share of pivot absorbed power treated as auxiliary: certified as is, justified
            // raised by 10 %, and 0.02 by default.
            switch (_Data.Statut_Taux)
            {
                case E_Valeur_Certifie_Justifiee_Defaut_Jalvavik.Valeur_Certifiee:
                    Taux = _Data.Taux;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut_Jalvavik.Valeur_Justifiee:
                    Taux = _Data.Taux * 1.1;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut_Jalvavik.Valeur_Par_Defaut:
                    Taux = 0.02;
                    break;
                default:
                    throw new Exception($"Statut_Taux non valide dans {_Data.Name}. Voulu : 0 (Certifie) ou 1 (Justifie) ou 2 (Par défaut).");
            }
            // For example, a 2 kW pivot with the default 0.02 gives 40 W.
            Paux = (Pabs_pivot * Taux) * 1000;//La valeur sortant de la documentation moteur est en kW je mutiplie donc par 1000
        }
        #endregion

        private void Init_OnNewHour_PAC()
        {
            // On the first simulated hour there is no previous outlet temperature, so the outdoor
            // temperature is used as the loop return.
            if (Cadenceur.T_Simul.Valeur == 0)
            {
                Tsortie_PAC_h_moins_1 = Theta_ext.Valeur;
            }
            else
            {
                Tsortie_PAC_h_moins_1 = Tsortie_PAC;
            }
        }

        /// <summary>
        /// Calcul des puissances et des puissances maximales fournies par la PAC
        /// </summary>
        private void Calcul_puissance_fournie_PAC_ECS(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {
            //Calcul de la puissance fournie par la PAC
            double Pelec;
            double Pfou;
            double Tcharge;

            // Per-unit demand: Rdim scales the unit up, and the results are multiplied back by
            // Rdim further down.
            Qreq_act = ipQreq / _Data.Rdim;
            // The unit is off for zero demand or an inlet temperature outside −10 to 75 °C; the
            // bounds themselves still count as running.
            if ((Qreq_act == 0) || (ipTheta_amont < Theta_min_am) || (ipTheta_amont > Theta_max_am)) // Si Qreq_act est nul ou la PAC est hors de son champ d'emploi
            {
                Tcharge = 0;
                Pfou = 0;

                // An idle combined heating-and-ECS unit draws no auxiliary power unless IdEcs_Seul
                // is non-zero; any other configuration keeps Paux.
                if (_Data.Fonct_Systeme == E_Fonct_Systeme_Jalvavik.Chauffage_et_ECS && IdEcs_Seul == 0)
                {
                    Pelec = 0;
                }
                else
                {
                    Pelec = Paux;
                }
            }
            else
            {
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance,ipTheta_amont,ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs,ipTheta_amont,ipTheta_aval)*1000;//Multiplication par 1000 pour passer de kW en W

                // Full-power heat output at these temperatures: absorbed power times COP.
                double Pff_pc = Pabs_pc * COP_pc;

                // Output is capped at full power, so Tcharge stays within 0 to 1 for non-negative
                // demand.
                Pfou = Math.Min(Qreq_act, Pff_pc);//Puissance utile délivrée par la PAC
                Tcharge = Pfou / Pff_pc;//Taux de charge

                double Paux_pc;
                if (_Data.Fonct_Systeme == E_Fonct_Systeme_Jalvavik.Chauffage_et_ECS)
                {                   
                    // Auxiliary power follows the load, plus the idle share when IdEcs_Seul is 1.
                    // At a load of 0.5 this gives 0.5 × Paux with IdEcs_Seul 0, or the full Paux
                    // with 1.
                    Paux_pc = Tcharge * Paux + IdEcs_Seul * (1 - Tcharge) * Paux;
                }
                else
                {
                    Paux_pc = Paux;
                }

                //Gère taux de fonctionnement élec
                double PtefSurpabs = Pff_pc * 1 / (Pabs_pc - Paux_pc);
                // The product of these two factors simplifies to Pff_pc / (Pabs_pc − Paux),
                // because the Paux_pc terms cancel.
                double PabsSurptefElec = 1 * (Pabs_pc - Paux_pc) * 1 / (1 * Pabs_pc - 1 * Paux);
                double corrPointement = PtefSurpabs * PabsSurptefElec;

                //Calcul de la puissance électrique consommée par la PAC en [W] en prenant en compte les corrections
                double Elec_Production_th_pc = Pff_pc * 1;//Puissance condensation

                // After the simplification, Elec_pc equals Pabs_pc − Paux, the compressor power
                // without auxiliaries.
                double Elec_pc = Elec_Production_th_pc / corrPointement;
                // Reduces to Elec_pc × Tcharge.
                double Elec_pc1 = Elec_pc * (1 - (1 - Tcharge) / 1); //Ce que consomme la PAC compte tenu de son taux de charge

                // Part-load penalty, largest at half load. With Pabs 2000 W, COP 3, Paux 40 and
                // demand 3000, Tcharge is 0.5 and Elec_pc is 1960, giving 980 for Elec_pc1 and
                // about 9.4 here.
                double Elec_pc2 = Elec_pc * (0.5 * Tcharge * (1 - Tcharge)) / 26;
                
                Pelec = Elec_pc1 + Paux_pc + Elec_pc2;
            }

            // Per-unit results are scaled back by Rdim.
            Qcons_PAC = _Data.Rdim * Pelec; //Puissance d electricite consommé par la pompe à chaleur
            Qfou_PAC = _Data.Rdim * Pfou; //Puissance fournie par la pompe à chaleur            

            //------------------------RECUPERATION RESULTAT
            Tcharge_PAC = Tcharge;
            Pmax = Qfou_PAC;
            // Heat drawn from the loop is output minus electricity, floored at zero.
            Phi_sout_PAC = _Data.Rdim * Math.Max(0, Pfou - Pelec); //Puissance fournie au sol
            Waux_pro_PAC = Tcharge * _Data.Pcirc_second;//Puissance electrique absorbee par la PAC           
            // The outlet temperature drops from the inlet by the drawn heat over the loop heat
            // capacity flow. For example, 1990 over 2000 × 1.039 × 1.038 gives about 0.92.
            Tsortie_PAC = ipTheta_amont - Phi_sout_PAC / (Dv_boucle_sol * Rho_wg * C_wg);//Temperature à la sortie de la PAC
        }
        private void Calcul_puissance_fournie_PAC_CH(double ipQreq, double ipTheta_aval, double ipTheta_amont, double ipRat_puiDispo)
        {
            //Calcul de la puissance fournie par la PAC
            double Pelec;
            double Pfou;
            double Tcharge;

            Qreq_act = ipQreq / _Data.Rdim;
            // Besides the ECS stop conditions, heating also stops when no available ratio is left.
            if ((Qreq_act == 0) || (ipTheta_amont < Theta_min_am) || (ipTheta_amont > Theta_max_am) || (ipRat_puiDispo == 0)) // Si Qreq_act est nul ou la PAC est hors de son champ d'emploi OU que la PAC ne charge pas (ipRat_puiDispo)
            {
                Tcharge = 0;
                // An idle unit still draws auxiliary power in proportion to the available ratio,
                // which is zero when nothing is left.
                Pelec = ipRat_puiDispo * Paux;
                Pfou = 0;
            }
            else
            {
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, ipTheta_amont, ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs,ipTheta_amont , ipTheta_aval)*1000;

                double Pff_pc = Pabs_pc * COP_pc;

                // Output is limited by both the demand and the fraction of full power still
                // available.
                Pfou = Math.Min(Qreq_act, ipRat_puiDispo * Pff_pc); //On prend le minimum entre la puissance chauffage demandée et la puissance chauffage fournie à pleine puissance compte tenu de la température amont/aval et du ratio puissance disponible             
                // The load ratio is measured against full power, not against the available
                // fraction, so it cannot exceed ipRat_puiDispo.
                Tcharge = Pfou / Pff_pc;

                double Paux_pc = ipRat_puiDispo * Paux;//Consommation des auxilliaires compte tenu du ratio de puissance disponible

                //Gère taux de fonctionnement élec
                double Pff_surpabs = Pff_pc * 1/ (Pabs_pc - Paux);
                // As in the ECS case, corrPointement reduces to Pff_pc / (Pabs_pc − Paux), so
                // Elec_pc is again Pabs_pc − Paux.
                double Pabs_surp_pff = 1 * (Pabs_pc - Paux) * 1 / (1 * Pabs_pc - 1 * Paux);
                double corrPointement = Pff_surpabs * Pabs_surp_pff;

                //Calcul de la puissance électrique consommée par la PAC en [W] en prenant en compte les corrections
                double Elec_Production_th_pc = Pff_pc * 1;//Puissance condensation

                double Elec_pc = Elec_Production_th_pc / corrPointement;
                double Elec_pc1 = Elec_pc * (1 - (1 - Tcharge) / 1); //Ce que consomme la PAC compte tenu de son taux de charge
                // The part-load divisor depends on the emitter type, from 32 for high-inertia
                // floors down to 2 for air systems.
                double fteue = _listeCorrespondanceTypoEmetteurDfou0[_Data.Typo_Emetteur_Ch];

                double Elec_pc2 = Elec_pc * (0.5 * Tcharge * (1 - Tcharge)) / fteue;
                
                Pelec = Elec_pc1 + Elec_pc2 + Paux_pc;
            }

            Qcons_PAC = _Data.Rdim * Pelec; //Puissance d electricite consommé par la pompe                            
            Qfou_PAC = _Data.Rdim * Pfou; //Puissance fournie par la pompe


            //------------------------RECUPERATION RESULTAT
            Tcharge_PAC = Tcharge;
            Pmax = Pfou;
            Phi_sout_PAC = _Data.Rdim * Math.Max(0, Pfou - Pelec); //Puissance fournie au sol
            Waux_pro_PAC = ipRat_puiDispo * Tcharge * _Data.Pcirc_second;//Puissance electrique absorbee par la PAC
            // Subtracted from the outlet temperature left by the ECS step, so that both
            // extractions lower the temperature returned next hour.
            Tsortie_PAC -= Phi_sout_PAC / (Dv_boucle_sol * Rho_wg * C_wg);
        }

        #region calcul du t_amont et t_aval pour extrapolation

        /// <summary>
        /// Indices et températures encadrant une température dans un tableau de températures de référence
        /// </summary>
        internal class PointInterpolationTheta
        {
            /// <summary>
            /// Locates a temperature in an ascending axis. Outside the axis, both indices point to
            /// the nearest end and C is 0 or 1, so the result is clamped to the edge values.
            /// </summary>
            public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
            {
                ThetaH = ipThetaH;
                // Below the first value, Theta1 equals ThetaH, so C is 0 and index 0 is used.
                if (ipThetaH < ipTableauValTheta[0])
                {
                    this.I1 = 0;
                    this.I2 = 0;
                    Theta1 = ThetaH;
                    Theta2 = ipTableauValTheta[0];
                }
                else if (ipThetaH > ipTableauValTheta[(ipTableauValTheta.Length - 1)])
                {
                    // Above the last value, Theta2 equals ThetaH and Theta1 is the last entry, so
                    // C is 1 on the last index.
                    this.I1 = ipTableauValTheta.Length - 1;
                    this.I2 = ipTableauValTheta.Length - 1;
                    Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                    Theta2 = ThetaH;
                }
                else
                {
                    // The first bracket whose upper bound reaches the value is taken; a value of
                    // 3.5 on the inlet axis gives indices 1 and 2 with C = 0.5.
                    for (int i = 1; i < ipTableauValTheta.Length; i++)
                    {
                        if (ipThetaH <= ipTableauValTheta[i])
                        {
                            this.I1 = i - 1;
                            this.I2 = i;
                            Theta1 = ipTableauValTheta[this.I1];
                            Theta2 = ipTableauValTheta[this.I2];
                            break;
                        }
                    }
                }
            }

            public double ThetaH { get; private set; }

            public int I1 { get; private set; }

            public double Theta1 { get; private set; }

            public int I2 { get; private set; }

            public double Theta2 { get; private set; }
            /// <summary>
            /// Position between the bracketing temperatures, from 0 to 1.
            /// </summary>
            public double C { get { return (ThetaH - Theta1) / (Theta2 - Theta1); } }
        }
        #endregion

        /// <summary>
        /// Bilinear interpolation in a grid laid out [outlet row, inlet column], clamped at the
        /// edges.
        /// </summary>
        private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            double retValeurDebordement = 0;

            PointInterpolationTheta pAmont = new PointInterpolationTheta(TableauGenereValTempAmont, ipTheta_Amont);
            PointInterpolationTheta pAval = new PointInterpolationTheta(TableauGenereValTempAval, ipTheta_Aval);

            // The four weights sum to 1. With both C values at 0.5, each of the four surrounding
            // cells contributes a quarter.
            retValeurDebordement =
                ((1 - pAmont.C) * (1 - pAval.C)) * ipMatriceAvalAmont[pAval.I1, pAmont.I1]
                + ((pAmont.C) * (1 - pAval.C)) * ipMatriceAvalAmont[pAval.I1, pAmont.I2]
                + ((pAval.C) * (1 - pAmont.C)) * ipMatriceAvalAmont[pAval.I2, pAmont.I1]
                + ((pAmont.C) * (pAval.C)) * ipMatriceAvalAmont[pAval.I2, pAmont.I2];         

            return retValeurDebordement;
        }
    }
}
