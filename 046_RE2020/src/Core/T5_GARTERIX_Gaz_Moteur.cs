/*
 * Turns one gas boiler description into the parameter set of the core combustion model, then
 * drives that model hour by hour. Initialise validates the input through
 * Create_Generateur_Combustion, which picks temperature limits, efficiencies and standby losses by
 * boiler type and by how each value was supplied (certified, justified, declared or default), and
 * raises InputDataException on any rejected case. The resulting dataset and a shared output record
 * go into a new Engine.COMETH_Generateur_ChaudiereGaz. Each hour, Init_OnNewHour clears the
 * outputs and Run_Ch forwards the demand to the core model and copies its results back. Data must
 * be set before Initialise, and Initialise must run before any Run_Ch call.
 */
using System;
using System.Linq;

namespace RE2020.Core
{
    /// <summary>
    /// Wraps Engine.COMETH_Generateur_ChaudiereGaz. It builds the core dataset from
    /// T5_GARTERIX_Gaz_Data once, then relays each hourly heating call to it.
    /// </summary>
    internal class T5_GARTERIX_Gaz_Moteur : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Service_Chauffage
    {
        /// <summary>
        /// Output record passed to the core generator's constructor in Initialise; this class does
        /// not read it anywhere.
        /// </summary>
        COMETH_Data_Sortie_Generateur aData_Sortie_Generateur;
        /// <summary>
        /// The instance made in the constructor is replaced in Initialise by the dataset built from
        /// the input.
        /// </summary>
        COMETH_Data_Generateur_ChaudiereGaz aData_gen_ch;
        protected int m_Idraccord_Gnr;
        private double m_Theta_r_amont;
        private double m_Theta_d_amont;
        private double m_qv_amont;
        private double m_Theta_d_aval_pc;
        private double m_Theta_r_aval;
        private double m_qv_aval;
        /// <summary>
        /// Stays null until Initialise, so a Run_Ch call before Initialise throws a
        /// NullReferenceException.
        /// </summary>
        Engine.COMETH_Generateur_ChaudiereGaz m_Generateur_Ch;
        RT_Data_Sortie_Groupe_B m_RT_Data_Sortie_Groupe_B;
        public T5_GARTERIX_Gaz_Moteur()
        {

            aData_gen_ch = new COMETH_Data_Generateur_ChaudiereGaz();
            aData_Sortie_Generateur = new COMETH_Data_Sortie_Generateur();
            // Must exist before the first Init_OnNewHour, which clears it, and before Run_Ch,
            // which adds to it.
            Q_Cef_Ch = new RT_Consommations_Energies();
        }
        ~T5_GARTERIX_Gaz_Moteur()
        {
            Q_Cef_Ch = null;
        }

        // this engine's dataset
        T5_GARTERIX_Gaz_Data pData { get { return Data as T5_GARTERIX_Gaz_Data; } }
        /// <summary>
        /// Holds the input dataset until Initialise, then the core generator's dataset; pData uses
        /// an as-cast, so it yields null whenever the held object is not a T5_GARTERIX_Gaz_Data.
        /// </summary>
        public NORBEMEX_Data_Generateur Data { get; set; }

        public double Theta_amb { get; set; }
        public IMoteur_Source_Amont Source_Amont { get; set; }
        public double Theta_amont { get; set; }

