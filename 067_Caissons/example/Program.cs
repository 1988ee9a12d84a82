using System;
using System.Collections.Generic;
using System.Globalization;
using Caissons;

namespace CaissonsExample
{
    /// <summary>
    /// Example run of the unit selection for a small collective building:
    /// CaissonsExample.exe [nbT3] [nbT2] [pressure Pa] [ventilation type]
    /// (default 6 T3 and 4 T2, 120 Pa, HygroB). Prints the building's flows and the candidate units.
    /// </summary>
    class Program
    {
        static int Main(string[] args)
        {
            int nbT3 = args.Length > 0 ? int.Parse(args[0]) : 6;
            int nbT2 = args.Length > 1 ? int.Parse(args[1]) : 4;
            int pression = args.Length > 2 ? int.Parse(args[2]) : 120;
            string typeVentilation = args.Length > 3 ? args[3] : "HygroB";

            var caissons = new CaissonsMain();
            // Dwelling codes: rooms, bathrooms with WC, bathrooms, WCs.
            var logements = new Dictionary<string, int> { { "3011", nbT3 }, { "2011", nbT2 } };

            double qMin = 0, qMax = 0, qMaxNonFoisonne = 0;
            var entrees = new Dictionary<string, int>();
            var regulateurs = new Dictionary<string, int>();
            foreach (var l in logements)
            {
                // Kitchen, bathroom, WC of each dwelling; k = 0.5: half the kitchens at their boosted flow at the same time.
                foreach (int piece in new[] { 0, 1, 2 })
                {
                    InfoBouche bouche = caissons.getInfoBouche((int)TypeFlux.simpleFlux, typeVentilation, l.Key, piece, false, false);
                    double max = 0, min = 0, maxNF = 0;
                    bouche.calcule(0.5, ref max, ref min, ref maxNF);
                    qMax += max * l.Value;
                    qMin += min * l.Value;
                    qMaxNonFoisonne += maxNF * l.Value;
                }
                EntreeAir.ajoutEntreeAir(caissons, (int)TypeFlux.simpleFlux, typeVentilation, l.Key, l.Value, entrees, regulateurs);
            }
            Console.WriteLine(string.Format(CultureInfo.InvariantCulture, "Building: {0} x T3, {1} x T2, {2}; flows {3:0} to {4:0} m3/h (not diversified {5:0}), {6} Pa",
                nbT3, nbT2, typeVentilation, qMin, qMax, qMaxNonFoisonne, pression));
            foreach (var e in entrees)
                Console.WriteLine("  air inlet {0} x {1}", e.Value, e.Key);

            List<CaissonResultat> candidats = caissons.lanceCalculs("11", qMin, qMax, pression, 0, 0, 0, 10, typeVentilation, 0, 0, false, false, false,
                null, "T3", 1, 1, 0, 0, false, "", "", "", "", "", 0, 0, 0, 0, 0, 0);
            Console.WriteLine("{0} candidate unit(s):", candidats.Count);
            foreach (CaissonResultat c in candidats)
            {
                Console.WriteLine(string.Format(CultureInfo.InvariantCulture, "  {0,-10} code {1}  base {2:0} m3/h {3:0.0} W, peak {4:0} m3/h {5:0.0} W, mean {6:0.0} W, {7:0} rpm, variants: {8}",
                    c, c.declinaisons.Count > 0 ? c.declinaisons[0].code : "?", c.debitBaseExtraction, c.puissanceBase, c.debitPointeExtraction, c.puissancePointe,
                    c.puissanceMoy, c.vitesseRotationX, string.Join(", ", c.declinaisons.ConvertAll(d => d.ToString()))));
            }
            return candidats.Count > 0 ? 0 : 1;
        }
    }
}
