/*
 * Simulates, hour by hour, a buffer tank split into equal layers and fed by two generators from
 * Generateur_Ballon: index 0 heats it towards Tc_base, and index 1 tops it up towards Tc_ap,
 * either inside this assembly or left to the caller, as chosen in Initialise. Each hour
 * Init_OnNewHour resets the counters and copies the kept layer temperatures Tfin into working
 * arrays. Run_Ecs must then come before Run_Ch, because Run_Ch throws unless Pertes_Thermiques has
 * run since the reset. Temperatures pass from Tfin to Tfin_ecs (hot water draw), then to Tfin_ch
 * (heating draw and mixing), then to Tfin_base (losses and base energy), and back into Tfin when
 * the backup step runs. Unmet demand is kept in Qrest_ecs and Qrest_ch and, for an integrated
 * backup, added to the next request, while counters of repeated shortfalls throw once they pass
 * 24.
 */
using System;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;

namespace T5_Obdelio_Ballon_Tampon
{
    /// <summary>
    /// Exported through MEF as a production/storage extension; the metadata names the data class
    /// that Data must hold, because Data_Sto casts Data to it with as.
    /// </summary>
    [Export(typeof(IMoteur_Production_Stockage_Extension))]
    [ExportMetadata("DataType", "T5_Obdelio_Ballon_Tampon.T5_Obdelio_Ballon_Tampon_Data")]
    class T5_Obdelio_Ballon_Tampon : Moteur_Object_Base, IMoteur_Production_Stockage_Extension
    {
        #region modifs: Param
        /// <summary>
        /// Multiplied by a volume in litres this gives a layer's heat capacity, e.g. 100 L × 1.1639
        /// ≈ 116.4 Wh per kelvin, which every energy/temperature conversion below uses.
        /// </summary>
        internal const double RoCe_w = 1.163888888888889; //en Wh/(L.K)
        /// <summary>
        /// Layer count, copied from the data in Initialise; it sizes every per-layer array, so
        /// Initialise must run before any hourly call.
        /// </summary>
        protected Int32 N_zone;
        protected Double[] V;
        protected Double[] UA;
        /// <summary>
        /// Loss coefficient of the whole tank, chosen in Initialise from the UA status; each layer
        /// gets a volume share of it in UA.
        /// </summary>
        protected Double m_UA_ballon;
        protected Double[] NUT_ecs;
        /// <summary>
        /// Largest energy handled in one pass of the hot water draw loop: twice the tank's heat
        /// capacity per kelvin, so one pass lowers the tank by about 2 K on average.
        /// </summary>
        protected Double Q_iter_ecs;
        /// <summary>
        /// Définie le mode de traitement de l'appoint suivant si l'assemblage est donné en tant
        /// qu'appoint intégré à un générateur ou un appoint séparé donc non intégré.
        /// </summary>
        protected D_Traitement_Appoint Traitement_Appoint;
        /// <summary>
        /// Défini le mode de traitement du moteur suivant qu'il s'agit d'une ECS seul ou non.
        /// </summary>
        protected D_Ecs_Seule Traitement_Ecs_Seule;
        #endregion modifs: Param

        #region variables temporaire
        /// <summary>
        /// Layer temperatures kept from one hour to the next; only the backup step (Appoint_Integre
        /// or Appoint_Separe) writes them back from Tfin_base.
        /// </summary>
        private double[] Tfin;
        /// <summary>
        /// Working copies for the current hour, filled from Tfin in Init_OnNewHour and passed along
        /// in the order ECS, heating, base.
        /// </summary>
        private double[] Tfin_ecs;
        private double[] Tfin_ch;
        private double[] Tfin_base;
        private double[] Qfou_ecs;
        private double[] Qfou_ch;
        private double[] Qreq_base;
        private double[] Qfou_base;
        private double[] Qreq_app;
        private double[] Qfou_app;
        /// <summary>
        /// Per-layer losses of the hour, set by Pertes_Thermiques and later taken off the layer
        /// temperatures in Appli_Pertes_Et_Base.
        /// </summary>
        private double[] Qpth;
        private double Qmax_ballon_ecs;
        private double Qmax_ballon_ch;
        private double Qfou_ecs_ballon;
        private double Qfou_ch_ballon;
        /// <summary>
        /// Part of the ECS or heating request the tank itself could not cover in the current call;
        /// the backup step uses these as its starting demand.
        /// </summary>
        private double Qrest_ecs_ballon;
        private double Qrest_ch_ballon;
        /// <summary>
        /// Unmet demand after the backup; they are not cleared hourly, so the next Run_Ecs or
        /// Run_Ch of an integrated assembly adds them to its request.
        /// </summary>
        private double Qrest_ecs; 
        private double Qrest_ch;
        private double Qreq_base_ecs;
        private double Qreq_base_ch;
        private double Qreq_base_total;
        private double Qreq_app_ecs;
        private double Qreq_app_ch;
        private double Qreq_app_total;
        private double Qfou_base_ecs;
        private double Qfou_base_ch;
        private double Qfou_base_total;
        private double Qfou_app_ecs;
        private double Qfou_app_ch;
        private double Qfou_app_total;
        private double T_ec_i;
        /// <summary>
        /// Cleared each hour and set by Pertes_Thermiques; Run_Ch uses it to check that Run_Ecs ran
        /// first in the hour.
        /// </summary>
        private bool m_Is_Pertes_Calculees;
        #endregion variables temporaire

