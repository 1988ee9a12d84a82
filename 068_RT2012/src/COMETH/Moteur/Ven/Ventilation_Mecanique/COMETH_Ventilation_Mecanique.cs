/*
 * Abstract base for mechanical ventilation units that own a list of extract vents and a list of
 * supply vents. Subclasses supply the lists, Run, Init and Get_Conso. Dispatch_Conso then shares
 * the unit's consumption among the vents in proportion to each vent's volumetric flow.
 */
using System.Collections.Generic;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    /// <summary>
    /// Classe correspondant à la ventilation mécanique. Et qui est dérivée en versions spécialisées.
    /// </summary>
    public abstract class COMETH_Ventilation_Mecanique : COMETH_Base_Ventilation_Mecanique, IMoteur_Ventilation_Mecanique, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region Members

        /// COEFFICIENT b POUR LA DETERMINATION DE LA CONSOMMATION
        protected double m_b;

        /// NUMERO DU BOITIER
        protected int m_Id_Et;

        /// NUMERO DES BOUCHES DE L'IMMEUBLE
        protected int[] m_Ivent;

        /// RAPPEL DE L'AUTORISATION CHAUD
        protected int m_Aut_Ch;

        /// RAPPEL DE L'AUTORISATION FROID
        protected int m_Aut_Fr;

        #endregion
        #region Methods

        /// <summary>
        /// The returned dictionary must contain both Aux_Ven_Repris and Aux_Ven_Souffle, because
        /// Dispatch_Conso reads both keys without checking and would throw KeyNotFoundException.
        /// </summary>
        public abstract Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso();

        #region Méthodes publiques
        /// <summary>
        /// Splits the extract consumption by Qv_rep and the supply consumption by Qv_souf. For
        /// example, an extract consumption of 30 with two extract vents at 100 and 200 gives 10 and
        /// 20.
        /// </summary>
        public void Dispatch_Conso()
        {
            // Resets every vent's share before adding, since the shares are built with +=; without
            // the reset, repeated calls would pile up.
            foreach (IMoteur_Ventil_Specifique_Repris aVent_Repris in Ventil_Specifique_Repris_Collection)
            {
                aVent_Repris.C_vent_Qv = 0;
            }

            foreach (IMoteur_Ventil_Specifique_Souffle aVent_Souffle in Ventil_Specifique_Soufflage_Collection)
            {
                aVent_Souffle.C_vent_Qv = 0;
            }

            Dictionary<RT_Poste_Conso_Ventil, double> aDict_C_vent_Spec = Get_Conso();

            Qv_Repris_Total = 0;
            foreach (IMoteur_Ventil_Specifique_Repris aVent_Repris in Ventil_Specifique_Repris_Collection)
            {
                Qv_Repris_Total += aVent_Repris.Qv_rep;
            }
            // A zero total is replaced by 1 to avoid dividing by zero; when every flow is zero,
            // each share then comes out as 0.
            if (Qv_Repris_Total == 0) Qv_Repris_Total = 1;

            foreach (IMoteur_Ventil_Specifique_Repris aVent_Repris in Ventil_Specifique_Repris_Collection)
            {
                aVent_Repris.C_vent_Qv += aDict_C_vent_Spec[RT_Poste_Conso_Ventil.Aux_Ven_Repris] * aVent_Repris.Qv_rep / Qv_Repris_Total;
            }

            Qv_Souffle_Total = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle aVent_Souffle in Ventil_Specifique_Soufflage_Collection)
            {
                Qv_Souffle_Total += aVent_Souffle.Qv_souf;
            }
            // Same rule for supply vents: a total of 0 becomes 1, so each share is Qv_souf times
            // the supply consumption.
            if (Qv_Souffle_Total == 0) Qv_Souffle_Total = 1;

            foreach (IMoteur_Ventil_Specifique_Souffle aVent_Souffle in Ventil_Specifique_Soufflage_Collection)
            {
                aVent_Souffle.C_vent_Qv += aDict_C_vent_Spec[RT_Poste_Conso_Ventil.Aux_Ven_Souffle] * aVent_Souffle.Qv_souf / Qv_Souffle_Total;
            }
        }
        #endregion

        #region IMoteur_Ventilation_Mecanique
        public abstract List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection { get; set; }
        
        public abstract List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection { get; set; }
        #endregion
        /// <summary>
        /// Débits totaux utilisés dans la conso
        /// </summary>
        protected double Qv_Repris_Total
        {
            get;
            set;
        }
        protected double Qv_Souffle_Total
        {
            get;
            set;
        }

        #endregion

        #region Interfaces
        #region IMoteur_Element_Connecte_Espace_Tampon

        public abstract NORBEMEX_Data_Ventilation_Mecanique  Data { get; set; }

        public abstract int Id_Et { get; set; }

        public abstract double H_vent { get; }
        public abstract double T_Extrait { get; }
        public abstract double Qm_Air_Extrait { get; }
        #endregion
        public abstract int[] Ivent { get; set; }

        public abstract double T_air_int_moy { get; }

        public abstract double T_melange { get;  }

        public abstract int Aut_Ch { get;  }

        public abstract int Aut_Fr { get; }

        public abstract double Q_Chaud { get; }

        public abstract double Q_Froid { get; }

        public abstract double Q_Chaud_Antigel { get; }

        public abstract double Q_Chaud_Humidificateur { get; }

        public abstract double Q_Chaud_Prechaud { get; }
        #endregion
        #region IMoteur_Move

        public abstract void Run();
        public abstract void Init();
        #endregion
        public abstract double B2nd { get; set; }
        #region Constructors
        /// <summary>
        /// Passes the output data to the base class; the vent lists are created by the derived
        /// class.
        /// </summary>
        protected COMETH_Ventilation_Mecanique(COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique)
            : base(aData_Sortie_Ventilation_Mecanique)
        { }
    }
    #endregion
}