        /// <summary>
        /// Fixed to Gaz; Run_Ch also uses it as the key under which consumption is summed in
        /// Q_Cef_Ch.
        /// </summary>
        public E_Id_En_Gen Id_En_Gen
        {
            get
            {
                return E_Id_En_Gen.Gaz;
            }
        }
        public double Qrest { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        /// <summary>
        /// The getter returns 0 and the setter drops its value; the hour's consumption is kept in
        /// Q_Cef_Ch instead.
        /// </summary>
        public double Q_cons { get { return 0; } set { } }
        public double Taux_Charge { get; private set; }
        /// <summary>
        /// Same pattern as Q_cons, so the value Run_Ch assigns from the core model leaves this at
        /// 0, and Phi_Vc_Gen reads 0 as well.
        /// </summary>
        public double Phi_vc { get { return 0; } set { } }
        /// <summary>
        /// The setter drops its value, so this reads 0 even after Run_Ch assigns it.
        /// </summary>
        public double Qprelec { get { return 0; } set { } }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        public double Pn_Gen_Ch { get; private set; }
        public int Id_Chauffage { get; set; }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Chauffage; } }
        public double Phi_Vc_Gen { get { return Phi_vc; } }
        public double Q_fou { get; set; }
        public double Eta_eff { get; set; }
        internal int Pos_Gen { get; set; }
        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// pData casts Data to T5_GARTERIX_Gaz_Data, so Data must hold that type before this runs.
        /// pData is read before the last statement, which replaces Data with the core generator's
        /// dataset.
        /// </summary>
        public void Initialise()
        {
            // Reads identity and power through pData, so all of these must come before Data is
            // overwritten at the end.
            m_Id = pData.Index;
            m_Name = pData.Name;
            // First build of the dataset; any invalid input raises InputDataException here, before
            // a core generator exists.
            aData_gen_ch = Create_Generateur_Combustion(pData);
            Pn_Gen_Ch = pData.Pn_gen;
            // Position and connection id come from the parent generation data and are cast to int.
            m_Generateur_Ch = new Engine.COMETH_Generateur_ChaudiereGaz(aData_gen_ch, aData_Sortie_Generateur, (int)pData.generationParentData.Pos_Gen, (int)pData.generationParentData.Idraccord_Gnr);
            // A second dataset is built from the same input, so the core generator's Data is a
            // separate object from aData_gen_ch but holds the same values.
            m_Generateur_Ch.Data = Create_Generateur_Combustion(pData);
            Data = m_Generateur_Ch.Data;
        }

