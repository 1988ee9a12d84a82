#region Using directives

using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using System.Xml.Serialization;
using T5_Eaux_grises;
using T5_ELTEDOR_MYRIADE;

#endregion Using directives

namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// The MEF export and its DataType metadata together let the engine find this source and pair
    /// it with T5_ELTEDOR_MYRIADE_Data; rename either side and the plug-in stops loading.
    /// </summary>
    [Export(typeof(IMoteur_Source_Amont_Extension))] //L'extension doit être connue pour être appelée
    [ExportMetadata("DataType", "T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Data")] //Lie l'extension à sa classe de données 
    internal class T5_ELTEDOR_MYRIADE : IMoteur_Source_Amont_Extension //L'extension doit implémenter l'interface IMoteur_Source_Amont_Extension
    {
        #region Constructor
        public T5_ELTEDOR_MYRIADE()
        {
            // The engine reads maximum available power through this delegate, so it has to exist
            // before the first query, even before Data is set.
            m_Calcul_Puissance_Fournie_Maximale = new D_Calcul_Puissance_Fournie_Maximale(Calcul_Puissance_Fournie_Maximale_Infinie);
            // Sized for tank zones 0 to 5, matching the indexes used on Vz and thetabz.
            theta_PAC = new double[6];
            gestion = new gestion_regulation();
        }
        #endregion

        #region Public Variables

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public static ISortieMoteur<double> Theta_ext { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public static ISortieMoteur<double> theta_cw { get; set; }


        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public static ISortieMoteur<Int32> h_leg { get; set; }

        /// <summary>
        /// Both h_leg and heure are bound to legal hour; only the instance property heure is read
        /// in this class.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<Int32> heure { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> mois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> jour { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)]
        public static ISortieMoteur<Int32> jour_annee { get; set; }


        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<Int32> tsimulation { get; set; }

        #endregion Public Variables

        #region Variables Internes

        internal D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;

        private T5_ELTEDOR_MYRIADE_Data _Data;

        private int s;
        private int jour_m;
        private int jour_s;
        /// <summary>
        /// Month counter for the calendar logic in Init_OnNewHour, kept within 1 to 12 and reset to
        /// 1 when it reaches 13.
        /// </summary>
        private int m = 1;

        internal const double Cp_air = 1004;
        /// <summary>
        /// Stays zero until Initialise sets it, so power and flow computed before then come out as
        /// 0 or divide by zero.
        /// </summary>
        internal double Cpv_eau;

        #endregion Variables Internes

        #region Private Functions

        /// <summary>
        /// Maximum power available to generators, taken from the upper tank zones 3 to 5 only. Each
        /// zone adds Vz*(thetabz+Delta_Theta_Evap_Ch), clamped at zero, and the sum is scaled by
        /// Cpv_eau. Rdim, aRatioCop and the operating mode are ignored. Example: Vz=0.2,
        /// thetabz=30, delta=-5 gives 0.2*25=5 for that zone.
        /// </summary>
        double Calcul_Puissance_Fournie_Maximale_Infinie(double Rdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.Chauffage)
        {
            double somme_z = 0;

            for (int z = 3; z < 6; z++)
            {
                somme_z += Math.Max(0, _Data.ballon_sto.Vz[z] * (_Data.ballon_sto.thetabz[z] + _Data.Delta_Theta_Evap_Ch));
            }
            // The outer clamp keeps the engine from ever receiving a negative power.
            return Math.Max(0,Cpv_eau * somme_z); //Pmax = m_debit*chaleur_spe_eau*delta_theta
        }

        #endregion Private Functions

        #region IMoteur_Source_Amont_Extension Membres

        /// <summary>
        /// Attribut permettant de calculer la puissance fournie maximale par la source au générateur
        /// en fonction du fonctionnement du générateur, de la température du mode de calcul infini
        /// </summary>
        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale
        {
            get { return m_Calcul_Puissance_Fournie_Maximale; }
        }

        /// <summary>
        /// Référence sur les objets de données acquise depuis l'interface de paramètres et mise à jour dès que les paramètres sont connus
        /// </summary>
        public NORBEMEX_Data_Source_Amont Data
        {
            get { return _Data; }
            // The cast throws if the engine hands over any other data type, tying this source to
            // its own data class.
            set { _Data = (T5_ELTEDOR_MYRIADE_Data)value; }
        }

        /// <summary>
        /// Référence sur les générateurs thermodynamiques connectés à la source
        /// ayant pour source l'air extrait
        /// </summary>
        public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes
        {
            get;
            set;
        }

        /// <summary>
        /// Identifiant de VMC d'extraction pour lequel les caractéristiques de l'air extrait sont utilisées
        /// </summary>
        public int Id_DF_SF_Extraction
        {
            get
            {
                return _Data.Id_DF_SF_Extraction;
            }
        }

        /// <summary>
        /// Identifiant de l'espace tampon dans lequel sont situés les équipements
        /// pouvant avoir la source Amont
        /// </summary>
        public int Id_Et
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// index du fluide amont connecté à la source (fonctionnant avec le fluide)
        /// </summary>
        public int Id_Fl_Amont
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Type de source amont lorsque celle-ci est sur air
        /// </summary>
        public RT_Types_Source_Amont_Air Idamont_Air_Type
        {
            get
            {
                return _Data.Source_Amont_Air;
            }
        }


        /// <summary>
        /// Type de source amont lorsque celle-ci est sur eau
        /// </summary>
        public RT_Source_Amont_Eau Idamont_Eau_Type
        {
            get
            {
                return _Data.Source_Amont_Eau;
            }
        }

        /// <summary>
        /// Index de la source amont dans le fichier de données
        /// </summary>
        public int Index
        {
            get
            {
                return _Data.Index;
            }
        }

        /// <summary>
        /// Puissance des pompes par tour de hotte lorsque la source amont est une hotte évacuation cuisine 
        /// </summary>
        public double Ppompes_Tour
        {
            get { return 0; }
        }

        /// <summary>
        /// Puissance du ventilateur de Gaine lorsque la source amont est une hotte évacuation cuisine 
        /// </summary>
        public double Pvent_Gaine { get; set; }

        /// <summary>
        /// Puissance du ventilateur de tour lorsque la source amont est une hotte évacuation cuisine 
        /// </summary>
        public double Pvent_Tour { get { return 0; } }

        /// <summary>
        /// Débit nominal à la sortie de la tour lorsque la source amont est une hotte évacuation cuisine 
        /// </summary>
        public double Qv_nom_tour { get { return 0; } }

        internal gestion_regulation gestion { get; set; }


        /// <summary>
        /// Calcul des consommations électriques des équipments associés à la source amont en fonction des données extérieures
        /// </summary>
        public void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid)
        { }
        /// <summary>
        /// Calcul de la température de l'air disponible en fonction des receveurs situés sur la source 
        /// et de leur méthode d'emprunt d'air
        /// </summary>
        public void Run_Temp_Amont()
        {
            // The tank has to be updated for this hour before its zone temperatures are averaged
            // below.
            Run_Ecs_ballon_base_appoint_integre();

            T_amont = 0;
            double sthetabz_h1 = 0;
            double sthetabz = 0;

            // Zone 0 is left out: zones 1 to 5 are averaged, hence the divide by 5.
            for (int z = 1; z < 6; z++)
            {
                sthetabz += _Data.ballon_sto.thetabz[z];
                sthetabz_h1 += _Data.ballon_sto.thetabz_h1[z];
            }
            sthetabz /= 5;
            sthetabz_h1 /= 5;

            // Upstream temperature is the mean of the current and previous-hour averages, which
            // smooths the hour-to-hour jump the generators see.
            T_amont = (sthetabz + sthetabz_h1)/2;

            // assigne la température de l'air disponible aux générateurs thermos connectés  
            foreach (var aGen in Generateurs_Thermodynamiques_connectes)
            {
                aGen.Theta_amont = T_amont;       
            }
        }

        public void Run_Ecs_ballon_base_appoint_integre()
        {
            // The divide by 6 matches the six sub-steps of the loop below, so each pass handles a
            // sixth of the hourly flow.
            double Q_eau_extrait = _Data.ventilation.Q_eau * 1000 / 6;
            double Q_eau_EG = _Data.eaux_grises.Q_eau_EG * 1000 / 6;

            double thetau1;

            int i = 1;

            // Counters and pump energies restart every hour, so each holds only the current hour's
            // total.
            fonc_EG = 0;
            fonc_ventil= 0;
            _Data.eaux_grises.W_pompeEG = 0;
            _Data.ventilation.W_pompeC4 = 0;

            Vp_PAC = 0;
            // Water flow the heat pumps draw from the tank, from rejected heat over (evaporator
            // delta times Cpv_eau). Phi_Rejet is negated, so a negative reject gives a positive
            // flow. A zero Delta_Theta_Evap_Ch or uninitialised Cpv_eau divides by zero.
            for(int k = 0; k < Generateurs_Thermodynamiques_connectes.Count(); k++)
            {
                Vp_PAC += -Generateurs_Thermodynamiques_connectes[k].Phi_Rejet / (_Data.Delta_Theta_Evap_Ch * Cpv_eau);
            }

            // The heat-pump draw is applied once per hour, before the recovery sub-steps.
            gestion.Run_ballon_PAC(_Data.ballon_sto, _Data.ballon_sto.Theta_Max, _Data.Delta_Theta_Evap_Ch, Vp_PAC);

            // Six sub-steps per hour (i runs 1 to 6). Each one re-reads zone 1, which the previous
            // sub-step may have changed.
            while (i < 7)
            {
                thetau1 = _Data.ballon_sto.thetabz[1];

                if (_Data.Is_recup_ventilation == RT_Oui_Non.Oui)
                {
                    _Data.ventilation.conso_pompe(thetau1);
                }
                else
                {
                    // With the recovery turned off, its flag is forced false so the priority check
                    // can never pick it.
                    _Data.ventilation.id_C4 = false;
                }

                if (_Data.eaux_grises.Type_recup_EG != T5_ELTEDOR_MYRIADE_Data.E_type_recup_EG.Aucune)
                {
                    _Data.eaux_grises.conso_pompe(thetau1, _Data.ballon_sto.theta_ambiant, _Data.ventilation.T_extrait);
                }
                else
                {
                    _Data.eaux_grises.id_EG = false;
                }

                // Only one recovery source heats the tank per sub-step, and grey water wins when
                // both are available.
                id_priorite_ventil = gestion_priorite_ventil_EG();

                if (id_priorite_ventil == 1)
                {
                    _Data.ventilation.Run(thetau1);
                    // Ventilation recovery feeds tank zone 3, grey water feeds zone 4; the
                    // trailing argument picks the zone.
                    gestion.Run_ballon_integre(_Data.ballon_sto, Q_eau_extrait, _Data.ventilation.T_5, 3);
                    fonc_ventil += 1;
                }
                else if (id_priorite_ventil == 0)
                {
                    _Data.eaux_grises.Run(_Data.ballon_sto.theta_ambiant, thetau1, Q_eau_EG);
                    gestion.Run_ballon_integre(_Data.ballon_sto, Q_eau_EG, _Data.eaux_grises.T_20, 4);
                    fonc_EG += 1;
                }
                i += 1;
            }
            // Wraps up the tank's integrated iteration once all six sub-steps are done.
            _Data.ballon_sto.iteration_finale_integre(0, 0);
        }

        internal static int id_priorite_ventil;
        internal double[] theta_PAC;
        internal double Vp_PAC;

        /// <summary>
        /// Static, so every instance of this source shares these counters and the priority value.
        /// </summary>
        internal static int fonc_ventil;
        internal static int fonc_EG;

        internal double T_amont;

        /// <summary>
        /// Returns 0 for grey water, 1 for ventilation and 2 for neither; with 2, no recovery runs
        /// in that sub-step.
        /// </summary>
        private int gestion_priorite_ventil_EG()
        {
            if (_Data.eaux_grises.id_EG == true)
            {
                return 0;
            }
            else if (_Data.ventilation.id_C4 == true)
            {
                return 1;
            }
            else
            {
                return 2;
            }
        }

        /// <summary>
        /// Température de l'air à la sortie de la source amont avant le calcul de la température de l'espace tampon
        /// </summary>
        public double Theta_Amont_Gnr
        {
            get { return T_amont; }
        }


        /// <summary>
        /// Température de sortie de l'espace tampon
        /// </summary>
        public double Theta_ET { get; set; }

        /// <summary>
        /// Consigne de température de sortie d'air de la tour lorsque la source amont est une hotte évacuation cuisine 
        /// </summary>
        public double Theta_Es_Tour_Consigne { get { return 0; } }

        /// <summary>
        /// Température du bouclage en aval du ballon lorsque la source amont est une boucle d'eau chaude sanitaire 
        /// </summary>
        public double Theta_be { get { return 0;} }

        /// <summary>
        /// Référence à la VMC DF ou SF d'Extraction connectée à la source amont
        /// </summary>
        public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction { get; set; }

        /// <summary>
        /// Coefficient de débit du circuit secondaire lorsque la source amont est une boucle d'eau chaude sanitaire 
        /// </summary>
        public double B2nd { get; set; }
        #endregion IMoteur_Source_Amont_Extension Membres

        #region Code Généré par le Designer
        
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            _Data.ventilation.T_extrait = VMC_DF_SF_Extraction.T_Extrait;
            // The engine's extracted mass flow is negated here so the ventilation model gets a
            // positive value.
            _Data.ventilation.Qm_extrait = -VMC_DF_SF_Extraction.Qm_Air_Extrait;

            int jh = 0;

            // Hour 1 of the day counts as day start inside this simulation-time window and hour 2
            // outside it, following the weekday each period starts on.
            if(tsimulation.Valeur > 1894 && tsimulation.Valeur < 7030)//2022 toute l'année qui démarre lundi
            {
                jh = 2;
            }
            else//2022 toute l'année démarre Jeudi
            {
                jh = 1;
            }

            // A new day is counted once, at that day-start hour.
            if (heure.Valeur%24 == jh)// Marche -> 1 == parti du Lundi ; 2 == Parti du Jeudi
            {
                jour_m = jour_m + 1;
                jour_s = (int)jour.Valeur;
            }



            // The very first step also counts as a day start, since it may not land on hour jh.
            if (tsimulation.Valeur == 0)//Marche
            {
                jour_m = jour_m + 1;
                jour_s = (int)jour.Valeur;
            }

            // Week and month rollover happen only at the day-start hour of a day whose weekday
            // index is 1.
            if (jour_s == 1 && heure.Valeur == jh)
            {
                // These months roll over after 4 week starts, the others after 5, so the weekly
                // schedule shifts from month to month.
                if (m == 1 || m == 2 || m == 4 || m == 6 || m == 7 || m == 9 || m == 10 || m == 12)
                {
                    if (s == 4)
                    {
                        s = 0;
                        m++;
                        jour_m = 1;
                        jour_s = 1;
                    }
                    // cela incrémente l'écart de planning entre semaine et week end à chaque changement de mois, de sorte que si l'utilisateur modélise 15 mois le 15ieme et le 1er auront le même planning. 
                }
                if (s == 5)
                {
                    s = 0;
                    m++;
                    jour_m = 1;
                    jour_s = 1;
                }
                s++;
                // Once month 13 is reached, the calendar resets to month 1, week 1.
                if (m == 13)
                {
                    m = 1;
                    s = 1;
                    jour_m = 1;
                    jour_s = 1;
                } //cela remets a 0 l'écart de planning a chaque nouvelle année
            }

            // The hourly grey-water volume comes from the hot-water draw-off profile, split into
            // six like the sub-steps.
            _Data.eaux_grises.V_eauxgrises = _Data.eaux_grises.ecs.calcul_ECS(heure.Valeur, (int)jour.Valeur, m, s) / 6;
        
        }
        
        public void puisage_PAC(double P_reel)
        {

        }

        /// <summary>
        /// Méthode permettant de faire les actions nécessaires à l'initialisation de l'extension
        /// Méthode appelée par le moteur à l'initialisation
        /// </summary>      
        public void Initialise()
        {
            // The tank has to be initialised before any hourly step reads its zones.
            _Data.ballon_sto.Initialize();
            if (_Data.Statut_Eff == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Certifiee)
            {
                _Data.ventilation.Eff = _Data.Eff;
            }
            else if (_Data.Statut_Eff == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Justifiee)
            {
                // Justified efficiency counts at 90%. Declared efficiency counts at 80%, capped at
                // 0.5: Eff=0.8 gives min(0.64,0.5)=0.5.
                _Data.ventilation.Eff = _Data.Eff * 0.9;
            }
            else
            {
                _Data.ventilation.Eff = Math.Min(_Data.Eff * 0.8, 0.5);
            }
            _Data.eaux_grises.initialize();
            _Data.eaux_grises.C_trans = _Data.C_trans;
            _Data.eaux_grises.Eff_nom = _Data.Eff_nom;
            if(_Data.Is_recup_eau_de_ville == RT_Oui_Non.Non)
            {
                // A UA of 0 switches off the mains-water heat exchanger without adding another
                // code path.
                _Data.ballon_sto.UA_ech_eaudeville = 0;
            }
            else
            {
                _Data.ballon_sto.UA_ech_eaudeville = _Data.UA_ech_eaudeville;
            }
            // Glycol-water mix and plain water get their own constants. Cpv_eau is per-volume,
            // while Cp_eau (3689 or 4180) is passed to the ventilation and grey-water models.
            if (_Data.Is_eau_glycolee == RT_Oui_Non.Oui)
            {
                Cpv_eau = 1.025;
                _Data.ventilation.Cp_eau = 3689;
                _Data.eaux_grises.Cp_eau = 3689;
            }
            else
            {
                Cpv_eau = 1.163; 
                _Data.ventilation.Cp_eau = 4180; 
                _Data.eaux_grises.Cp_eau = 4180;
            }
        }

        /// <summary>
        /// Méthode permettant de faire les actions nécessaires à la fin de l'extension au pas de temps de simulation
        /// Méthode appelée par le moteur la fin de la simulation
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Termine(object sender, EventArgs e)
        {

        }
        #endregion
    }
}
