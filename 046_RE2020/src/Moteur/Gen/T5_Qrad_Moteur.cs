/*
 * Models a heating generator whose delivered heat is split between a standby draw, a capped
 * primary share (CM) and an extra top-up, with the electricity used recorded under its own energy
 * id. Initialise scales the per-unit powers by Rdim, Init_OnNewHour resets the hourly results, and
 * Run_Ch serves each request up to Pmax.
 */
using System;
using System.ComponentModel.Composition;
using System.Linq;
using RE2020.Extensions;

namespace RE2020.Moteur.Gen
{
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_Qrad_Data")]
    public class T5_Qrad_Moteur : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_Chauffage
    {
        /// <summary>
        /// Efficiency reference: only efficiencies below 0.9 add supply losses in Run_Ch.
        /// </summary>
        const double η_alimentation_ref = 0.9;
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Toutes_saisons_Chauffage)]
        public ISortieMoteur<int> T_simul { get; set; }

        int t_saison_ch;

        public T5_Qrad_Moteur()
        {
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        ~T5_Qrad_Moteur()
        {
            Q_Cef_Ch = null;
        }

        private RE2020.Entree.Gen.T5_Qrad_Data pData { get { return Data as RE2020.Entree.Gen.T5_Qrad_Data; } }

        public double Phi_Vc_Gen { get { return Phi_vc; } }

        public double Q_fou { get; set; }

        public double Eta_eff { get; private set; }

        #region IMoteur_Generateur_Extension

        public NORBEMEX_Data_Generateur Data { get; set; }

        public double Theta_amb { get; set; }


        double Wabs_0;
        double Pn_CM_Ch;
        double Pmax_CM;
        double Q_CM;
        double W_alimentation;
        double W_appoint;

        public E_Id_En_Gen Id_En_Gen
        {
            get
            {
                return E_Id_En_Gen.T5_Qrad;
            }
        }
        #endregion

        #region IMoteur_Service_Chauffage
        
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return pData.Id_Fou_Gen;
            }
        }
      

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

        #endregion

        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
            // All rated powers are per-unit values multiplied by Rdim.
            Pn_Gen_Ch = pData.Rdim * pData.Pw_abs_Qrad_pc;
            Pn_CM_Ch =  pData.Rdim * pData.Pw_abs_CM_pc;
            Wabs_0 =  pData.Rdim * pData.Pw_abs_veille;
            Pmax = Pn_Gen_Ch;
            // Largest input the CM share can absorb before top-up; e.g. Pn_CM_Ch 1000, Wabs_0 20
            // and efficiency 0.8 give 1275.
            Pmax_CM = 1 / pData.η_alimentation * (Pn_CM_Ch + Wabs_0);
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
            Q_fou = Math.Min(aQreq, Pmax);
            // The request itself, not the capped output, is compared to Pmax, so the ratio reaches
            // 1 whenever the request exceeds Pmax.
            Taux_Charge = Math.Min(1, Math.Abs(aQreq / Pmax));

            Qrest = aQreq - Q_fou;

            // Requests no larger than the standby draw are served by it, and the surplus is
            // reported in Phi_vc.
            if (Q_fou <= Wabs_0)
            {
                Q_cons = Wabs_0;
                Phi_vc = Wabs_0 - Q_fou;
            }
            else
            {
                if (Q_fou <= Pmax_CM)
                {
                    // Example with the values above: Q_fou 500 gives (500-20)·0.8 = 384.
                    Q_CM = Math.Min(Pn_CM_Ch, ((Q_fou - Wabs_0) * pData.η_alimentation));
                    // Efficiency 0.8 adds (1.25-1.111)·Q_CM, about 53 for Q_CM 384.
                    W_alimentation = (Math.Max(0.0, (1 / pData.η_alimentation - 1 / η_alimentation_ref)) * Q_CM);
                    W_appoint = 0;
                }
                else
                {
                    Q_CM = Pn_CM_Ch;
                    W_alimentation = (Math.Max(0.0, (1 / pData.η_alimentation - 1 / η_alimentation_ref)) * Q_CM);
                    // Top-up covers what exceeds Pmax_CM; Q_fou 1500 gives 225.
                    W_appoint = Q_fou - Pmax_CM;

                }
            }
            // Applies to every branch; in the standby branch the extra terms are still zero from
            // Init_OnNewHour, so the result is Wabs_0 when Run_Ch is called once per hour.
            Q_cons = Wabs_0 + W_alimentation + W_appoint + pData.β_coupure / 100 * Q_CM;
            

            // Recorded under this generator's own energy id in the collection cleared each hour.
            Q_Cef_Ch[Id_En_Gen] = Q_cons;
            return Q_fou;
        }
    }
}
