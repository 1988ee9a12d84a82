/*
 * Holds static reference tables for the HygroA and HygroB variants: dwelling code lists, lists of
 * Atec, BoucheQvRep, Puissance and Smea models, plus a caisson code and label. The setters are
 * private, so only code inside HygrogeniusData can assign these properties. Callers can still add
 * to or remove from the lists they get back.
 */
using System.Collections.Generic;

namespace DalsaTia.Services.Data
{
    public partial class HygrogeniusData
    {
        public static List<string> LogementsHygroA { get; private set; }
        public static List<string> LogementsHygroB { get; private set; }

        public static List<HygrogeniusAtecModel> AtecHygroA { get; private set; }
        public static List<HygrogeniusAtecModel> AtecHygroB { get; private set; }

        public static List<HygrogeniusBoucheQvRepModel> BoucheQvRepModel { get; private set; }

        public static List<HygrogeniusPuissanceModel> PuissanceHygroA { get; private set; }
        public static List<HygrogeniusPuissanceModel> PuissanceHygroB { get; private set; }

        public static List<HygrogeniusSmeaModel> SmeaHygroB { get; private set; }

        public static int CodeCaisson { get; private set; }
        public static string LibelleCaisson { get; private set; }
    }

    public class HygrogeniusPuissanceModel
    {
        /// <summary>
        /// Pairs a dwelling code with three PuissanceReseau values numbered 1 to 3; every property
        /// stays settable after construction.
        /// </summary>
        public HygrogeniusPuissanceModel(string logementCode, double puissanceReseau1, double puissanceReseau2, double puissanceReseau3)
        {
            LogementCode = logementCode;
            PuissanceReseau1 = puissanceReseau1;
            PuissanceReseau2 = puissanceReseau2;
            PuissanceReseau3 = puissanceReseau3;
        }

        public string LogementCode { get; set; }
        public double PuissanceReseau1 { get; set; }
        public double PuissanceReseau2 { get; set; }
        public double PuissanceReseau3 { get; set; }
    }

    public class HygrogeniusSmeaModel
    {
        /// <summary>
        /// Pairs a code with one Smea value, and both remain settable.
        /// </summary>
        public HygrogeniusSmeaModel(string code, double smea)
        {
            Code = code;
            Smea = smea;
        }

        public string Code { get; set; }
        public double Smea { get; set; }
    }
}
