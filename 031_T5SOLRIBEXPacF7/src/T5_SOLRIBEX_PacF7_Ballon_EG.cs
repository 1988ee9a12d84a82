using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel.Composition;
using RT2012.Extensions;

using System.Xml.Serialization;
using System.IO;
using RentaRo;

namespace T5_SOLRIBEX_PacF7
{
    /// <summary>
    /// Found by MEF through this export; the metadata string must match the full name of the data
    /// class or the engine cannot pair this source with its data.
    /// </summary>
    [Export(typeof(IMoteur_Source_Amont_Extension))]
    [ExportMetadata("DataType", "T5_SOLRIBEX_PacF7.T5_SOLRIBEX_PacF7_ballon_EG_Data")]

    class T5_SOLRIBEX_PacF7_ballon_EG : IMoteur_Source_Amont_Extension
    {

        /// <summary>
        /// With rho_w = 1 and c_w = 1.16, heating 100 l by 10 K takes 100 * 1 * 1.16 * 10 = 1160
        /// Wh.
        /// </summary>
        internal const double rho_w = 1;                                           // masse volumique de l'eau, kg/litre
        internal const double c_w = 1.16;                                          // capacité thermique volumique de l'eau, Wh/l·K
        internal const double HC = 6;                                              // constante, litres/heure
        internal const double theta_amb = 20;                                       // température ambiante du local plomberie, °C  (valeur de température de consigne chauffage)
        /// <summary>
        /// Greywater is assumed drained at 40 °C; the ratio (Theta_2nd - theta_cw) / (40 -
        /// theta_cw) scales hot-water volume to greywater volume.
        /// </summary>
        internal const double theta_uw = 40;                                        // température de soutirage de l'eau grises suppose à l'évacuation des eaux usees
        internal System.IO.StreamWriter sw;

        internal RT2012.Extensions.D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;

        internal T5_SOLRIBEX_PacF7_ballon_EG_Data _Data;

        private T_SOLRIBEX_PacF7 _Generateurs_Thermodynamiques;

        /// <summary>
        /// température de l'eau froide
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double>
            theta_cw
        { get; set; }

        /// <summary>
        /// heure : Top horaire d'entrée de boucle
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int>
            heure
        { get; set; }

        /// <summary>
        /// mois de l'annee
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois>
            mois
        { get; set; }
        /// <summary>
        /// Own month counter, 1 to 12, advanced in Init_OnNewHour independently of the calendar
        /// output mois.
        /// </summary>
        private int m = 1;

        /// <summary>
        /// jour: calendrier du jour du mois :1:dimanche..7 samedi
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour>
            jour
        { get; set; }

        /// <summary>
        /// Jour du mois :le 1er janvier j=1 et le dernier j=365
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int>
            jour_mois
        { get; set; }

        /// <summary>
        /// dernier pas horaire de boucle
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int>
            tsimulation
        { get; set; }

        /// <summary>
        /// The connected-generator list starts empty; the engine must fill it before
        /// Run_Temp_Amont, which reads item 0.
        /// </summary>
        public T5_SOLRIBEX_PacF7_ballon_EG()
        {
            this.Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();
            _Generateurs_Thermodynamiques = new T_SOLRIBEX_PacF7();
            this.m_Calcul_Puissance_Fournie_Maximale = this.Calcul_Puissance_Fournie_Maximale_Infinie;

        }

        /// <summary>
        /// The source never limits delivered power, whatever the COP ratio or mode.
        /// </summary>
        double Calcul_Puissance_Fournie_Maximale_Infinie(double Rdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.Chauffage)
        {
            return double.PositiveInfinity;
        }

        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale
        {
            get { return this.m_Calcul_Puissance_Fournie_Maximale; }
        }

        public NORBEMEX_Data_Source_Amont Data
        {
            get
            {
                return this._Data;
            }
            set
            {
                // Throws InvalidCastException if the engine hands in any other data type.
                this._Data = (T5_SOLRIBEX_PacF7_ballon_EG_Data)value;
            }
        }



        public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }

        public int Index
        {
            get { return this._Data.Index; }
        }

        public int Id_DF_SF_Extraction
        {
            get { return 0; }
        }

        public int Id_Et
        {
            get { return 0; }
        }

        public int Id_Fl_Amont
        {
            get { return (int)RT_Type_Fluide.Eau; }
        }

        public RT_Types_Source_Amont_Air Idamont_Air_Type
        {
            get { return this._Data.Source_Amont_Air; }
        }

        public RT_Source_Amont_Eau Idamont_Eau_Type
        {
            get { return this._Data.Source_Amont_Eau; }
        }

        public double Ppompes_Tour
        {
            get { return 0.0; }
        }

        public double Pvent_Gaine
        {
            get { return 0.0; }
        }

        public double Pvent_Tour
        {
            get { return 0.0; }
        }