        public void Termine(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Runs its checks in a fixed order: operating temperatures, boiler type gates, per-type
        /// constants, R_pn, R_Pint, standby loss Q_po_30, auxiliary power, cogeneration module, and
        /// finally the PCS efficiency checks. It returns a new dataset and does not change its
        /// input.
        /// </summary>
        private COMETH_Data_Generateur_ChaudiereGaz Create_Generateur_Combustion(T5_GARTERIX_Gaz_Data a_RT_Data_Generateur_combustion)
        {
            COMETH_Data_Generateur_ChaudiereGaz aData_gen_ch;

            double Theta_fonc_max = 0.0;
            double Theta_fonc_min = 0.0;
            double R_pn_a = 0;
            double R_pn_b = 0;
            double R_Pint_a = 0;
            double R_Pint_b = 0;
            double P_abs_veilleuse = 0;
            // W_aux_nom_a to W_aux_nom_e are not reassigned in this method, so the formulas below
            // that use them give 0.
            double W_aux_nom_a = 0;
            double W_aux_nom_b = 0;
            double W_aux_nom_c = 0;
            double W_aux_nom_d = 0;
            double W_aux_nom_e = 0;
            double P_fonc = 0;
            double Pn_gen = 0;
            // Used below as the lowest accepted efficiency for R_pn and R_Pint; for example, a
            // certified R_pn of 38 throws.
            double Theta_fonc_min_defaut = 40;
            // Sets operating limits by family. Wood boilers get 100/70, air heaters and radiant
            // units get 100/20, and every other type gets a maximum of 100 with a minimum from the
            // branches below.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
            {
                Theta_fonc_max = 100;
                Theta_fonc_min = 70;
            }
            else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant))
            {
                Theta_fonc_max = 100;
                Theta_fonc_min = 20;
            }
            else
            {
                Theta_fonc_max = 100;
                // A measured minimum overrides the type defaults. Otherwise condensing types get
                // 30, low-temperature 40, standard 50 and any other type 20.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Theta_Min == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
                    Theta_fonc_min = a_RT_Data_Generateur_combustion.Theta_Fonc_Min;
                else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation) || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation))
                    Theta_fonc_min = 30;
                else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature) || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature))
                    Theta_fonc_min = 40;
                else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard) || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard))
                    Theta_fonc_min = 50;
                else
                    Theta_fonc_min = 20;
            }
            // For the six gas and fuel boiler types, auxiliary power at nominal load cannot take a
            // default value, so the later branch that copies Q_aux_nom as entered always sees a
            // user-supplied figure.
            if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation))
            {
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Par_Defaut)
                    throw new InputDataException("Chaudière gaz ou fioul : le Q_aux_nom (puissance d'auxiliaire à charge nominale) ne peut pas être définie par défaut. Rentrer une valeur", a_RT_Data_Generateur_combustion, "Valeur_Mesuree_Defaut_Q_aux_nom");
            }
            // Only the three gas boiler types get past this test; every other type, including fuel
            // and wood boilers, ends at the "type not known" exception below.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
            {
                aData_gen_ch = new COMETH_Data_Generateur_ChaudiereGaz();
                // Get_PCSI_Gaz throws for a gas other than natural gas or LPG, and the ratio it
                // returns is the divisor in the PCS checks at the end.
                aData_gen_ch.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                // Get_P_Qp_g throws for an unknown ventilation mode, so the else branch just below
                // only sees the fan-present and no-fan cases.
                aData_gen_ch.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                aData_gen_ch.P_Qp_g_fonc = 0.3;
                aData_gen_ch.Id_Fl_Aval = E_Id_Fluide.Eau;
                aData_gen_ch.Id_En_Gen = E_Id_En_Gen.Gaz;

                // This pair drives the default standby loss formula for Q_po_30: 2.5 and -0.8 with
                // a flue damper, otherwise 1.75 and -0.55.
                if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.Clapet)
                {
                    P_abs_veilleuse = 2.5;
                    P_fonc = -0.8;
                }
                else
                {
                    P_abs_veilleuse = 1.75;
                    P_fonc = -0.55;
                }

                // Per-type coefficients for the default efficiency formulas a + b·log10(Pn) and
                // the fixed a_nom/a_int and measurement temperatures passed to the core model.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                {
                    R_pn_a = 84;
                    R_pn_b = 2;
                    R_Pint_a = 80;
                    R_Pint_b = 3;
                    aData_gen_ch.a_nom = 0.04;
                    aData_gen_ch.Theta_mes_nom = 70;
                    aData_gen_ch.a_int = 0.05;
                    aData_gen_ch.Theta_mes_int = 50.0;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                {
                    R_pn_a = 87.5;
                    R_pn_b = 1.5;
                    R_Pint_a = 87.5;
                    R_Pint_b = 1.5;
                    aData_gen_ch.a_nom = 0.04;
                    aData_gen_ch.Theta_mes_nom = 70;
                    aData_gen_ch.a_int = 0.05;
                    aData_gen_ch.Theta_mes_int = 40.0;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation)
                {
                    R_pn_a = 91;
                    R_pn_b = 1;
                    R_Pint_a = 97;
                    R_Pint_b = 1;
                    aData_gen_ch.a_nom = 0.2;
                    aData_gen_ch.Theta_mes_nom = 70;
                    aData_gen_ch.a_int = 0.2;
                    aData_gen_ch.Theta_mes_int = 33;
                }

                // Caps only the local power used inside the log10 formulas. For example, an input
                // of 500 gives 400 here, while Pn_Gen below still gets 500 × 1000. An input of 0
                // would make Math.Log10 return negative infinity.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400)
                    Pn_gen = 400;
                else
                    Pn_gen = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else
            {
                throw new InputDataException("Le type de votre générateur à combustion n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
            }

            aData_gen_ch.Combustible_Gaz = a_RT_Data_Generateur_combustion.Combustible_Gaz;
            aData_gen_ch.Index = a_RT_Data_Generateur_combustion.Index;
            aData_gen_ch.Name = a_RT_Data_Generateur_combustion.Name;

            // Id_Fl_Aval is set to Eau earlier in this method, so this branch applies and the
            // upper limit becomes Theta_fonc_max, which is 100.
            if (aData_gen_ch.Id_Fl_Aval == E_Id_Fluide.Eau)
            {
                aData_gen_ch.Theta_max_av_IGen = Theta_fonc_max;
                aData_gen_ch.Theta_min_av_IGen = -273.0;
            }
            else
            {
                aData_gen_ch.Theta_max_av_IGen = 100.0;
                aData_gen_ch.Theta_min_av_IGen = -273.0;
            }

            aData_gen_ch.Nb_Temp_Aval = 2;
            aData_gen_ch.Rdim = a_RT_Data_Generateur_combustion.Rdim;
            aData_gen_ch.Idpriorite_Ch = a_RT_Data_Generateur_combustion.Idpriorite_Ch;
            aData_gen_ch.Idpriorite_Fr = 0;
            aData_gen_ch.Idpriorite_Ecs = 0;
            // Picks which operating-mode input to cast. The three gas boiler types match neither
            // list, so they take Id_Fou_Gen_1.
            if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant))
            {
                aData_gen_ch.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)(a_RT_Data_Generateur_combustion.Id_Fou_Gen_4);
            }
            else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation) ||
                     (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard) ||
                     (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz))
            {
                aData_gen_ch.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)(a_RT_Data_Generateur_combustion.Id_Fou_Gen_5);
            }
            else
            {
                aData_gen_ch.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)(a_RT_Data_Generateur_combustion.Id_Fou_Gen_1);
            }
            aData_gen_ch.Generateur = a_RT_Data_Generateur_combustion.Generateur;

            aData_gen_ch.Theta_Fonc_Max = Theta_fonc_max;
            aData_gen_ch.Theta_Fonc_Min = Theta_fonc_min;

            aData_gen_ch.W_veille = a_RT_Data_Generateur_combustion.Q_veille;
            // Both powers are multiplied by 1000, so an entered 24 is stored as 24000. Pn_Gen uses
            // the uncapped input.
            aData_gen_ch.Pint = a_RT_Data_Generateur_combustion.Pint * 1000.0;
            aData_gen_ch.Pn_Gen = a_RT_Data_Generateur_combustion.Pn_gen * 1000.0;
            // The dataset's field is zeroed; the local P_abs_veilleuse is used only in the Q_po_30
            // formula.
            aData_gen_ch.P_abs_veilleuse = 0;

            // The status of R_pn decides how it is used. Certified values pass unchanged,
            // justified values are scaled by 0.9, declared values are scaled by 0.8 and capped,
            // and defaults are computed from Pn. Every entered value must be at least 40.
            if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee)
            {
                if (a_RT_Data_Generateur_combustion.R_pn < Theta_fonc_min_defaut)
                {
                    throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + Theta_fonc_min_defaut.ToString() + "%."
                        , a_RT_Data_Generateur_combustion, nameof(a_RT_Data_Generateur_combustion.R_pn));
                }
                aData_gen_ch.R_pn = a_RT_Data_Generateur_combustion.R_pn;
            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Justifiee)
            {
                if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation) ||
                    (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard) ||
                    (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz))
                {
                    throw new InputDataException("Accumuluteur ou chauffe-eau gaz : le statut de valeur justifiée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, nameof(a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn));
                }
                if (a_RT_Data_Generateur_combustion.R_pn < Theta_fonc_min_defaut)
                {
                    throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + Theta_fonc_min_defaut.ToString() + "%."
                        , a_RT_Data_Generateur_combustion, nameof(a_RT_Data_Generateur_combustion.R_pn));
                }
                // For example, a justified 95 is stored as 85.5.
                aData_gen_ch.R_pn = 0.9 * a_RT_Data_Generateur_combustion.R_pn;
            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Declaree)
            {
                // For the gas boiler types the third branch applies, since they are neither wood,
                // air heaters nor radiant units, so the cap is 86.
                double maxCoefficient = 90;
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    maxCoefficient = 70;
                }
                else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation) ||
                     (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard))
                {
                    maxCoefficient = 86;
                }
                else if ((a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz) &&
                         (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant) &&
                         (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant))
                {
                    maxCoefficient = 86;
                }
                else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation) ||
                     (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard) ||
                     (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz))
                {
                    throw new InputDataException("Accumuluteur ou chauffe-eau gaz : le statut de valeur déclarée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, nameof(a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn));
                }

                if (a_RT_Data_Generateur_combustion.R_pn < Theta_fonc_min_defaut)
                {
                    throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + Theta_fonc_min_defaut.ToString() + "%."
                        , a_RT_Data_Generateur_combustion, nameof(a_RT_Data_Generateur_combustion.R_pn));
                }
                // For example, a declared 100 gives min(80, 86) = 80, and a declared 110 gives
                // min(88, 86) = 86.
                aData_gen_ch.R_pn = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_pn, maxCoefficient);
            }
            else
            {
                // A cogeneration unit cannot use the default efficiency, which also keeps R_pn
                // non-zero for the cogeneration division below.
                if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
                {
                    throw new InputDataException("Cogénérateur: les valeurs par défaut de rendement thermique ne peuvent pas être utilisées pour un module de cogénération. Un rendement déclaré par le fabricant est a minima nécessaire."
                        , a_RT_Data_Generateur_combustion, nameof(a_RT_Data_Generateur_combustion.R_pn));
                }
                else
                {
                    // For example, a standard gas boiler of 24 gives 84 + 2 × log10(24) ≈ 86.76,
                    // and a condensing one gives 91 + 1.38 ≈ 92.38.
                    aData_gen_ch.R_pn = R_pn_a + R_pn_b * Math.Log10(Pn_gen);
                }
            }
            // R_Pint is set only for types outside this list, which includes the three gas boiler
            // types. It follows the same status rules as R_pn, with its own caps.
            if ((a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz) &&
                (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant) &&
                (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant) &&
                (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Chauffe_eau_gaz) &&
                (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation) &&
                (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Accumulateur_gaz_standard))
            {
                if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee)
                {
                    if (a_RT_Data_Generateur_combustion.R_Pint < Theta_fonc_min_defaut)
                    {
                        throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + Theta_fonc_min_defaut.ToString() + "%."
                            , a_RT_Data_Generateur_combustion, nameof(a_RT_Data_Generateur_combustion.R_Pint));
                    }
                    aData_gen_ch.R_Pint = a_RT_Data_Generateur_combustion.R_Pint;
                }
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Justifiee)
                {
                    if (a_RT_Data_Generateur_combustion.R_Pint < Theta_fonc_min_defaut)
                    {
                        throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + Theta_fonc_min_defaut.ToString() + "%."
                            , a_RT_Data_Generateur_combustion, nameof(a_RT_Data_Generateur_combustion.R_Pint));
                    }
                    aData_gen_ch.R_Pint = 0.9 * a_RT_Data_Generateur_combustion.R_Pint;
                }
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Declaree)
                {
                    // The gas boiler types keep 93 because they are neither wood nor air heaters.
                    double maxCoefficient = 93;
                    if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                    {
                        maxCoefficient = 60;
                    }
                    else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation) ||
                     (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard))
                    {
                        maxCoefficient = 81;
                    }
                    if (a_RT_Data_Generateur_combustion.R_Pint < Theta_fonc_min_defaut)
                    {
                        throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + Theta_fonc_min_defaut.ToString() + "%."
                        , a_RT_Data_Generateur_combustion, nameof(a_RT_Data_Generateur_combustion.R_Pint));
                    }

                    // For example, a declared 120 gives min(96, 93) = 93.
                    aData_gen_ch.R_Pint = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_Pint, maxCoefficient);
                }
                else
                {
                    if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        throw new InputDataException("Cogénérateur: les valeurs par défaut de rendement thermique ne peuvent pas être utilisées pour un module de cogénération. Un rendement déclaré par le fabricant est a minima nécessaire."
                        , a_RT_Data_Generateur_combustion, nameof(a_RT_Data_Generateur_combustion.R_Pint));
                    }
                    else
                    {
                        // For example, a condensing gas boiler of 24 gives 97 + log10(24) ≈ 98.38.
                        aData_gen_ch.R_Pint = R_Pint_a + R_Pint_b * Math.Log10(Pn_gen);
                    }
                }
            };

            // A measured standby loss is used as entered. Otherwise it comes from the ventilation
            // pair and the capped power. For example, Pn 24 with a flue damper gives 24 × (2.5 −
            // 0.8 × 1.380) / 100 × 1000 ≈ 335, and without one about 237.8.
            if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
            {
                aData_gen_ch.Q_po_30 = a_RT_Data_Generateur_combustion.Q_po_30;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
            {
                aData_gen_ch.Q_po_30 = Pn_gen * W_aux_nom_e * Math.Pow(W_aux_nom_d, W_aux_nom_c) / 100.0 * 1000.0;
            }
            else
            {
                aData_gen_ch.Q_po_30 = Pn_gen * (P_abs_veilleuse + P_fonc * Math.Log10(Pn_gen)) / 100.0 * 1000.0;
            }

            if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz) ||
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant))
            {
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
                {
                    aData_gen_ch.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
                }
                else
                {
                    aData_gen_ch.W_aux_nom = W_aux_nom_a + W_aux_nom_b * Pn_gen;
                }
            }
            else
            {
                // The gas boiler types land here, and the check near the top ensures Q_aux_nom was
                // not left at its default.
                aData_gen_ch.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
            }

            // For non-radiant types flagged as cogeneration, the cogeneration inputs are copied
            // and a module is attached. Its powers are also multiplied by 1000.
            if ((a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz) &&
                (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant) &&
                (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant))
            {
                if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
                {
                    aData_gen_ch.Is_Cogeneration = a_RT_Data_Generateur_combustion.Is_Cogeneration;
                    aData_gen_ch.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge;
                    aData_gen_ch.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                    aData_gen_ch.Id_app_inte = a_RT_Data_Generateur_combustion.Id_app_inte;

                    COMETH_Data_Module_Cogeneration moduleCogeneration = new COMETH_Data_Module_Cogeneration();
                    aData_gen_ch.Module_Cogeneration = moduleCogeneration;
                    moduleCogeneration.Id_app_inte = (E_Type_Appoint)a_RT_Data_Generateur_combustion.Id_app_inte;
                    moduleCogeneration.Pn_Prelec = a_RT_Data_Generateur_combustion.Pn_Prelec * 1000.0;

                    // With a separate backup, the module's thermal power may equal the total
                    // nominal power but not exceed it. With an integrated backup, the total
                    // nominal power is used as the module's power.
                    if (a_RT_Data_Generateur_combustion.Id_app_inte == E_Cogeneration_Appoint_Separe_Integre.Appoint_separe)
                    {
                        // Appoint
                        if (a_RT_Data_Generateur_combustion.Pn_th_coge > a_RT_Data_Generateur_combustion.Pn_gen)
                        {
                            throw new InputDataException("La puissance du module de cogénération doit être inférieure à la puissance nominale de l'ensemble"
                                , a_RT_Data_Generateur_combustion, nameof(a_RT_Data_Generateur_combustion.Pn_th_coge));
                        }
                        moduleCogeneration.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge * 1000.0;
                    }
                    else
                    {
                        moduleCogeneration.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_gen * 1000.0;
                    }

                    moduleCogeneration.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                    moduleCogeneration.R_Prelec = a_RT_Data_Generateur_combustion.R_Prelec;

                    // hard coded values
                    moduleCogeneration.Taux_activ_coge = 0.5;
                    moduleCogeneration.Taux_Ch_Activ_Coge = 0.5;
                }
            }

            // Throws when the best efficiency divided by the PCS ratio exceeds 100, while exactly
            // 100 is accepted. For example, R_Pint 98.38 with natural gas gives 88.6 and passes,
            // but a certified 112 gives 100.9 and throws.
            if (Math.Max(aData_gen_ch.R_pn, aData_gen_ch.R_Pint) / aData_gen_ch.PCSI > 100.0)
            {
                throw new InputDataException("Générateur à combustion: la saisie des performances du générateur à combustion conduit à des rendements sur PCS égaux ou supérieurs à l’unité. Modifier les paramètres de rendement thermique."
                    , a_RT_Data_Generateur_combustion);
            }

            // Adds the electrical output to the thermal output and checks the combined efficiency.
            // For example, Pn_Gen 20000 and R_pn 90 give a fuel input of 22222. With R_Prelec 25
            // and Pn_Prelec 5000, the electrical share is min(5556, 5000) = 5000, so R_pn_coge is
            // 112.5, which over 1.11 is 101.4 and throws.
            if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
            {
                double Q_pn = 100.0 * aData_gen_ch.Pn_Gen / aData_gen_ch.R_pn;
                double Q_Pint = 100.0 * aData_gen_ch.Pint / aData_gen_ch.R_Pint;

                double Q_pn_coge = aData_gen_ch.Pn_Gen + Math.Min(0.01 * aData_gen_ch.Module_Cogeneration.R_Prelec * Q_pn, aData_gen_ch.Module_Cogeneration.Pn_Prelec);
                double Q_Pint_coge = aData_gen_ch.Pint + Math.Min(0.01 * aData_gen_ch.Module_Cogeneration.R_Prelec * Q_Pint, aData_gen_ch.Module_Cogeneration.Pn_Prelec);

                double R_pn_coge = 100.0 * Q_pn_coge / Q_pn;
                double R_Pint_coge = 100.0 * Q_Pint_coge / Q_Pint;

                if (Math.Max(R_pn_coge, R_Pint_coge) / aData_gen_ch.PCSI > 100.0)
                {
                    throw new InputDataException("Cogénérateur: la saisie des performances conduit à des rendements globaux sur PCS égaux ou supérieurs à l’unité. Modifier les paramètres de rendement thermique et électrique."
                        , a_RT_Data_Generateur_combustion);
                }
            }

            return aData_gen_ch;
        }

        /// <summary>
        /// Returns the PCS ratio for the two supported gases and throws for any other value.
        /// </summary>
        private double Get_PCSI_Gaz(E_Combustible_Gaz aGaz)
        {
            if (aGaz == E_Combustible_Gaz.Gaz_naturel)
            {
                return 1.11;
            }
            else if (aGaz == E_Combustible_Gaz.GPL)
            {
                return 1.09;
            }
            throw new InputDataException("Type de combustible gaz non reconnu");
        }

        /// <summary>
        /// Maps the three ventilation modes to the P_Qp_g factor and throws for any other value.
        /// </summary>
        private double Get_P_Qp_g(E_Ventilation_Generateur_Combustion aVentilation)
        {
            if (aVentilation == E_Ventilation_Generateur_Combustion.Absence_de_ventilateur)
            {
                return 0.5;
            }
            else if (aVentilation == E_Ventilation_Generateur_Combustion.Presence_de_ventilation)
            {
                return 0.75;
            }
            else if (aVentilation == E_Ventilation_Generateur_Combustion.Clapet)
            {
                return 1.0;
            }
            throw new InputDataException("Type de ventilation du générateur à combustion non reconnu");

        }

        /// <summary>
        /// Must run at the start of each hour, before Run_Ch, because Run_Ch adds to Q_Cef_Ch
        /// instead of overwriting it.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_fou = 0.0;
            Qrest = 0.0;
            Waux_Pro = 0.0;
            Eta_eff = 0.0;
            Taux_Charge = 0.0;
            Q_Cef_Ch.Clear();
        }
        /// <summary>
        /// Passes the demand, downstream temperature and available power ratio to the core model,
        /// then copies its outputs into this object's properties. If Run_Ch is called more than
        /// once in an hour, each scalar output reflects only the last call.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_fou = m_Generateur_Ch.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);

            Pmax = m_Generateur_Ch.Pmax;
            Waux_Pro = m_Generateur_Ch.Waux_Pro;
            Taux_Charge = m_Generateur_Ch.Taux_Charge;
            Phi_vc = m_Generateur_Ch.Phi_vc;
            Qprelec = m_Generateur_Ch.Qprelec;
            Eta_eff = m_Generateur_Ch.m_Eta_eff;
            Pn_Gen_Ch = m_Generateur_Ch.Pn_Gen_Ch;
            Qrest = m_Generateur_Ch.Qrest;
            // Consumption accumulates under the Gaz key across every call in the hour until
            // Init_OnNewHour clears it.
            Q_Cef_Ch[Id_En_Gen] += m_Generateur_Ch.Q_cons;

            return Q_fou;
        }
    }
}
