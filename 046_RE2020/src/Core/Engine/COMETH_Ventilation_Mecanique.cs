/*
 * Declares the shared contract of mechanical ventilation models and the one routine they share.
 * Dispatch_Conso splits the unit's extract and supply auxiliary consumption across its specific
 * ventilation elements in proportion to each element's volume flow. Subclasses supply the element
 * lists and Get_Conso, and the totals used in the split are kept in Qv_Repris_Total and
 * Qv_Souffle_Total. A typed collection class holds these models.
 */
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    internal abstract class COMETH_Ventilation_Mecanique : COMETH_Base_Ventilation_Mecanique, IMoteur_Ventilation_Mecanique, IMoteur_Element_Systeme_Connecte_Espace_Tampon

    {

        #region Protected members


        protected double gl;
        protected int m_Id_Et;
        protected float[] m_Ivent;

        protected int m_Aut_Eff_Ch;
        protected int m_Aut_Eff_Fr;
        #endregion Protected members
        public abstract List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection { get; set; }
        public abstract List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection { get; set; }
        public abstract Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso();
        public abstract NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }

        public abstract int Id_Et { get; set; }

        public abstract float[] Ivent { get; set; }

        public abstract double H_vent { get; set; }
        public abstract double T_Extrait { get; }
        public abstract double Qm_Air_Extrait { get; }
        public abstract double T_air_int_moy { get; }
        public abstract double T_melange { get; }

        public abstract int Aut_Ch { get; }
        public abstract int Aut_Fr { get; }
        public abstract double Q_Chaud { get; }
        public abstract double Q_Froid { get; }
        public abstract double Q_Chaud_Antigel { get; }
        public abstract double Q_Chaud_Humidificateur { get; }
        public abstract double Q_Chaud_Prechaud { get; }
        public abstract void Init();
        public abstract void Run();
        public abstract void Run_PartieII_Init();
        public abstract void Run_PartieII_Run();

        public abstract double B2nd { get; set; }

        protected
        COMETH_Ventilation_Mecanique(COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique) : base(aData_Sortie_Ventilation_Mecanique)
        {
        }

        public abstract double Q_recup_echangeur_ventil_recalc_annuel { get; set; }
        public abstract double Cef_ven_souf_recalc_annuel { get; set; }

        public void Dispatch_Conso()
        {
            // Calcul des consommations specifiques
            foreach (IMoteur_Ventil_Specifique_Repris aVent in Ventil_Specifique_Repris_Collection)
            {
                // Shares are reset for every element before being added below with +=, so each
                // call replaces the previous split instead of piling onto it.
                aVent.C_vent_Qv = 0;
            }

            foreach (IMoteur_Ventil_Specifique_Souffle aVent in Ventil_Specifique_Soufflage_Collection)
            {
                aVent.C_vent_Qv = 0;
            }
            // The returned dictionary must contain both Aux_Ven_Repris and Aux_Ven_Souffle, or the
            // indexer below throws KeyNotFoundException.
            var ConsoPostes = Get_Conso();
            Qv_Repris_Total = 0;
            foreach (IMoteur_Ventil_Specifique_Repris aRep in Ventil_Specifique_Repris_Collection)
            {
                Qv_Repris_Total += aRep.Qv_rep;
            }
            // A zero total is replaced by 1 only to avoid dividing by zero; when every Qv_rep is
            // zero, each share then comes out as zero.
            if (Qv_Repris_Total == 0)
            {
                Qv_Repris_Total = 1;
            }

            foreach (IMoteur_Ventil_Specifique_Repris aRep in Ventil_Specifique_Repris_Collection)
            {
                // Proportional share: with 30 to split and flows of 100 and 200, the elements get
                // 30 × 100 / 300 = 10 and 30 × 200 / 300 = 20.
                aRep.C_vent_Qv += ConsoPostes[RT_Poste_Conso_Ventil.Aux_Ven_Repris] * aRep.Qv_rep / Qv_Repris_Total;
            }

            Qv_Souffle_Total = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle aSouf in Ventil_Specifique_Soufflage_Collection)
            {
                Qv_Souffle_Total += aSouf.Qv_souf;
            }
            // Same guard and proportional split as on the extract side, using Qv_souf and
            // Aux_Ven_Souffle.
            if (Qv_Souffle_Total == 0)
            {
                Qv_Souffle_Total = 1;
            }
            foreach (IMoteur_Ventil_Specifique_Souffle aSouf in Ventil_Specifique_Soufflage_Collection)
            {
                aSouf.C_vent_Qv += ConsoPostes[RT_Poste_Conso_Ventil.Aux_Ven_Souffle] * aSouf.Qv_souf / Qv_Souffle_Total;
            }
        }
        /// <summary>
        /// Holds the totals from the last Dispatch_Conso call, or 1 where the flows summed to zero.
        /// </summary>
        protected double Qv_Repris_Total { get; set; }
        protected double Qv_Souffle_Total { get; set; }
    }
    /// <summary>
    /// Empty subclass that gives the base collection a concrete type for mechanical ventilation
    /// models.
    /// </summary>
    internal class COMETH_Ventilation_Mecanique_Collection : COMETH_Collection_Base<IMoteur_Ventilation_Mecanique>
    {
        public COMETH_Ventilation_Mecanique_Collection()
        {
        }
    }
}
