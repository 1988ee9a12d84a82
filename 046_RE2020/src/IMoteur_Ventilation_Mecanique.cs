/*
 * Contract for a mechanical ventilation system connected to an espace tampon; IMoteur_Source_Amont
 * can reference one as VMC_DF_SF_Extraction. It owns the lists of repris and soufflage specific
 * flows. It exposes the extracted air temperature and mass flow, T_melange, the Aut_Ch and Aut_Fr
 * flags, Q_Chaud and Q_Froid, and three separate Q_Chaud components. Its cycle has Init and Run,
 * plus a second part split into Run_PartieII_Init and Run_PartieII_Run.
 */
using System.Collections.Generic;

namespace RE2020
{
    public interface IMoteur_Ventilation_Mecanique : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }

        /// <summary>
        /// Both lists are get-only, so callers add or remove flows in the existing list instead of
        /// replacing it.
        /// </summary>
        List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection { get; }
        List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection { get; }

        int Id_Et { get; }
        float[] Ivent { get; set; }
        /// <summary>
        /// The only settable doubles here, so these two annual values can be written from outside
        /// the system.
        /// </summary>
        double Q_recup_echangeur_ventil_recalc_annuel { get; set; }
        double Cef_ven_souf_recalc_annuel { get; set; }
        double H_vent { get; }
        double T_Extrait { get; }
        double Qm_Air_Extrait { get; }
        int Index { get; }

        double T_air_int_moy { get; }
        double T_melange { get; }
        int Aut_Ch { get; }
        int Aut_Fr { get; }
        /// <summary>
        /// Besoin Chauffage (apres regroupement occupé/inocc)
        /// </summary>
        double Q_Chaud { get; }
        /// <summary>
        /// Besoin Fait Frais (apres regroupement occupé/inocc)
        /// </summary>
        double Q_Froid { get; }
        double Q_Chaud_Antigel  { get; }
        double Q_Chaud_Humidificateur  { get; }
        double Q_Chaud_Prechaud  { get; }

        void Run();
        void Init();
        void Run_PartieII_Init();
        void Run_PartieII_Run();
    }
}
