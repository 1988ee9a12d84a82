/*
 * Computes the heat recovered for hot water, together with its auxiliary electrical power.
 * Initialise picks one of three sets of maximum and throttled flow and power by recovery type. It
 * also takes the condensation power from the data when that value is positive. On each call,
 * Run_Ecs derives the available power, the pump flow and the supplied power, then interpolates the
 * auxiliary power between the throttled and maximum values. It publishes the results and assigns
 * the consumption for the energy index. Init_OnNewHour resets the private hourly values.
 */
#region Using directives

using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RE2020.Entree.Gen;
using RE2020.Extensions;
using RE2020.Extensions.Boostherm;

#endregion
namespace RE2020.Moteur.Gen
{
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_Elvilio_Boostherm_Data")]
    public class T5_Elvilio_Boostherm_Moteur : IMoteur_Generateur_Extension
    {
        /// <summary>
        /// Filled through the Data setter's cast, which throws on any other data type.
        /// </summary>
        public T5_Elvilio_Boostherm_Data _Data;

        private double Besoin_ECS { get; set; }
        private double taux_charge { get; set; }
        private double Paux { get; set; }
        private double Pfou { get; set; }
        private double Puissance_dispo { get; set; }
        private double teta_aval_ECS { get; set; }

        #region VARIABLES LOCALES

        /// <summary>
        /// Stays 0 unless the data gives a positive value. With 0, Run_Ecs yields no pump flow and
        /// no supplied power.
        /// </summary>
        private double puissance_condensation = 0;
        private double debit_max01 = 1500;
        private double debit_max02 = 3300;
        private double debit_max03 = 8000;
        private double puissance_max01 = 27;
        private double puissance_max02 = 45;
        private double puissance_max03 = 130;
        private double debit_bridage01 = 1000;
        private double debit_bridage02 = 400;
        private double debit_bridage03 = 2000;
        private double puissance_bridage01 = 17;
        private double puissance_bridage02 = 35;
        private double puissance_bridage03 = 70;
        /// <summary>
        /// Selected in Initialise. debit_bridage is also overwritten by Run_Ecs whenever it
        /// recovers heat, and the new value stays for later calls.
        /// </summary>
        private double debit_max = 0;
        private double puissance_max = 0;
        private double puissance_bridage = 0;
        private double debit_bridage = 0;
        private double P_aux_regul = 5; // puissance régulation constante utilisée par le boostherm
        private double debit_pompe = 0;


        #endregion
        public T5_Elvilio_Boostherm_Moteur()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        ~T5_Elvilio_Boostherm_Moteur()
        {
            Q_Cef_Ecs = null;
        }


        public double P_condensation_constructeur { get; set; }

        [XmlIgnore]
        public E_Type_Boostherm Type_récupération_Boostherm { get; set; }

        [XmlIgnore]
        public double Theta_amb { get; set; }
        public int IdEcs_Seul { get; set; }

