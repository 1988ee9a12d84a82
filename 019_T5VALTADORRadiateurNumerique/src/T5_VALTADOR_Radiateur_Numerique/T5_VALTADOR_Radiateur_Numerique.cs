/*
 * Simulates a group of digital radiators as an electric heat generator. Each call splits the heat
 * supplied between standby use, motherboards, extra power-supply loss and the built-in backup
 * heater, and totals the electricity used. Initialise must run first, once Data holds a
 * T5_VALTADOR_Radiateur_Numerique_Data, because it sets the power limits that Run_Ch reads.
 * Init_OnNewHour resets the hourly results and the consumption record. Run_Ch fills them and
 * appends one row to each output list, and Termine writes those lists to a CSV file.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.IO;
using System.Linq;
using RT2012.Extensions;
using T5_BRINETIX_Generateur_Echangeur_Geocooling;

namespace T5_VALTADOR_Radiateur_Numerique
{
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_VALTADOR_Radiateur_Numerique.T5_VALTADOR_Radiateur_Numerique_Data")]
    internal class T5_VALTADOR_Radiateur_Numerique : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_Chauffage
    {
        #region Attributes

        // 0 
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> T_simul { get; set; }

        #endregion

        #region Private Properties

        /// <summary>
        /// Null when Data is another type, and then every member that reads pData throws.
        /// </summary>
        T5_VALTADOR_Radiateur_Numerique_Data pData { get { return Data as T5_VALTADOR_Radiateur_Numerique_Data; } }
        #endregion

        #region Constants
        /// <summary>
        /// Only the supply loss beyond that of a supply with this efficiency is charged as
        /// W_alimentation.
        /// </summary>
        const Double η_alimentation_ref = 0.95;
        #endregion

        #region Internal Variables
        int t_saison_ch;
        double Wabs_0;
        double Pn_CM_Ch;
        double Pmax_CM;
        double Q_CM;
        double W_alimentation;
        double W_appoint;
        #endregion

        // Sorties
        #region Outputs
        List<double> O_Q_fou = new List<double>();
        public double Phi_Vc_Gen { get { return Phi_vc; } }
        public double Q_fou { get; private set; }
        public double Eta_eff { get; private set; }
        /// <summary>
        /// Each O_ list, O_Q_fou included, gets exactly one entry per Run_Ch call, so the lists
        /// stay the same length and line up row by row.
        /// </summary>
        List<double> O_Q_cons = new List<double>();
        List<double> O_Q_CM = new List<double>();
        List<double> O_W_alimentation = new List<double>();
        List<double> O_Wabs_0 = new List<double>();
        List<double> O_W_appoint = new List<double>();
        #endregion

        #region IGEN_Instantane_Extension        
            public NORBEMEX_Data_Generateur Data{ get; set; }

            public double Theta_amb { get; set; }
        #endregion

        #region Constructor/Destructor

            public T5_VALTADOR_Radiateur_Numerique()
            {
                // Created here so that Init_OnNewHour can clear it and Run_Ch can store into it.
                Q_Cef_Ch = new RT_Consommations_Energies();
            }

            ~T5_VALTADOR_Radiateur_Numerique()
            {
                Q_Cef_Ch = null;
            }
        #endregion

        #region IRT_Gen_Instantane_Extension

        public RT_Types_Energies Id_En_Gen
        {
            get { return RT_Types_Energies.Electricite; }
        }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return pData.Id_Fou_Gen; }
        }


        public double Qrest { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        public double Q_cons { get; private set; }
        public double Taux_Charge { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        public double Phi_vc { get; private set; }
        public double Pn_Gen_Ch { get; private set; }
        public double Phi_Rejet { get { return 0.0; } }
        public double Qprelec { get { return 0.0; } }
        #endregion




        #region Methods Privates
        #endregion

        #region Methods Public
        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
            // Per-radiator powers are multiplied by Rdim; the defaults with Rdim 1 give 790 W, 390
            // W and 12 W.
            Pn_Gen_Ch = pData.Rdim * pData.Pw_abs_Qrad_pc;
            Pn_CM_Ch = pData.Rdim * pData.Pw_abs_CM_pc;
            Wabs_0 = pData.Rdim * pData.Pw_abs_veille;


            // Pmax se calcule sur la qté d'energie AVANT transformation. On suppose qu'il pourra aussi bien absorber cette totalité
            Pmax = Pn_Gen_Ch;
            // This is the grid power at which the motherboards reach full load: (390 + 12) / 0.82
            // ≈ 490.24 W with the defaults. Above it the backup heater takes over.
            Pmax_CM = 1.0 / pData.η_alimentation * (Pn_CM_Ch + Wabs_0) ;
        }

        #endregion

        #region Events Methods
        private void WriteSortie()
        {

            List<string> output = new List<string>();

            output.Add("Tsimul(h);O_Q_fou;O_Q_cons;O_Q_CM;O_W_alimentation;O_W_appoint;O_Wabs_0");


            // The first column is T_simul.Valeur read at write time, so each row carries that same
            // value.
            for (int i = 0; i < O_Q_CM.Count(); i++)
            {
                string line;
                line = string.Join(";", T_simul.Valeur.ToString(), O_Q_fou[i].ToString(), O_Q_cons[i].ToString(),O_Q_CM[i].ToString(), O_W_alimentation[i].ToString(), O_W_appoint[i].ToString(), O_Wabs_0[i].ToString()  );
                output.Add(line);

            }

            // Index in the name keeps radiator groups in separate files; the relative path lands
            // in the working directory, and an existing file is replaced.
            File.WriteAllLines("Sortie_Horaire_Radiateur_Numerique" + Index.ToString() + ".csv", output);
        }

        public void Termine(object sender, EventArgs e)
        {
            WriteSortie();
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // After this reset, a Run_Ch branch that leaves Q_CM, W_alimentation or W_appoint
            // untouched sees zero.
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


        public Double Run_Ch(Double aQreq, Double aTheta_aval, Double aRat_puiDispo)
        {
            // Supply is capped at Pmax and the rest goes to Qrest. A 1000 W request gives Q_fou
            // 790, Qrest 210 and Taux_Charge 1.
            Q_fou = Math.Min(aQreq, Pmax); 
            Taux_Charge = Math.Min(1,Math.Abs(aQreq / Pmax));
            Qrest = aQreq - Q_fou;

            // Si la puissance fournie ne dépasse pas la consommation de veille, les cartes mères sont à l'arrêt
            if (Q_fou <= Wabs_0)
            {
                // At or below standby the other terms keep their reset values, so the total below
                // comes to Wabs_0 plus anything an earlier call this hour left.
                Q_cons = Wabs_0;
                Phi_vc = 0;
            }
            else if (Q_fou <= Pmax_CM) // Puissance des cartes mères suffisante mais puissance radiateur complète
            {
                // Inverts Q_fou = Wabs_0 + Q_CM / η_alimentation. With a 300 W request, (300 − 12)
                // × 0.82 = 236.16 W, which is under the 390 W cap.
                Q_CM = Math.Min(Pn_CM_Ch, (Q_fou - Wabs_0) * pData.η_alimentation); // C'est une équation du premier degrés
                // This is the supply loss above the reference: (1/0.82 − 1/0.95) × 236.16 ≈ 39.41
                // W. It is zero when the supply efficiency is at least 0.95.
                W_alimentation = Math.Max(0,1.0 / pData.η_alimentation - 1.0 / η_alimentation_ref) * Q_CM;
                W_appoint = 0;

            }
            else
            {
                // With a 700 W request the motherboards run flat out and the backup covers 700 −
                // 490.24 = 209.76 W.
                Q_CM = Pn_CM_Ch;
                W_alimentation = Math.Max(0,1.0 / pData.η_alimentation - 1.0 / η_alimentation_ref) * Q_CM;
                W_appoint = Q_fou - Pmax_CM;
            }

            // In the 300 W case this gives 12 + 39.41 + 0 + 0.236 ≈ 51.65 W.
            Q_cons = Wabs_0 + W_alimentation + W_appoint + pData.β_coupure / 100.0 * Q_CM;

            // Stored under electricity, the only energy Id_En_Gen returns.
            Q_Cef_Ch[Id_En_Gen] = Q_cons;

            O_Q_fou.Add(Q_fou);
            O_Q_cons.Add(Q_cons);
            O_Q_CM.Add(Q_CM);
            O_W_alimentation.Add(W_alimentation);
            O_W_appoint.Add(W_appoint);
            O_Wabs_0.Add(Wabs_0);


            // The return value is the capped supply, not the request.
            return Q_fou;

        }

        
        #endregion


      
    }
}
