/*
 * Turns an hourly hot-water need into recovered heat and electric auxiliary consumption.
 * Initialise picks one of three sets of flow and auxiliary-power limits from the Boostherm type
 * and records the manufacturer's condensation power. Recovered heat is limited by 0.45 times that
 * power, by a capped pump flow and by the lift up to 55, and it is zero when the downstream
 * temperature is 55 or more. Auxiliary power is interpolated from the pump flow and always
 * includes a fixed regulation term, even in hours without need.
 */
using RE2020.Core.Enums;
using System;
using System.Linq;



namespace RE2020.Core
{
    /// <summary>
    /// Moteur Type Elvilio Boostherm
    /// </summary>
    internal class T5_Elvilio_Boostherm_Moteur: IMoteur_Generateur_Extension
    {
        #region Input/Output Variables
        public double P_condensation_constructeur { get; set; }
        public E_Type_Boostherm Type_récupération_Boostherm { get; set; }
        public double Theta_amb { get; set; }
        public int IdEcs_Seul { get; set; }

        #endregion

        #region Not Input/output Variables for Interface
        /// <summary>
        /// Set through Data, whose setter casts and so throws InvalidCastException for any other
        /// data type.
        /// </summary>
        public T5_Elvilio_Boostherm_Data _Data;
        #endregion

        #region Variable Boostherm Elvilio
        private double Besoin_ECS { get; set; }
        private double taux_charge { get; set; }
        private double Paux { get; set; }
        private double Pfou { get; set; }
        private double Puissance_dispo { get; set; }
        private double teta_aval_ECS { get; set; }


        /// <summary>
        /// Added to the auxiliary power on every Run_Ecs call.
        /// </summary>
        private double P_aux_regul=5;
        #endregion

        public T5_Elvilio_Boostherm_Moteur()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }
        ~T5_Elvilio_Boostherm_Moteur()
        {
            Q_Cef_Ecs = null;
        }
        #region Model implementation

        /// <summary>
        /// Three indexed sets of maximum flow, maximum auxiliary power, capped flow and capped
        /// auxiliary power; Initialise copies one set into the unsuffixed fields below.
        /// </summary>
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
        private double debit_max, puissance_max, debit_bridage, puissance_bridage, puissance_condensation;
        private double debit_pompe;
        public void Initialise()
        {

            Type_récupération_Boostherm = _Data.Type_récupération_Boostherm;

            // BOOSTEHRM_5kW and BOOSTEHRM_10kW take set 01, BOOSTEHRM_20kW, 45kW and 70kW take set
            // 02, and every other value falls to set 03.
            if (Type_récupération_Boostherm == E_Type_Boostherm.BOOSTEHRM_5kW || Type_récupération_Boostherm == E_Type_Boostherm.BOOSTEHRM_10kW)
            {
                debit_max = debit_max01;
                puissance_max = puissance_max01;
                debit_bridage = debit_bridage01;
                puissance_bridage = puissance_bridage01;
            }
            else if (Type_récupération_Boostherm == E_Type_Boostherm.BOOSTEHRM_20kW || Type_récupération_Boostherm == E_Type_Boostherm.BOOSTEHRM_45kW || Type_récupération_Boostherm == E_Type_Boostherm.BOOSTEHRM_70kW)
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

            var P_cond_cnst = _Data.P_condensation_constructeur;

            // A manufacturer value of zero or below leaves puissance_condensation at its default
            // of zero, so Run_Ecs then finds no available power.
            if(P_cond_cnst > 0)
            {
                puissance_condensation = P_cond_cnst;
            }
        }
        public void Termine(object sender, EventArgs e)
        {

        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Besoin_ECS = 0;
            taux_charge = 0;
            Paux = 0;
            Pfou = 0;
        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Besoin_ECS = aQreq;  // Besoin ECS en W
            teta_aval_ECS = aTheta_aval;
            Puissance_dispo = 0;
            Pfou = 0;
            debit_pompe = 0;
            double lPaux;
            // Recovery runs only with a positive need and a downstream temperature below 55;
            // otherwise Pfou and the pump flow stay zero.
            if (Besoin_ECS > 0 && teta_aval_ECS < 55)
            {
                Puissance_dispo = 0.45 * puissance_condensation; // Puissance de récupération des calories (en W)
                double l_debit_bridage = Puissance_dispo / 23.2;
                // Overwrites the debit_bridage chosen in Initialise, and the field keeps this
                // value until the next hour with recovery.
                debit_bridage = Math.Min(l_debit_bridage, debit_max); // Debit de bridage (en L/h)
                // Because 23.2 is 20 × 1.16, the pump flow stays below the capped flow only while
                // 55 − aTheta_aval exceeds 20. For example, a condensation power of 10000 gives
                // 4500 available and a cap of about 194. At aTheta_aval 15 the flow is about 97
                // and the maximum hot-water power 4500, so a need of 3000 is met in full.
                debit_pompe = Math.Min((Puissance_dispo / (1.16 * (55 - aTheta_aval))), debit_bridage);  //debit spécifique

                double PP_ecs_max = 1.16 * debit_pompe * (55 - aTheta_aval);  //Puissance ECS max
                Pfou = Math.Min(aQreq, PP_ecs_max);
            }

            taux_charge = debit_pompe / debit_bridage;
            lPaux = 0;
            // With zero flow the capped auxiliary power applies; below the capped flow it rises
            // linearly toward the maximum. In the example above the flow is half the cap, so set
            // 01 gives lPaux 17 + 10 × 0.5 = 22 and Paux 27.
            if (debit_pompe == 0)
            {
                lPaux = puissance_bridage;
            }
            else if (debit_pompe < debit_bridage)
            {
                lPaux = puissance_bridage + (puissance_max - puissance_bridage) * debit_pompe / debit_bridage;
            }
            else
            {
                lPaux = puissance_max;
            }

            Paux = lPaux + P_aux_regul;

            Pmax = Pfou;
            Q_cons = Paux;
            Q_fou = Pfou;
            Qrest = aQreq - Pfou;
            // Taux_Charge and R_fonctecs are reported as 1.0 whatever the computed taux_charge,
            // and Qrest is the need left unmet.
            Taux_Charge = 1.0;
            R_fonctecs = Taux_Charge;
            Waux_Pro = 0.0;

            Qprelec = 0;
            Phi_vc = 0;
            // The whole auxiliary consumption is booked as electricity, matching Id_En_Gen.
            Q_Cef_Ecs[Id_En_Gen] = Q_cons;

            return Pfou;
        }

        #endregion
        #region Generateur_Extension implementation
        public NORBEMEX_Data_Generateur Data
        {
            get => _Data;
            set => _Data = (T5_Elvilio_Boostherm_Data)value;
        }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => _Data.Id_Fou_Gen;
        public E_Id_En_Gen Id_En_Gen => E_Id_En_Gen.Electricite;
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

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public  ISortieMoteur<RT_Mois> NumMois { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public  ISortieMoteur<int> NumJour { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public  ISortieMoteur<int> Pastemps { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public  ISortieMoteur<int> HeureLeg { get; set; }

        #region Not implemented Generateur_Extension

        public int Id_Parent_Production_Stockage { get; set; }
        public int IdGnr_ecs_saisonnier { get; set; }
        /// <summary>
        /// Always reports Annuel and ignores assignments.
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get => E_Id_Saisonnier_ECS.Annuel; set { } }

        #endregion

        #endregion
    }
}
