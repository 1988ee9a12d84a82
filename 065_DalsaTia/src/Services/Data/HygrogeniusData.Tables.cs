/*
 * Fills the static lookup tables of HygrogeniusData once, from its static constructor. There are
 * parallel tables for Hygro A and Hygro B: per-dwelling ATEC rows (vent model per room, Cdep,
 * QvRep, SMEA), the QvRep and SMEA an extra vent adds, and unit power per dwelling code on three
 * networks. Apart from the kitchen BHC models, the vent labels in the ATEC rows are the same
 * strings used as keys in the vent tables, so renaming a vent means changing it in every table at
 * once. Rows keep the order they are listed in.
 */
using System.Collections.Generic;
using SoltaRix;

namespace DalsaTia.Services.Data
{
    /// <summary>
    /// The data half of HygrogeniusData: the ATEC descriptions of the dwellings (vents per room,
    /// Cdep, QvRep in m3/h, SMEA), the QvRep and SMEA of extra vents, and the unit power (W) per
    /// dwelling code and network, for humidity-controlled extraction in the tertiary domain.
    /// </summary>
    public partial class HygrogeniusData
    {
        /// <summary>
        /// The runtime runs this once, before the first access to any static member of the class,
        /// so callers need no explicit init step; the fields it sets are declared in the other half
        /// of the partial class.
        /// </summary>
        static HygrogeniusData()
        {
            // Fixed unit code and label for every lookup made through this class, not derived from
            // any table.
            CodeCaisson = 512201;
            LibelleCaisson = "Hygrogenius";

            // Both lists hold the same five types, T1 to T5, one for each row of the matching ATEC
            // table.
            LogementsHygroA = new List<string> { "T1", "T2", "T3", "T4", "T5" };
            LogementsHygroB = new List<string> { "T1", "T2", "T3", "T4", "T5" };

            //                                                type            description       cuisine          sdb          sdb 2        sdb/wc          sdb/wc 2        wc          sde          sdb+         sdb/wc+         wc+         sde+       cdep  qvRep smea
            AtecHygroA = new List<HygrogeniusAtecModel>
            {
                new HygrogeniusAtecModel(TypeLogement.T1, "1 SdB/WC",         "BHC 15/20-75",  "",          "",          "BHBW 5-40/45", "",             "",         "",          "",          "",             "",         "",        1.10, 45,   60),
                new HygrogeniusAtecModel(TypeLogement.T2, "1 SdB 1 WC",       "BHC 15/30-90",  "BAB 15",    "BAB 15",    "",             "",             "BAW 15",   "BAB 15",    "BAB 15",    "",             "BAW 15",   "BAB 15",  1.10, 55,   75),
                new HygrogeniusAtecModel(TypeLogement.T3, "1 SdB 1 WC",       "BHC 15/45-105", "BAB 30",    "BAB 15",    "",             "",             "BAW 15",   "BAB 15",    "BAB 15",    "",             "BAW 15",   "BAB 15",  1.10, 65,   105),
                new HygrogeniusAtecModel(TypeLogement.T4, "1 SdB 1 WC",       "BHC 15/45-120", "BAB 30",    "BAB 15",    "",             "",             "BAW 30",   "BAB 15",    "BAB 15",    "",             "BAW 15",   "BAB 15",  1.10, 75,   135),
                new HygrogeniusAtecModel(TypeLogement.T5, "2 SdB 1 WC",       "BHC 15/45-135", "BAB 30",    "BAB 15",    "",             "",             "BAW 30",   "BAB 15",    "BAB 15",    "",             "BAW 15",   "BAB 15",  1.10, 90,   165),
            };
            // Same columns as the Hygro A table, where an empty string means the room has no vent
            // of that kind (T1 has only its SdB/WC vent). Unlike Hygro A, T3 to T5 also fill the
            // SdB/WC columns, and Cdep is 1.05 instead of 1.10.
            AtecHygroB = new List<HygrogeniusAtecModel>
            {
                new HygrogeniusAtecModel(TypeLogement.T1, "1 SdB/WC",         "BHC 10/20-75",  "",          "",          "BHBW 5-40/45", "",             "",         "",          "",          "",             "",         "",        1.05, 35,   35),
                new HygrogeniusAtecModel(TypeLogement.T2, "1 SdB 1 WC",       "BHC 10/30-90",  "BHB 5-40",  "BHB 5-30",  "",             "",             "BHW 5/30", "BHB 5-30",  "BHB 5-30",  "",             "BHW 5/30", "BHB 5-30", 1.05, 45,   60),
                new HygrogeniusAtecModel(TypeLogement.T3, "1 SdB 1 WC",       "BHC 10/45-105", "BHB 5-40",  "BHB 5-30",  "BHBW 5-40/45", "BHBW 5-40/45", "BHW 5/30", "BHB 5-30",  "BHB 5-30",  "BHBW 5-40/45", "BHW 5/30", "BHB 5-30", 1.05, 55,   85),
                new HygrogeniusAtecModel(TypeLogement.T4, "1 SdB 1 WC",       "BHC 10/45-120", "BHB 5-40",  "BHB 5-30",  "BHBW 5-40/45", "BHBW 5-40/45", "BHW 5/30", "BHB 5-30",  "BHB 5-30",  "BHBW 5-40/45", "BHW 5/30", "BHB 5-30", 1.05, 60,   110),
                new HygrogeniusAtecModel(TypeLogement.T5, "2 SdB 1 WC",       "BHC 10/45-135", "BHB 5-40",  "BHB 5-30",  "BHBW 5-40/45", "BHBW 5-40/45", "BHW 5/30", "BHB 5-30",  "BHB 5-30",  "BHBW 5-40/45", "BHW 5/30", "BHB 5-30", 1.05, 70,   135),
            };

            // QvRep (m3/h) that an extra vent adds, under Hygro A and Hygro B.
            BoucheQvRepModel = new List<HygrogeniusBoucheQvRepModel>
            {
                new HygrogeniusBoucheQvRepModel("BAB 30", 30, 30),
                new HygrogeniusBoucheQvRepModel("BAB 15", 15, 15),
                new HygrogeniusBoucheQvRepModel("BAW 30", 15, 15),
                new HygrogeniusBoucheQvRepModel("BAW 15", 8, 8),
                new HygrogeniusBoucheQvRepModel("BHB 5-40", 20, 15),
                new HygrogeniusBoucheQvRepModel("BHB 5-30", 15, 11),
                new HygrogeniusBoucheQvRepModel("BHW 5/30", 8, 6),
                new HygrogeniusBoucheQvRepModel("BHBW 5-40/45", 22, 17),
            };

            // SMEA (air-inlet module) that an extra vent adds under Hygro B.
            SmeaHygroB = new List<HygrogeniusSmeaModel>
            {
                new HygrogeniusSmeaModel("BHB 5-40", 25),
                new HygrogeniusSmeaModel("BHB 5-30", 20),
                new HygrogeniusSmeaModel("BHW 5/30", 10),
                new HygrogeniusSmeaModel("BHBW 5-40/45", 25),
                new HygrogeniusSmeaModel("BAB 30", 30),
                new HygrogeniusSmeaModel("BAB 15", 15),
                new HygrogeniusSmeaModel("BAW 30", 15),
                new HygrogeniusSmeaModel("BAW 15", 10),
            };

            // Unit power (W) per dwelling, by full code T<rooms><SdB/WC><SdB><WC><SdE>, on networks 1, 2 and 3.
            PuissanceHygroA = new List<HygrogeniusPuissanceModel>
            {
                new HygrogeniusPuissanceModel("T11000", 4.5, 5.0, 5.8),
                new HygrogeniusPuissanceModel("T20110", 5.5, 6.2, 7.1),
                new HygrogeniusPuissanceModel("T30110", 6.5, 7.3, 8.4),
                new HygrogeniusPuissanceModel("T40110", 7.4, 8.3, 9.6),
                new HygrogeniusPuissanceModel("T50210", 8.9, 10.0, 11.5),
            };
            // Same keys as the Hygro A table, read as in its comment: "T30110" is T3 with 0
            // SdB/WC, 1 SdB, 1 WC and 0 SdE, matching the "1 SdB 1 WC" ATEC row, and gives 5.4,
            // 6.1 and 7.0 W on networks 1, 2 and 3. "T50210" carries the 2 SdB of the T5 row. In
            // both tables each row's power rises from network 1 to network 3, and every Hygro B
            // value is below its Hygro A counterpart.
            PuissanceHygroB = new List<HygrogeniusPuissanceModel>
            {
                new HygrogeniusPuissanceModel("T11000", 3.6, 4.0, 4.6),
                new HygrogeniusPuissanceModel("T20110", 4.5, 5.1, 5.8),
                new HygrogeniusPuissanceModel("T30110", 5.4, 6.1, 7.0),
                new HygrogeniusPuissanceModel("T40110", 6.0, 6.7, 7.8),
                new HygrogeniusPuissanceModel("T50210", 7.1, 8.0, 9.2),
            };
        }
    }
}