        #region variable rsocee
        /// <summary>
        /// Availability and on/off states of the base and backup generators; they are not reset
        /// hourly, so the hysteresis in ON_OFF_Generateur carries over between hours.
        /// </summary>
        private bool fp_base = false;
        private bool fp_app = false;
        private bool ON_base = false;
        private bool ON_app = false;
        #endregion variable rsocee
        
        /// <summary>
        /// Délégue les différents types de traitements à effectuer suivant le type de générateur.
        /// </summary>
        public delegate void D_Traitement_Appoint();
        /// <summary>
        /// Target of Traitement_Ecs_Seule, run from Run_Ecs only when IdEcs_Seul is above zero.
        /// </summary>
        public delegate void D_Ecs_Seule();
        
        public T5_Obdelio_Ballon_Tampon()
        {

        }

        ~T5_Obdelio_Ballon_Tampon()
        {

        }

        #region Interfaces
        public NORBEMEX_Data_Generateur Data
        {
            get;
            set;
        }

        /// <summary>
        /// Typed view of Data; it is null when Data is not a T5_Obdelio_Ballon_Tampon_Data, and
        /// almost every method reads it.
        /// </summary>
        private T5_Obdelio_Ballon_Tampon_Data Data_Sto
        {
            get
            {
                return Data as T5_Obdelio_Ballon_Tampon_Data;
            }
        }

        public System.Collections.Generic.List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon
        {
            get;
            set;
        }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<Int32> Tsimul
        {
            get;
            set;
        }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> IMOIS
        {
            get;
            set;
        }

        /// <summary>
        /// Inlet water temperature from the climate outputs; it is the lower reference for what the
        /// tank can give to hot water.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<Double> Tef
        {
            get;
            set;
        }

        /// <summary>
        /// Room temperature around the tank, set by the caller and used by Pertes_Thermiques for
        /// the losses.
        /// </summary>
        public Double Theta_amb
        {
            get;
            set;
        }
        
        public Int32 IdEcs_Seul
        {
            get;
            set;
        }

        /// <summary>
        /// Reported energy of the assembly is fixed; the real energies of the two generators are
        /// read through Id_En_Gen_Base and Id_En_Gen_App.
        /// </summary>
        public RT_Types_Energies Id_En_Gen
        {
            get { return RT_Types_Energies.Gaz; }
        }
        
        public RT_Consommations_Energies Q_Cef_Ecs
        {
            get;
            private set;
        }


        public RT_Consommations_Energies Q_Cef_Ch
        {
            get;
            private set;
        }

        /// <summary>
        /// Shortfall reported to the caller; only a separate backup sets it from the tank's unmet
        /// demand, otherwise it stays at zero.
        /// </summary>
        public Double Qrest
        {
            get;
            private set;
        }

        public Double Phi_vc
        {
            get;
            private set;
        }

        public Double Qprelec
        {
            get;
            private set;
        }

        public Double Waux_Pro
        {
            get;
            private set;
        }

        public Double Pmax
        {
            get;
            private set;
        }

        public Double Q_cons
        {
            get;
            private set;
        }

        public Double Taux_Charge
        {
            get;
            private set;
        }

        public Double Q_fou
        {
            get;
            private set;
        }

        /// <summary>
        /// Number of consecutive backup calls that left demand unmet; it is not reset hourly and is
        /// checked in Sous_Dimensionnement_Assemblage.
        /// </summary>
        public Double Nb_SD_assemblage
        {
            get;
            private set;
        }

