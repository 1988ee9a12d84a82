/*
 * Simulates hourly domestic-hot-water supply from a heat-recovery generator, along with its
 * auxiliary electric consumption. The host assigns Data and calls Initialise to choose the flow
 * and power constants for the selected model. Each hour, Init_OnNewHour and then Run_Ecs are
 * called, and Run_Ecs reads the legal hour from HeureLeg. Run_Ecs derives a pump flow from the
 * available condensation power and the temperature lift to 55 °C, and caps the supplied heat. It
 * interpolates auxiliary power between the capped and maximum values, then publishes results
 * through the interface properties and Q_Cef_Ecs.
 */
namespace T5_Elvilio_Boostherm
{
    using RentaRo;
    using RT2012.Extensions;
    using System;
    using System.ComponentModel.Composition;
    using System.Runtime.CompilerServices;
    using System.Xml.Serialization;

    [Export(typeof(IMoteur_Generateur_Extension)), ExportMetadata("DataType", "T5_Elvilio_Boostherm.T5_Elvilio_Boostherm_Data")]
    internal class T5_Elvilio_Boostherm_Moteur : IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Service_ECS
    {
        public T5_Elvilio_Boostherm_Data _Data;
        /// <summary>
        /// Stays 0 unless Initialise finds a strictly positive constructor value; at 0, Run_Ecs
        /// computes no available power, no pump flow and no supplied heat.
        /// </summary>
        private double puissance_condensation;
        private double debit_max = 0.0;
        private double puissance_max = 0.0;
        private double puissance_bridage = 0.0;
        private double debit_bridage = 0.0;
        private double debit_pompe = 0.0;
        /// <summary>
        /// Three sets of model constants: suffix 01 serves models 1–2, suffix 02 models 3–5, and
        /// suffix 03 model 6. Initialise copies one set into the working fields above.
        /// </summary>
        private double debit_max01 = 1500.0;
        private double debit_max02 = 3300.0;
        private double debit_max03 = 8000.0;
        private double puissance_max01 = 27.0;
        private double puissance_max02 = 45.0;
        private double puissance_max03 = 130.0;
        private double debit_bridage01 = 1000.0;
        private double debit_bridage02 = 400.0;
        private double debit_bridage03 = 2000.0;
        private double puissance_bridage01 = 17.0;
        private double puissance_bridage02 = 35.0;
        private double puissance_bridage03 = 70.0;
        /// <summary>
        /// Fixed regulation power added to every hour's auxiliary power, even when the pump is
        /// stopped.
        /// </summary>
        private double P_aux_regul = 5.0;

        public T5_Elvilio_Boostherm_Moteur()
        {
            this.Q_Cef_Ecs = new RT2012.Extensions.RT_Consommations_Energies();
        }

        ~T5_Elvilio_Boostherm_Moteur()
        {
            this.Q_Cef_Ecs = null;
        }

        private double Besoin_ECS { get; set; }

        public double Theta_amb { get; set; }

        public int IdEcs_Seul { get; set; }

        private double Paux { get; set; }

        private double Pfou { get; set; }

        private double teta_aval_ECS { get; set; }

        private double Puissance_dispo { get; set; }

        [XmlIgnore]
        public int i_nombre_gene { get; set; }

        /// <summary>
        /// The setter casts to T5_Elvilio_Boostherm_Data, so assigning any other
        /// NORBEMEX_Data_Generateur throws InvalidCastException.
        /// </summary>
        public RT2012.Extensions.NORBEMEX_Data_Generateur Data
        {
            get
            {
                return this._Data;
            }
            set
            {
                this._Data = (T5_Elvilio_Boostherm_Data) value;
            }
        }