        public NORBEMEX_Data_Generateur Data
        {

            get { return _Data; }

            set { _Data = (T5_Elvilio_Boostherm_Data)value; }

        }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return this._Data.Id_Fou_Gen;
            }
        }

        public E_Id_En_Gen Id_En_Gen
        {
            get
            {
                return E_Id_En_Gen.Elec_I2_CHauf_30;
            }
        }

        public double Pn_Gen_Ch { get; set; }

        public double Pn_Gen_Ecs { get; set; }

        public double Pmax { get; set; }

        public double Q_cons { get; set; }

        public double Q_fou { get; set; }

        public double Qprelec { get; set; }

        public double Qrest { get; set; }

        public double Taux_Charge { get; set; }

        public double R_fonctecs { get; set; }

        public double Waux_Pro { get; set; }

        public double Phi_vc { get; set; }


        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }



        #region ISortieCalendrier

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.NumMois)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.NumJourMois)]
        public ISortieMoteur<int> NumJour { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Index_PasTemps)]
        public ISortieMoteur<int> Pastemps { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legale)]
        public ISortieMoteur<int> HeureLeg { get; set; }

        #endregion

        public int Id_Parent_Production_Stockage
        {
            get; set;
        }

        #region PHASESINIT

        public void Initialise()
        {

            Type_récupération_Boostherm = _Data.Type_récupération_Boostherm;
            // Type-1 variants take the first tier, type-2 variants including 2S take the second,
            // and every other type takes the third.
            if (Type_récupération_Boostherm == E_Type_Boostherm.Boostherm_1_Charge_Faible || Type_récupération_Boostherm == E_Type_Boostherm.Boostherm_1_Charge_Normale)
            {
                debit_max = debit_max01;
                puissance_max = puissance_max01;
                debit_bridage = debit_bridage01;
                puissance_bridage = puissance_bridage01;
            }
            else if (Type_récupération_Boostherm == E_Type_Boostherm.Boostherm_2_Charge_Faible || Type_récupération_Boostherm == E_Type_Boostherm.Boostherm_2_Charge_Normale || Type_récupération_Boostherm == E_Type_Boostherm.Boostherm_2S)
            {
                debit_max = debit_max02;
                puissance_max = puissance_max02;
                debit_bridage = debit_bridage02;
                puissance_bridage = puissance_bridage02;
            }
            else
            {
                debit_max = debit_max03;
                puissance_max = puissance_max03;
                debit_bridage = debit_bridage03;
                puissance_bridage = puissance_bridage03;
            }

            // Only a strictly positive value replaces the default of 0; the property of the same
            // name is not read here.
            double P_condensation_constructeur = _Data.P_condensation_constructeur;
            if (P_condensation_constructeur > 0)
            {
                puissance_condensation = P_condensation_constructeur;
            }
        }



        public void Termine(object sender, System.EventArgs e)
        {

        }


        public void Init_OnNewHour(object sender, System.EventArgs e)
        {
            Besoin_ECS = 0;
            taux_charge = 0;
            Paux = 0;
            Pfou = 0;

        }

        #endregion

        #region USE CASE ECS SEUL



        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Besoin_ECS = aQreq;
            teta_aval_ECS = aTheta_aval;
            Puissance_dispo = 0;
            Pfou = 0;
            debit_pompe = 0;
            if (Besoin_ECS > 0)
            {
                // Heat is recovered only while the water arrives below 55 °C. At or above that,
                // Pfou keeps the 0 set at the start of this call.
                if (teta_aval_ECS < 55)
                {
                    // Example: condensation power 100 gives 45 available, and 45 / 23.2 ≈ 1.94
                    // caps the flow. At an inlet temperature of 45 °C, the flow bound is 45 /
                    // (1.16 × 10) ≈ 3.88, so the pump takes 1.94. Pfou is then min(aQreq, ≈22.5).
                    Puissance_dispo = 0.45 * puissance_condensation;
                    double Debit_poss = Puissance_dispo / 23.2;
                    debit_bridage = Math.Min(Debit_poss, debit_max);
                    debit_pompe = Math.Min(Puissance_dispo / (1.16 * (55 - aTheta_aval)), debit_bridage);
                    double Pfou_poss = 1.16 * debit_pompe * (55 - aTheta_aval);
                    Pfou = Math.Min(aQreq, Pfou_poss);
                }
            }
            // The ratio is 0 when the pump is off.
            taux_charge = debit_pompe / debit_bridage;
            double Paux_pro = 0;
            // Auxiliary power is the throttled power when the pump is off and rises linearly to
            // the maximum at the throttled flow. For example, 17 and 27 with the pump at half flow
            // give 22, plus 5 for regulation.
            if (debit_pompe == 0)
            {
                Paux_pro = puissance_bridage;
            }
            else if (debit_pompe < debit_bridage)
            {
                Paux_pro = puissance_bridage + (puissance_max - puissance_bridage) * debit_pompe / debit_bridage;
            }
            else
            {
                Paux_pro = puissance_max;
            }
            Paux = Paux_pro + P_aux_regul;

            // Pmax mirrors the supplied power. Taux_Charge is set to 1 on every call, independent
            // of taux_charge.
            Pmax = Pfou;
            Q_cons = Paux;
            Q_fou = Pfou;
            Qrest = aQreq - Pfou;
            Taux_Charge = 1;
            R_fonctecs = Taux_Charge;
            Waux_Pro = 0;
            Qprelec = 0;
            Phi_vc = 0;

            // Assigned, not added, so only the last call of an hour remains in Q_Cef_Ecs.
            this.Q_Cef_Ecs[Id_En_Gen] = Q_cons;

            return Pfou;

        }





        #endregion
    }
}