        public Double Nb_SD_ballon
        {
            get;
            private set;
        }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return Data_Sto.Id_Fou_Gen; }
        }
        
        /// <summary>
        /// The base generator is always the first entry of Generateur_Ballon, so the list needs at
        /// least one entry.
        /// </summary>
        public RT_Types_Energies Id_En_Gen_Base
        {
            get { return Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen; }
        }

        /// <summary>
        /// The backup generator is the second entry, so the list needs at least two entries
        /// whenever this is read.
        /// </summary>
        public RT_Types_Energies Id_En_Gen_App
        {
            get { return Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen; }
        }

        /// <summary>
        /// This and the next two properties return constant zeros.
        /// </summary>
        public Double Pn_Gen_Ch
        {
            get { return 0.0; }
        }

        public Double Pn_Gen_Ecs
        {
            get { return 0.0; }
        }

        public Double R_fonctecs
        {
            get { return 0.0; }
        }
        #endregion Interfaces

        #region Fonctions_Secondaires
        /// <summary>
        /// Picks the hourly paths, sizes all per-layer arrays and sets the start temperatures; it
        /// must run before any hourly method.
        /// </summary>
        public void Initialise()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
            Nb_SD_assemblage = 0.0;
            Nb_SD_ballon = 0.0;

            //Détermine le Mode de calcul suivant la période de base et le type d'assemblage défini
            if (Data_Sto.is_base_hiver_seul == T5_Obdelio_Ballon_Tampon_Data.E_Periode_Base.Saison_Chauffage_Seulement) { Traitement_Ecs_Seule = Base_Hiver_Seulement; } else { Traitement_Ecs_Seule = Base_Toute_Annee; }
            if (Data_Sto.id_type == T5_Obdelio_Ballon_Tampon_Data.E_Type_Assemblage.Appoint_Integre) { Traitement_Appoint = Appoint_Integre; } else { Traitement_Appoint = Appoint_Separe; }

            //Initialise les paramètres de stratification
            N_zone = Data_Sto.N_zone;
            V = new Double[N_zone];
            UA = new Double[N_zone];
            NUT_ecs = new Double[N_zone];
            // Example: V_tot = 200 L gives 200 × 1.1639 × 2 ≈ 465.6 Wh per pass.
            Q_iter_ecs = Data_Sto.V_tot * RoCe_w * 2.0;

            //Initialise les variables intermédiaire de calcul
            Tfin = new Double[N_zone];
            Tfin_ecs = new Double[N_zone];
            Tfin_ch = new Double[N_zone];
            Tfin_base = new Double[N_zone];
            Qfou_ecs = new Double[N_zone];
            Qfou_ch = new Double[N_zone];
            Qreq_base = new Double[N_zone];
            Qfou_base = new Double[N_zone];
            Qreq_app = new Double[N_zone];
            Qfou_app = new Double[N_zone];
            Qpth = new Double[N_zone];

            // With no justified or certified value, the loss coefficient comes from the total
            // volume, e.g. 200 L gives 0.189 × 200^0.55 / 1.08 ≈ 3.23; a certified value is raised
            // by 10 %.
            Int32 i = 0;
            //Affecte la valeur de la UA du ballon ou le calcul forfaitaire suivant la certification ou non
            if (Data_Sto.Statut_UA == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Justifiee_Ballon) { m_UA_ballon = Data_Sto.UA; }
            else if (Data_Sto.Statut_UA == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee_Ballon) { m_UA_ballon = 1.1 * Data_Sto.UA; }
            else { m_UA_ballon = 1.0 / 1.08 * (0.189 * Math.Pow(Data_Sto.V_tot, 0.55)); }
            for (i = 0; i <= N_zone - 1; i++)
            {
                // Every layer has the same volume, so the UA and NUT shares below are each the
                // total divided by N_zone.
                V[i] = Data_Sto.V_tot / N_zone;
                UA[i] = (V[i] / Data_Sto.V_tot) * m_UA_ballon;
                NUT_ecs[i] = (V[i] / Data_Sto.V_tot) * Data_Sto.NUT_ecs;
                Tfin[i] = Data_Sto.T_init;
            }
        }
        
        public void Termine(Object sender, EventArgs e)
        {

        }
        
        /// <summary>
        /// Starts a new hour: it passes IdEcs_Seul to the base generator, clears the outputs and
        /// hourly sums, and restarts every working temperature array from Tfin.
        /// </summary>
        public void Init_OnNewHour(Object sender, EventArgs e)
        {
            Communiquer_Id_Ecs_Seule();
            Qrest = 0.0;
            Q_fou = 0.0;
            Q_cons = 0.0;
            Qprelec = 0.0;
            Waux_Pro = 0.0;
            Phi_vc = 0.0;
            Array.Clear(Qfou_ch, 0, N_zone);
            Array.Clear(Qfou_ecs, 0, N_zone);
            Array.Clear(Qpth, 0, N_zone);

            Array.Clear(Qfou_base, 0, N_zone);
            Array.Clear(Qfou_app, 0, N_zone);
            Qmax_ballon_ecs = 0.0;
            Qmax_ballon_ch = 0.0;
            Qfou_ecs_ballon = 0.0;
            Qfou_ch_ballon = 0.0;
            Qrest_ch_ballon = 0.0;
            Qrest_ecs_ballon = 0.0;
            Qreq_base_ecs = 0.0;
            Qreq_base_ch = 0.0;
            Qreq_base_total = 0.0;
            Qfou_base_ecs = 0.0;
            Qfou_base_ch = 0.0;
            Qfou_base_total = 0.0;
            Qreq_app_ecs = 0.0;
            Qreq_app_ch = 0.0;
            Qreq_app_total = 0.0;
            Qfou_app_ecs = 0.0;
            Qfou_app_ch = 0.0;
            Qfou_app_total = 0.0;

            Tfin.CopyTo(Tfin_ecs, 0);
            Tfin.CopyTo(Tfin_ch, 0);
            Tfin.CopyTo(Tfin_base, 0);
            // Inlet temperature at the start of the hot water exchanger pass; Appli_Besoin_Ecs
            // raises it layer by layer.
            T_ec_i = Tef.Valeur;
            m_Is_Pertes_Calculees = false;
        }

        /// <summary>
        /// Initialise les variables en début de calcul
        /// </summary>
        public virtual void Init_Variables()
        {
            // Clears only Q_cons and Phi_vc, so these two outputs reflect the current Run call,
            // while Qprelec and Waux_Pro build up over the whole hour.
            Q_cons = 0.0;
            Phi_vc = 0.0;
        }
        
        /// <summary>
        /// Communique au générateur associé au ballon la valeur de la variable id_ecs_seul
        /// </summary>
        /// <remarks>
        /// Communique la valeur de la variable ECS seul uniquement pour la DF TH-V ECS STO PAC
        /// </remarks>
        public void Communiquer_Id_Ecs_Seule()
        {
            // A PAC base generator always receives 1; otherwise the value is passed on only when
            // this assembly's own Id_Fou_Gen is CHAUDIERE.
            if (Generateur_Ballon[0].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.PAC) { (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = 1; }
            else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.CHAUDIERE) { (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = IdEcs_Seul; }
        }

        /// <summary>
        /// Calcul des pertes thermiques vers l'ambiance et ajout au contenu thermique des zones
        /// </summary>
        public void Pertes_Thermiques()
        {
            for (Int32 i = 0; i <= N_zone - 1; i++)
            {
                Qpth[i] = UA[i] * (Tfin[i] - Theta_amb);
                // The losses count in Phi_vc scaled by the integer value of Pos_Sto, so a value of
                // 0 leaves them out.
                Phi_vc += (Int32)Data_Sto.Pos_Sto * Qpth[i];
            }
            m_Is_Pertes_Calculees = true;
        }

        /// <summary>
        /// Applique la puissance demandée pour l'ECS
        /// </summary>
        /// <param name="aQreq_ecs"></param>
        /// <param name="aT_aval_ecs"></param>
        public void Appli_Besoin_Ecs(Double aQreq_ecs, Double aT_aval_ecs)
        {
            // Draws hot water through the layer exchanger in passes of at most Q_iter_ecs until
            // under 0.001 Wh is left, lowering Tfin_ecs and summing the delivered energy in
            // Qfou_ecs and Qfou_ecs_ballon.
            Double Qhor = 0.0;
            Double Qreq_ecs_1 = aQreq_ecs;
            Double[] QHrd = new Double[N_zone];
            Double[] Qmax_zone = new Double[N_zone];
            Double[] DT = new Double[N_zone];
            Qrest_ecs_ballon = aQreq_ecs;

            while (Qreq_ecs_1 > 0.001)
            {
                // Example: 1000 Wh with Q_iter_ecs = 465.6 Wh takes passes of 465.6, 465.6 and
                // 68.8 Wh when no layer limit applies.
                Qhor = Math.Min(Qreq_ecs_1, Q_iter_ecs);
                T_ec_i = Tef.Valeur;
                for (Int32 i = 0; i <= N_zone - 1; i++)
                {
                    Qmax_zone[i] = V[i] * RoCe_w * Math.Max(0.0, Tfin_ecs[i] - Tef.Valeur);
                    // This total grows on every pass and every call within the hour, so it is a
                    // running sum, not one tank capacity.
                    Qmax_ballon_ecs += Qmax_zone[i];
                    // Water is heated by each layer in index order. With NUT 1 the divisor is 1.5,
                    // so with Tef 10 °C and two layers at 60 °C: DT0 = 33.3, inlet 43.3; DT1 =
                    // 11.1, outlet 54.4 °C.
                    DT[i] = Math.Max(0.0, (Tfin_ecs[i] - T_ec_i) / (1.0 / NUT_ecs[i] + 0.5));
                    T_ec_i += DT[i];
                }
                // When the outlet reaches the required temperature, the pass is shared out by each
                // layer's part of the total rise, and only what was really taken is counted.
                if (T_ec_i >= aT_aval_ecs)
                {
                    Nb_SD_ballon = 0.0;
                    for (Int32 i = 0; i <= N_zone - 1; i++)
                    {
                        // In the example above the shares are 33.3/44.4 = 0.75 and 0.25, each
                        // capped by what the layer holds above Tef.
                        QHrd[i] = Math.Min(Qmax_zone[i], DT[i] / (T_ec_i - Tef.Valeur) * Qhor);
                        Tfin_ecs[i] = Tfin_ecs[i] - QHrd[i] / (V[i] * RoCe_w);
                        Qfou_ecs[i] += QHrd[i];
                        Qfou_ecs_ballon += QHrd[i];
                        Qreq_ecs_1 -= QHrd[i];
                    }
                }
                else //T_ec_i < aT_aval_ecs
                {
                    // Outlet too cold: this pass counts as a shortfall, and the counter is reset
                    // only by a later pass that succeeds.
                    Nb_SD_ballon += 1.0;
                    for (Int32 i = 0; i <= N_zone - 1; i++)
                    {
                        QHrd[i] = Math.Min(Qmax_zone[i], DT[i] / (aT_aval_ecs - Tef.Valeur) * Qhor);
                        Tfin_ecs[i] = Tfin_ecs[i] - QHrd[i] / (V[i] * RoCe_w);
                        Qfou_ecs[i] += QHrd[i];
                        Qfou_ecs_ballon += QHrd[i];
                    }
                    // The whole pass is struck off here even though the layers gave less, so the
                    // loop still ends when the tank cannot reach the target.
                    Qreq_ecs_1 -= Qhor;
                }
            }
            // What remains is the unmet ECS demand that the backup step starts from.
            Qrest_ecs_ballon -= Qfou_ecs_ballon;
        }

        /// <summary>
        /// Takes heating energy from the layers below index Zch, starting at the highest index,
        /// down to the return temperature, then mixes any layer hotter than the one after it.
        /// </summary>
        public void Appli_Besoin_Ch(Double aQreq_ch, Double aT_aval_ch)
        {
            Int32 i = N_zone - 1;
            Double[] Qmax_zone = new Double[N_zone];
            Tfin_ecs.CopyTo(Tfin_ch, 0);
            Qrest_ch_ballon = aQreq_ch;

            while (i >= 0) //départ par le bas:
            {
                // Layers at Zch or beyond, and layers not above the return temperature, give
                // nothing; their Qfou_ch stays at the hourly zero.
                if (i <= (Data_Sto.Zch - 1))
                {
                    if (Tfin_ecs[i] > aT_aval_ch) //Indifférent
                    {
                        Qmax_zone[i] = V[i] * RoCe_w * Math.Max(0.0, Tfin_ecs[i] - aT_aval_ch);
                        Qmax_ballon_ch += Qmax_zone[i];
                        Qfou_ch[i] = Math.Min(Qmax_zone[i], Qrest_ch_ballon);
                        Qrest_ch_ballon -= Qfou_ch[i];
                        // Example: a 100 L layer at 60 °C with a return at 40 °C can give 2328 Wh;
                        // a 1164 Wh draw leaves it at 40 + 0.5 × 20 = 50 °C.
                        Tfin_ch[i] = aT_aval_ch + (1.0 - Qfou_ch[i] / Qmax_zone[i]) * (Tfin_ecs[i] - aT_aval_ch);
                    }
                }
                Qfou_ch_ballon += Qfou_ch[i];
                i--;
            }
            Int32 k = 0;
            Double Tmoy = 0.0;
            // When a layer is hotter than the next one, it and all layers up to Zch - 1 are set to
            // their mean; e.g. 50 and 40 °C in a two-layer range both become 45 °C.
            for (i = (Data_Sto.Zch - 2); i >= 0; i += -1) //Stratification Verticale
            {
                Tmoy = 0.0;
                if (Tfin_ch[i] > Tfin_ch[i + 1])
                {
                    k = (Data_Sto.Zch - 1);
                    while (k >= i)
                    {
                        Tmoy += Tfin_ch[k];
                        k--;
                    }
                    k = (Data_Sto.Zch - 1);
                    while (k >= i)
                    {
                        Tfin_ch[k] = Tmoy / (Data_Sto.Zch - i);
                        k--;
                    }
                }
            }
        }
        #endregion Fonctions_Secondaires

        #region Fonctions_Principales
        /// <summary>
        /// Availability is always true here, so only ON_OFF_Generateur decides whether a
        /// generator's demand is computed.
        /// </summary>
        public bool Calcul_fp(Int32 Base_Ou_Appoint)
        {
            return true;
        }

        /// <summary>
        /// Hysteresis: with Tc 60 and dT 5, 54 °C switches on; 57 °C keeps a generator on only if
        /// it was on and Tfin is also below 60.
        /// </summary>
        public Boolean ON_OFF_Generateur(Double Treg, Double Tfin, Double Tc, Double dT, Boolean ON)
        {
            if ((Treg < Tc - dT) || (Treg < Tc && Tfin < Tc && ON)) { return true; }
            else return false;
        }

        /// <summary>
        /// Runs the base generator on the tank's reheating demand, adds its consumption and outputs
        /// to this assembly's totals, then applies losses and base energy.
        /// </summary>
        public void Traitement_Base()
        {
            Double Taux_Charge_Gen = 0.0;
            Double Tbase = 0.0;
            Int32 i;
            Double Irecupch;
            if (fp_base && ON_base == true) //Calcul des besoins
            {
                //Besoins brut et besoins net
                for (i = Data_Sto.Zreg_base - 1; i <= N_zone - 1; i++)
                {
                    // Demand of each regulated layer is what brings it from its post-draw
                    // temperature to Tc_base, plus its losses.
                    Qreq_base[i] = V[i] * RoCe_w * (Data_Sto.Tc_base - Tfin_ch[i]) + Qpth[i];
                    Qreq_base_total += Qreq_base[i];
                }
                // Demand is split as the tank was drawn, e.g. 300 Wh ECS and 100 Wh heating with
                // 800 Wh demand give 600 and 200; with no draw, all of it goes to ECS.
                if (Qfou_ecs_ballon + Qfou_ch_ballon > 0.0)
                {
                    Qreq_base_ecs = ((Qfou_ecs_ballon) / (Qfou_ecs_ballon + Qfou_ch_ballon)) * Qreq_base_total;
                }
                else Qreq_base_ecs = Qreq_base_total;
                Qreq_base_ch = Qreq_base_total - Qreq_base_ecs;
            }
            // Operating temperature for the generator: the mean of Tc_base and the average of the
            // start and post-draw temperatures of layer Zbase.
            Tbase = 0.5 * (Data_Sto.Tc_base + (Tfin[Data_Sto.Zbase - 1] + Tfin_ch[Data_Sto.Zbase - 1]) / 2.0);
            Qfou_base_ecs = (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).Run_Ecs(Qreq_base_ecs, Tbase, 1.0);
            Taux_Charge_Gen = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
            // Consumption is added for the generator's own energy, plus its Reseau_de_fourniture
            // entry when that is a different energy, so nothing is counted twice.
            Q_Cef_Ecs[Id_En_Gen_Base] += (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).Q_Cef_Ecs[Id_En_Gen_Base];
            if (Id_En_Gen_Base != RT_Types_Energies.Reseau_de_fourniture) { Q_Cef_Ecs[RT_Types_Energies.Reseau_de_fourniture] += (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).Q_Cef_Ecs[RT_Types_Energies.Reseau_de_fourniture]; }

            // Heating may only use the load the ECS run left free, e.g. a load rate of 0.7 leaves
            // 0.3; heating is skipped for ECS-only use or when nothing is left.
            Irecupch = 1.0 - Taux_Charge_Gen;
            if (IdEcs_Seul == 0 && Irecupch > 0.0)
            {

                Qfou_base_ch = (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_Chauffage).Run_Ch(Qreq_base_ch, Tbase, Math.Max(0.0, Irecupch));
                Q_Cef_Ch[Id_En_Gen_Base] += (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_Chauffage).Q_Cef_Ch[Id_En_Gen_Base];
                if (Id_En_Gen_Base != RT_Types_Energies.Reseau_de_fourniture) { Q_Cef_Ch[RT_Types_Energies.Reseau_de_fourniture] += (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_Chauffage).Q_Cef_Ch[RT_Types_Energies.Reseau_de_fourniture]; }
            }
            Q_cons += Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
            Qprelec += Generateur_Ballon[0].Generateur_Pour_Stockage.Qprelec;
            Phi_vc += Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
            Waux_Pro += Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro;
            Qfou_base_total = Qfou_base_ecs + Qfou_base_ch;

            Appli_Pertes_Et_Base();
        }

        /// <summary>
        /// Applique les pertes dans le ballon virant le Qfou_base ainsi que l'énergie base
        /// </summary>
        public void Appli_Pertes_Et_Base()
        {
            // Takes the hour's losses off Tfin_ch into Tbase, then places the base energy
            // Qfou_base_total by filling layers to Tc_base from index N_zone-1 down, writing the
            // result to Tfin_base.
            Int32 i = N_zone - 1;
            Int32 h1 = N_zone - 1;
            Double[] Tbase = new Double[N_zone];
            Double Qfou_test = Qfou_base_total;
            Double Un = 0.0;
            while (i >= 0)
            {
                Tbase[i] = Tfin_ch[i] - Qpth[i] / (V[i] * RoCe_w);
                i--;
            }
            // Un is the volume the energy could heat from layer 0's temperature to Tc_base, e.g.
            // 582 Wh with a 10 K gap gives 582 / 11.64 = 50 L.
            if (Tbase[0] < Data_Sto.Tc_base) { Un = Qfou_test / (RoCe_w * (Data_Sto.Tc_base - Tbase[0])); }
            // Each pass fully heats layer h1 and moves every lower layer's temperature up by one
            // index, as if the water shifted by one layer.
            while (Un >= V[h1])
            {
                Tfin_base[h1] = Data_Sto.Tc_base;
                Qfou_base[h1] += V[h1] * RoCe_w * (Data_Sto.Tc_base - Tbase[h1]);
                Qfou_test -= V[h1] * RoCe_w * (Data_Sto.Tc_base - Tbase[h1]);
                i = h1 - 1;
                while (i >= 0)
                {
                    Tfin_base[i] = Tbase[i + 1];
                    Qfou_base[i] += V[i] * RoCe_w * (Tfin_base[i] - Tbase[i]);
                    Qfou_test -= V[i] * RoCe_w * (Tfin_base[i] - Tbase[i]);
                    i--;
                }
                // Once layer 0 has reached Tc_base, no volume remains to heat and the loop stops.
                if (Tfin_base[0] < Data_Sto.Tc_base)
                {
                    Un = Qfou_test / (RoCe_w * (Data_Sto.Tc_base - Tfin_base[0]));
                    h1--;
                }
                else
                {
                    Un = 0.0;
                    h1--;
                    break;
                } // Un < V(h1) : il reste de l'énergie mais peut monter la température base de la zone h1

                // The shifted temperatures become the start point of the next pass.
                Tfin_base.CopyTo(Tbase, 0);
            }
            // Leftover energy heats the last partial volume Un, limited by what each layer still
            // needs; if layer 0 started at Tc_base or above, Un is zero and the layers only lose
            // heat.
            i = h1;
            if (!(i < 0))
            {
                Qfou_test = Math.Min(Qreq_base[i] - Qfou_base[i], Un * RoCe_w * (Data_Sto.Tc_base - Tbase[i]));
                Tfin_base[i] = Tbase[i] + Qfou_test / (V[i] * RoCe_w);
                Qfou_base[i] += Qfou_test;
                i--;
            }
            while (i >= 0)
            {
                Qfou_test = Math.Min(Qreq_base[i] - Qfou_base[i], Un * RoCe_w * (Tbase[i + 1] - Tbase[i]));
                Tfin_base[i] = Tbase[i] + Qfou_test / (V[i] * RoCe_w);
                Qfou_base[i] += Qfou_test;
                i--;
            }
        }

        /// <summary>
        /// Traitement de l'appoint dans le cas d'un appoint integre
        /// </summary>
        public void Appoint_Integre()
        {
            // Runs the backup generator on the unmet tank demand plus the energy that brings the
            // regulated layers to Tc_ap, then stores the result in Tfin and settles what is still
            // unmet.
            Double Taux_Charge_Gen = 0.0;
            Double Toff = 0.0;
            Double Tapp; Int32 i, Bounded = 0; Double Vzone_bounded = 0.0;

            if ((fp_app && ON_app == true)) //Calcul des besoins
            {
                Qreq_app_ecs = Qrest_ecs_ballon;
                Qreq_app_ch = Qrest_ch_ballon;
                // Layers already at or above Tc_ap add nothing; the extra goes to ECS in ECS-only
                // use and to heating otherwise.
                for (i = Data_Sto.Zreg_ap - 1; i <= N_zone - 1; i++)
                {
                    Qreq_app[i] = V[i] * RoCe_w * Math.Max(0.0, Data_Sto.Tc_ap - Tfin_base[i]);
                    
                    if(IdEcs_Seul > 0) Qreq_app_ecs += Qreq_app[i];
                    else Qreq_app_ch += Qreq_app[i];
                }
            }
            // Operating temperature built as for the base generator, from Tc_ap and layer Zap.
            Tapp = 0.5 * (Data_Sto.Tc_ap + (Tfin[Data_Sto.Zap - 1] + Tfin_base[Data_Sto.Zap - 1]) / 2.0);
            Qfou_app_ecs = (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).Run_Ecs(Qreq_app_ecs, Tapp, 1.0);
            Taux_Charge_Gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
            Q_Cef_Ecs[Id_En_Gen_App] += (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).Q_Cef_Ecs[Id_En_Gen_App];
            if (Id_En_Gen_App != RT_Types_Energies.Reseau_de_fourniture) { Q_Cef_Ecs[RT_Types_Energies.Reseau_de_fourniture] += (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).Q_Cef_Ecs[RT_Types_Energies.Reseau_de_fourniture]; }

            if (IdEcs_Seul == 0)
            {

                // Unlike the base step, heating runs here whenever IdEcs_Seul is 0, using 1 minus
                // the load rate left by the ECS run.
                Qfou_app_ch = (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_Chauffage).Run_Ch(Qreq_app_ch, Tapp, 1.0 - Taux_Charge_Gen);
                Q_Cef_Ch[Id_En_Gen_App] += (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_Chauffage).Q_Cef_Ch[Id_En_Gen_App];
                if (Id_En_Gen_App != RT_Types_Energies.Reseau_de_fourniture) { Q_Cef_Ch[RT_Types_Energies.Reseau_de_fourniture] += (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_Chauffage).Q_Cef_Ch[RT_Types_Energies.Reseau_de_fourniture]; }
            }
            Q_cons += Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
            Qprelec += Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
            Phi_vc += Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
            Waux_Pro += Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
            Qfou_app_total = Qfou_app_ecs + Qfou_app_ch;

            // Energy left after covering the tank's unmet ECS and heating demand; positive means a
            // surplus to store.
            Double Qrestant = Qfou_app_total - Qrest_ecs_ballon - Qrest_ch_ballon;
            Tfin_base.CopyTo(Tfin, 0);
            if (Qrestant > 0.0)
            {
                // Surplus is stored by mixing the regulated layers below Tc_ap, e.g. 100 L at 50
                // and 54 °C with 465.6 Wh give 52 + 465.6 / 232.8 = 54 °C for both.
                for (i = N_zone - 1; i >= Data_Sto.Zreg_ap - 1; i += -1) //Calcul de la chute de température d'eau chaude dans le ballon :
                {
                    if (Tfin_base[i] < Data_Sto.Tc_ap)
                    {
                        Toff += Tfin_base[i];
                        Bounded++;
                        Vzone_bounded += V[i];
                    }
                }
                Toff /= Bounded;
                if (Vzone_bounded > 0.0) { Toff += Qrestant / (Vzone_bounded * RoCe_w); }
                for (i = N_zone - 1; i >= 0; i += -1)
                {
                    if (i >= (Data_Sto.Zreg_ap - 1))
                    {
                        if (Tfin_base[i] < Data_Sto.Tc_ap)
                        {
                            Tfin[i] = Toff;
                            Qfou_app[i] = V[i] * RoCe_w * (Tfin[i] - Tfin_base[i]);
                        }
                    }
                }
                Qrest_ch = 0.0;
                Qrest_ecs = 0.0;
            }
            else
            {
                // ECS is served first, e.g. 300 Wh ECS and 500 Wh heating unmet with 600 Wh
                // supplied leave ECS 0 and heating 500 - 300 = 200 Wh.
                Qrest_ch = Math.Max(0.0, Qrest_ch_ballon - Math.Max(0.0, Qfou_app_total - Qrest_ecs_ballon));
                Qrest_ecs = Math.Max(0.0, Qrest_ecs_ballon - Qfou_app_total); // L'un .ou l'autre est égal à 0 en cas d'hiver seulement.
            }

            Sous_Dimensionnement_Assemblage();
            // With an integrated backup the shortfall is carried in Qrest_ecs and Qrest_ch, so
            // nothing is reported to the caller.
            Qrest = 0.0;
        }

        /// <summary>
        /// No backup runs here: the temperatures are kept as they are and the tank's unmet demand
        /// is passed on to the caller through Qrest.
        /// </summary>
        public void Appoint_Separe()
        {
            Tfin_base.CopyTo(Tfin, 0);
            Qrest_ch = Qrest_ch_ballon;
            Qrest_ecs = Qrest_ecs_ballon;
        }

        #endregion Fonctions_Principales

        #region Fonctions_Complementaires
        private void Sous_Dimensionnement_Assemblage()
        {
            // Any call leaving 0.001 Wh or more unmet adds one; a fully served call resets the
            // count to zero.
            if (Qrest_ch >= 0.001 || Qrest_ecs >= 0.001) { Nb_SD_assemblage += 1; } else { Nb_SD_assemblage = 0; }
            if (Nb_SD_assemblage > 24) { throw new ArgumentException("TITRE V OBDELIO Pile à combustible : \n les besoins conventionnels en chauffage et ECS au niveau de la génération ne peuvent pas être assurés par les générateurs définis \n(nombre d'heures à puissance fournie insuffisante supérieur à 24h). Vérifiez la saisie des paramètres relatifs au ballon de stockage tampon et aux puissances/rendements des générateurs."); }
            if (Nb_SD_ballon > 24) { throw new ArgumentException("TITRE V OBDELIO Pile à combustible : \nLa température de puisage d'ECS définie est trop élevée par rapport à la température que peut fournir le ballon tampon. \nVérifiez la saisie des paramètres relatifs au ballon de stockage tampon. Vérifier également la saisie des paramètres de température de distribution (theta_2nd_e) et de génération ECS (Theta_Wm_Ecs)."); }
        }

        /// <summary>
        /// Base only in the heating season: for ECS-only use the base generator is not run, so only
        /// losses and the base energy already recorded this hour are applied before the backup.
        /// </summary>
        private void Base_Hiver_Seulement()
        {
            Q_Cef_Ecs.Clear();
            // No heating draw happened in the ECS-only path, so the post-heating temperatures
            // restart from the post-ECS ones.
            Tfin_ecs.CopyTo(Tfin_ch, 0);
            fp_app = Calcul_fp(1);
            Appli_Pertes_Et_Base();
            ON_app = ON_OFF_Generateur(Tfin_base[Data_Sto.Zreg_ap - 1], Tfin[Data_Sto.Zreg_ap - 1],
                Data_Sto.Tc_ap, Data_Sto.dT_ap, ON_app);
            Traitement_Appoint();
        }

        /// <summary>
        /// ECS-only path all year: the same base and backup sequence as Run_Ch, but without a
        /// heating draw.
        /// </summary>
        private void Base_Toute_Annee()
        {
            Q_Cef_Ecs.Clear();
            Tfin_ecs.CopyTo(Tfin_ch, 0);
            fp_base = Calcul_fp(0);
            fp_app = Calcul_fp(1);
            ON_base = ON_OFF_Generateur(Tfin_ch[Data_Sto.Zreg_base - 1], Tfin[Data_Sto.Zreg_base - 1],
                Data_Sto.Tc_base, Data_Sto.dT_base, ON_base);
            Traitement_Base();
            ON_app = ON_OFF_Generateur(Tfin_base[Data_Sto.Zreg_ap - 1], Tfin[Data_Sto.Zreg_ap - 1],
                Data_Sto.Tc_ap, Data_Sto.dT_ap, ON_app);
            Traitement_Appoint();
        }

        #endregion Fonctions_Complementaires

        #region Fonctions_Equipement

        /// <summary>
        /// Works out losses and the hot water draw; for ECS-only use it also runs the generators,
        /// otherwise they run later in Run_Ch. The return value is the request minus the reported
        /// shortfall.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();
            Double Qreq = aQreq;
            if (Data_Sto.id_type == T5_Obdelio_Ballon_Tampon_Data.E_Type_Assemblage.Appoint_Integre) 
                Qreq += Qrest_ecs;
            Pertes_Thermiques();
            Appli_Besoin_Ecs(Qreq, aTheta_aval);

            if (IdEcs_Seul > 0)
            {
                Traitement_Ecs_Seule();
            }

            if (Data_Sto.id_type == T5_Obdelio_Ballon_Tampon_Data.E_Type_Assemblage.Appoint_Separe)
            {
                Qrest = Qrest_ecs_ballon;
            }

            // Example: a separate backup with 1000 Wh requested and 120 Wh unmet returns 880 Wh;
            // an integrated one returns the full request.
            Q_fou = aQreq - Qrest;

            return Q_fou;
        }

        /// <summary>
        /// Takes the heating draw and then always runs base and backup, so it must follow Run_Ecs
        /// in the same hour, which set the losses and the post-ECS temperatures.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            Double Qreq = aQreq;
            if (Data_Sto.id_type == T5_Obdelio_Ballon_Tampon_Data.E_Type_Assemblage.Appoint_Integre)
                Qreq += Qrest_ch;

            // Thrown when no Run_Ecs came earlier in the hour, since the losses and the ECS state
            // it relies on would be missing.
            if(m_Is_Pertes_Calculees == false)
            {
                throw new ArgumentException("TITRE V OBDELIO Pile à combustible : \n L'assemblage ballon et pile à combustible est placé dans une génération qui n'est connecté à aucun réseau de distribution ECS.\nL'assemblage ballon et pile à combustible assure nécessairement les fonctions chauffage ET ECS.");
            }

            Appli_Besoin_Ch(Qreq, aTheta_aval);
            fp_base = Calcul_fp(0);
            fp_app = Calcul_fp(1);
            ON_base = ON_OFF_Generateur(Tfin_ch[Data_Sto.Zreg_base - 1], Tfin[Data_Sto.Zreg_base - 1],
                Data_Sto.Tc_base, Data_Sto.dT_base, ON_base);
            Traitement_Base();
            ON_app = ON_OFF_Generateur(Tfin_base[Data_Sto.Zreg_ap - 1], Tfin[Data_Sto.Zreg_ap - 1],
                Data_Sto.Tc_ap, Data_Sto.dT_ap, ON_app);
            Traitement_Appoint();

            if (Data_Sto.id_type == T5_Obdelio_Ballon_Tampon_Data.E_Type_Assemblage.Appoint_Separe)
            {
                Qrest = Qrest_ch_ballon;
            }
            Q_fou = aQreq - Qrest;

            return Q_fou;
        }

        #endregion Fonctions_Equipement
    }
}
