/*
 * Declares the read-only data of a mechanical ventilation: its type, T_aux_AN, the identifiers of
 * a climatic well and a hydraulic well, the exchanger efficiency type, and exchanger powers for
 * preheating and precooling. RentaRo_Property attributes attach a title, a unit and bounds, all
 * written as strings.
 */
using RE2020.GARTARADecoration;
using System;

namespace RE2020
{
    /// <summary>
    /// 'EXTENSION RE2020' : Ventilation Mécanique en sortie de la ventilation de calcul TH-BCE
    /// </summary>
    public interface IRT_Data_Ventilation_Mecanique
    {
        int Index { get; }

        string Name { get; }

        RT_Type_Ven_Meca Type_Ventilation_Mecanique { get; }

        double T_aux_AN {  get; }

        int Id_Puits_Climatique {  get; }

        int Id_Puits_Hydraulique {  get; }

        RT_Type_Efficacite_Echangeur Type_eff_echangeur { get; }

        /// <summary>
        /// Min and Value are both "0" kW, so the declared range starts at zero and a negative power
        /// falls outside it.
        /// </summary>
        [RentaRo_Property(
            Title = "Puissance d'échangeur en préchauffage de l'air neuf (à -10°C air, 10°C eau et débits nominaux)",
            Unit = "kW",
            Min = "0",
            Value = "0"
            )]
        public double Pch{get;}

        /// <summary>
        /// Uses the same bounds as Pch, for the precooling side. Interface members may carry the
        /// public modifier from C# 8 onward.
        /// </summary>
        [RentaRo_Property(
            Title = "Puissance d'échangeur en prérefroidissement de l'air neuf (à 30°C air, 10°C eau et débits nominaux)",
            Unit = "kW",
            Min = "0",
            Value = "0"
            )]
        public double Pfr {  get; }

        /// <summary>
        /// Synchronisation surventilation d'été et passage dans le puits
        /// </summary>
        [RentaRo_Property(
        Title = "Synchronisation entre passage dans le puits climatique et surventilation d'été",
        Min = "0",
        Max = "1",
        Value = "0")]
        public RT_Type_Surventilation_Puits Synchro_Surventil_Puits { get; }
    }
}
