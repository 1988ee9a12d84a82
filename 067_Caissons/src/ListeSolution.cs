/*
 * Builds a fixed catalog of 32 Solution entries when a ListeSolution is constructed, each
 * describing one unit by flow range, exchanger settings, dimensions, weight, fan power, speed,
 * voltage, turbine, motor, thermal protection and a code. Because the class is a List<Solution>,
 * callers read the catalog with ordinary list and LINQ operations, in insertion order. Every new
 * instance builds its own list, so changes to one instance do not reach another. The RV entries
 * are not written out: each is made by cloning the RH entry added just before it and renaming the
 * copy, so those pairs depend on the order of the constructor's statements.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Caissons
{
    /// <summary>
    /// Inherits List&lt;Solution&gt; directly rather than wrapping a list, so Add, Last, indexing
    /// and enumeration are the list's own and the catalog can be changed after construction like
    /// any list.
    /// </summary>
    public class ListeSolution : List<Solution>
    {

        /// <summary>
        /// Fills the list in one pass. Each entry is an object initializer, so any Solution field
        /// not named in it keeps whatever value Solution gives it by default.
        /// </summary>
        public ListeSolution()
        {

            // Flow ranges overlap between entries. For example, a flow of 500 lies within 600 (125
            // to 550), 2000 (400 to 2100), 2700 (320 to 2700) and XP450 (125 to 500), so a flow
            // value alone does not pick a single entry.
            this.Add(new Solution { nom = "600", minDebit = 125, maxDebit = 550, typeEchangeur=1, largeurEchangeur = 400, dimensions = "496*271*400", poids=9.6, isRotatif=false, puissanceCaisson=240, vitesseMaxCaisson=2600, tensionCaisson=230, turbineCaisson="Action", moteurCaisson="M3G074CF", protectionThermiqueCaisson="Thermique intégrée", code = "549000" });
            this.Add(new Solution { nom = "1000", minDebit = 290, maxDebit = 950, typeEchangeur = 11, largeurEchangeur = 400, dimensions = "758*533*400", poids = 20.3, isRotatif = false, puissanceCaisson = 514, vitesseMaxCaisson = 1800, tensionCaisson = 230, turbineCaisson = "Action", moteurCaisson = "ECM 3.0", protectionThermiqueCaisson = "Thermique intégrée", code = "549001" });
            this.Add(new Solution { nom = "1500", minDebit = 550, maxDebit = 1530, typeEchangeur = 11, largeurEchangeur = 600, dimensions = "758*533*600", poids = 28.6, isRotatif = false, puissanceCaisson = 892, vitesseMaxCaisson = 1800, tensionCaisson = 230, turbineCaisson = "Action", moteurCaisson = "ECM 3.1", protectionThermiqueCaisson = "Thermique intégrée", code = "549002" });
            this.Add(new Solution { nom = "2000", minDebit = 400, maxDebit = 2100, typeEchangeur = 11, largeurEchangeur = 800, dimensions = "758*533*800", poids = 40.6, isRotatif = false, puissanceCaisson = 700, vitesseMaxCaisson = 3450, tensionCaisson = 230, turbineCaisson = "Réaction", moteurCaisson = "M3G084-FA", protectionThermiqueCaisson = "Thermique intégrée", code = "549266" });
            this.Add(new Solution { nom = "2700", minDebit = 320, maxDebit = 2700, typeEchangeur = 11, largeurEchangeur = 800, dimensions = "758*533*800", poids = 40.6, isRotatif = false, puissanceCaisson = 1280, vitesseMaxCaisson = 2900, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "M3G084GF", protectionThermiqueCaisson = "Thermique intégrée", code = "549236" });
            this.Add(new Solution { nom = "3700", minDebit = 600, maxDebit = 3750, typeEchangeur = 11, largeurEchangeur = 1200, dimensions = "758*533*1200", poids = 57.3, isRotatif = false, puissanceCaisson = 1280, vitesseMaxCaisson = 2900, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "M3G084GF", protectionThermiqueCaisson = "Thermique intégrée", code = "549683" });
            this.Add(new Solution { nom = "4700", minDebit = 1000, maxDebit = 4800, typeEchangeur = 11, largeurEchangeur = 1600, dimensions = "758*533*1600", poids = 69.2, isRotatif = false, puissanceCaisson = 1700, vitesseMaxCaisson = 2600, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "M3G112-EA", protectionThermiqueCaisson = "Thermique intégrée", code = "549685" });
            // This rotary entry sets paramEchangeur instead of largeurEchangeur. The RH and R
            // entries all follow this pattern, so for them largeurEchangeur keeps its default.
            this.Add(new Solution { nom = "RH15", minDebit = 450, maxDebit = 1550, typeEchangeur = 11, paramEchangeur = 580, dimensions = "D580*200", poids = 32, isRotatif = true, puissanceCaisson = 700, vitesseMaxCaisson = 3450, tensionCaisson = 230, turbineCaisson = "Réaction", moteurCaisson = "M3G084-FA", protectionThermiqueCaisson = "Thermique intégrée", code = "549244" });
            // Last() returns the entry added on the line above, which is RH15 at this point. The
            // clone must be taken before any other Add, or it would copy the wrong entry. Clone
            // returns object, hence the cast to Solution.
            Solution sol = (Solution) this.Last().Clone();
            // Only nom is reassigned on the copy. Every other field of RV15 is whatever Clone
            // produced from RH15.
            sol.nom = "RV15";
            this.Add(sol);
            this.Add(new Solution { nom = "RH21", minDebit = 600, maxDebit = 2100, typeEchangeur = 11, paramEchangeur = 700, dimensions = "D700*200", poids = 39, isRotatif = true, puissanceCaisson = 700, vitesseMaxCaisson = 3450, tensionCaisson = 230, turbineCaisson = "Réaction", moteurCaisson = "M3G084GF", protectionThermiqueCaisson = "Thermique intégrée", code = "549245" });
            // The same clone-and-rename step, repeated for RH21. The variable sol is reused, and
            // each copy is added before sol is reassigned, so the list keeps every copy.
            sol = (Solution)this.Last().Clone();
            sol.nom = "RV21";
            this.Add(sol);
            // protectionThermiqueCaisson is an empty string here rather than a description. RV27
            // is cloned from this entry, so it starts from the same field values.
            this.Add(new Solution { nom = "RH27", minDebit = 600, maxDebit = 3000, typeEchangeur = 11, paramEchangeur = 830, dimensions = "D830*200", poids = 53, isRotatif = true, puissanceCaisson = 1280, vitesseMaxCaisson = 2900, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "M3G084GF", protectionThermiqueCaisson = "", code = "549246" });
            sol = (Solution)this.Last().Clone();
            sol.nom = "RV27";
            this.Add(sol);
            // Both moteurCaisson and protectionThermiqueCaisson are empty strings for RH35, and
            // RV35 is cloned from it on the next lines.
            this.Add(new Solution { nom = "RH35", minDebit = 700, maxDebit = 3950, typeEchangeur = 11, paramEchangeur = 930, dimensions = "D930*200", poids = 67, isRotatif = true, puissanceCaisson = 1280, vitesseMaxCaisson = 2900, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "", protectionThermiqueCaisson = "", code = "549247" });
            sol = (Solution)this.Last().Clone();
            sol.nom = "RV35";
            this.Add(sol);
            // Unlike the entries above, 5800 and 7500 set both paramEchangeur and
            // largeurEchangeur. Their dimensions use "x" as the separator, while the other entries
            // use "*".
            this.Add(new Solution { nom = "5800", minDebit = 1500, maxDebit = 5800, typeEchangeur = 11, paramEchangeur = 1350, largeurEchangeur = 1200, dimensions = "1040x815x1350", poids = 109.5, isRotatif = false, puissanceCaisson = 1950, vitesseMaxCaisson = 2300, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "RH40C-ZID.DC.1R", protectionThermiqueCaisson = "Thermique intégrée", code = "549036" });
            this.Add(new Solution { nom = "7500", minDebit = 2100, maxDebit = 7800, typeEchangeur = 11, paramEchangeur = 1800, largeurEchangeur = 1200, dimensions = "1040x815x1800", poids = 146, isRotatif = false, puissanceCaisson = 4100, vitesseMaxCaisson = 2900, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "RH40C-ZID.GG.1R-EA", protectionThermiqueCaisson = "Thermique intégrée", code = "549037" });
            // The R entries from R62 to R226 all set paramEchangeur to 930 and isRotatif to true.
            // They differ in flow range, dimensions, weight and motor.
            this.Add(new Solution { nom = "R62", minDebit = 1500, maxDebit = 6000, typeEchangeur = 11, paramEchangeur = 930, dimensions = "D1150*290", poids = 106, isRotatif = true, puissanceCaisson = 2250, vitesseMaxCaisson = 2800, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "K3G 355-BC92-02", protectionThermiqueCaisson = "", code = "549421" });
            this.Add(new Solution { nom = "R80", minDebit = 1800, maxDebit = 8000, typeEchangeur = 11, paramEchangeur = 930, dimensions = "D1150*290", poids = 106, isRotatif = true, puissanceCaisson = 3470, vitesseMaxCaisson = 2680, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "K3G 400-AQ31-01", protectionThermiqueCaisson = "", code = "549422" });
            this.Add(new Solution { nom = "R113", minDebit = 2100, maxDebit = 10300, typeEchangeur = 11, paramEchangeur = 930, dimensions = "D1480*320", poids = 185, isRotatif = true, puissanceCaisson = 5370, vitesseMaxCaisson = 2750, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "K3G 450-AZ30-01", protectionThermiqueCaisson = "", code = "549423" });
            this.Add(new Solution { nom = "R164", minDebit = 4500, maxDebit = 16500, typeEchangeur = 11, paramEchangeur = 930, dimensions = "D1810*320", poids = 289, isRotatif = true, puissanceCaisson = 6940, vitesseMaxCaisson = 2680, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "K3G 400-AQ31-01", protectionThermiqueCaisson = "", code = "549419" });
            this.Add(new Solution { nom = "R226", minDebit = 5500, maxDebit = 20000, typeEchangeur = 11, paramEchangeur = 930, dimensions = "D2140*320", poids = 366, isRotatif = true, puissanceCaisson = 10740, vitesseMaxCaisson = 2750, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "K3G 450-AZ30-01", protectionThermiqueCaisson = "", code = "549420" });
            // The F entries use typeEchangeur values 13 to 16 and set largeurEchangeur rather than
            // paramEchangeur. Their tensionCaisson is 220 or 400, where most other entries use 230
            // or 400.
            this.Add(new Solution { nom = "F500", minDebit = 125, maxDebit = 550, typeEchangeur = 13, largeurEchangeur = 500, dimensions = "D2140*320", poids = 85, isRotatif = false, puissanceCaisson = 169, vitesseMaxCaisson = 4120, tensionCaisson = 220, turbineCaisson = "Réaction", moteurCaisson = "K3G 190-RD45-03", protectionThermiqueCaisson = "", code = "514072" });
            this.Add(new Solution { nom = "F1000", minDebit = 250, maxDebit = 1270, typeEchangeur = 14, largeurEchangeur = 950, dimensions = "D2140*320", poids = 110, isRotatif = false, puissanceCaisson = 490, vitesseMaxCaisson = 3700, tensionCaisson = 220, turbineCaisson = "Réaction", moteurCaisson = "R3G 250-RO40-A1", protectionThermiqueCaisson = "", code = "514073" });
            // F1500 and F2000 share typeEchangeur, motor, power and speed. They differ in
            // largeurEchangeur (846 against 1276), maxDebit (1500 against 1750) and weight.
            this.Add(new Solution { nom = "F1500", minDebit = 250, maxDebit = 1500, typeEchangeur = 15, largeurEchangeur = 846, dimensions = "D2140*320", poids = 175, isRotatif = false, puissanceCaisson = 448, vitesseMaxCaisson = 3175, tensionCaisson = 220, turbineCaisson = "Réaction", moteurCaisson = "R3G250-AT39-71", protectionThermiqueCaisson = "", code = "514074" });
            this.Add(new Solution { nom = "F2000", minDebit = 250, maxDebit = 1750, typeEchangeur = 15, largeurEchangeur = 1276, dimensions = "D2140*320", poids = 230, isRotatif = false, puissanceCaisson = 448, vitesseMaxCaisson = 3175, tensionCaisson = 220, turbineCaisson = "Réaction", moteurCaisson = "R3G250-AT39-71", protectionThermiqueCaisson = "", code = "514075" });
            this.Add(new Solution { nom = "F3000", minDebit = 500, maxDebit = 2820, typeEchangeur = 16, largeurEchangeur = 1240, dimensions = "D2140*320", poids = 290, isRotatif = false, puissanceCaisson = 1000, vitesseMaxCaisson = 3100, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "K3G 280-AU11-C2", protectionThermiqueCaisson = "", code = "514076" });
            this.Add(new Solution { nom = "F4000", minDebit = 500, maxDebit = 3425, typeEchangeur = 16, largeurEchangeur = 1600, dimensions = "D2140*320", poids = 360, isRotatif = false, puissanceCaisson = 1000, vitesseMaxCaisson = 2140, tensionCaisson = 400, turbineCaisson = "Réaction", moteurCaisson = "K3G 355-AX56-90", protectionThermiqueCaisson = "", code = "514077" });
            // The XP entries set isRotatif to true while also setting largeurEchangeur, where the
            // other rotary entries set paramEchangeur.
            this.Add(new Solution { nom = "XP450", minDebit = 125, maxDebit = 500, typeEchangeur = 1, largeurEchangeur = 400, dimensions = "D1150*290", poids = 106, isRotatif = true, puissanceCaisson = 169, vitesseMaxCaisson = 4120, tensionCaisson = 230, turbineCaisson = "Réaction", moteurCaisson = "K3G 190-RD45-03", protectionThermiqueCaisson = "", code = "549813" });
            this.Add(new Solution { nom = "XP800", minDebit = 200, maxDebit = 795, typeEchangeur = 1, largeurEchangeur = 850, dimensions = "D1150*290", poids = 106, isRotatif = true, puissanceCaisson = 170, vitesseMaxCaisson = 2860, tensionCaisson = 230, turbineCaisson = "Réaction", moteurCaisson = "K3G 225-RE07-03", protectionThermiqueCaisson = "", code = "549814" });
            // XP1300 has the same minDebit and maxDebit (200 to 795) as XP800 and XP1800, so flow
            // range alone does not tell these three apart.
            this.Add(new Solution { nom = "XP1300", minDebit = 200, maxDebit = 795, typeEchangeur = 12, largeurEchangeur = 850, dimensions = "D1150*290", poids = 106, isRotatif = true, puissanceCaisson = 490, vitesseMaxCaisson = 3700, tensionCaisson = 230, turbineCaisson = "Réaction", moteurCaisson = "R3G 250-RO40-A1", protectionThermiqueCaisson = "", code = "549815" });
            // Last entry added. After construction the list holds 32 entries: 30 written out in
            // full and 2 RV copies from the clone steps above, for 32 in total. All entries have
            // minDebit below maxDebit.
            this.Add(new Solution { nom = "XP1800", minDebit = 200, maxDebit = 795, typeEchangeur = 12, largeurEchangeur = 1200, dimensions = "D1150*290", poids = 106, isRotatif = true, puissanceCaisson = 750, vitesseMaxCaisson = 3450, tensionCaisson = 230, turbineCaisson = "Réaction", moteurCaisson = "R3G 250-AV29-03", protectionThermiqueCaisson = "", code = "549816" });
        }
    }
}
