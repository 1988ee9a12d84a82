/*
 * Holds one row of reference data for a dwelling type: one string entry per room slot, three
 * numeric values, and per-room-type counts derived from a description string. The constructor
 * stores every argument as given and then parses the description, so a description that is not
 * recognised makes construction throw. IsLogementValid checks a Logement against this row by
 * comparing its type and room counts with which room entries are non-empty. A second small class
 * pairs a code with two QvRep values.
 */
using System;
using DalsaTia.Models.Data;
using SoltaRix;

namespace DalsaTia.Services.Data
{
    /// <summary>
    /// Modèle de données pour le module HygrogeniusAtecModel
    /// </summary>

    public class HygrogeniusAtecModel
    {
        public HygrogeniusAtecModel(TypeLogement typeLogement,
                                string description,
                                string cuisine,
                                string sdb,
                                string sdbSecondaire,
                                string sdbWc,
                                string sdbWcSecondaire,
                                string wc,
                                string sde,
                                string sdbSup,
                                string sdbWcSup,
                                string wcSup,
                                string sdeSup,
                                double cdep,
                                double qvRep,
                                double smea)
        {
            TypeLogement = typeLogement;
            Description = description;
            Cuisine=cuisine;
            Sdb = sdb;
            SdbSecondaire = sdbSecondaire;
            SdbWc = sdbWc;
            SdbWcSecondaire = sdbWcSecondaire;
            Wc = wc;
            Sde = sde;
            SdbSup = sdbSup;
            SdbWcSup = sdbWcSup;
            WcSup = wcSup;
            SdeSup = sdeSup;
            Cdep= cdep;
            QvRep = qvRep;
            Smea = smea;

            // This runs last because it reads the Description property set above; counts that the
            // matched case does not set stay at 0.
            ParseDescription(Description);
        }

        public TypeLogement TypeLogement { get; set; }
        /// <summary>
        /// These four counts come only from ParseDescription at construction, so assigning
        /// Description later does not update them.
        /// </summary>
        public int DescriptionSdb { get; set; }
        public int DescriptionWc { get; set; }
        public int DescriptionSdbWc { get; set; }
        public int DescriptionSde { get; set; }


        public string Description { get; set; }
        public string Cuisine { get; set; }
        public string Sdb { get; set; }
        public string SdbSecondaire { get; set; }
        public string SdbWc { get; set; }
        public string SdbWcSecondaire { get; set; }
        public string Wc { get; set; }
        public string Sde { get; set; }
        public string SdbSup { get; set; }
        public string SdbWcSup { get; set; }
        public string WcSup { get; set; }
        public string SdeSup { get; set; }
        public double Cdep { get; set; }
        public double QvRep { get; set; }
        public double Smea { get; set; }

        /// <summary>
        /// Returns false at the first mismatch. Each room entry acts as a slot that must be
        /// non-empty once the dwelling has enough rooms of that kind. For example, NbSalleDeBain =
        /// 2 needs Sdb and SdbSecondaire but not SdbSup, and NbSalleDeBain = 3 also needs SdbSup.
        /// Counts of zero or below require nothing. The Description counts play no part here.
        /// </summary>
        public bool IsLogementValid(Logement logement)
        {
            
            if (logement.TypeLogement != TypeLogement) return false;
            if (logement.NbSalleDeBainWc > 0 && string.IsNullOrEmpty(SdbWc)) return false;
            if (logement.NbSalleDeBainWc > 1 && string.IsNullOrEmpty(SdbWcSecondaire)) return false;
            // There are three slots for this room type, so a fourth or later room needs nothing
            // more than the third one already does.
            if (logement.NbSalleDeBainWc > 2 && string.IsNullOrEmpty(SdbWcSup)) return false;

            if (logement.NbSalleDeBain > 0 && string.IsNullOrEmpty(Sdb)) return false;
            if (logement.NbSalleDeBain > 1 && string.IsNullOrEmpty(SdbSecondaire)) return false;
            if (logement.NbSalleDeBain > 2 && string.IsNullOrEmpty(SdbSup)) return false;

            // Only two slots exist for WCs, so NbWc = 3 passes as long as Wc and WcSup are both
            // non-empty.
            if (logement.NbWc > 0 && string.IsNullOrEmpty(Wc)) return false;
            if (logement.NbWc > 1 && string.IsNullOrEmpty(WcSup)) return false;

            // Shower rooms follow the same two-slot rule as WCs.
            if (logement.NbSalleEau > 0 && string.IsNullOrEmpty(Sde)) return false;
            if (logement.NbSalleEau > 1 && string.IsNullOrEmpty(SdeSup)) return false;

            return true;
        }

        private void ParseDescription(string description)
        {
            // Matching is exact, including case and spacing, so "1 SdB 1 WC 1 SdE" does not match
            // the "1 SdB 1WC 1SdE" case. For example, "1 SdB/WC 1 SdB + 1WC" sets DescriptionSdb,
            // DescriptionSdbWc and DescriptionWc to 1 each, and DescriptionSde stays 0.
            switch (description)
            {
                case "1 SdB/WC":
                    DescriptionSdbWc = 1;
                    break;
                case "1 SdB 1 WC":
                    DescriptionWc = 1;
                    DescriptionSdb = 1;
                    break;
                case "1 SdB 1WC 1SdE":
                    DescriptionWc = 1;
                    DescriptionSdb = 1;
                    DescriptionSde = 1;
                    break;
                case "2 SdB/WC":
                    DescriptionSdbWc = 2;
                    break;
                case "1 SdB/WC 1 SdB + 1WC":
                    DescriptionSdb = 1;
                    DescriptionSdbWc = 1;
                    DescriptionWc = 1;
                    
                    break;
                case "2 SdB 1 WC":
                    DescriptionSdb = 2;
                    DescriptionWc = 1;

                    break;
                default:
                    // Any other text, including null, reaches this case, so the constructor throws
                    // and no instance is created.
                    throw new Exception("Type de logement " + description + " non géré");
            }
        }
    }

    public class HygrogeniusBoucheQvRepModel
    {
        /// <summary>
        /// Stores the three arguments as given without any check.
        /// </summary>
        public HygrogeniusBoucheQvRepModel(string code,double qvRepHygroA, double qvRepHygroB)
        {
            Code = code;
            QvRepHygroA = qvRepHygroA;
            QvRepHygroB = qvRepHygroB;
        }

        public string Code { get; set; }
        public double QvRepHygroA { get; set; }
        public double QvRepHygroB { get; set; }


    }

}
