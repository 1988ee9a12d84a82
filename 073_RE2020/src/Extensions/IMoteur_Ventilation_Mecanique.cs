/*
 * Describes a mechanical ventilation unit tied to an EspaceTampon element. It holds read-only
 * lists of Repris and Souffle items, a settable NORBEMEX_Data_Ventilation_Mecanique and Ivent, and
 * read-only temperatures and Q results. Run, Init, Run_PartieII_Init and Run_PartieII_Run all
 * return nothing, so results are read from the properties afterwards.
 */
using RE2020.Extensions.Enums;
using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.PlugOut;
using System;
using System.Collections.Generic;

namespace RE2020.Extensions
{
    public interface IMoteur_Ventilation_Mecanique : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }
        
        /// <summary>
        /// These list properties have no setter, yet List&lt;T&gt; is mutable, so items can still
        /// be added or removed through them.
        /// </summary>
        List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection { get; }
        List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection { get; }

        int Id_Et { get; }

        int[] Ivent { get; set; }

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

        double Q_Chaud { get; }

        double Q_Froid { get; }

        double Q_Chaud_Antigel { get; }

        double Q_Chaud_Humidificateur { get; }

        double Q_Chaud_Prechaud { get; }

        void Run();

        void Init();

        void Run_PartieII_Init();

        void Run_PartieII_Run();
        
    }
}
