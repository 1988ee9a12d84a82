/*
 * Turns one gas combustion generator input into data for a gas boiler engine, then drives that
 * engine hour by hour. Initialise reads the input through pData and builds the engine data with
 * Create_Generateur_Combustion. That method picks operating temperatures, validates entered
 * figures, fills in default efficiencies, Q_po_30 and auxiliary power, and adds an optional
 * cogeneration module. Initialise then constructs the engine with that data. Each hour,
 * Init_OnNewHour zeroes the outputs and the consumption record, and each Run_Ch passes the heat
 * request to the engine, copies back its results and adds its gas consumption. Initialise must run
 * before Run_Ch, because Run_Ch uses the engine that Initialise creates.
 */
#region

using System;
using System.ComponentModel.Composition;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Generateur;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Sortie.RT_Data_Sortie_B;

#endregion

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// MEF exports this class as an IMoteur_Generateur_Extension; the DataType metadata names the
    /// input class that pData casts Data to.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_GARTERIX_Gaz_Data")]
    internal class T5_GARTERIX_Gaz_Moteur : Moteur_Object_Base, IMoteur_Generateur_Extension
    {
        /// <summary>
        /// Output record passed to the engine generator's constructor in Initialise.
        /// </summary>
        private COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur;

        /// <summary>
        /// Holds a placeholder from the constructor until Initialise replaces it with the first
        /// instance built from the input, which is the instance the engine is constructed with.
        /// </summary>
        private COMETH_Data_Generateur_ChaudiereGaz aData_gen_ch;
        protected int m_Idraccord_Gnr;
        private double m_Theta_r_amont;
        private double m_Theta_d_amont;
        private double m_qv_amont;
        private double m_Theta_d_aval_pc;
        private double m_Theta_r_aval;
        private double m_qv_aval;
        /// <summary>
        /// Engine generator that Run_Ch delegates to; it is null until Initialise runs, so calling
        /// Run_Ch earlier throws.
        /// </summary>
        private COMETH_Generateur_ChaudiereGaz m_Generateur_Ch;

        private RT_Data_Sortie_Groupe_B m_RT_Data_Sortie_Groupe_B;

        /// <summary>
        /// Q_Cef_Ch is created here because Init_OnNewHour only clears it and Run_Ch only adds to
        /// it; neither creates it.
        /// </summary>
        public T5_GARTERIX_Gaz_Moteur()
        {
            aData_gen_ch = new COMETH_Data_Generateur_ChaudiereGaz();
            aData_Sortie_Generateur = new COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur();
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        /// <summary>
        /// The finalizer only drops the reference to the consumption record.
        /// </summary>
        ~T5_GARTERIX_Gaz_Moteur()
        {
            Q_Cef_Ch = null;
        }

        private T5_GARTERIX_Gaz_Data pData => Data as T5_GARTERIX_Gaz_Data;

        public NORBEMEX_Data_Generateur Data { get; set; }

        public double Theta_amb { get; set; }

        public IMoteur_Source_Amont Source_Amont { get; set; }

        public double Theta_amont { get; set; }

        /// <summary>
        /// Fixed to gas and used as the key into Q_Cef_Ch in Run_Ch, even though the built
        /// generator data sets its own Id_En_Gen to NA.
        /// </summary>
        public E_Id_En_Gen Id_En_Gen => E_Id_En_Gen.Gaz;

        /// <summary>
        /// Qrest, Waux_Pro and Taux_Charge are written only by Run_Ch and reset to 0 by
        /// Init_OnNewHour; Pmax is not reset, so it keeps the last run's value across hours.
        /// </summary>
        public double Qrest { get; private set; }

        public double Waux_Pro { get; private set; }

        public double Pmax { get; private set; }

        /// <summary>
        /// Always reads 0 and discards any value set; the gas consumed by each run is added to
        /// Q_Cef_Ch instead.
        /// </summary>
        public double Q_cons
        {
            get => 0;
            set { }
        }

        public double Taux_Charge { get; private set; }

        /// <summary>
        /// Always reads 0 whatever is assigned, so the value Run_Ch copies from the engine is not
        /// kept and Phi_Vc_Gen also returns 0.
        /// </summary>
        public double Phi_vc
        {
            get => 0;
            set { }
        }

        /// <summary>
        /// Same pattern: the getter returns 0 and the setter stores nothing, including the copy
        /// made in Run_Ch.
        /// </summary>
        public double Qprelec
        {
            get => 0;
            set { }
        }

        /// <summary>
        /// Consumption per energy type: emptied at each new hour and increased under the gas key by
        /// every Run_Ch call.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public double Pn_Gen_Ch { get; private set; }

        public int Id_Chauffage { get; set; }

        /// <summary>
        /// Reports fixed-temperature operation regardless of which Id_Fou_Gen variant the data
        /// builder copies onto the generator data.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.Temperature_Fixe;

        public double Phi_Vc_Gen => Phi_vc;

        /// <summary>
        /// Heat delivered by the latest Run_Ch call only; unlike Q_Cef_Ch, it is replaced, not
        /// summed, when Run_Ch runs more than once in an hour.
        /// </summary>
        public double Q_fou { get; set; }

        public double Eta_eff { get; set; }

        internal int Pos_Gen { get; set; }

        // Identifiant d'un générateur parent final Production/stockage
        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// pData is read first, so Data must hold a T5_GARTERIX_Gaz_Data when this runs, otherwise
        /// the cast yields null and the first access throws. At the end Data is replaced with the
        /// engine generator's data.
        /// </summary>
        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
            // This first call performs all the input validation, so an input error is thrown here
            // before the engine exists; its result is the instance handed to the engine
            // constructor.
            aData_gen_ch = Create_Generateur_Combustion(pData);
            // Keeps the input's Pn_gen unscaled until the first Run_Ch overwrites it with the
            // engine's value.
            Pn_Gen_Ch = pData.Pn_gen;
            // The position and connection identifiers come from the parent generation data and are
            // narrowed to int by explicit casts.
            m_Generateur_Ch = new COMETH_Generateur_ChaudiereGaz(aData_gen_ch, aData_Sortie_Generateur,
                (int)pData.generationParentData.Pos_Gen, (int)pData.generationParentData.Idraccord_Gnr);
            // Assigns the engine a second instance built from the same input, separate from the
            // object given to its constructor.
            m_Generateur_Ch.Data = Create_Generateur_Combustion(pData);
            Data = m_Generateur_Ch.Data;
        }

        /// <summary>
        /// End-of-run handler with an empty body: nothing is released or summarised when it is
        /// signalled.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
        }


        /// <summary>
        /// Maps the input onto gas boiler data in a fixed order: operating temperatures, mode and
        /// auxiliary checks, per-mode coefficients, efficiencies by declaration status, Q_po_30,
        /// auxiliary power, cogeneration module, then the PCS checks. Every rejection is an
        /// InputDataException that names the offending input field where one applies.
        /// </summary>
        private COMETH_Data_Generateur_ChaudiereGaz Create_Generateur_Combustion(T5_GARTERIX_Gaz_Data a_RT_Data_Generateur_combustion)
        {
            COMETH_Data_Generateur_ChaudiereGaz value;
            // Locals start at 0 and are set only by the branches that match the generator mode.
            double theta_Max = 0.0;
            double theta_Min = 0.0;
            double r_pn_a = 0.0;
            double r_pn_b = 0.0;
            double r_Pint_a = 0.0;
            double r_Pint_b = 0.0;
            double pn_Ref = 0.0;
            double q_po_a = 0.0;
            double q_po_b = 0.0;
            double w_aux_a = 0.0;
            double w_aux_b = 0.0;
            double q_po_base = 0.0;
            double q_po_exposant = 0.0;
            double q_po_coef = 0.0;
            // Lower bound, in percent, applied to certified, justified and declared efficiencies;
            // efficiencies from the default log formulas are not checked against it.
            double rendement_Min = 40.0;
            // Operating temperature range by mode: the maximum is 100 in every branch and only the
            // minimum varies.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.AccumulateurGaz)
            {
                theta_Max = 100.0;
                theta_Min = 70.0;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Pellets_Sans_Accu ||
                     a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.CouplageGenerateurMixtes_SAC_Avec_Appoint_Bois ||
                     a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.CouplageGenerateurMixtes_PAC_Avec_Appoint_Bois ||
                     a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Avec_Accu ||
                     a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Sans_Accu)
            {
                theta_Max = 100.0;
                theta_Min = 20.0;
            }
            else
            {
                // For the remaining modes a user-entered minimum wins. Otherwise the minimum
                // follows the mode: 30 for ChaudiereAGazCondensation_Granulee_Ventouse, 40 for the
                // VapeursEvacuees variant, 50 for the Raccordee_Conduit variant, and 20 for
                // anything else.
                theta_Max = 100.0;
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Theta_Min == E_Valeur_Mesuree_Defaut.Utilisateur)
                {
                    theta_Min = a_RT_Data_Generateur_combustion.Theta_Fonc_Min;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_Ventouse ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Granule_Avec_Accu)
                {
                    theta_Min = 30.0;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_VapeursEvacuees ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Granule_Sans_Accu)
                {
                    theta_Min = 40.0;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_Raccordee_Conduit ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Pellets_Avec_Accu)
                {
                    theta_Min = 50.0;
                }
                else
                {
                    theta_Min = 20.0;
                }
            }

            // Modes in this list must have the auxiliary power at nominal load entered; leaving it
            // at DefautRT2020 throws before any data object is built.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_Raccordee_Conduit ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_VapeursEvacuees ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_Ventouse ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Pellets_Avec_Accu ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Granule_Sans_Accu ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Granule_Avec_Accu)
            {
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.DefautRT2020)
                {
                    throw new InputDataException("Chaudière gaz ou fioul : le Q_aux_nom (puissance d'auxiliaire à charge nominale) ne peut pas être définie par défaut. Rentrer une valeur", a_RT_Data_Generateur_combustion, "Valeur_Mesuree_Defaut_Q_aux_nom");
                }
            }

            // Only these three modes get a data object; any other mode ends at the unknown-type
            // exception below, so everything after this block runs for one of these three.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_Raccordee_Conduit ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_VapeursEvacuees ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_Ventouse)
            {
                value = new COMETH_Data_Generateur_ChaudiereGaz();
                // The gas type gives PCSI, 1.11 for GNR or 1.09 for GPL, which later divides the
                // efficiencies in both PCS checks.
                value.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                // The factor is chosen by ventilation type through Get_P_Qp_g, which throws for an
                // unlisted type.
                value.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                value.P_Qp_g_fonc = 0.3;

                value.Id_Fl_Aval = E_Id_Fluide.eau_chaude;
                value.Id_En_Gen = E_Id_En_Gen.NA;

                // Coefficients of the default Q_po_30 formula further down: natural ventilation
                // gets 2.5 and -0.8, every other ventilation type 1.75 and -0.55.
                if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.VentilationNaturelle)
                {
                    q_po_a = 2.5;
                    q_po_b = -0.8;
                }
                else
                {
                    q_po_a = 1.75;
                    q_po_b = -0.55;
                }

                // Per-mode coefficients for the default R_pn and R_Pint formulas, a +
                // b·log10(pn_Ref), plus fixed a and Theta_mes values at the nominal and
                // intermediate points.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_Raccordee_Conduit)
                {
                    r_pn_a = 84.0;
                    r_pn_b = 2.0;
                    r_Pint_a = 80.0;
                    r_Pint_b = 3.0;

                    value.a_nom = 0.04;
                    value.Theta_mes_nom = 70;
                    value.a_int = 0.05;
                    value.Theta_mes_int = 50;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_VapeursEvacuees)
                {
                    r_pn_a = 87.5;
                    r_pn_b = 1.5;
                    r_Pint_a = 87.5;
                    r_Pint_b = 1.5;

                    value.a_nom = 0.04;
                    value.Theta_mes_nom = 70;
                    value.a_int = 0.05;
                    value.Theta_mes_int = 40;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereAGazCondensation_Granulee_Ventouse)
                {
                    r_pn_a = 91;
                    r_pn_b = 1;
                    r_Pint_a = 97;
                    r_Pint_b = 1;

                    value.a_nom = 0.2;
                    value.Theta_mes_nom = 70;
                    value.a_int = 0.2;
                    value.Theta_mes_int = 33;
                }

                // Caps Pn_gen at 400 to give pn_Ref, which feeds every default formula. For
                // example, Pn_gen 650 gives log10(400) ≈ 2.60 and a default R_pn of 91 + 2.60 =
                // 93.60 for the Ventouse mode.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400.0)
                {
                    pn_Ref = 400.0;
                }
                else
                {
                    pn_Ref = a_RT_Data_Generateur_combustion.Pn_gen;
                }
            }
            else
            {
                throw new InputDataException("Le type de votre générateur à combustion n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
            }

            value.Combustible_Gaz = a_RT_Data_Generateur_combustion.Combustible_Gaz;
            value.Index = a_RT_Data_Generateur_combustion.Index;
            value.Name = a_RT_Data_Generateur_combustion.Name;
            // Id_Fl_Aval was set to eau_chaude above, so the downstream upper limit is theta_Max;
            // the lower limit is -273 in both branches.
            if (value.Id_Fl_Aval == E_Id_Fluide.eau_chaude)
            {
                value.Theta_max_av_IGen = theta_Max;
                value.Theta_min_av_IGen = -273.0;
            }
            else
            {
                value.Theta_max_av_IGen = 100.0;
                value.Theta_min_av_IGen = -273.0;
            }

            // Two downstream temperatures and zero cooling and hot-water priorities are fixed;
            // Rdim and the heating priority come from the input.
            value.Nb_Temp_Aval = 2;
            value.Rdim = a_RT_Data_Generateur_combustion.Rdim;
            value.Idpriorite_Ch = a_RT_Data_Generateur_combustion.Idpriorite_Ch;
            value.Idpriorite_Fr = 0;
            value.Idpriorite_Ecs = 0;

            // Selects which of the input's Id_Fou_Gen variants to copy; the three accepted modes
            // fall through to Id_Fou_Gen_1.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Pellets_Sans_Accu ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.CouplageGenerateurMixtes_PAC_Avec_Appoint_Bois ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.CouplageGenerateurMixtes_SAC_Avec_Appoint_Bois ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Avec_Accu ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Sans_Accu)
            {
                value.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_4;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.AccumulateurGaz_avec_ventouse ||
                     a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChauffeEauGaz_avec_ventouse ||
                     a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChauffeEauGaz)
            {
                value.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_5;
            }
            else
            {
                value.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_1;
            }

            value.Generateur = a_RT_Data_Generateur_combustion.Generateur;
            value.Theta_Fonc_Max = theta_Max;
            value.Theta_Fonc_Min = theta_Min;
            // Pint and Pn_gen are multiplied by 1000 while Q_veille is copied unscaled; the
            // cogeneration check below works on these scaled powers.
            value.W_veille = a_RT_Data_Generateur_combustion.Q_veille;
            value.Pint = a_RT_Data_Generateur_combustion.Pint * 1000.0;
            value.Pn_Gen = a_RT_Data_Generateur_combustion.Pn_gen * 1000;
            value.P_abs_veilleuse = 0.0;

            // Sets R_pn by declaration status: certified is kept as entered, justified drops to
            // 90%, declared drops to 80% under a cap, and any other status uses the default log
            // formula. The three non-default statuses reject values below 40.
            if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Certifiee)
            {
                if (a_RT_Data_Generateur_combustion.R_pn < rendement_Min)
                {
                    throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_pn");
                }

                value.R_pn = a_RT_Data_Generateur_combustion.R_pn;
            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Justifiee)
            {
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.AccumulateurGaz_avec_ventouse ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChauffeEauGaz_avec_ventouse ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChauffeEauGaz)
                {
                    throw new InputDataException("Accumuluteur ou chauffe-eau gaz : le statut de valeur justifiée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");
                }

                if (a_RT_Data_Generateur_combustion.R_pn < rendement_Min)
                {
                    throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_pn");
                }

                // For example, a justified R_pn of 95 becomes 85.5.
                value.R_pn = 0.9 * a_RT_Data_Generateur_combustion.R_pn;
            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Declaree)
            {
                // For the three accepted modes the cap resolves to 86 in the second else-if. For
                // example, a declared 110 gives min(88, 86) = 86.
                double r_pn_Max = 90.0;

                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.AccumulateurGaz)
                {
                    r_pn_Max = 70.0;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.CouplageGenerateurMixtes_PAC_Avec_Appoint_Bois ||
                         a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.CouplageGenerateurMixtes_SAC_Avec_Appoint_Bois)
                {
                    r_pn_Max = 86.0;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Pellets_Sans_Accu &&
                         a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Avec_Accu &&
                         a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Sans_Accu)
                {
                    r_pn_Max = 86.0;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.AccumulateurGaz_avec_ventouse ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChauffeEauGaz_avec_ventouse ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChauffeEauGaz)
                {
                    throw new InputDataException("Accumuluteur ou chauffe-eau gaz : le statut de valeur déclarée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");
                }

                if (a_RT_Data_Generateur_combustion.R_pn < rendement_Min)
                {
                    throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_pn");
                }

                value.R_pn = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_pn, r_pn_Max);
            }
            else
            {
                // Default status is refused when cogeneration is on; otherwise R_pn depends only
                // on pn_Ref, e.g. Raccordee_Conduit with pn_Ref 100 gives 84 + 2·2 = 88.
                if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
                {
                    throw new InputDataException(
                        "Cogénérateur: les valeurs par défaut de rendement thermique ne peuvent pas être utilisées pour un module de cogénération. Un rendement déclaré par le fabricant est a minima nécessaire.",
                        a_RT_Data_Generateur_combustion, "R_pn");
                }

                value.R_pn = r_pn_a + r_pn_b * Math.Log10(pn_Ref);
            }

            // R_Pint is set only for modes outside this exclusion list, which leaves all three
            // accepted modes in. The status rules mirror R_pn, except that justified has no mode
            // restriction and the declared cap is 93 for these modes.
            if (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Pellets_Sans_Accu &&
                a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Avec_Accu &&
                a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Sans_Accu &&
                a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.ChauffeEauGaz &&
                a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.AccumulateurGaz_avec_ventouse &&
                a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.ChauffeEauGaz_avec_ventouse)
            {
                if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Certifiee)
                {
                    if (a_RT_Data_Generateur_combustion.R_Pint < rendement_Min)
                    {
                        throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }

                    value.R_Pint = a_RT_Data_Generateur_combustion.R_Pint;
                }
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Justifiee)
                {
                    if (a_RT_Data_Generateur_combustion.R_Pint < rendement_Min)
                    {
                        throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }

                    value.R_Pint = 0.9 * a_RT_Data_Generateur_combustion.R_Pint;
                }
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Declaree)
                {
                    double r_Pint_Max = 93.0;

                    if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.AccumulateurGaz)
                    {
                        r_Pint_Max = 60.0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.CouplageGenerateurMixtes_PAC_Avec_Appoint_Bois ||
                             a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.CouplageGenerateurMixtes_SAC_Avec_Appoint_Bois)
                    {
                        r_Pint_Max = 81.0;
                    }

                    if (a_RT_Data_Generateur_combustion.R_Pint < rendement_Min)
                    {
                        throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }

                    // For example, a declared R_Pint of 110 gives min(88, 93) = 88.
                    value.R_Pint = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_Pint, r_Pint_Max);
                }
                else
                {
                    if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        throw new InputDataException(
                            "Cogénérateur: les valeurs par défaut de rendement thermique ne peuvent pas être utilisées pour un module de cogénération. Un rendement déclaré par le fabricant est a minima nécessaire.",
                            a_RT_Data_Generateur_combustion, "R_Pint");
                    }

                    // For example, VapeursEvacuees with pn_Ref 100 gives 87.5 + 1.5·2 = 90.5.
                    value.R_Pint = r_Pint_a + r_Pint_b * Math.Log10(pn_Ref);
                }
            }

            if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Utilisateur)
            {
                value.Q_po_30 = a_RT_Data_Generateur_combustion.Q_po_30;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.AccumulateurGaz)
            {
                value.Q_po_30 = pn_Ref * q_po_coef * Math.Pow(q_po_base, q_po_exposant) / 100.0 * 1000.0;
            }
            else
            {
                // With pn_Ref 100, natural ventilation gives 100·(2.5 − 1.6)/100·1000 = 900, and
                // other ventilation gives 100·(1.75 − 1.1)/100·1000 = 650.
                value.Q_po_30 = pn_Ref * (q_po_a + q_po_b * Math.Log10(pn_Ref)) / 100.0 * 1000.0;
            }

            // Only modes in this list may fall back to the w_aux formula. The accepted modes copy
            // Q_aux_nom directly, and the earlier check has already refused a DefautRT2020 status
            // for them.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChauffeEauGaz ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChauffeEauGaz_avec_ventouse ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.AccumulateurGaz ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.AccumulateurGaz_avec_ventouse ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.CouplageGenerateurMixtes_PAC_Avec_Appoint_Bois ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.CouplageGenerateurMixtes_SAC_Avec_Appoint_Bois ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Pellets_Sans_Accu ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Avec_Accu ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Sans_Accu)
            {
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Utilisateur)
                {
                    value.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
                }
                else
                {
                    value.W_aux_nom = w_aux_a + w_aux_b * pn_Ref;
                }
            }
            else
            {
                value.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
            }

            // The cogeneration module is built only when the flag is on and the mode is not one of
            // the three mixed gas modes; the accepted modes always qualify once the flag is on.
            if (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Pellets_Sans_Accu &&
                a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Avec_Accu &&
                a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.ChaudiereMixteGaz_Bois_Sans_Accu &&
                a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
            {
                value.Is_Cogeneration = a_RT_Data_Generateur_combustion.Is_Cogeneration;
                value.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge;
                value.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                value.Id_app_inte = a_RT_Data_Generateur_combustion.Id_app_inte;
                // The new module is stored on value and kept in a local, so the settings below
                // land on value.Module_Cogeneration.
                COMETH_Data_Module_Cogeneration module_Cogeneration = (value.Module_Cogeneration = new COMETH_Data_Module_Cogeneration());
                module_Cogeneration.Id_app_inte = a_RT_Data_Generateur_combustion.Id_app_inte;
                module_Cogeneration.Pn_Prelec = a_RT_Data_Generateur_combustion.Pn_Prelec * 1000.0;
                // For cogeneration_seule, the module's thermal power is the entered Pn_th_coge,
                // which must not exceed Pn_gen; in any other setup it takes the whole Pn_gen. Both
                // are multiplied by 1000.
                if (a_RT_Data_Generateur_combustion.Id_app_inte == COMETH.Extensions.Enums.E_Cogeneration_Appoint_Separe_Integre.cogeneration_seule)
                {
                    if (a_RT_Data_Generateur_combustion.Pn_th_coge > a_RT_Data_Generateur_combustion.Pn_gen)
                    {
                        throw new InputDataException("La puissance du module de cogénération doit être inférieure à la puissance nominale de l'ensemble", a_RT_Data_Generateur_combustion, "Pn_th_coge");
                    }

                    module_Cogeneration.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge * 1000.0;
                }
                else
                {
                    module_Cogeneration.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_gen * 1000.0;
                }

                module_Cogeneration.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                module_Cogeneration.R_Prelec = a_RT_Data_Generateur_combustion.R_Prelec;
                // The activation rate and the activation load ratio are both fixed at 0.5 rather
                // than read from the input.
                module_Cogeneration.Taux_activ_coge = 0.5;
                module_Cogeneration.Taux_Ch_Activ_Coge = 0.5;
            }

            // Rejects a data set whose larger efficiency exceeds 100 once divided by PCSI. For
            // example, R_pn 112 with GNR gives 112/1.11 ≈ 100.9 and throws, while 110 gives ≈ 99.1
            // and passes.
            if (Math.Max(value.R_pn, value.R_Pint) / value.PCSI > 100.0)
            {
                throw new InputDataException("Générateur à combustion: la saisie des performances du générateur à combustion conduit à des rendements sur PCS égaux ou supérieurs à l’unité. Modifier les paramètres de rendement thermique.", a_RT_Data_Generateur_combustion);
            }

            // Global efficiency adds the electrical output, limited to Pn_Prelec, to the thermal
            // power. For example, Pn_Gen 20000 and R_pn 80 give a consumption of 25000; R_Prelec
            // 20 gives 5000, capped by Pn_Prelec 3000. So r_global_Pn = 100·23000/25000 = 92, and
            // 92/1.11 ≈ 82.9 passes.
            if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
            {
                double pcons_Pn = 100.0 * value.Pn_Gen / value.R_pn;
                double pcons_Pint = 100.0 * value.Pint / value.R_Pint;
                double ptot_Pn = value.Pn_Gen + Math.Min(0.01 * value.Module_Cogeneration.R_Prelec * pcons_Pn, value.Module_Cogeneration.Pn_Prelec);
                double ptot_Pint = value.Pint + Math.Min(0.01 * value.Module_Cogeneration.R_Prelec * pcons_Pint, value.Module_Cogeneration.Pn_Prelec);
                double r_global_Pn = 100.0 * ptot_Pn / pcons_Pn;
                double r_global_Pint = 100.0 * ptot_Pint / pcons_Pint;
                if (Math.Max(r_global_Pn, r_global_Pint) / value.PCSI > 100.0)
                {
                    throw new InputDataException("Cogénérateur: la saisie des performances conduit à des rendements globaux sur PCS égaux ou supérieurs à l’unité. Modifier les paramètres de rendement thermique et électrique.",
                        a_RT_Data_Generateur_combustion);
                }
            }

            return value;
        }

        /// <summary>
        /// Any gas other than GNR or GPL throws; the returned ratio is the divisor in both
        /// efficiency checks of Create_Generateur_Combustion.
        /// </summary>
        private double Get_PCSI_Gaz(E_Combustible_Gaz aGaz)
        {
            if (aGaz == E_Combustible_Gaz.GNR)
            {
                return 1.11;
            }

            if (aGaz == E_Combustible_Gaz.GPL)
            {
                return 1.09;
            }

            throw new InputDataException("Type de combustible gaz non reconnu");
        }

        /// <summary>
        /// Maps the three ventilation types to 0.5, 0.75 and 1.0; any other value throws.
        /// </summary>
        private double Get_P_Qp_g(E_Ventilation_Generateur_Combustion aVentilation)
        {
            if (aVentilation == E_Ventilation_Generateur_Combustion.VentilationNaturelle)
            {
                return 0.5;
            }

            if (aVentilation == E_Ventilation_Generateur_Combustion.VentilationInduiteAutomatique)
            {
                return 0.75;
            }

            if (aVentilation == E_Ventilation_Generateur_Combustion.VentilationInduiteForcee)
            {
                return 1.0;
            }

            throw new InputDataException("Type de ventilation du générateur à combustion non reconnu");
        }

        /// <summary>
        /// Hour-start handler that zeroes the per-hour outputs and empties Q_Cef_Ch, so Run_Ch sums
        /// only within one hour; it must run before that hour's first Run_Ch. Pmax and Pn_Gen_Ch
        /// are left unchanged.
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
        /// Passes the request to the engine, copies its results, and adds the engine's Q_cons under
        /// the gas key. Two calls in one hour with Q_cons 3 and 2 leave 5 in Q_Cef_Ch, while Q_fou
        /// holds only the second call's output.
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
            Q_Cef_Ch[Id_En_Gen] += m_Generateur_Ch.Q_cons;
            return Q_fou;
        }
    }
}