        public RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return this._Data.Id_Fou_Gen;
            }
        }

        /// <summary>
        /// Always electricity; Run_Ecs uses it as the key under which the hour's consumption is
        /// stored in Q_Cef_Ecs.
        /// </summary>
        public RT2012.Extensions.RT_Types_Energies Id_En_Gen
        {
            get
            {
                return RT_Types_Energies.Electricite;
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

        public double P_condensation_constructeur { get; set; }

        public double Waux_Pro { get; set; }

        public double Phi_vc { get; set; }

        [XmlIgnore]
        public T5_Elvilio_Boostherm_Data.EType_BOOSTHERM Type_recuperation_Boostherm { get; set; }

        /// <summary>
        /// These properties are tagged with RT_SortieCalendrier to receive calendar values; of
        /// them, Run_Ecs reads only HeureLeg.
        /// </summary>
        [RT2012.Extensions.RT_SortieCalendrier(RT2012.Extensions.RT_Types_SortiesCalendrier.IMOIS)]
        public RT2012.Extensions.ISortieMoteur<RT2012.Extensions.RT_Mois> NumMois { get; set; }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ecs { get; set; }

        [RT2012.Extensions.RT_SortieCalendrier(RT2012.Extensions.RT_Types_SortiesCalendrier.Jour_Mois)]
        public RT2012.Extensions.ISortieMoteur<int> NumJour { get; set; }

        [RT2012.Extensions.RT_SortieCalendrier(RT2012.Extensions.RT_Types_SortiesCalendrier.T_Simul)]
        public RT2012.Extensions.ISortieMoteur<int> Pastemps { get; set; }

        [RT2012.Extensions.RT_SortieCalendrier(RT2012.Extensions.RT_Types_SortiesCalendrier.Heure_Legal)]
        public RT2012.Extensions.ISortieMoteur<int> HeureLeg { get; set; }

        /// <summary>
        /// Must run after Data is set and before Run_Ecs, because it reads _Data and fills the
        /// working constants and unit count that Run_Ecs relies on.
        /// </summary>
        public void Initialise()
        {
            this.Type_recuperation_Boostherm = this._Data.Type_recuperation_Boostherm;
            this.i_nombre_gene = this._Data.Rdim;
            // Models 1 and 2 get debit_max 1500, puissance_max 27, debit_bridage 1000 and
            // puissance_bridage 17.
            if ((this.Type_recuperation_Boostherm == T5_Elvilio_Boostherm_Data.EType_BOOSTHERM.BOOSTEHRM_5kW) || (this.Type_recuperation_Boostherm == T5_Elvilio_Boostherm_Data.EType_BOOSTHERM.BOOSTEHRM_10kW))
            {
                this.debit_max = this.debit_max01;
                this.puissance_max = this.puissance_max01;
                this.debit_bridage = this.debit_bridage01;
                this.puissance_bridage = this.puissance_bridage01;
            }
            else if (((this.Type_recuperation_Boostherm == T5_Elvilio_Boostherm_Data.EType_BOOSTHERM.BOOSTEHRM_20kW) || (this.Type_recuperation_Boostherm == T5_Elvilio_Boostherm_Data.EType_BOOSTHERM.BOOSTEHRM_45kW)) || (this.Type_recuperation_Boostherm == T5_Elvilio_Boostherm_Data.EType_BOOSTHERM.BOOSTEHRM_70kW))
            {
                this.debit_max = this.debit_max02;
                this.puissance_max = this.puissance_max02;
                this.debit_bridage = this.debit_bridage02;
                this.puissance_bridage = this.puissance_bridage02;
            }
            else
            {
                // Model 6, and any value outside 1–5, falls through to the largest set.
                this.debit_max = this.debit_max03;
                this.puissance_max = this.puissance_max03;
                this.debit_bridage = this.debit_bridage03;
                this.puissance_bridage = this.puissance_bridage03;
            }
            double p_condensation_constructeur = this._Data.P_condensation_constructeur;
            // A zero or negative value leaves puissance_condensation unchanged, which is 0 on a
            // fresh instance.
            if (p_condensation_constructeur > 0.0)
            {
                this.puissance_condensation = p_condensation_constructeur;
            }
        }

        /// <summary>
        /// Clears the hour's values; debit_bridage is not reset here and keeps what the previous
        /// Run_Ecs left.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            this.Besoin_ECS = 0.0;
            this.Paux = 0.0;
            this.Pfou = 0.0;
        }

        public void Termine(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// aQreq is the total for all identical units; Besoin_ECS_Unitaire is the share of one unit
        /// and is only used to decide whether there is demand.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // i_nombre_gene comes from Rdim in Initialise and is promoted to double, so for
            // example 6000 W over 2 units gives 3000.
            double Besoin_ECS_Unitaire = aQreq / i_nombre_gene;
            this.Besoin_ECS = Besoin_ECS_Unitaire;
            this.teta_aval_ECS = aTheta_aval;
            // Outputs are cleared first, so an hour with no demand, or one outside the allowed
            // hours, reports zero supply and zero pump flow.
            this.Puissance_dispo = 0.0;
            this.Pfou = 0.0;
            this.debit_pompe = 0.0;
            if (Besoin_ECS_Unitaire > 0.0)
            {
                // HeureLeg is an integer, so this window covers hours 7 to 12 inclusive. The
                // downstream temperature must also be below 55 °C, otherwise no heat is supplied.
                if ((this.teta_aval_ECS < 55.0) && (this.HeureLeg.Valeur > 6) & (this.HeureLeg.Valeur < 13))
                {
                    // Example: puissance_condensation 10000 W gives Puissance_dispo 9000 and
                    // l_debit_bridage 9000/23.2 ≈ 387.9, which is under model 1's debit_max of
                    // 1500. At aTheta_aval 15 the lift is 40, so the pump flow is 9000/(1.16·40) ≈
                    // 194.0. PP_ecs_max is then 9000 again, and Pfou is the smaller of that and
                    // the full aQreq.
                    this.Puissance_dispo = 0.9 * puissance_condensation;
                    double l_debit_bridage = this.Puissance_dispo / 23.2;
                    this.debit_bridage = Math.Min(l_debit_bridage, this.debit_max);
                    this.debit_pompe = Math.Min(this.Puissance_dispo / (1.16 * (55.0 - aTheta_aval)), this.debit_bridage);
                    double PP_ecs_max = (1.16 * this.debit_pompe) * (55.0 - aTheta_aval);
                    this.Pfou = Math.Min(aQreq, PP_ecs_max);
                }
                else if ((this.teta_aval_ECS < 55.0) && (this.HeureLeg.Valeur > 14) & (this.HeureLeg.Valeur < 21))
                {
                    this.Puissance_dispo = 0.9 * puissance_condensation;
                    double l_debit_bridage = this.Puissance_dispo / 23.2;
                    this.debit_bridage = Math.Min(l_debit_bridage, this.debit_max);
                    this.debit_pompe = Math.Min(this.Puissance_dispo / (1.16 * (55.0 - aTheta_aval)), this.debit_bridage);
                    double PP_ecs_max = (1.16 * this.debit_pompe) * (55.0 - aTheta_aval);
                    this.Pfou = Math.Min(aQreq, PP_ecs_max);
                }
            }
            double lPaux = 0.0;
            // Auxiliary power follows the pump flow: puissance_bridage when stopped, puissance_max
            // at or above the capped flow, and linear in between.
            if (this.debit_pompe == 0.0)
            {
                lPaux = this.puissance_bridage;
            }
            else if (this.debit_pompe < this.debit_bridage)
            {
                // Continuing the example: 17 + (27 − 17)·194.0/387.9 = 22, so Paux becomes 27 once
                // the regulation power is added.
                lPaux = this.puissance_bridage + (((this.puissance_max - this.puissance_bridage) * this.debit_pompe) / this.debit_bridage);
            }
            else
            {
                lPaux = this.puissance_max;
            }
            this.Paux = lPaux + this.P_aux_regul;
            // Pmax and Q_fou both report the heat actually supplied this hour, not a rated
            // capacity.
            this.Pmax = this.Pfou;
            this.Q_cons = this.Paux;
            this.Q_fou = this.Pfou;
            // The part of the total request this generator leaves uncovered; it is 0 when Pfou
            // equals aQreq.
            this.Qrest = aQreq - this.Pfou;
            // Load rate is pump flow over capped flow, between 0 and 1; 0 when there is no
            // capped flow.
            this.Taux_Charge = (this.debit_bridage > 0.0) ? (this.debit_pompe / this.debit_bridage) : 0.0;
            // In the example the load rate is 194.0/387.9 = 0.5, and the operating ratio takes the
            // same value.
            this.R_fonctecs = Taux_Charge;
            this.Waux_Pro = 0.0;
            this.Qprelec = 0.0;
            this.Phi_vc = 0.0;
            // Only the auxiliary electricity is recorded here as consumption, under the
            // electricity key.
            this.Q_Cef_Ecs[this.Id_En_Gen] = this.Q_cons;
            return this.Pfou;
        }
    }
}
