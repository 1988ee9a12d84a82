/*
 * Shared base for tertiary typologies that adds two calculations to Typologie_Base, both relying
 * on per-local data. Calcul_Al_Nadeq derives one value per local scenario of a zone from its
 * nominal occupancy, a per-local ratio and the zone area. getPointsForC2 turns the lighting
 * gradation type into a list of named (abscissa, coefficient) points that describe a piecewise
 * curve. Several of those positions come from the subclass's getEiref.
 */
using System.Collections.Generic;
using RE2020.Entree.Ecl;
using Math_CSTB;
using RE2020.Entree.Ein;
using RE2020.Extensions;
using RE2020.Extensions.ECLL.Donnees;

namespace RE2020.Typologie
{
    internal abstract class Typologie_Tertiaire : Typologie_Base
    {
        public Typologie_Tertiaire()
        {
        }

        ~Typologie_Tertiaire()
        {
        }

        public override float[] Calcul_Al_Nadeq(double aAzone, int aNB_Logement, bool aIs_Usage_Custom, float[] aRatloc, RT_Data_Scenario_Zone aRT_Data_Scenario_Zone)
        {
            float[] Al_Nadeq = new float[aRT_Data_Scenario_Zone.Scenario_Local_Collection.Count];
            for (int i = 0; i < aRT_Data_Scenario_Zone.Scenario_Local_Collection.Count; i++)
            {
                // Element i pairs scenario i with aRatloc[i], so aRatloc needs at least as many
                // entries as there are scenarios. For example, N_occ_Nom 0.1, ratio 0.5 and area
                // 200 give 10, computed in double and then narrowed to float.
                Al_Nadeq[i] = (float)(aRT_Data_Scenario_Zone.Scenario_Local_Collection[i].N_occ_Nom * aRatloc[i] * aAzone);
            }
            return Al_Nadeq;
        }

        public override List<COMETH_Point> getPointsForC2(RT_Data_Eclairage aRT_Eclairage)
        {
            double G_point_Y = 0.15;
            List<COMETH_Point> PointsOut = new List<COMETH_Point>();

            // Evaluated before the gradation test, so the subclass lookup must succeed even for g0
            // and g1, which do not use it.
            double Eiref = this.getEiref(aRT_Eclairage);
            double I = 2.0 * Eiref + 0.1;
            if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.g0)
            {
                PointsOut = new List<COMETH_Point>(2);
                PointsOut.Add(new COMETH_Point("A", 0.0, 1.0));
                PointsOut.Add(new COMETH_Point("B", 1.0, 1.0));
            }
            else if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.g1)
            {
                PointsOut = new List<COMETH_Point>(5);
                PointsOut.Add(new COMETH_Point("A", 0.0, 1.0));
                PointsOut.Add(new COMETH_Point("B", 100.0, 1.0));
                PointsOut.Add(new COMETH_Point("G", 700.0, 0.3));
                PointsOut.Add(new COMETH_Point("J", 2800.0, 0.0));
                PointsOut.Add(new COMETH_Point("Jprime", 3000.0, 0.0));
            }
            else if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.g2)
            {
                PointsOut = new List<COMETH_Point>(6);
                PointsOut.Add(new COMETH_Point("A", 0.0, 1.0));
                PointsOut.Add(new COMETH_Point("B", 100.0, 1.0));
                // With Eiref 500 the points are E(500, 0.15), H(1000, 0.15), I(1000.1, 0) and
                // IPrime(2000, 0): a plateau at 0.15, then a near-vertical drop just past twice
                // Eiref.
                PointsOut.Add(new COMETH_Point("E", Eiref, G_point_Y));
                PointsOut.Add(new COMETH_Point("H", 2.0 * Eiref, G_point_Y));
                PointsOut.Add(new COMETH_Point("I", I, 0.0));
                PointsOut.Add(new COMETH_Point("IPrime", 4.0 * Eiref, 0.0));
            }
            else if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.g3)
            {
                PointsOut = new List<COMETH_Point>(4);
                PointsOut.Add(new COMETH_Point("A", 0.0, 1.0));
                PointsOut.Add(new COMETH_Point("C", Eiref, 1.0));
                // The 0.1 offset makes the fall from 1 to 0 almost vertical at Eiref, and FPrime
                // extends the zero level beyond it.
                PointsOut.Add(new COMETH_Point("F", Eiref + 0.1, 0.0));
                PointsOut.Add(new COMETH_Point("FPrime", Eiref + 1.0, 0.0));
            }
            else
            {
                PointsOut = new List<COMETH_Point>();
                PointsOut.Add(new COMETH_Point("A", 0.0, 1.0));
                PointsOut.Add(new COMETH_Point("B", 100.0, 1.0));
                // Any other gradation value lands here. Below 700 the height of D is (6.7 - 7 *
                // Eiref / 1000) / 6; for example, Eiref 300 gives 4.6 / 6 ≈ 0.767.
                if (Eiref < 700.0)
                {
                    PointsOut.Add(new COMETH_Point("D", Eiref, 1.0 / 6.0 * (6.7 - 7.0 * Eiref / 1000.0)));
                    PointsOut.Add(new COMETH_Point("F", Eiref + 0.1, 0.0));
                    PointsOut.Add(new COMETH_Point("FPrime", Eiref + 1.0, 0));
                }
                else
                {
                    PointsOut.Add(new COMETH_Point("G", 700.0, 0.3));
                    // From 700 upward, G(700, 0.3) is inserted before D, whose height is 0.4 -
                    // Eiref / 7000. At exactly 700 both branches give D a height of 0.3, so the
                    // curve does not jump between them.
                    PointsOut.Add(new COMETH_Point("D", Eiref, 0.4 - (Eiref / 7000.0)));
                    PointsOut.Add(new COMETH_Point("F", Eiref + 0.1, 0.0));
                    PointsOut.Add(new COMETH_Point("FPrime", Eiref + 1.0, 0));
                }
            }
            return PointsOut;
        }
    }
}
