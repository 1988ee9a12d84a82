/*
 * Provides the calculations shared by every tertiary typology; each subclass supplies its own
 * coefficient tables and constants. Calcul_Al_Nadeq turns each local's nominal occupancy into an
 * adequate-occupancy value. getPointsForC2 builds a piecewise curve of lighting factors whose
 * breakpoints depend on the dimming mode and on the reference illuminance returned by the
 * subclass's getEiref.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Entree.Ein;
using RT2012.Extensions;
using System.Collections.Generic;
using RT2012.Math_GARTARA;

namespace RT2012.Typologie
{
    /// <summary>Typologie de bâtiment tertiaire</summary>
    abstract class Typologie_Tertiaire : Typologie_Base
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public Typologie_Tertiaire() { }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~Typologie_Tertiaire() { }

        /// <summary>
        /// Calcul du taux d'occupation des locaux non résidentiels
        /// </summary>
        /// <param name="aAzone">Surface de baies vitrées au sud</param>
        /// <param name="aNB_Logement">Nombre de logements pour chaque type de local</param>
        /// <param name="aIs_Usage_Custom">Indique si au moins un local est en usage PERSONNALISE</param>
        /// <param name="aRatloc">Quotas d'occupation des locaux non résidentiels</param>
        /// <param name="aRT_Data_Scenario_Zone">Données d'entrée scénario pour les locaux d'une zone</param>
        public override float[] Calcul_Al_Nadeq(
           double aAzone,
           int aNB_Logement,
           bool aIs_Usage_Custom,
           float[] aRatloc,
           RT_Data_Scenario_Zone aRT_Data_Scenario_Zone)
        {
            // The result has one slot per local scenario. aRatloc must have at least that many
            // entries, and an empty collection yields an empty array.
            float[] tAl_Nadeqloc = new float[aRT_Data_Scenario_Zone.Scenario_Local_Collection.Count];
            for (int i = 0; i < aRT_Data_Scenario_Zone.Scenario_Local_Collection.Count; i++)
            {
                // Multiplies nominal occupancy by the local's ratio and the zone area, then
                // narrows the result to float. Example: 0.1 × 0.5 × 200 gives 10.
                tAl_Nadeqloc[i] = (float)(aRT_Data_Scenario_Zone.Scenario_Local_Collection[i].N_occ_Nom * aRatloc[i] * aAzone);
            }
            return tAl_Nadeqloc;
        }

        /// <summary>
        /// Each branch replaces the list with points in the form (name, abscissa, factor).
        /// Breakpoints 0.1 apart form a near-vertical drop to 0.
        /// </summary>
        override public List<COMETH_Point> getPointsForC2(RT_Data_Eclairage aRT_Eclairage)
        {
            List<COMETH_Point> aPoints = new List<COMETH_Point>();
            // This is a virtual call, so the subclass's table decides where E, H, I, C, F and D
            // fall.
            double aEclairementRef = getEiref(aRT_Eclairage);

            if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel)
            {
                aPoints = new List<COMETH_Point>(2);

                aPoints.Add(new COMETH_Point("A", 0, 1.0));
                aPoints.Add(new COMETH_Point("B", 1, 1.0));
            }
            else if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour)
            {
                aPoints = new List<COMETH_Point>(5);

                aPoints.Add(new COMETH_Point("A", 0, 1.0));
                aPoints.Add(new COMETH_Point("B", 100, 1.0));
                aPoints.Add(new COMETH_Point("G", 700, 0.3));
                aPoints.Add(new COMETH_Point("J", 2800, 0.0));
                aPoints.Add(new COMETH_Point("Jprime", 3000, 0.0));
            }
            else if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.Gradation_automatique_a_eclairement_constant)
            {
                aPoints = new List<COMETH_Point>(6);

                aPoints.Add(new COMETH_Point("A", 0, 1.0));
                aPoints.Add(new COMETH_Point("B", 100, 1.0));
                aPoints.Add(new COMETH_Point("E", aEclairementRef, 0.15));
                aPoints.Add(new COMETH_Point("H", 2 * aEclairementRef, 0.15));
                aPoints.Add(new COMETH_Point("I", 2 * aEclairementRef + 0.1, 0.0));
                aPoints.Add(new COMETH_Point("IPrime", 4 * aEclairementRef, 0.0));
            }
            else if (aRT_Eclairage.Grad_Ecl == E_Grad_Ecl.Allumage_extinction_par_detection_seuil)
            {
                // Threshold detection keeps full output up to the reference illuminance, then
                // drops to 0 just after it.
                aPoints = new List<COMETH_Point>(4);

                aPoints.Add(new COMETH_Point("A", 0, 1.0));
                aPoints.Add(new COMETH_Point("C", aEclairementRef, 1.0));
                aPoints.Add(new COMETH_Point("F", aEclairementRef + 0.1, 0.0));
                aPoints.Add(new COMETH_Point("FPrime", aEclairementRef + 1, 0.0));
            }
            else
            {
                // This is the fallback for every other dimming mode.
                aPoints = new List<COMETH_Point>();

                aPoints.Add(new COMETH_Point("A", 0, 1.0));
                aPoints.Add(new COMETH_Point("B", 100, 1.0));
                if (aEclairementRef < 700)
                {
                    // Example with a reference of 300: D = (6.7 - 2.1) / 6 ≈ 0.767. At 700 this
                    // formula gives 0.3, which matches G in the other branch.
                    aPoints.Add(new COMETH_Point("D", aEclairementRef, (1.0 / 6) * (6.7 - 7.0 * aEclairementRef / 1000)));
                    aPoints.Add(new COMETH_Point("F", aEclairementRef + 0.1, 0.0));
                    aPoints.Add(new COMETH_Point("FPrime", aEclairementRef + 1, 0.0));
                }
                else
                {
                    aPoints.Add(new COMETH_Point("G", 700, 0.3));
                    // Example with a reference of 700: D = 0.4 - 0.1 = 0.3, the same factor as G,
                    // with both points at abscissa 700.
                    aPoints.Add(new COMETH_Point("D", aEclairementRef, 0.4 - aEclairementRef / 7000));
                    aPoints.Add(new COMETH_Point("F", aEclairementRef + 0.1, 0.0));
                    aPoints.Add(new COMETH_Point("FPrime", aEclairementRef + 1, 0.0));
                }
            }
            return aPoints;
        }        
    }
}
