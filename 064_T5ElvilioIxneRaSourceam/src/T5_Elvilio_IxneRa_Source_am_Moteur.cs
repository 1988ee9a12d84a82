/*
 * MEF-exported engine for an upstream air source, linked to the data class through the DataType
 * metadata. Most properties return constants or values read from that data object. Each hour,
 * Init_OnNewHour zeroes the heating and hot-water accumulators, keeps last hour's heating reject
 * value, copies state from the connected extraction ventilation, and republishes three of those
 * values through its public setters. The constructor binds the maximum-power delegate to a private
 * method that returns a fixed figure. Data and VMC_DF_SF_Extraction must be assigned before the
 * properties that read them or the hourly step are used, or a NullReferenceException follows.
 */
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;

namespace T5_Elvilio_IxneRa_Source_am
{
    /// <summary>
    /// Description du composant T5_Elvilio_IxneRa_Source_am
    /// </summary>

    [Export(typeof(IMoteur_Source_Amont_Extension))]
    [ExportMetadata("DataType", "T5_Elvilio_IxneRa_Source_am.T5_Elvilio_IxneRa_Source_am_Data")]
    public class T5_Elvilio_IxneRa_Source_am_Moteur : IMoteur_Source_Amont_Extension
    {
        /// <summary>
        /// Public field that the Data setter fills; Index, Id_DF_SF_Extraction, Id_Fl_Amont and
        /// both source-type properties dereference it, so it must be set first.
        /// </summary>
        public T5_Elvilio_IxneRa_Source_am_Data _Data;

        /// <summary>
        /// Assigned once in the constructor from Mon_Calcul_Puissance_Fournie_Maximale; the
        /// property below exposes it without a setter.
        /// </summary>
        internal RT2012.Extensions.D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;
        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale
        {
            get { return m_Calcul_Puissance_Fournie_Maximale; }
        }

        /// <summary>
        /// The setter casts to the concrete data class, so assigning any other
        /// NORBEMEX_Data_Source_Amont implementation throws InvalidCastException.
        /// </summary>
        public NORBEMEX_Data_Source_Amont Data { get { return this._Data; } set { this._Data = (T5_Elvilio_IxneRa_Source_am_Data)value; } }

        public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }

        public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction { get; set; }

        public Int32 Index { get { return this._Data.Index; } }

        public Double Theta_ET { get; set; }

        public Double B2nd { get; set; }

        /// <summary>
        /// Constant zero, not derived from any input.
        /// </summary>
        public Double Theta_Amont_Gnr { get { return 0; } }

        public Double Theta_be { get { return 0; } }

        public Int32 Id_Et { get { return 0; } }

        /// <summary>
        /// Passes through the data's ventilation index, whose declared range starts at 1.
        /// </summary>
        public Int32 Id_DF_SF_Extraction { get { return this._Data.Id_SF_Extraction; } }


        /// <summary>
        /// This maps the fluid to the engine's integer code: Eau 1, Air 2,
        /// Sol 3, anything else 0. The data getter always returns Air, so this
        /// always yields 2.
        /// </summary>
        public Int32 Id_Fl_Amont {
            get
            {
                if (this._Data.Id_Fl_Amont == RT_Type_Fluide.Eau)
                {
                    return 1;
                }

                if (this._Data.Id_Fl_Amont == RT_Type_Fluide.Air)
                {
                    return 2;
                }

                if (this._Data.Id_Fl_Amont == RT_Type_Fluide.Sol)
                {
                    return 3;
                }

                // si on a aucune cas connu, mettre 0
                return 0;
            }
        }

        /// <summary>
        /// Always Sans_objet, because the data getter ignores its backing field.
        /// </summary>
        public RT_Source_Amont_Eau Idamont_Eau_Type { get { return this._Data.Source_Amont_Eau; } }

        /// <summary>
        /// Always Air_Extrait, for the same reason.
        /// </summary>
        public RT_Types_Source_Amont_Air Idamont_Air_Type { get { return this._Data.Source_Amont_Air; } }

        /// <summary>
        /// Overwritten each hour with the negated extract air mass flow, e.g. 0.5 from the
        /// ventilation becomes -0.5 here.
        /// </summary>
        public Double Pvent_Gaine { get; set; }

        public Double Qv_nom_tour { get { return 0; } }

        public Double Theta_Es_Tour_Consigne { get { return 0; } }

        /// <summary>
        /// Overwritten each hour with the ventilation's mean indoor air temperature.
        /// </summary>
        public Double Pvent_Tour { get; set; }

