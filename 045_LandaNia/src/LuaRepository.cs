/*
 * Wraps a single NLua interpreter. At construction it loads a fixed list of embedded Lua scripts
 * in order; afterwards it answers ventilation selection and sizing queries by calling global Lua
 * functions and turning their tables into C# result objects. Each query looks up a function by
 * name in the shared state, passes positional arguments, and reads the first returned value as a
 * LuaTable. Numbers go through ConvertToDouble, so comma and dot decimals parse the same under any
 * culture. Absent keys leave defaults. LanceCalculs maps each returned unit with MappingCaisson,
 * then reduces it to an EtudeCaisson built from its first kept variant.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace LandaNia
{
    using LandaNia.Data;
    using NLua;

    public class LuaRepository
    {
        /// <summary>
        /// A single state shared by every query. Globals defined by one script stay visible to the
        /// scripts loaded after it and to every later call.
        /// </summary>
        readonly Lua _lua;
        /// <summary>
        /// Loaded in this order. Since require calls are stripped, a script that uses another's
        /// globals while loading must come after it, and a later script can redefine an earlier
        /// global. Each name must match the embedded resource name exactly, including the case of
        /// the extension.
        /// </summary>
        static List<string> Files = new List<string>()
        {
            "debugSV.lua",
            "BaseACV.Lua",
            "rejet.lua",
            "Batteries.lua",
            "bouches.lua",
            "accessoires.lua",
            "Acoustique.lua",
            "SFEquations.lua",
            "puissanceMI.lua",
            "puissanceMICalculs.lua",
            "Ventilateurs.lua",
            "Ventilateurs2.lua",
            "VentilPlus.lua",
            "acoustCalcul.lua",
            "VentilCalculs.lua",
            "rapidMi.lua",
            "BTH.lua",
            "AtecHotel.lua",
            "rapidMi2.lua"
        };

        /// <summary>
        /// When a resource is not found, GetString returns an empty string; that runs as an empty
        /// chunk and defines nothing.
        /// </summary>
        public LuaRepository()
        {
            _lua = new NLua.Lua();
            // Set before any script loads, so accented text in the scripts and in returned strings
            // decodes as UTF-8.
            _lua.State.Encoding = Encoding.UTF8;
            foreach (string file in Files)
            {
                _lua.LoadAndConvert(EmbeddedResourcesHelper.GetString(file));
            }
        }

        /// <summary>
        /// Lua keys debit1..debit4 and pression1..pression4 map to base and peak extraction, then
        /// base and peak supply; puissance1..puissance3 map to base, peak and mean power. A missing
        /// numeric key becomes 0 through ConvertToDouble(null).
        /// </summary>
        CaissonResultat MappingCaisson(LuaTable caisson)
        {
            string cctp = string.Empty;
            // cctp defaults to an empty string rather than null, so the constructor always
            // receives a string.
            if (caisson["cctp"] != null) cctp = caisson["cctp"].ToString();
            var caissonResultat = new CaissonResultat(cctp, ConvertToDouble(caisson["debit1"]), ConvertToDouble(caisson["pression1"]), ConvertToDouble(caisson["debit2"]), ConvertToDouble(caisson["pression2"]), ConvertToDouble(caisson["debit3"]), ConvertToDouble(caisson["pression3"]), ConvertToDouble(caisson["debit4"]), ConvertToDouble(caisson["pression4"]), ConvertToDouble(caisson["puissance1"]), ConvertToDouble(caisson["puissance2"]), ConvertToDouble(caisson["puissance3"]));
            if (caisson["cdep"] != null) caissonResultat.cdep = caisson["cdep"].ToString();
            if (caisson["lien"] != null) caissonResultat.lien = caisson["lien"].ToString();
            if (caisson["bart"] != null) caissonResultat.bart = caisson["bart"].ToString();
            if (caisson["NRJ"] != null) caissonResultat.NRJ = caisson["NRJ"].ToString();
            // Applied only when the key is present; an absent flag stays false.
            if (caisson["monozoneDIP"] != null) caissonResultat.monozoneDIP = Convert.ToBoolean(caisson["monozoneDIP"]); ;
            if (caisson["monozoneCO2"] != null) caissonResultat.monozoneCO2 = Convert.ToBoolean(caisson["monozoneCO2"]); ;
            if (caisson["multizone"] != null) caissonResultat.multizone = Convert.ToBoolean(caisson["multizone"]);
            // The cast and the foreach expect a table whose values are all strings.
            var extraMonozoneDIP = (LuaTable)caisson["extraMonozoneDIP"];
            if (extraMonozoneDIP != null)
            {
                foreach (string s in extraMonozoneDIP.Values)
                {
                    caissonResultat.extraMonozoneDIP.Add(s);
                }
            }
            var extraMonozoneCO2 = (LuaTable)caisson["extraMonozoneCO2"];
            if (extraMonozoneCO2 != null)
            {
                foreach (string s in extraMonozoneCO2.Values)
                {
                    caissonResultat.extraMonozoneCO2.Add(s);
                }
            }
            var extraMultizone = (LuaTable)caisson["extraMultizone"];
            if (extraMultizone != null)
            {
                foreach (string s in extraMultizone.Values)
                {
                    caissonResultat.extraMultizone.Add(s);
                }
            }
            // These ranges are overwritten only when present, otherwise they keep 0.
            if (caisson["vb0min"] != null) caissonResultat.vb0min = ConvertToDouble(caisson["vb0min"]);
            if (caisson["vb0max"] != null) caissonResultat.vb0max = ConvertToDouble(caisson["vb0max"]);
            if (caisson["vb1min"] != null) caissonResultat.vb1min = ConvertToDouble(caisson["vb1min"]);
            if (caisson["vb1max"] != null) caissonResultat.vb1max = ConvertToDouble(caisson["vb1max"]);
            if (caisson["vb2min"] != null) caissonResultat.vb2min = ConvertToDouble(caisson["vb2min"]);
            if (caisson["vb2max"] != null) caissonResultat.vb2max = ConvertToDouble(caisson["vb2max"]);
            if (caisson["pressionBaseCalculee"] != null) caissonResultat.pressionBaseCalculee = ConvertToDouble(caisson["pressionBaseCalculee"]);
            if (caisson["pressionPointeCalculee"] != null) caissonResultat.pressionPointeCalculee = ConvertToDouble(caisson["pressionPointeCalculee"]);
            if (caisson["QvSou"] != null) caissonResultat.QvSou = Convert.ToDouble(caisson["QvSou"]);
            if (caisson["QvRep"] != null) caissonResultat.QvRep = Convert.ToDouble(caisson["QvRep"]);
            if (caisson["vitesseRotationX"] != null) caissonResultat.vitesseRotationX = Convert.ToDouble(caisson["vitesseRotationX"]);
            if (caisson["vitesseRotationI"] != null) caissonResultat.vitesseRotationI = Convert.ToDouble(caisson["vitesseRotationI"]);
            // The Lua keys carry a "le" prefix that the C# fields do not.
            if (caisson["lemoteur"] != null) caissonResultat.moteur = caisson["lemoteur"].ToString();
            if (caisson["lecode1V"] != null) caissonResultat.code1V = caisson["lecode1V"].ToString();
            if (caisson["lecode2V1"] != null) caissonResultat.code2V1 = caisson["lecode2V1"].ToString();
            if (caisson["lecode2V2"] != null) caissonResultat.code2V2 = caisson["lecode2V2"].ToString();
            if (caisson["codeMES"] != null) caissonResultat.codeMES = caisson["codeMES"].ToString();
            if (caisson["codeMESCollectif"] != null) caissonResultat.codeMESCollectif = caisson["codeMESCollectif"].ToString();
            if (caisson["ratioPuisDeb"] != null) caissonResultat.ratioPuissanceDebit = ConvertToDouble(caisson["ratioPuisDeb"]);
            if (caisson["doubleFlux"] != null) caissonResultat.isDoubleFlux = Convert.ToBoolean(caisson["doubleFlux"]);
            if (caisson["puissanceBaseIns"] != null) caissonResultat.puissanceBaseInsufflation = ConvertToDouble(caisson["puissanceBaseIns"]);
            if (caisson["puissancePointeIns"] != null) caissonResultat.puissancePointeInsufflation = ConvertToDouble(caisson["puissancePointeIns"]);
            var inclus = (LuaTable)caisson["inclus"];
            if (inclus != null)
            {
                foreach (string inc in inclus.Values)
                {
                    caissonResultat.inclus.Add(inc);
                }
            }
            var nouvel_air = (LuaTable)caisson["AirNeuf"];
            int index = 0;
            if (nouvel_air != null)
            {
                // Each value is turned into text and then parsed by ConvertToDouble, so Lua
                // integers and floats both end up as double. Even positions fill X and odd
                // positions fill Y.
                foreach (double item in nouvel_air.Values.OfType<object>().Select(x => ConvertToDouble(x.ToString()))) //Force the case to double
                {
                    if (index % 2 == 0)
                    {
                        caissonResultat.airNeufX.Add(item);
                    }
                    else
                    {
                        caissonResultat.airNeufY.Add(item);
                    }
                    index++;
                }
            }
            // The Lua key is "AirSouffle", but its pairs go into the airRejet lists.
            var rejet_air = (LuaTable)caisson["AirSouffle"];
            if (rejet_air != null)
            {
                int index2 = 0;
                foreach (double item in rejet_air.Values.OfType<object>().Select(x => ConvertToDouble(x.ToString()))) //Force the case to double
                {
                    if (index2 % 2 == 0)
                    {
                        caissonResultat.airRejetX.Add(item);
                    }
                    else
                    {
                        caissonResultat.airRejetY.Add(item);
                    }
                    index2++;
                }
            }
            // Every variant is built, including one that fails validation, but only valid ones get
            // the extra fields and are added to the unit.
            var declinaisons = (LuaTable)caisson["declinaisons"];
            if (declinaisons != null)
            {
                Declinaison firstDeclinaison = null;
                foreach (LuaTable declinaison in declinaisons.Values)
                {
                    var carac = (LuaTable)declinaison["carac"];
                    string nom = string.Empty;
                    string photo = string.Empty;
                    string code = string.Empty;
                    string isole = string.Empty;
                    string label = string.Empty;
                    if (declinaison["nom"] != null) nom = declinaison["nom"].ToString();
                    if (declinaison["code"] != null) code = declinaison["code"].ToString();
                    if (declinaison["codeIsole"] != null) isole = declinaison["codeIsole"].ToString();
                    if (declinaison["label"] != null) label = declinaison["label"].ToString();
                    if (declinaison["photo"] != null) photo = declinaison["photo"].ToString();
                    // The parent unit and the raw "carac" table go to the Declinaison constructor;
                    // codeIsole is set after construction.
                    var d = new Declinaison(caissonResultat, nom, code, label, photo, carac);
                    d.codeIsole = isole;
                    if (declinaison["photo2"] != null) d.photo2 = declinaison["photo2"].ToString();
                    if (declinaison["rendement"] != null) d.rendement = Convert.ToDouble(declinaison["rendement"]);
                    // Only an ERP value whose text is exactly "0" clears isErp; any other value
                    // leaves what the Declinaison constructor set.
                    if (declinaison["ERP"] != null && declinaison["ERP"].ToString() == "0") d.isErp = false;
                    if (firstDeclinaison == null) firstDeclinaison = d;
                    // A variant counts as valid when "valide" is absent or converts to true.
                    if (declinaison["valide"] == null || Convert.ToBoolean(declinaison["valide"]))
                    {
                        if (d.listeVariateurs != null)
                        {
                            // Reads the keys Variateur1 through Variateur8 and appends each
                            // present value in that order, but only when the constructor created
                            // the list.
                            for (int i = 1; i < 9; i++)
                            {
                                string variateur = $"Variateur{i}";
                                if (declinaison[variateur] != null) d.listeVariateurs.Add(declinaison[variateur].ToString());
                            }
                        }
                        if (declinaison["libelleAcoustique"] != null) d.libelleAcoustique = declinaison["libelleAcoustique"].ToString();
                        if (declinaison["codeMES"] != null) d.codeMES = declinaison["codeMES"].ToString();
                        if (declinaison["codeMESCollectif"] != null) d.codeMESCollectif = declinaison["codeMESCollectif"].ToString();
                        if (declinaison["piquage"] != null) d.piquage = declinaison["piquage"].ToString();
                        if (declinaison["CPP"] != null) d.CPP = declinaison["CPP"].ToString();
                        // This fallback must come after the variant's own codeMES is read: an
                        // empty or missing value is replaced by the unit's code.
                        if (d.codeMES == null || d.codeMES.Length == 0) d.codeMES = caissonResultat.codeMES;
                        if (d.codeMESCollectif == null || d.codeMESCollectif.Length == 0) d.codeMESCollectif = caissonResultat.codeMESCollectif;
                        if (declinaison["codePRS"] != null) d.codePRS = declinaison["codePRS"].ToString();
                        if (declinaison["variateurs"] != null) d.variateurs = declinaison["variateurs"].ToString();
                        if (declinaison["geometrie"] != null) d.geometrie = declinaison["geometrie"].ToString();
                        if (declinaison["connect"] != null) d.connecteurs = declinaison["connect"].ToString();
                        caissonResultat.declinaisons.Add(d);
                    }
                }
            }
            return caissonResultat;
        }

        /// <summary>
        /// Null becomes 0. Commas are turned into dots and the text is parsed with the invariant
        /// culture. Under a French culture, the double 12.5 prints as "12,5"; it becomes "12.5" and
        /// parses back to 12.5. Text that is not a number throws FormatException.
        /// </summary>
        double ConvertToDouble(object o)
        {
            if (o == null) return 0;
            return Convert.ToDouble(o.ToString().Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture); //Autrement, il y a des soucis si la culture est fr
        }

        /// <summary>
        /// Calls listeVentilateurs, and the position of each argument must match that Lua
        /// function's parameters. The fifth slot is always passed as nil.
        /// </summary>
        public List<SoltaRix.EtudeCaisson> LanceCalculs(
            string index,
            double debitBaseExtraction,
            double debitPointeExtraction,
            int pressionExtraction,
            double debitBaseSoufflage,
            double debitPointeSoufflage,
            int pressionSoufflage,
            int pctfuite,
            DalsaTia.Models.Data.Regle regle,
            double debitReprise,
            int nbSanitaires,
            bool bCaissonInsufflationDF,
            bool bCaissonExtractionDF,
            bool bypass,
            string nomCaisson,
            string logement,
            int nbSdb,
            int nbWc,
            int nbSalleEau,
            int nbSdbWc,
            bool bSoufflageRaccorde,
            string typeReseau,
            string moteur,
            string isolation,
            string raccordement,
            string alimentation,
            double pdcAeraulix,
            double crdBnr,
            double qvRep1,
            double qvRep2,
            double qvRep3a,
            double qvRep3b)
        {
            var l = _lua;
            // When both extraction flows are 0, extraction copies the supply values, pressure
            // included. Extraction 0/0 with supply 90/120 at 100 Pa becomes extraction 90/120 at
            // 100 Pa.
            if (debitBaseExtraction == 0 && debitPointeExtraction == 0)
            {
                debitBaseExtraction = debitBaseSoufflage;
                debitPointeExtraction = debitPointeSoufflage;
                pressionExtraction = pressionSoufflage;
            }
            string reg = regle.ToString();
            // Spaces are removed from the rule name, an empty or null unit name is sent as nil,
            // and the connected-supply flag is sent as the number 1 or 0.
            object[] objs = new object[] { index, debitBaseExtraction, debitPointeExtraction, pressionExtraction, null, debitBaseSoufflage, debitPointeSoufflage,
                pressionSoufflage, pctfuite, reg.Replace(" ", ""), debitReprise, nbSanitaires, bCaissonInsufflationDF, bCaissonExtractionDF, bypass, string.IsNullOrEmpty(nomCaisson) ? null : nomCaisson, logement, nbSdb, nbWc, nbSalleEau, nbSdbWc, !bSoufflageRaccorde ? 0 : 1, typeReseau, moteur, isolation, raccordement, alimentation, pdcAeraulix, crdBnr, qvRep1, qvRep2, qvRep3a, qvRep3b};
            var func = l.GetFunction("listeVentilateurs");
            var r = func.Call(objs);
            List<SoltaRix.EtudeCaisson> releve = new List<SoltaRix.EtudeCaisson>();
            List<CaissonResultat> l1 = new List<CaissonResultat>();
            // A null result gives an empty list; otherwise the first returned value must be a
            // table of unit tables.
            if (r == null) return releve;
            foreach (LuaTable caissonExt in ((LuaTable)r[0]).Values)
            {
                var cR = MappingCaisson(caissonExt);
                l1.Add(cR);
            }
            // Units with no kept variant are dropped. From the variant, only its code and name are
            // used; the other values come from the unit.
            foreach (CaissonResultat cR in l1)
            {
                if (cR.declinaisons.Count != 0)
                {
                    var d = cR.declinaisons[0];
                    releve.Add(new SoltaRix.EtudeCaisson()
                    {
                        Code = d.code,
                        Nom = d.nom,
                        QvRep = d.caissonResultat.QvRep,
                        PuissanceBase = d.caissonResultat.puissanceBase,
                        PuissanceBaseInsufflation = d.caissonResultat.puissanceBaseInsufflation,
                        PuissancePointeInsufflation = d.caissonResultat.puissancePointeInsufflation,
                        QvSou = d.caissonResultat.QvSou,
                        PuissancePointe = d.caissonResultat.puissancePointe,
                        RatioPuissanceDebit = d.caissonResultat.ratioPuissanceDebit,
                        CdepCaisson = d.caissonResultat.cdep
                    });
                }
            }
            return releve;
        }

        /// <summary>
        /// The ventilation rule is sent upper-cased, the domain as a Tertiaire flag, and a constant
        /// true last. Table entries 1 to 12 must be present, because ToString is called on each of
        /// them.
        /// </summary>
        public ConfigLogementInsufflation GetBoucheInsufflation(DalsaTia.Models.Data.TypeFlux typeFlux, DalsaTia.Models.Data.Regle typeVentilation,
            string configLogement, SoltaRix.Domaine domaine)
        {
            var l = _lua;
            var func = l.GetFunction("getBoucheInsufflation");
            var r = func.Call(new object[] { (int)typeFlux, typeVentilation.ToString().ToUpper(), configLogement, domaine == SoltaRix.Domaine.Tertiaire ? true : false, true });
            if (r == null) return null;
            var bouche = (LuaTable)r[0];
            if (bouche == null) return null;
            var info = new ConfigLogementInsufflation();
            info.configLogement = bouche[1].ToString();
            info.sejour1 = bouche[2].ToString();
            info.sejour2 = bouche[3].ToString();
            info.chambre1 = bouche[4].ToString();
            info.chambre2 = bouche[5].ToString();
            info.chambre3 = bouche[6].ToString();
            info.chambre4 = bouche[7].ToString();
            info.chambre5 = bouche[8].ToString();
            info.chambre6 = bouche[9].ToString();
            info.qvMax = ConvertToDouble(bouche[10]);
            info.qvMin = ConvertToDouble(bouche[11]);
            info.smea = ConvertToDouble(bouche[12]);
            // The optional entries depend on the table size: with 14 values, qvRep and cdep1 are
            // set and cdep2 to cdep3b stay 0.
            if (bouche.Values.Count >= 13) info.qvRep = ConvertToDouble(bouche[13]);
            if (bouche.Values.Count >= 14) info.cdep1 = ConvertToDouble(bouche[14]);
            if (bouche.Values.Count >= 15) info.cdep2 = ConvertToDouble(bouche[15]);
            if (bouche.Values.Count >= 16) info.cdep3a = ConvertToDouble(bouche[16]);
            if (bouche.Values.Count >= 17) info.cdep3b = ConvertToDouble(bouche[17]);
            return info;
        }

        /// <summary>
        /// Unlike GetBoucheInsufflation, the rule name is sent here as is, not upper-cased. A null
        /// or empty result, or a nil first value, gives null.
        /// </summary>
        public InfoBouche GetInfoBouche(DalsaTia.Models.Data.TypeFlux typeFlux, DalsaTia.Models.Data.Regle typeVentilation,
            string configLogement, int typePiece, SoltaRix.Domaine domaine, bool bSecondeBouche)
        {
            var l = _lua;
            var func = l.GetFunction("getBouche");
            var r = func.Call(new object[] { (int)typeFlux, typeVentilation.ToString(), configLogement, typePiece, true, domaine == SoltaRix.Domaine.Tertiaire ? true : false, bSecondeBouche });
            if (r == null || r.Length == 0) return null;
            var bouche = (LuaTable)r[0];
            if (bouche == null) return null;
            return new InfoBouche()
            {
                nom = bouche[1].ToString(),
                typeBouche = bouche[2].ToString(),
                debitMin = ConvertToDouble(bouche[3]),
                debitTemp = ConvertToDouble(bouche[4]),
                debit60 = ConvertToDouble(bouche[5]),
                debitMax = ConvertToDouble(bouche[6])
            };
        }

        /// <summary>
        /// Collectif maps to "22" and every other domain to "13"; the code is sent as the last
        /// argument of performanceAquacosy.
        /// </summary>
        string GetCode(SoltaRix.Domaine domaine)
        {
            if (domaine == SoltaRix.Domaine.Collectif) return "22";
            return "13";
        }

        /// <summary>
        /// The name comes from the produit argument, not from Lua. The empty string and the true
        /// value fill fixed slots of getInfo's argument list.
        /// </summary>
        public InfoLogement GetInfo(DalsaTia.Models.Data.Regle typeVentilation, string produit, SoltaRix.TypeLogement logement,
            int nbSdb, int nbWc, int nbSalleEau, int nbSdbWcCommun, SoltaRix.Domaine domaine)
        {
            var func = _lua.GetFunction("getInfo");
            var objs = new object[] { typeVentilation.ToString(), produit, logement.ToString(), nbSdb, nbWc, nbSalleEau, nbSdbWcCommun, "", true, domaine == SoltaRix.Domaine.Tertiaire ? true : false };
            var r = func.Call(objs);
            if (r == null) return null;
            var bouche = (LuaTable)r[0];
            if (bouche == null) return null;
            var info = new InfoLogement();
            info.nom = produit;
            if (bouche["debit"] != null) info.debit = ConvertToDouble(bouche["debit"]);
            if (bouche["debitMin"] != null) info.debitMin = ConvertToDouble(bouche["debitMin"]);
            if (bouche["debitMax"] != null) info.debitMax = ConvertToDouble(bouche["debitMax"]);
            if (bouche["debitPointe"] != null) info.debitPointe = ConvertToDouble(bouche["debitPointe"]);
            if (bouche["smea"] != null) info.smea = ConvertToDouble(bouche["smea"]);
            // Must run after the plain smea read: for Tertiaire, smeaMI replaces it whenever
            // present.
            if (domaine == SoltaRix.Domaine.Tertiaire && bouche["smeaMI"] != null) info.smea = ConvertToDouble(bouche["smeaMI"]);
            if (bouche["puissance"] != null) info.puissance = ConvertToDouble(bouche["puissance"]);
            if (bouche["QvPV"] != null) info.QvPV = ConvertToDouble(bouche["QvPV"]);
            if (bouche["QvGV"] != null) info.QvGV = ConvertToDouble(bouche["QvGV"]);
            //on ramene tous les debits d'un coup
            if (bouche["QvRep"] != null) info.Qvrep = ConvertToDouble(bouche["QvRep"]);
            if (bouche["QvSou"] != null) info.QvSou = ConvertToDouble(bouche["QvSou"]);
            if (bouche["cdep1"] != null) info.cdep1 = ConvertToDouble(bouche["cdep1"]);
            if (bouche["cdep2"] != null) info.cdep2 = ConvertToDouble(bouche["cdep2"]);
            if (bouche["cdep3a"] != null) info.cdep3a = ConvertToDouble(bouche["cdep3a"]);
            if (bouche["cdep3b"] != null) info.cdep3b = ConvertToDouble(bouche["cdep3b"]);
            return info;
        }

        /// <summary>
        /// Any tank type other than L100, including Sans, is sent as "200L". A missing result gives
        /// an empty InfoAquacosy, not null.
        /// </summary>
        public InfoAquacosy CalculDonneesAeraulix(DalsaTia.Models.Data.Regle typeVentilation, SoltaRix.TypeAquacosy aqua, double qvRepMoyen, SoltaRix.Domaine domaine)
        {
            var func = _lua.GetFunction("performanceAquacosy");
            var objs = new object[] { typeVentilation.ToString(), aqua == SoltaRix.TypeAquacosy.L100 ? "100L" : "200L", qvRepMoyen, "", 0, 0, 0, 0, "", GetCode(domaine) };
            var r = func.Call(objs);
            InfoAquacosy info = new InfoAquacosy();
            if (r == null) return info;
            var table = (LuaTable)r[0];
            if (table == null) return info;
            if (table["aqua"] != null)
            {
                string str = Convert.ToString(table["aqua"]);
                // "L185" and "185L" map to L200 like the 200-litre spellings. Any other text maps
                // to Sans, and an absent key keeps the default.
                if (str == "L100" || str == "100L")
                    info.aqua = SoltaRix.TypeAquacosy.L100;
                else if (str == "L185" || str == "185L" || str == "L200" || str == "200L")
                    info.aqua = SoltaRix.TypeAquacosy.L200;
                else
                    info.aqua = SoltaRix.TypeAquacosy.Sans;
            }
            if (table["puissance"] != null) info.puissance = ConvertToDouble(table["puissance"]);
            if (table["cop"] != null) info.cop = ConvertToDouble(table["cop"]);
            if (table["ua"] != null) info.ua = ConvertToDouble(table["ua"]);
            if (table["pabs"] != null) info.pabs = ConvertToDouble(table["pabs"]);
            return info;
        }

        /// <summary>
        /// Builds one entry per value of the returned table. Each entry is added to the list before
        /// its fields are filled, so every value yields an entry even when it has no keys.
        /// </summary>
        public List<InfoAquacosy> InfoAquacosy(DalsaTia.Models.Data.Regle typeVentilation, string produit, SoltaRix.TypeLogement logement,
            int nbSdb, int nbWc, int nbSalleEau, int nbSdbWcCommun, SoltaRix.Domaine domaine, string cdepCaisson)
        {
            List<InfoAquacosy> f = new List<InfoAquacosy>();
            var func = _lua.GetFunction("infoAquacosy");
            var objs = new object[] { typeVentilation.ToString(), produit, logement.ToString(), nbSdb, nbWc, nbSalleEau, nbSdbWcCommun, "", domaine == SoltaRix.Domaine.Tertiaire ? true : false, cdepCaisson };
            var r = func.Call(objs);
            if (r == null) return f;
            var table = (LuaTable)r[0];
            if (table == null) return f;
            foreach (LuaTable item in table.Values)
            {
                var info = new InfoAquacosy();
                f.Add(info);
                if (item["aqua"] != null)
                {
                    string str = Convert.ToString(item["aqua"]);
                    if (str == "L100" || str == "100L")
                        info.aqua = SoltaRix.TypeAquacosy.L100;
                    else if (str == "L185" || str == "185L" || str == "L200" || str == "200L")
                        info.aqua = SoltaRix.TypeAquacosy.L200;
                    else
                        info.aqua = SoltaRix.TypeAquacosy.Sans;
                }
                if (item["puissance"] != null) info.puissance = ConvertToDouble(item["puissance"]);
                if (item["cop"] != null) info.cop = ConvertToDouble(item["cop"]);
                if (item["ua"] != null) info.ua = ConvertToDouble(item["ua"]);
                if (item["pabs"] != null) info.pabs = ConvertToDouble(item["pabs"]);
                if (item["debit"] != null) info.debit = ConvertToDouble(item["debit"]);
                if (item["smea"] != null) info.smea = ConvertToDouble(item["smea"]);
                if (item["smeaMI"] != null) info.smeaMI = ConvertToDouble(item["smeaMI"]);
            }
            return f;
        }
    }
}
