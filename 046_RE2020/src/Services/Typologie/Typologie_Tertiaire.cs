/*
 * Shared behaviour for tertiary typologies on top of Typologie_Base: a per-room occupancy
 * calculation and the breakpoints of the C2 lighting curve. getPointsForC2 calls the overridable
 * getEiref, so several breakpoints move with the reference value each subclass supplies.
 * Everything else in the curve depends only on the graduation mode.
 */
using RE2020.Math_GARTARA;
using System.Collections.Generic;

namespace RE2020.Services.Typologie
{
    abstract class Typologie_Tertiaire : Typologie_Base
    {
        public Typologie_Tertiaire() : base()
        { }
        ~Typologie_Tertiaire() { }
        /// <summary>
        /// Builds one value per scenario room as N_occ_Nom × aRatloc[i] × aAzone, narrowed to
        /// float. aRatloc needs at least as many entries as the room collection, or the loop
        /// throws. Example: N_occ_Nom 0.1, ratio 0.5 and aAzone 1000 give 50. An empty collection
        /// returns an empty array.
        /// </summary>
        public override float[] Calcul_Al_Nadeq(double aAzone, int aNB_Logement, int aIs_Usage_Custom, float[] aRatloc, RT_Data_Scenario_Zone aRT_Data_Scenario_Zone)
        {
            float[] outVal = new float[aRT_Data_Scenario_Zone.Scenario_Local_Collection.Count];
            for (int LoopIndex = 0; LoopIndex < aRT_Data_Scenario_Zone.Scenario_Local_Collection.Count; ++LoopIndex)
            {
                outVal[LoopIndex] = (float)(aRT_Data_Scenario_Zone.Scenario_Local_Collection[LoopIndex].N_occ_Nom * aRatloc[LoopIndex] * aAzone);
            }
            return outVal;
        }

        /// <summary>
        /// Returns labelled points, each with two numbers, that trace the C2 curve for the room's
        /// graduation mode. EIref is read once through the subclass's getEiref, and alpha is the
        /// plateau height used in the constant-illuminance case.
        /// </summary>
        public override List<COMETH_Point> getPointsForC2(RT_Data_Eclairage aRT_Eclairage)
        {
            double alpha = 0.15;

            List<COMETH_Point> out_pointsForC2 = new List<COMETH_Point>();
            double valEIref = getEiref(aRT_Eclairage);
            double valJQRE = 2 * valEIref + 0.1;

            // With no control and no manual switch, the curve is flat at 1 from 0 to 1.
            if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel)
            {
                out_pointsForC2 = new List<COMETH_Point>(2);
                out_pointsForC2.Add(new COMETH_Point("A", 0, 1));
                out_pointsForC2.Add(new COMETH_Point("B", 1, 1));
            }
            else if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour)
            {
                out_pointsForC2 = new List<COMETH_Point>(5);
                out_pointsForC2.Add(new COMETH_Point("A", 0, 1));
                out_pointsForC2.Add(new COMETH_Point("B", 100, 1));
                out_pointsForC2.Add(new COMETH_Point("G", 700, 0.3));
                out_pointsForC2.Add(new COMETH_Point("J", 2800, 0));
                out_pointsForC2.Add(new COMETH_Point("Jprime", 3000, 0));
            }
            else if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.Gradation_automatique_a_eclairement_constant)
            {
                // Constant-illuminance graduation: holds 1 up to 100, reaches 0.15 at EIref and
                // stays there until 2 × EIref, then drops to 0 and ends at 4 × EIref.
                out_pointsForC2 = new List<COMETH_Point>(6);
                out_pointsForC2.Add(new COMETH_Point("A", 0, 1));
                out_pointsForC2.Add(new COMETH_Point("B", 100, 1));
                out_pointsForC2.Add(new COMETH_Point("E", valEIref, alpha));
                out_pointsForC2.Add(new COMETH_Point("H", 2 * valEIref, alpha));
                out_pointsForC2.Add(new COMETH_Point("I", valJQRE, 0));
                out_pointsForC2.Add(new COMETH_Point("IPrime", 4 * valEIref, 0));
            }
            else if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.Allumage_extinction_par_detection_seuil)
            {
                // Threshold detection: stays at 1 until EIref, then steps to 0 within 0.1 and ends
                // 1 past EIref.
                out_pointsForC2 = new List<COMETH_Point>(4);
                out_pointsForC2.Add(new COMETH_Point("A", 0, 1));
                out_pointsForC2.Add(new COMETH_Point("C", valEIref, 1));
                out_pointsForC2.Add(new COMETH_Point("F", valEIref + 0.1, 0));
                out_pointsForC2.Add(new COMETH_Point("FPrime", valEIref + 1, 0));
            }
            else
            {
                // For the remaining modes, the height of point D comes from EIref. Below 700 it is
                // 1/6 × (6.7 − 7 × EIref / 1000), so EIref 300 gives 4.6 / 6 ≈ 0.767. From 700
                // upward, a fixed point G (700, 0.3) is inserted first and D uses 0.4 − EIref /
                // 7000. Both formulas give 0.3 at 700, so the two branches meet.
                out_pointsForC2 = new List<COMETH_Point>();
                out_pointsForC2.Add(new COMETH_Point("A", 0, 1));
                out_pointsForC2.Add(new COMETH_Point("B", 100, 1));
                if (valEIref < 700)
                {
                    out_pointsForC2.Add(new COMETH_Point("D", valEIref, 1.0 / 6.0 * (6.7 - 7 * valEIref / 1000)));
                    out_pointsForC2.Add(new COMETH_Point("F", valEIref + 0.1, 0));
                    out_pointsForC2.Add(new COMETH_Point("FPrime", valEIref + 1, 0));
                }
                else
                {
                    out_pointsForC2.Add(new COMETH_Point("G", 700, 0.3));
                    out_pointsForC2.Add(new COMETH_Point("D", valEIref, 0.4 - valEIref / 7000));
                    out_pointsForC2.Add(new COMETH_Point("F", valEIref + 0.1, 0));
                    out_pointsForC2.Add(new COMETH_Point("FPrime", valEIref + 1, 0));
                }
            }

            return out_pointsForC2;
        }
    }
}