        /// <summary>
        /// Overwritten each hour with W_Int of the first reclaimed-ventilation entry.
        /// </summary>
        public Double Ppompes_Tour { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<Double> Text { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Wesite)]
        public ISortieMoteur<Double> Wext { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<Int32> Heure_legal { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<Int32> NumJour { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> NumJour_sem { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<Int32> Pastemps { get; set; }

        public void Initialise()
        {
        }

        public void Termine(Object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Called at each new hour: resets per-hour accumulators, then samples the ventilation.
        /// </summary>
        public void Init_OnNewHour(Object sender, EventArgs e)
        {
            m_Pmax_ch = 0;
            m_Q_cons_ch = 0;
            m_Q_fou_ch = 0;
            m_Qrest_ch = 0;
            m_Taux_Charge_ch = 0;
            m_Theta_amb_ch = 0;
            m_Theta_amont_ch = 0;
            m_Waux_Am_ch = 0;
            m_Waux_Pro_ch = 0;
            // Must run before the next line; reversing them would make the previous-hour value
            // always zero.
            m_Phi_rejet_ch_hmoins1 = m_Phi_rejet_ch;
            m_Phi_rejet_ch = 0;

            m_Pmax_ecs = 0;
            m_Q_cons_ecs = 0;
            m_Q_fou_ecs = 0;
            m_Qrest_ecs = 0;
            m_Taux_Charge_ecs = 0;
            m_Theta_amb_ecs = 0;
            m_Theta_amont_ecs = 0;
            m_Waux_Am_ecs = 0;
            m_Waux_Pro_ecs = 0;
            m_Phi_rejet_ecs = 0;

            // Reads from the connected ventilation, so VMC_DF_SF_Extraction must be assigned or
            // this throws.
            m_Aut_Ch = VMC_DF_SF_Extraction.Aut_Ch;
            m_Id_Et = VMC_DF_SF_Extraction.Id_Et;
            m_Index = VMC_DF_SF_Extraction.Index;
            m_Q_Chaud = VMC_DF_SF_Extraction.Q_Chaud;
            m_Qm_Air_Extrait = VMC_DF_SF_Extraction.Qm_Air_Extrait;
            m_T_air_int_moy = VMC_DF_SF_Extraction.T_air_int_moy;
            m_T_Extrait = VMC_DF_SF_Extraction.T_Extrait;
 

            // Uses only entry 0; an empty collection makes this throw ArgumentOutOfRangeException.
            m_W_Int = VMC_DF_SF_Extraction.Ventil_Specifique_Repris_Collection[0].W_Int;
            Pvent_Gaine = -m_Qm_Air_Extrait;
            Pvent_Tour = m_T_air_int_moy;
            Ppompes_Tour = m_W_Int;
        }

        /// <summary>
        /// Hourly snapshot of the extraction ventilation, replaced at every call to Init_OnNewHour.
        /// </summary>
        private Int32 m_Aut_Ch = 0;
        private Int32 m_Id_Et = 0;
        private Int32 m_Index = 0;
        private Double m_Q_Chaud = 0;
        private Double m_Qm_Air_Extrait = 0;
        private Double m_T_air_int_moy = 0;
        private Double m_T_Extrait = 0;
        private Double m_W_Int = 0;

        // appoint
        public RT_Types_Fonctionnements_Generateur m_Id_Fou_Gen_ch;
        /// <summary>
        /// Heating-side per-hour values, all zeroed at each new hour.
        /// </summary>
        private Double m_Pmax_ch = 0;
        private Double m_Q_cons_ch = 0;
        private Double m_Q_fou_ch = 0;
        private Double m_Qrest_ch = 0;
        private Double m_Taux_Charge_ch = 0;
        private Double m_Theta_amb_ch = 0;
        private Double m_Theta_amont_ch = 0;
        private Double m_Waux_Am_ch = 0;
        private Double m_Waux_Pro_ch = 0;
        private Double m_Phi_rejet_ch = 0;
        /// <summary>
        /// Holds the heating reject value from the hour before the latest reset.
        /// </summary>
        private Double m_Phi_rejet_ch_hmoins1 = 0;

        public Int32 nb_cumul = 0;
       

        public RT_Types_Fonctionnements_Generateur m_Id_Fou_Gen_ecs;
        /// <summary>
        /// Hot-water counterparts of the heating fields; unlike heating, no previous-hour reject
        /// value is kept.
        /// </summary>
        private Double m_Pmax_ecs = 0;
        private Double m_Q_cons_ecs = 0;
        private Double m_Q_fou_ecs = 0;
        private Double m_Qrest_ecs = 0;
        private Double m_Taux_Charge_ecs = 0;
        private Double m_Theta_amb_ecs = 0;
        private Double m_Theta_amont_ecs = 0;
        private Double m_Waux_Am_ecs = 0;
        private Double m_Waux_Pro_ecs = 0;
        private Double m_Phi_rejet_ecs = 0;

        /// <summary>
        /// Not reset by Init_OnNewHour, so it keeps whatever value it last received.
        /// </summary>
        private Double m_Phi_rejet = 0;

        // Fonctions définies par l'utilisateur

        public void Run_Conso_Aux(Int32 aAut_gen_ch, Int32 aAut_gen_fr, Int32 aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid)
        {
        }

        public void Run_Temp_Amont()
        {
        }

        /// <summary>
        /// Ignores Rdim, the COP ratio and the mode, and always returns 1,000,000.
        /// </summary>
        private Double Mon_Calcul_Puissance_Fournie_Maximale(Double Rdim, Double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage)
        {
            return 1000 * 1000; // Note : retournez 1 000 000 pour une machine de 1MW.
        }

        public T5_Elvilio_IxneRa_Source_am_Moteur()
        {
            // Starts with an empty list, so the property is never null right after construction.
            this.Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();
            // Method group conversion binds this instance's private method to the delegate.
            this.m_Calcul_Puissance_Fournie_Maximale = Mon_Calcul_Puissance_Fournie_Maximale;
        }

        /// <summary>
        /// The finalizer only clears this object's own references; other holders of the list or
        /// delegate keep theirs.
        /// </summary>
        ~T5_Elvilio_IxneRa_Source_am_Moteur()
        {
            this.Generateurs_Thermodynamiques_connectes = null;
            this.m_Calcul_Puissance_Fournie_Maximale = null;
        }
    }
}
