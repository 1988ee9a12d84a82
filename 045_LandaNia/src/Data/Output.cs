/*
 * Holds the C# shapes for results read back from the Lua scripts. LuaRepository.MappingCaisson
 * fills a CaissonResultat in two steps: first the constructor with the cctp text and eleven flow,
 * pressure and power values, then field by field for whatever keys the Lua table carries.
 * ConfigLogementInsufflation is filled by GetBoucheInsufflation from positional table entries.
 * Fields the Lua side leaves out keep their defaults: null strings, zero numbers, false flags. The
 * lists start empty and are never null.
 */
using System.Collections.Generic;

namespace LandaNia.Data
{
    /// <summary>
    /// One fan unit returned by the Lua selection, together with the variants (declinaisons) kept
    /// for it.
    /// </summary>
    public class CaissonResultat
    {
        public string cctp;
        public string lien;
        public string bart;
        public string NRJ;
        public string cdep;
        public bool monozoneDIP;
        public bool monozoneCO2;
        public bool multizone;
        /// <summary>
        /// Filled from Lua arrays of strings; these stay empty when the key is absent.
        /// </summary>
        public List<string> extraMonozoneDIP = new List<string>();
        public List<string> extraMonozoneCO2 = new List<string>();
        public List<string> extraMultizone = new List<string>();
        public double vb0min;
        public double vb0max;
        public double vb1min;
        public double vb1max;
        public double vb2min;
        public double vb2max;
        public double debitBaseExtraction;
        public double pressionBaseExtraction;
        public double pressionBaseCalculee;
        public double debitPointeExtraction;
        public double pressionPointeExtraction;
        public double pressionPointeCalculee;
        public double debitBaseSoufflage;
        public double pressionBaseSoufflage;
        public double debitPointeSoufflage;
        public double pressionPointeSoufflage;
        public double puissanceBase;
        public double puissancePointe;
        public double puissanceMoy;
        public double QvSou;
        public double QvRep;
        public double vitesseRotationX;
        public double vitesseRotationI;
        public double puissanceBaseInsufflation;
        public double puissancePointeInsufflation;
        public string moteur;
        public string code1V;
        public string code2V1;
        public string code2V2;
        public string codeMES;
        public string codeMESCollectif;
        public double ratioPuissanceDebit;
        public bool isDoubleFlux;
        /// <summary>
        /// Holds only the variants whose "valide" key is absent or true. ToString and LanceCalculs
        /// both use index 0.
        /// </summary>
        public List<Declinaison> declinaisons = new List<Declinaison>();
        public List<string> inclus = new List<string>();
        /// <summary>
        /// The Lua side sends one flat list, split by position: even positions go to X and odd
        /// positions to Y. For {1,2,3,4}, X is [1,3] and Y is [2,4]. An odd count leaves X one
        /// entry longer.
        /// </summary>
        public List<double> airNeufX = new List<double>();
        public List<double> airNeufY = new List<double>();
        public List<double> airRejetX = new List<double>();
        public List<double> airRejetY = new List<double>();

        /// <summary>
        /// The parameters come in order: base and peak extraction, then base and peak supply (flow
        /// then pressure each time), then base, peak and mean power.
        /// </summary>
        public CaissonResultat(string cctp, double debitBaseExtraction, double pressionBaseExtraction, double debitPointeExtraction, double pressionPointeExtraction, double debitBaseSoufflage, double pressionBaseSoufflage,
            double debitPointeSoufflage, double pressionPointeSoufflage, double puissanceBase, double puissancePointe, double puissanceMoy)
        {
            this.cctp = cctp;
            this.debitBaseExtraction = debitBaseExtraction;
            this.pressionBaseExtraction = pressionBaseExtraction;
            this.debitPointeExtraction = debitPointeExtraction;
            this.pressionPointeExtraction = pressionPointeExtraction;
            this.debitBaseSoufflage = debitBaseSoufflage;
            this.pressionBaseSoufflage = pressionBaseSoufflage;
            this.debitPointeSoufflage = debitPointeSoufflage;
            this.pressionPointeSoufflage = pressionPointeSoufflage;
            this.puissanceBase = puissanceBase;
            this.puissancePointe = puissancePointe;
            this.puissanceMoy = puissanceMoy;
            isDoubleFlux = false;
        }

        public override string ToString()
        {
            // Shows the first kept variant's name, or "?" when none was kept.
            if (declinaisons.Count != 0) return declinaisons[0].nom;
            return "?";
        }
    }

    /// <summary>
    /// Filled by position from a Lua table. Entries 13 to 17 are optional, so those fields may stay
    /// 0.
    /// </summary>
    public class ConfigLogementInsufflation
    {
        /// <summary>
        /// Starts as an empty string, unlike the other strings, which stay null until set.
        /// </summary>
        public string configLogement = "";
        public string sejour1;
        public string sejour2;
        public string chambre1;
        public string chambre2;
        public string chambre3;
        public string chambre4;
        public string chambre5;
        public string chambre6;
        public double qvMax;
        public double qvMin;
        public double qvRep;
        public double smea;
        public string rm;
        public string mar;
        public double cdep1;
        public double cdep2;
        public double cdep3a;
        public double cdep3b;
    }
}