        public double Qv_nom_tour
        {
            get { return 0.0; }
        }

        void IMoteur_Source_Amont.Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid)
        {
        }

        void IMoteur_Source_Amont.Run_Temp_Amont()
        {

            // Assumes the first connected generator is a T_SOLRIBEX_PacF7; an empty list throws
            // here.
            this._Generateurs_Thermodynamiques = (T_SOLRIBEX_PacF7)this.Generateurs_Thermodynamiques_connectes[0];


            // calcul du volume utile des eaux grises [litre]
            if (this.tsimulation.Valeur == 0)
            {
                // At the first step only, the usable greywater volume starts as the total minus
                // twice the tank draw-off scaled by the temperature ratio. Example: Vtot 300,
                // Theta_2nd 55, theta_cw 10 gives 300 - 2*50*45/30 = 150 l.
                _Data.V_z_GW = _Data.V_tot_GW - 2 * (_Generateurs_Thermodynamiques.Vtot / 6) * (_Generateurs_Thermodynamiques.Theta_2nd - this.theta_cw.Valeur) / (theta_uw - this.theta_cw.Valeur);
                _Generateurs_Thermodynamiques.EC.V_c = _Generateurs_Thermodynamiques.Vtot / 6;
            }

            // refroidissement des eaux usées:non clarifié
            _Data.T_coll_GW = 33;


            // volume d'eau grise
            _Data.V_c_GW = _Data.V_p * (_Generateurs_Thermodynamiques.Theta_2nd - this.theta_cw.Valeur) / (theta_uw - this.theta_cw.Valeur);
            // température de l'eau en sortie du collecteur aval
            if (_Data.V_c_GW == 0)
            {//deblocage
                // Zero collector flow would divide by the zero-volume term when U_coll_GW or
                // L_vc_coll_e is zero, so the temperature is forced to 0.
                _Data.T_c_GW = 0;
            }
            else
            {
                // Energy balance over the collector: incoming heat minus pipe loss at the mean of
                // T_coll_GW/2 and ambient, divided by flow capacity plus half the pipe
                // conductance.
                _Data.T_c_GW = 1 / (_Data.V_c_GW * rho_w * c_w + 0.5 * _Data.U_coll_GW * _Data.L_vc_coll_e) * (_Data.V_c_GW * rho_w * c_w * _Data.T_coll_GW - _Data.U_coll_GW * _Data.L_vc_coll_e * ((_Data.T_coll_GW) / 2 - theta_amb));
            }
            // volume d'eau extraite
            _Data.V_c_2 = _Data.V_c_1; ;

            // V_c_2 holds the previous hour's V_c so a fall in V_c can be detected below.
            _Data.V_c_1 = _Generateurs_Thermodynamiques.EC.V_c;

            double _V_c_GW = 0;

            // When the tank draw-off drops, the whole stored greywater volume becomes available
            // for extraction.
            if (_Data.V_c_1 < _Data.V_c_2)
            {
                _V_c_GW = _Data.V_z_GW;
            }
            // A zero draw-off always cancels extraction, even after a drop.
            if ((_Generateurs_Thermodynamiques.EC.V_c == 0))
            {
                _V_c_GW = 0;
            }

            // One sixth of the available volume is delivered per hour, matching the Vtot / 6
            // draw-off used at start.
            _Data.V_p_GW = _V_c_GW / 6;
            // mise à jour du volume occupé par les eaux usées
            _Data.V_z_GW = Math.Min(_Data.V_z_GW + _Data.V_c_GW - _Data.V_p_GW, _Data.V_tot_GW);



            // coefficient de pertes utile du ballon [W/K]
            _Data.UA_s_util_GW = _Data.UA_s_GW * 1.2;                                     // pour simplifier les calculs(valeurs prise arbitrairement)

            // Loss coefficient scaled by fill fraction; V_tot_GW of zero gives NaN.
            double U_z_GW = _Data.UA_s_util_GW * _Data.V_z_GW / _Data.V_tot_GW;

            // calcul de la Déperdition thermique des eaux grises au niveau du ballon chaud [Wh]
            _Data.Pe_z_GW = U_z_GW * (_Data.T_z_GW - theta_amb);   // sur le ballon chaud

            // calcul de la température du ballon haut [°C] (tenant compte des apports et des déperditions
            _Data.T_z_GW = _Data.T_z_GW - _Data.Pe_z_GW / (_Data.V_z_GW * rho_w * c_w + 0.0000000001);

            // Mixing of stored and incoming water weighted by volume; the tiny epsilon keeps an
            // empty tank from dividing by zero.
            _Data.T_z_GW = (_Data.V_z_GW * _Data.T_z_GW + _Data.V_c_GW * _Data.T_c_GW) / (_Data.V_z_GW + _Data.V_c_GW + 0.00000000001);

            // réglages des températures d'évaporateur et condenseur de la PAC V1


            // température de sortie d'eau du condenseur (externe)
            _Data.N_PHX = 0.9;


            // With no draw-off the condenser inlet is set to 0 as an off marker.
            if (_Generateurs_Thermodynamiques.EC.V_c == 0)
            {
                _Generateurs_Thermodynamiques.T_e_cond = 0;
            }
            else
            {
                // The exchanger raises cold water by 90 % of the gap to the tank temperature;
                // T_z_GW 30, theta_cw 10 gives 28 °C.
                _Generateurs_Thermodynamiques.T_e_cond = _Data.N_PHX * (_Data.T_z_GW - this.theta_cw.Valeur) + this.theta_cw.Valeur;
            }


            //température de sortie de l'eau du condenseur (interne)
            if (_Data.V_p_GW == 0)
            {
                // No greywater delivery would divide by zero below, so the evaporator inlet is set
                // to 0.
                _Generateurs_Thermodynamiques.T_e_evap = 0;
            }
            else
            {
                // Tank temperature lowered by the heat handed to the draw-off, spread over the
                // delivered greywater volume.
                _Generateurs_Thermodynamiques.T_e_evap = _Data.T_z_GW - _Generateurs_Thermodynamiques.EC.V_c / _Data.V_p_GW * (_Generateurs_Thermodynamiques.T_e_cond - this.theta_cw.Valeur);          //HP

            }
            // Published to the engine through Theta_Amont_Gnr; must be set after T_e_evap is final
            // for this hour.
            _Theta_Amont_Gnr = _Generateurs_Thermodynamiques.T_e_evap;

            //I - Calcul de la mise a disposition du récupérateur de chaleur PHX et de sa phsar échangée par le fluide caloporteur FC.
            _Generateurs_Thermodynamiques.P_PHX = _Generateurs_Thermodynamiques.EC.V_c * rho_w * c_w * (_Generateurs_Thermodynamiques.T_e_cond - this.theta_cw.Valeur);


        }

        double _Theta_Amont_Gnr;
        double IMoteur_Source_Amont.Theta_Amont_Gnr
        {
            get { return this._Theta_Amont_Gnr; }
        }

        double IMoteur_Source_Amont.Theta_Es_Tour_Consigne
        {
            get { return 0.0; }
        }

        double IMoteur_Source_Amont.Theta_be
        {
            get { return 0.0; }
        }

        IMoteur_Ventilation_Mecanique IMoteur_Source_Amont.VMC_DF_SF_Extraction { get; set; }

        int s = 0;
        int jour_m = 0;
        int jour_s = 0;
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            var h = 0;
            // Week of the month from the day number, 1-based; months listed below are clamped to
            // four weeks.
            h = (Convert.ToInt32((jour_mois.Valeur) / 7) + 1);

            if (mois.Valeur == RT_Mois.Janvier || mois.Valeur == RT_Mois.Fevrier || mois.Valeur == RT_Mois.Avril ||
                mois.Valeur == RT_Mois.Juin || mois.Valeur == RT_Mois.Juillet || mois.Valeur == RT_Mois.Septembre ||
                mois.Valeur == RT_Mois.Octobre || mois.Valeur == RT_Mois.Decembre)
            {
                if (h == 5)
                {
                    h = 4;
                }

            }

            try
            {
                // Day counters advance at hour 1 of each day; jour_s cycles 1 to 7.
                if (heure.Valeur % 24 == 1)
                {
                    jour_m++;
                    jour_s++; if (jour_s == 8) { jour_s = 1; }
                }
                // Month rollover is checked on the first weekday at hour 1; m wraps from 13 back
                // to 1.
                if (jour_s == 1 && heure.Valeur == 1)
                {
                    if (m == 1 || m == 2 || m == 4 || m == 6 ||
                        m == 7 || m == 9 || m == 10 || m == 12)
                    {
                        if (h == 4) { h = 0; m += 1; jour_m = 1; jour_s = 1; }
                    }
                    if (h == 5)
                    {
                        h = 0;
                        m += 1; jour_m = 1; jour_s = 1;
                    }
                    h += 1;
                    if (m == 13) { m = 1; h = 1; jour_m = 1; jour_s = 1; }
                }



                // Hourly hot-water draw from the emitter groups; any exception here keeps the
                // previous V_p.
                _Data.V_p = _Data.ballon_ECS_EG.calcul_ECS(this.heure.Valeur, (int)this.jour.Valeur, m, h);

            }
            catch (Exception)
            {
                Console.WriteLine("test");
            }


        }

        public void Initialise()
        {
            // Tank starts at 32 °C before the first hour.
            _Data.T_z_GW = 32;
        }
        public void Termine(object sender, EventArgs e)
        {
        }

        public double B2nd { get; set; }

        public double Theta_ET { get; set; }
    }


}
