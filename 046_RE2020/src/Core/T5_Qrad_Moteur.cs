using System;
using System.Linq;

namespace RE2020.Core
{
    /// <summary>
    /// Computing-based electric radiator for space heating. Consumption is standby power plus extra
    /// supply losses, backup heat and a β_coupure share of the computing module's heat.
    /// </summary>
    class T5_Qrad_Moteur : Moteur_Object_Base, IMoteur_Generateur_Extension
    {
        private const double Eta_alimentation_ref = 0.9;

        private int t_saison_ch;


        private double Wabs_0, Pn_CM_Ch, Pmax_CM, Q_CM, W_alimentation, W_appoint;

        public T5_Qrad_Moteur()
        {
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        ~T5_Qrad_Moteur()
        {
            Q_Cef_Ch = null;
        }

        /// <summary>
        /// Sorties calendrier de la simulation construites automatiquement au lancement de la simulation à partir des sorties du moteur de calcul.
        /// Elles peuvent être accédées pour utilisation en interne du moteur avec var.Valeur (où var correspond au nom de la sortie moteur). 
        /// Le nom des sorties pouvant être accédées depuis les autres calculs de la simulation ou les sorties de la simulation pour les traces est défini via les attributs RT_SortieCalendrier().
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> T_simul { get; set; }


        #region Implémentation IMoteur_Extension
        #region Properties
        private T5_Qrad_Data pData { get { return Data as T5_Qrad_Data; } }

        public double Phi_Vc_Gen { get { return Phi_vc; } }

        public double Q_fou { get; set; }

        public double Eta_eff { get; private set; }

        #endregion Properties

        public NORBEMEX_Data_Generateur Data { get; set; }

        /// <summary>
        /// Température ambiante utilisée pour le calcul des besoins de chauffage (°C)
        /// Valeur analogue à Teta_air_int de RT, à récupérer pour les moteurs géométriques RE et interfacer avec RE
        /// </summary>
        public double Theta_amb { get; set; }
        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.Electricite; } }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return pData.Id_Fou_Gen; } }
        public double Qrest { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        public double Q_cons { get; private set; }
        public double Taux_Charge { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        public double Phi_vc { get; private set; }
        public double Pn_Gen_Ch { get; private set; }
        public double Phi_Rejet { get { return 0; } }
        public double Qprelec { get { return 0; } }

        public int Id_Parent_Production_Stockage { get; set; }

        #endregion Implémentation IGenerateur



        #region Methods

        /// <summary>
        /// Must run before Run_Ch, because Pmax is its divisor; every power scales with Rdim.
        /// Pmax_CM is the delivered heat at which the module saturates: Pn_CM_Ch 1000, Wabs_0 50
        /// and Eta 0.95 give about 1105.
        /// </summary>
        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;

            //E1#7
            Pn_Gen_Ch = pData.Rdim * pData.Pw_abs_Qrad_pc;

            //E1#6
            Pn_CM_Ch = pData.Rdim * pData.Pw_abs_CM_pc;

            //E1#5
            Wabs_0 = pData.Rdim * pData.Pw_abs_veille;

            //E1#9
            Pmax = Pn_Gen_Ch;

            //E1#8
            Pmax_CM = (1 / pData.Eta_alimentation) * (Pn_CM_Ch + Wabs_0);
        }
        public void Termine(object sender, EventArgs e)
        {
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_fou = 0;
            Qrest = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Taux_Charge = 0;
            Phi_vc = 0;
            W_alimentation = 0;
            W_appoint = 0;
            Q_CM = 0;
            Q_Cef_Ch.Clear();
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            //3.3 - Calcul Q_fou en debut d'heure
            Q_fou = Math.Min(aQreq, Pmax);
            // Pmax must be nonzero. Abs counts a negative demand as positive load, capped at 1.
            Taux_Charge = Math.Min(1, Math.Abs(aQreq / Pmax));

            //3.4 - Calcul Q_rest en debut d'heure
            Qrest = aQreq - Q_fou;

            //3.7 - Calcul Q_cons
            if (Q_fou <= Wabs_0)
            {
                Q_cons = Wabs_0;
                Phi_vc = Wabs_0 - Q_fou;
            }
            else if (Q_fou <= Pmax_CM)
            {
                //E1#10
                Q_CM = Math.Min(Pn_CM_Ch, (Q_fou - Wabs_0) * pData.Eta_alimentation);

                //E1#11                
                W_alimentation = Math.Max(0, (1 / pData.Eta_alimentation) - (1 / Eta_alimentation_ref)) * Q_CM; // Max(0,1/Eta_alim-1/Eta_alim_ref)*Q_CM

                //E1#12
                W_appoint = 0;
            }
            else
            {
                //E1#13
                Q_CM = Pn_CM_Ch;

                //E1#14
                W_alimentation = Math.Max(0, (1 / pData.Eta_alimentation) - (1 / Eta_alimentation_ref)) * Q_CM; // Max(0,1/Eta_alim-1/Eta_alim_ref)*Q_CM

                //E1#15
                W_appoint = Q_fou - Pmax_CM;
            }

            // In the standby branch this relies on the hourly reset having zeroed W_alimentation,
            // W_appoint and Q_CM, so Q_cons equals Wabs_0. β_coupure is a percentage.
            Q_cons = Wabs_0 + W_alimentation + W_appoint + (pData.β_coupure / 100) * Q_CM;

            //3.7bis - Calcul Qcef de chauffage
            Q_Cef_Ch[Id_En_Gen] = Q_cons;


            return Q_fou;
        }

        #endregion Methods
    }
}
