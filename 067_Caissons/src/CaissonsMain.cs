/*
 * Wraps a set of Lua scripts that are embedded in the assembly so the rest of the program can call
 * them with typed C# arguments and results. The constructor copies each script from the manifest
 * resources next to the executable, loads it through the inherited chargeScript, and then deletes
 * the copies. Every public method then calls one named Lua function through the inherited call and
 * turns the returned LuaTable into a C# object, list, string or number. Fields come from named
 * keys or from fixed 1-based positions in those tables, and nil values are skipped or read as 0.
 * When call yields null, most methods return an empty or default result, though some return null
 * or assume a table is there. Acoustique is the small holder that the acoustique method fills.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using LuaScript;
using NLua;
using Tools;

namespace Caissons
{
    /// <summary>
    /// Holds the result of CaissonsMain.acoustique. Slot i of lw gets the "Lw" value of the i-th
    /// table the Lua side returns, and slot i of octave gets all the values of that table.
    /// </summary>
    public class Acoustique
    {
        public double[] lw { get; set; }
        public List<double>[] octave { get; set; }

        /// <summary>
        /// Both arrays have exactly two slots. The octave lists stay null until acoustique reaches
        /// that slot, so with zero or one returned table, octave[1] (and perhaps octave[0]) is
        /// still null and lw keeps 0.0.
        /// </summary>
        public Acoustique()
        {
            lw = new double[2];
            octave = new List<double>[2];
        }
    }

    /// <summary>
    /// Every method here relies on the scripts that the constructor has loaded. Lua function names
    /// are passed as literal strings to call, so renaming a function on the Lua side means changing
    /// the matching string here.
    /// </summary>
    public class CaissonsMain : LuaMain
    {
        /// <summary>
        /// The scripts are loaded during construction, so an instance can take calls as soon as it
        /// exists. A load failure comes out of the constructor as an exception, and no object is
        /// returned.
        /// </summary>
        public CaissonsMain()
            : base()
        {
            // Scripts load in this order. Each name must match the end of an embedded resource
            // name exactly, case included, because chargeScriptFromResource adds it to the
            // assembly name to find the resource.
            string[] liste = new string[]{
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

            chargeScripts(liste);
        }

        /// <summary>
        /// The current directory is switched to the assembly's directory because the delete loop
        /// passes bare file names, and File.Delete resolves those against the current directory.
        /// chargeScriptFromResource writes to the same directory using an absolute path.
        /// </summary>
        private void chargeScripts(String[] liste)
        {
            String sourceDir = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            String workingDir = System.IO.Directory.GetCurrentDirectory();
            System.IO.Directory.SetCurrentDirectory(sourceDir);
            // All scripts are loaded before any copy is deleted, so every extracted file is on
            // disk during the whole loading phase.
            foreach (string s in liste)
            {
                 chargeScriptFromResource(s);
            }

            // If chargeScriptFromResource throws for any script, this loop and the directory
            // restore below never run. The files already extracted stay on disk, and the process
            // keeps the assembly directory as its current directory.
            foreach (string s in liste)
            {
                File.Delete(s); 
            }
            // Puts back the directory that was current before loading, so the caller's relative
            // paths resolve as before.
            System.IO.Directory.SetCurrentDirectory(workingDir);
        }

        /// <summary>
        /// Looks up the manifest resource named assembly name + "." + scriptName, for example
        /// "Caissons.rejet.lua" for an assembly named Caissons, and copies its text to a file of
        /// the same name beside the executable. That file's full path then goes to the base
        /// chargeScript. The method is public, and a call made outside chargeScripts leaves the
        /// file on disk, because only chargeScripts deletes the copies.
        /// </summary>
        public void chargeScriptFromResource(string scriptName)
        {
            try
            {
                Assembly _assembly = Assembly.GetExecutingAssembly();
                // When no resource has that name, GetManifestResourceStream returns null, the
                // StreamReader constructor throws ArgumentNullException, and the catch passes it
                // on.
                StreamReader _sr = new StreamReader(_assembly.GetManifestResourceStream(_assembly.GetName().Name + "." + scriptName));

                //On enregistre le fichier dans le sous-rép de l'exe
                string s = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), scriptName);
                System.IO.StreamWriter f = new System.IO.StreamWriter(s);
                Char[] buffer = new Char[8192];
                int len;
                // Copies in blocks of up to 8192 characters until Read returns 0, so a script of
                // any length is written in full.
                while ((len = _sr.Read(buffer, 0, buffer.Length)) > 0)
                {
                    f.Write(buffer, 0, len);
                }


                // Both streams are closed before chargeScript runs, so the writer has flushed the
                // whole script to disk before the base class reads the file.
                _sr.Close();
                f.Close();

                base.chargeScript(s);


            }
            catch (Exception e)
            {
                throw;

            }

        }

        /// <summary>
        /// Turns a Lua value into a double, with nil read as 0.0. Anything else goes through its
        /// text form and the ToInvariantDouble extension from Tools, so a Lua string such as "12.5"
        /// and a Lua number both give 12.5.
        /// </summary>
        private double ConvertToDouble(Object o)
        {
            if (o == null)
                return 0.0;
            else
                return o.ToString().ToInvariantDouble();
        }

        /// <summary>
        /// Returns the first value from the Lua getTemperature, or 0.0 when call yields null.
        /// </summary>
        public double getTemperature(String departement, int altitude)
        {
            Object []r=call("getTemperature", departement, altitude); 
            if(r==null)
                return 0.0;
            
            return System.Convert.ToDouble( r[0]);
        }

        /// <summary>
        /// Passes true as a sixth argument after the five bouche types. Returns the first Lua
        /// result as text, or String.Empty when call yields null.
        /// </summary>
        public String caracteriseBouche(String refBouche, String typeEntreesAir, String typeBoucheCuisine, String typeBoucheWc, String typeBoucheSdbWc)
        {
            Object[] r = call("caracteriseBouche", refBouche, typeEntreesAir, typeBoucheCuisine, typeBoucheWc, typeBoucheSdbWc, true);
            if (r == null)
                return String.Empty;

            return r[0].ToString();
        }

        public Double getPressionMi(String nomCaisson,double debit)
        {
            Object[] r = call("getPressionMi", nomCaisson, debit);
            if (r == null)
               return 0.0;

            return System.Convert.ToDouble(r[0]);
        }

        /// <summary>
        /// Reads positions 1 and 2 of the returned table into codeE1 and codeE2. Each ref argument
        /// keeps the caller's value when call yields null or when its position is nil, so the
        /// values passed in serve as defaults.
        /// </summary>
        public void getEntreesAirAtecHotel(String codeATEC,ref String codeE1, ref String codeE2)
        {
             
            Object[] r =call("getEntreesAirAtecHotel", codeATEC);
            if (r == null)
                return;
            LuaTable l = r[0] as LuaTable;
            if (l[1] != null)
                codeE1 = l[1].ToString();
            if (l[2] != null)
                codeE2 = l[2].ToString();
            
            return ;
        }

        /// <summary>
        /// Only positions 5 to 8 of the returned table are read. Position 6 goes to QMin, 5 to
        /// QMax, 7 to QMaxM and 8 to txFoisonnement, and positions 1 to 4 are ignored. A ref
        /// argument is left unchanged when its position is nil or when call yields null.
        /// </summary>
        public void calculAtecHotel(int nb21, int nb22, int nb31, int nb32, int nb41, int nb42, double qvMaxA, double txFuite, ref double QMin, ref double QMax, ref double QMaxM, ref double txFoisonnement)
        {

            // The Lua function name is spelled calculATECHotel, with different capitals from this
            // method's name.
            Object[] r = call("calculATECHotel", nb21, nb22, nb31, nb32, nb41, nb42, qvMaxA, txFuite);
            if (r == null)
                return;
            LuaTable l = r[0] as LuaTable;
            if (l[6] != null)
                QMin = System.Convert.ToDouble(l[6]);
            if (l[5] != null)
                QMax = System.Convert.ToDouble(l[5]);
            if (l[7] != null)
                QMaxM = System.Convert.ToDouble(l[7]);
            if (l[8] != null)
                txFoisonnement = System.Convert.ToDouble(l[8]);

            return;
        }

        /// <summary>
        /// Returns the text of every value in the returned table, in the order LuaTable.Values
        /// gives them. The list is empty when call yields null or the first result is not a table.
        /// </summary>
        public List<string> chiffrageAtecHotel(int nb21, int nb22, int nb31, int nb32, int nb41, int nb42, double qvMaxA, double txFuite, int diamCaisson, int nbEtages)
        {

            Object[] r = call("chiffrageATECHotel", nb21, nb22, nb31, nb32, nb41, nb42, qvMaxA, txFuite, diamCaisson, nbEtages);
            if (r == null)
                return new List<string>();
            List<String> result = new List<string>();
            
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return result;
            foreach (object o in l.Values)
            {
                String s = o.ToString();
                result.Add(s);
            }
            return result;
        }

        public Acoustique acoustique(string code, double debitX, double pressionX, int N_calculX,
                                              double debitI, double pressionI, int N_calculI,
                                              int nbPale,
                                              double puissanceX, double puissanceI)
        {
            Acoustique result = new Acoustique();
            Object[] r = call("acoustique", code, debitX, pressionX, N_calculX,debitI,pressionI,N_calculI,nbPale,puissanceX,puissanceI);
            if (r == null)
                return result;
            LuaTable l = r[0] as LuaTable;
            int index = 0;
            // Each entry of the returned table fills one slot, so the table must hold at most two
            // entries to fit the two-slot arrays. For example, with returned entries {Lw=80, ...}
            // and {Lw=75, ...}, lw becomes [80, 75] and octave[0] and octave[1] get the values of
            // each entry.
            foreach (Object v in l.Values)
            {
                // The slot's list is created before the null check, so an entry that is not a
                // table still leaves an empty list at that index before the method returns early.
                result.octave[index] = new List<double>();
                LuaTable o = (LuaTable)v;
                if (o == null)
                    return result;
                if (o["Lw"] != null)
                    result.lw[index] = System.Convert.ToDouble(o["Lw"]);
                foreach(Object i in o.Values)
                        result.octave[index].Add(System.Convert.ToDouble(i));
                index++;
            }
            return result;

        }

        /// <summary>
        /// Turns each candidate battery returned by the Lua selectBatterieThermo into a
        /// BatterieThermo. All eighteen arguments are passed in declaration order. The list is
        /// empty when the first result is not a table.
        /// </summary>
        public List<BatterieThermo> selectBatterieThermo( string typeBatterie,double debitAir, double puissanceHiver, double puissanceEte, 
                                                    double tempSoufflageHiver, double tempSoufflageEte, double tempEntreeAirHiver, double tempEntreeAirEte,
                                                    double tInterieureHiver, double tExterieureHiver, double tInterieureEte, double tExterieureEte,
                                                    String typeDF, double debitMiniAir, bool ctrlConditionsMini, bool ctrlChaudSeul, double deltaTEte, double deltaTHiver)
        {


            Object[] r = call("selectBatterieThermo",typeBatterie, debitAir,  puissanceHiver,  puissanceEte,
                                                     tempSoufflageHiver,  tempSoufflageEte,  tempEntreeAirHiver,  tempEntreeAirEte,
                                                     tInterieureHiver,  tExterieureHiver,  tInterieureEte,  tExterieureEte,
                                                     typeDF,  debitMiniAir,  ctrlConditionsMini,  ctrlChaudSeul,  deltaTEte,  deltaTHiver);

            List<BatterieThermo> result = new List<BatterieThermo>();

            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return result;

            // Each candidate is itself a table. Position 1 describes the battery, position 2 is an
            // optional outdoor-unit table, and positions 3 to 12 hold numbers, of which the code
            // reads 3, 4, 5, 8, 9, 10, 11 and 12.
            foreach(LuaTable o in l.Values)
            {
                BatterieThermo batterie = new BatterieThermo();
                LuaTable b1 = o[1] as LuaTable;
                if (b1["nom"]!=null)
                    batterie.nom=b1["nom"].ToString();
                if (b1["codeD"]!=null)
                     batterie.codeD=b1["codeD"].ToString();
                if (b1["codeG"]!=null)
                     batterie.codeG=b1["codeG"].ToString();
                if (b1["codeMES"]!=null)
                    batterie.codeMes = b1["codeMES"].ToString();
                if (b1["photo"]!=null)
                     batterie.photo=b1["photo"].ToString();
                if (b1["type"]!=null)
                     batterie.type=b1["type"].ToString();
                if (b1["Poids"]!=null)
                     batterie.Poids=b1["Poids"].ToString();
                if (b1["dwg"]!=null)
                     batterie.dwg=b1["dwg"].ToString();
                // Lua keys A, B and C are stored as H, L and P.
                if (b1["A"] != null)
                    batterie.H = b1["A"].ToString();
                if (b1["B"] != null)
                    batterie.L = b1["B"].ToString();
                if (b1["C"] != null)
                    batterie.P = b1["C"].ToString();
                // Each entry of Accessoires must be a table, because the foreach casts every value
                // to LuaTable.
                if (b1["Accessoires"] != null)
                {
                    LuaTable access = b1["Accessoires"] as LuaTable;
                    foreach(LuaTable ac in access.Values)
                    {
                        AccessoireBatterie acces =new AccessoireBatterie();
                        if (ac["intitule"] != null)
                            acces.intitule = ac["intitule"].ToString();
                        if (ac["code"] != null)
                            acces.code = ac["code"].ToString();
                        // Only whether the key is present is checked, so any non-nil toiture value
                        // sets hasToiture, Lua false included.
                        if (ac["toiture"] != null)
                            acces.hasToiture = true;
                        batterie.accessoires.Add(acces);

                    }



                }
                // The a, b, c and d values of the Pdc sub-table go to pdcA to pdcD. Any of them
                // that is nil keeps the BatterieThermo default.
                if (b1["Pdc"] != null)
                {
                    LuaTable pdc = b1["Pdc"] as LuaTable;

                    if (pdc["a"] != null)
                        batterie.pdcA = System.Convert.ToDouble(pdc["a"]);
                    if (pdc["b"] != null)
                        batterie.pdcB = System.Convert.ToDouble(pdc["b"]);
                    if (pdc["c"] != null)
                        batterie.pdcC = System.Convert.ToDouble(pdc["c"]);
                    if (pdc["d"] != null)
                        batterie.pdcD = System.Convert.ToDouble(pdc["d"]);
                }

                // Position 2 is optional. When it is missing or not a table, every b2 != null test
                // below fails and all the outdoor-unit fields keep their defaults.
                LuaTable b2 = o[2] as LuaTable;
                if (b2 != null && b2["nomUE"] != null)
                    batterie.nomUE = b2["nomUE"].ToString();
                if (b2 != null && b2["codeUE"] != null)
                    batterie.codeUE = b2["codeUE"].ToString();
                if (b2 != null && b2["alim"] != null)
                    batterie.alim = b2["alim"].ToString();
                if (b2 != null && b2["Codeliaison5m"] != null)
                    batterie.Codeliaison5m = b2["Codeliaison5m"].ToString();
                if (b2 != null && b2["DiametreLiquide"] != null)
                    batterie.DiametreLiquide = b2["DiametreLiquide"].ToString();
                if (b2 != null && b2["DiametreGaz"] != null)
                    batterie.DiametreGaz = b2["DiametreGaz"].ToString();
                if (b2 != null && b2["DiametreEvac"] != null)
                    batterie.DiametreEvac = b2["DiametreEvac"].ToString();
                if (b2 != null && b2["LongMin"] != null)
                    batterie.LongMin = b2["LongMin"].ToString();
                if (b2 != null && b2["LongMax"] != null)
                    batterie.LongMax = b2["LongMax"].ToString();
                if (b2 != null && b2["DeniveleMax"] != null)
                    batterie.DeniveleMax = b2["DeniveleMax"].ToString();
                if (b2 != null && b2["ChargeAdd"] != null)
                    batterie.ChargeAdd = b2["ChargeAdd"].ToString();
                if (b2 != null && b2["COP"] != null)
                    batterie.COP = b2["COP"].ToString();
                if (b2 != null && b2["EER"] != null)
                    batterie.EER = b2["EER"].ToString();
                if (b2 != null && b2["PminiCalo"] != null)
                    batterie.PminiCalo = b2["PminiCalo"].ToString();
                if (b2 != null && b2["Pminisensible"] != null)
                    batterie.Pminisensible = b2["Pminisensible"].ToString();
                if (b2 != null && b2["Pabsnomcalo"] != null)
                    batterie.pAbsNomCalo = b2["Pabsnomcalo"].ToString();
                if (b2 != null && b2["Pabsnomfrigo"] != null)
                    batterie.pAbsNomFrigo = b2["Pabsnomfrigo"].ToString();

                // These positional values go through ConvertToDouble, so a nil at any of these
                // positions becomes 0.0 and does not throw. pdc and pdcEte are both read from
                // position 3.
                batterie.pdc = ConvertToDouble(o[3]);
                batterie.pdcEte = ConvertToDouble(o[3]);
                batterie.puissanceCalo = ConvertToDouble(o[4]);
                batterie.puissanceSensible = ConvertToDouble(o[5]);
                batterie.puissanceMiniCalo = ConvertToDouble(o[8]);
                batterie.puissanceMiniSensible = ConvertToDouble(o[9]);
                batterie.puissanceCaloAbs = ConvertToDouble(o[10]);
                batterie.debitMini = ConvertToDouble(o[11]);
                batterie.debitMaxi = ConvertToDouble(o[12]);

                result.Add(batterie);
         
            }
            return result;

        }

        /// <summary>
        /// Removes every space from typeVentilation before the call, so "Hygro B" reaches Lua as
        /// "HygroB". Returns the text of each value of the returned table, or an empty list when
        /// the first result is not a table.
        /// </summary>
        public List<String> rapidMI(String typeVentilation, String codeProduit,String logement, int nbSdb, int nbWc, int nbSalleEau, int nbSdbWc, 
                                    String typeBouche, String typeReseau, int nbEtages, int puitsCanadien, String typeEntreeAir, String typeRejet, String typePriseAir, String exclureReseau)
        {

            Object[] r = call("rapidMI", typeVentilation.Replace(" ",""),codeProduit,logement,nbSdb,nbWc,nbSalleEau,nbSdbWc,typeBouche,typeReseau,nbEtages,
                                          puitsCanadien,typeEntreeAir,typeRejet,typePriseAir, exclureReseau);

            List<String> result = new List<string>();

            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return result;
            foreach (Object o in l.Values)
            {
                String s = o.ToString();
                result.Add(s);
            }
            return result;
        }

        /// <summary>
        /// Converts arguments and results the same way as rapidMI, but targets the Lua function
        /// rapidMI2.
        /// </summary>
        public List<string> rapidMI2(string typeVentilation,string codeProduit, string logement, int nbSdb, int nbWc, int nbSalleEau, int nbSdbWc,
                                   string typeBouche, string typeReseau, int nbEtages, int puitsCanadien, string typeEntreeAir, string typeRejet, string typePriseAir, string exclureReseau)
        {

            Object[] r = call("rapidMI2",typeVentilation.Replace(" ",""), codeProduit, logement, nbSdb, nbWc, nbSalleEau, nbSdbWc, typeBouche, typeReseau, nbEtages,
                                        puitsCanadien, typeEntreeAir, typeRejet, typePriseAir, exclureReseau);


            LuaTable l = r[0] as LuaTable;
            List<string> result = new List<string>();
            if (l == null)
                return result;

            foreach (Object o in l.Values)
            {
                String s = o.ToString();
                result.Add(s);

            }
            return result;
        }


        /// <summary>
        /// Passes the motor selection arguments unchanged and returns the text of each value of the
        /// returned table. The list is empty when the first result is not a table.
        /// </summary>
        public List<String> corel(int monophase,String moteur, int utilisation, int version, int typeProtection, int typeMoteur, string amperage)
        {

            Object[] r = call("corel", monophase,moteur, utilisation, version, typeProtection, typeMoteur, amperage);
            List<string> result = new List<string>();
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return result;
            foreach (Object o in l.Values)
            {
                String s = o.ToString();
                result.Add(s);
            }
            return result;


        }


        /// <summary>
        /// monophase is sent as 1 or 0, not as a bool, so the Lua getBatterie receives a number.
        /// The three arguments go in an array that fills call's argument list.
        /// </summary>
        public BatterieAntiGivre getBatterieAntiGivre(bool monophase, int puissance, int debitAir)
        {
            Object[] p = new Object[3];
            if (monophase)
                p[0] = 1;
            else
                p[0] = 0;
            p[1] = puissance;
            p[2] = debitAir;

            Object[] r = call("getBatterie",p);

            BatterieAntiGivre result = new BatterieAntiGivre();
            if (r == null)
                return result;
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return result;
            // monophase is copied from the argument only when a table came back, so a default
            // result also keeps the default monophase.
            result.monophase = monophase;
            if (l["puissance"] != null)
                result.puissance = l["puissance"].ToString();
            if (l["code"] != null)
                result.code = l["code"].ToString();
            // diametre is converted with Convert.ToInt32, which rounds a Lua number with a
            // fractional part to the nearest integer.
            if (l["diametre"] != null)
                result.diametre = System.Convert.ToInt32(l["diametre"]);

            return result;

 
        }

        /// <summary>
        /// Returns the first result of the Lua getPRS as text, or string.Empty when call yields
        /// null.
        /// </summary>
        public string getCodePRS(string codeCaisson, int diametre)
        {
            Object[] r = call("getPRS", codeCaisson, diametre);
            if (r == null)
                return string.Empty;

            string result = r[0].ToString();

            return result;
        }

        
        /// <summary>
        /// The first result is unboxed straight to double, so it must arrive as a boxed double. An
        /// integer or string box, or a null result, throws.
        /// </summary>
        public double getPuissanceVentilateurParCode(string codeProduit, double pression, double debit, bool bSoufflage)
        {
            Object[] r = call("getPuissanceVentilateurParCode", codeProduit,debit,pression, bSoufflage);

            double result = (double)r[0];

            return result;
        }

        /// <summary>
        /// Gets the dwelling's flow data from getInfo with an empty product and !bCollectif as the
        /// single-house flag. It works out a design extract flow qvRep from that data and adds
        /// qvRep × qte to the running total in qvRepMoyen. It then sets cop, Ua and Pabs from qvRep
        /// alone using straight-line fits.
        /// </summary>
        public void calculLigneAeraulixCollectif(string typeVentilation,string typeHabitation, int qte,int nbSdbWc,int nbSdb,int nbWc, int nbSalleEau, ref double qvRepMoyen,string configLogement,bool bCollectif, ref double Ua, ref double cop, ref double Pabs, bool bBoucheCuisineManuelle)
        {

            InfoLogement info = getInfo(typeVentilation, "",typeHabitation, nbSdb, nbWc, nbSalleEau, nbSdbWc,!bCollectif);
            // The Lua QvRep is raised by 10 percent. For example, a QvRep of 40 gives a qvRep of
            // 44.
            double qvRep =  info.Qvrep*1.1;

            // When getInfo gives no QvRep, qvRep becomes a 24-hour weighted mean of the base and
            // peak flows. With debit 30 and debitPointe 120, a manual kitchen bouche gives (22×30
            // + 2×120)/24 = 37.5, and otherwise (23×30 + 120)/24 = 33.75.
            if (qvRep == 0.0 )
            {
                if (bBoucheCuisineManuelle)
                    qvRep = (22 * info.debit + 2 * info.debitPointe) / 24.0;
                else
                    qvRep = (23 * info.debit + 1 * info.debitPointe) / 24.0;
            }
                

            // qvRepMoyen is never reset here, so the caller has to start it at 0 and can call once
            // per dwelling line to sum them.
            qvRepMoyen = qvRepMoyen + qvRep*qte;
            cop = 0.0;
            Ua = 0.0;
            Pabs = 0.0;
            // Below 57 the low-flow fits apply. With qvRep = 37.5, cop = 0.0341×37.5 + 1.527 =
            // 2.80575, Ua = 0.0100×37.5 + 1.868 = 2.243 and Pabs = −0.0005×37.5 + 0.186 = 0.16725.
            // From 57 upward the second set of coefficients applies.
            if (qvRep < 57)
            {
                cop = (0.0341* qvRep + 1.527);
            }
            else
            {
                cop = (0.0037 * qvRep + 3.262);
            }
            if (qvRep < 57)
            {
                Ua = (0.0100 * qvRep + 1.868);
            }
            else
            {
                Ua = (-0.0001 * qvRep + 2.496);
            }
            if (qvRep < 57)
            {
                Pabs = (-0.0005 * qvRep + 0.186) ;
            }
            else
            {
                Pabs = (0.0001 * qvRep + 0.154) ;
            }
        }

        /// <summary>
        /// Returns the pressure loss given by the Lua pdcAquacosy for the unit and flow, or 0 when
        /// call yields null.
        /// </summary>
        public double pdcAquacosy(string aqua,double debit )
        {
            Object[] r = call("pdcAquacosy", aqua,debit);
            if (r == null)
                return 0;

            double pdc = System.Convert.ToDouble(r[0]);

            return pdc;


        }

        /// <summary>
        /// Calls the Lua performanceAquacosy with the ventilation type, unit and average flow.
        /// Empty strings and zeros fill the positional slots in between, and isMi comes last.
        /// Fields whose key is nil keep the InfoAquacosy defaults.
        /// </summary>
        public InfoAquacosy calculDonneesAeraulix(string typeVentilation,string aqua,double qvRepMoyen,ref double Ua, ref double cop,ref double Pabs, bool isMi)
        {

            InfoAquacosy result = new InfoAquacosy();
            Object[] r = call("performanceAquacosy", typeVentilation, aqua, qvRepMoyen, "", 0, 0, 0, 0, "",isMi);

            if (r == null)
                return result;
            LuaTable l = r[0] as LuaTable;

            if (l == null)
                return result;
            if (l["aqua"] != null)
                result.aqua = System.Convert.ToString(l["aqua"]);
            if (l["puissance"] != null)
                result.puissance = ConvertToDouble(l["puissance"]);
            if (l["cop"] != null)
                result.cop = ConvertToDouble(l["cop"]);
            if (l["ua"] != null)
                result.ua = ConvertToDouble(l["ua"]);
            if (l["pabs"] != null)
                result.pabs = ConvertToDouble(l["pabs"]);
            
            return result;

        }



        public InfoLogement getInfo(String typeVentilation,String produit,String logement, int nbSdb, int nbWc, int nbSalleEau, int nbSdbWcCommun, bool bMaisonIndividuelle)
        {
            // The ventilation type is compared without regard to case, so "hygroa" or "HYGROA"
            // becomes "HygroA". Spaces are removed only afterwards, in the call.
            if (typeVentilation.ToUpper() == "HYGROA")
                typeVentilation = "HygroA";
            if (typeVentilation.ToUpper() == "HYGROB")
                typeVentilation = "HygroB";

            // Positional arguments sent after the counts are an empty string, true and the
            // single-house flag.
            Object[] r = call("getInfo", typeVentilation.Replace(" ",""),produit, logement, nbSdb, nbWc, nbSalleEau, nbSdbWcCommun,"",true, bMaisonIndividuelle); 

            InfoLogement result = new InfoLogement();
            if (r == null)
                return result;
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return result;
            // nom is set from the produit argument and not from the Lua table.
            result.nom = produit;
            if (l["debit"] != null)
                result.debit = ConvertToDouble(l["debit"]);
            if (l["debitMin"] != null)
                result.debitMin = ConvertToDouble(l["debitMin"]);
            if (l["debitMax"] != null)
                result.debitMax = ConvertToDouble(l["debitMax"]);
            if (l["debitPointe"] != null)
                result.debitPointe = ConvertToDouble(l["debitPointe"]);
            if (l["smea"] != null)
                result.smea = ConvertToDouble(l["smea"]);

            // For a single house, a non-nil smeaMI replaces the smea read just above. Otherwise
            // smea keeps the general value.
            if (bMaisonIndividuelle && l["smeaMI"] != null)
                result.smea = ConvertToDouble(l["smeaMI"]);

            if (l["puissance"] != null)
                result.puissance = ConvertToDouble(l["puissance"]);
            if (l["QvPV"] != null)
                result.QvPV = ConvertToDouble(l["QvPV"]);
            if (l["QvGV"] != null)
                result.QvGV = ConvertToDouble(l["QvGV"]);
            // The Lua key QvRep fills the field Qvrep. calculLigneAeraulixCollectif reads this
            // field and treats 0 as missing.
            if (l["QvRep"] != null)
                result.Qvrep = ConvertToDouble(l["QvRep"]);
            if (l["QvSou"] != null)
                result.QvSou = ConvertToDouble(l["QvSou"]);

            if (l["cdep1"] != null)
                result.cdep1 = ConvertToDouble(l["cdep1"]);
            if (l["cdep2"] != null)
                result.cdep2 = ConvertToDouble(l["cdep2"]);
            if (l["cdep3a"] != null)
                result.cdep3a = ConvertToDouble(l["cdep3a"]);
            if (l["cdep3b"] != null)
                result.cdep3b = ConvertToDouble(l["cdep3b"]);

            return result;
        }

        /// <summary>
        /// Returns one InfoAquacosy per entry of the returned table, in the order LuaTable.Values
        /// gives them. The list is empty when call yields null or the first result is not a table.
        /// </summary>
        public List<InfoAquacosy> infoAquacosy(String typeVentilation,String produit, String logement, int nbSdb, int nbWc, int nbSalleEau, int nbSdbWcCommun, bool bMaisonIndividuelle, string cdepCaisson)
        {
            List<InfoAquacosy> info = new List<InfoAquacosy>();
            // Spaces are removed before the case check, so "Hygro a" becomes "Hygroa" and then
            // "HygroA".
            typeVentilation = typeVentilation.Replace(" ","");
            if (typeVentilation.ToUpper() == "HYGROA")
                typeVentilation = "HygroA";
            if (typeVentilation.ToUpper() == "HYGROB")
                typeVentilation = "HygroB";

            Object[] r = call("infoAquacosy", typeVentilation.Replace(" ",""), produit, logement, nbSdb, nbWc, nbSalleEau, nbSdbWcCommun, "", bMaisonIndividuelle,cdepCaisson);

            if (r == null)
                return info;

            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return info;

            // Every entry must be a table, because the foreach casts each value to LuaTable. Each
            // new InfoAquacosy is added to the list first and then filled from the keys that are
            // present.
            foreach (LuaTable t in l.Values)
            {
                InfoAquacosy result = new InfoAquacosy();
                info.Add(result);

                if (t["aqua"] != null)
                    result.aqua = System.Convert.ToString(t["aqua"]);
                if (t["puissance"] != null)
                    result.puissance = ConvertToDouble(t["puissance"]);
                if (t["cop"] != null)
                    result.cop = ConvertToDouble(t["cop"]);
                if (t["ua"] != null)
                    result.ua = ConvertToDouble(t["ua"]);
                if (t["pabs"] != null)
                    result.pabs = ConvertToDouble(t["pabs"]);
                if (t["debit"] != null)
                    result.debit = ConvertToDouble(t["debit"]);
                if (t["smea"] != null)
                    result.smea = ConvertToDouble(t["smea"]);
                if (t["smeaMI"] != null)
                    result.smeaMI = ConvertToDouble(t["smeaMI"]);
            }

            return info;
        }

        /// <summary>
        /// The fixed position true is sent between typePiece and bIsMi. The result is read by
        /// position: 1 is nom, 2 is typeBouche, 3 is debitMin, 4 is debitTemp, 5 is debit60 and 6
        /// is debitMax.
        /// </summary>
        public InfoBouche getInfoBouche(int typeFlux ,String typeVentilation,String configLogement,int typePiece,bool bIsMi,bool bSecondeBouche)
        {
            Object[] r = call("getBouche", typeFlux ,typeVentilation.Replace(" ",""),configLogement,typePiece,true, bIsMi, bSecondeBouche);
            InfoBouche result = new InfoBouche();
            if (r == null)
                return result;
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return result;
            // Positions 1 and 2 must be non-nil because ToString is called on them directly.
            // Positions 3 to 6 go through ConvertToDouble, so nil reads as 0.0.
            result.nom = l[1].ToString();
            result.typeBouche = l[2].ToString();
            result.debitMin = ConvertToDouble(l[3]);
            result.debitTemp = ConvertToDouble(l[4]);
            result.debit60 = ConvertToDouble(l[5]);
            result.debitMax = ConvertToDouble(l[6]);

            return result;
 
        }

        /// <summary>
        /// The answer table holds the configuration name at position 1, eight bouche texts at
        /// positions 2 to 9, and qvMax, qvMin and smea at positions 10 to 12. Positions 1 to 9 must
        /// be non-nil, because ToString is called on each.
        /// </summary>
        public ConfigLogementInsufflation getBoucheInsufflation(int typeFlux, string typeVentilation, string configLogement, Boolean isMi)
        {
            Object[] r = call("getBoucheInsufflation", typeFlux, typeVentilation.Replace(" ",""), configLogement, isMi, true);
            ConfigLogementInsufflation result = new ConfigLogementInsufflation();
            if (r == null)
                return result;
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return result;
            result.configLogement = l[1].ToString();
            result.sejour1 = l[2].ToString();
            result.sejour2 = l[3].ToString();
            result.chambre1 = l[4].ToString();
            result.chambre2 = l[5].ToString();
            result.chambre3 = l[6].ToString();
            result.chambre4 = l[7].ToString();
            result.chambre5 = l[8].ToString();
            result.chambre6 = l[9].ToString();
            result.qvMax = ConvertToDouble(l[10]);
            result.qvMin = ConvertToDouble(l[11]);
            result.smea = ConvertToDouble(l[12]);

            // Positions 13 to 17 are optional and are read only when the table has enough values.
            // A table of 14 values fills qvRep and cdep1, and cdep2, cdep3a and cdep3b keep their
            // defaults.
            if (l.Values.Count >= 13)
                result.qvRep = ConvertToDouble(l[13]);
            if (l.Values.Count >= 14)
                result.cdep1 = ConvertToDouble(l[14]);
            if (l.Values.Count >= 15)
                result.cdep2 = ConvertToDouble(l[15]);
            if (l.Values.Count >= 16)
                result.cdep3a = ConvertToDouble(l[16]);
            if (l.Values.Count >= 17)
                result.cdep3b = ConvertToDouble(l[17]);
            return result;
        }

        /// <summary>
        /// Returns null, not an empty object, when the Lua getCaracVentilateur gives no table, so
        /// callers must check for null. Otherwise the table is parsed by lisInfosCaisson.
        /// </summary>
        public CaissonResultat getCaracCaisson(String produit)
        {
            Object[] r = call("getCaracVentilateur", produit);
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return null;

            CaissonResultat caisson = lisInfosCaisson(l);
            return caisson;
        }

        /// <summary>
        /// Same as getCaracCaisson, but looks the fan up by product code through
        /// getCaracVentilateurParCode. It also returns null when no table comes back.
        /// </summary>
        public CaissonResultat getCaracCaissonParCode(String codeProduit)
        {
            Object[] r = call("getCaracVentilateurParCode",codeProduit);
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return null;

            CaissonResultat caisson = lisInfosCaisson(l);
            return caisson;
        }


        /// <summary>
        /// Returns null when the Lua side gives no table, and otherwise the text of each value. The
        /// list is empty, not null, when the table has no entries.
        /// </summary>
        public List<String> getAccessoiresCaisson2(int diametre, int nbAspirations)
        {
            Object[] r = call("getAccessoiresCaisson", diametre,nbAspirations);
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return null;
            List<String> accessoires = new List<string>();
            foreach (Object o in l.Values)
            {
                String s = o.ToString();
                accessoires.Add(s);
            }

            return accessoires;
        }

        /// <summary>
        /// Works like getAccessoiresCaisson2 but calls the Lua getAccessoires with an article code.
        /// Callers must handle a null return.
        /// </summary>
        public List<String> getAccessoiresCaisson(String codeArticle)
        {
            Object[] r = call("getAccessoires",codeArticle);
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return null;
            List<String> accessoires = new List<string>();
            foreach (Object o in l.Values)
            {
                String s = o.ToString();
                accessoires.Add(s);
            }

            return accessoires;
        }

        /// <summary>
        /// Returns the text of each option from the Lua getOptions, or null when no table comes
        /// back.
        /// </summary>
        public List<String> getOptionsCaisson(String codeArticle)
        {
            Object[] r = call("getOptions", codeArticle);
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return null;
            List<String> options = new List<string>();
            foreach (Object o in l.Values)
            {
                String s = o.ToString();
                options.Add(s);
            }

            return options;

        }

        /// <summary>
        /// Reads the name and the three coefficients a, b and c of a discharge element.
        /// Coefficients that are nil keep their defaults, and the method returns null when no table
        /// comes back.
        /// </summary>
        public RejetCaisson getRejet(string nomRejet)
        {

            Object[] r = call("infoRejet", nomRejet);


            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return null;

            RejetCaisson rejet = new RejetCaisson();
            if (l["nom"] != null)
                rejet.nom = l["nom"].ToString();
            if (l["a"] != null)
                rejet.a = System.Convert.ToDouble(l["a"]);
            if (l["b"] != null)
                rejet.b = System.Convert.ToDouble(l["b"]);
            if (l["c"] != null)
                rejet.c = System.Convert.ToDouble(l["c"]);

            return rejet;

        }

        /// <summary>
        /// Fills the same RejetCaisson shape as getRejet, from the Lua infoArrivee, for an
        /// air-inlet element. It returns null when no table comes back.
        /// </summary>
        public RejetCaisson getAmeneeAir(string nomAmeneeAir)
        {
            Object[] r = call("infoArrivee", nomAmeneeAir);


            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return null;

            RejetCaisson amenee = new RejetCaisson();
            if (l["nom"] != null)
                amenee.nom = l["nom"].ToString();
            if (l["a"] != null)
                amenee.a = System.Convert.ToDouble(l["a"]);
            if (l["b"] != null)
                amenee.b = System.Convert.ToDouble(l["b"]);
            if (l["c"] != null)
                amenee.c = System.Convert.ToDouble(l["c"]);

            return amenee;
        }



        /// <summary>
        /// Returns null when the Lua getCorelMoteur gives no table. Otherwise the table goes
        /// through the same reader that lisInfosCaisson uses for each declinaison's corel entry.
        /// </summary>
        public Corel getCorelMoteur(string codeMoteur)
        {
            Object[] r = call("getCorelMoteur", codeMoteur);
            LuaTable l = r[0] as LuaTable;
            if (l == null)
                return null;

            Corel corel = lisInfosCorel(l);
            return corel;
        }

        
        /// <summary>
        /// Copies the keys that are present into a new Corel as text. The Lua key code fills
        /// codeMoteur, and missing keys keep the Corel defaults.
        /// </summary>
        private Corel lisInfosCorel(LuaTable corelLua)
        {
            Corel cor = new Corel();

            if (corelLua["code"] != null)
                cor.codeMoteur = corelLua["code"].ToString();
            if (corelLua["D0"] != null)
                cor.D0 = corelLua["D0"].ToString();
            if (corelLua["D1"] != null)
                cor.D1 = corelLua["D1"].ToString();
            if (corelLua["D2"] != null)
                cor.D2 = corelLua["D2"].ToString();
            if (corelLua["CDstd0"] != null)
                cor.CDstd0 = corelLua["CDstd0"].ToString();
            if (corelLua["CDstd1"] != null)
                cor.CDstd1 = corelLua["CDstd1"].ToString();
            if (corelLua["CDstd2"] != null)
                cor.CDstd2 = corelLua["CDstd2"].ToString();
            if (corelLua["CDPTI0"] != null)
                cor.CDPTI0 = corelLua["CDPTI0"].ToString();
            if (corelLua["CDPTI1"] != null)
                cor.CDPTI1 = corelLua["CDPTI1"].ToString();
            return cor;
        }


        /// <summary>
        /// Builds a CaissonResultat from one fan table: the operating-point values, then scalar
        /// keys, then string and number lists, then one Declinaison for each valid entry of
        /// declinaisons. lanceCalculs, getCaracCaisson and getCaracCaissonParCode all use it, so a
        /// change here affects all three.
        /// </summary>
        private CaissonResultat lisInfosCaisson(LuaTable caisson)
        {

            // cctp stays empty when the table lacks it. The constructor that follows receives the
            // four debit/pression pairs and three puissance values, and ConvertToDouble turns each
            // nil into 0.
            string cctp = string.Empty;
           
            if (caisson["cctp"] != null)
                cctp = caisson["cctp"].ToString();

            //Point de Fonctionnement

            CaissonResultat infoCaisson = new CaissonResultat(cctp, ConvertToDouble(caisson["debit1"]), ConvertToDouble(caisson["pression1"]),
                                                                    ConvertToDouble(caisson["debit2"]), ConvertToDouble(caisson["pression2"]),
                                                                    ConvertToDouble(caisson["debit3"]), ConvertToDouble(caisson["pression3"]),
                                                                    ConvertToDouble(caisson["debit4"]), ConvertToDouble(caisson["pression4"]),
                                                                    ConvertToDouble(caisson["puissance1"]), ConvertToDouble(caisson["puissance2"]),
                                                                    ConvertToDouble(caisson["puissance3"]));

            if (caisson["cdep"] != null)
                infoCaisson.cdep = caisson["cdep"].ToString();
            if(caisson["lien"] != null)
                infoCaisson.lien = caisson["lien"].ToString();
            if(caisson["bart"]!=null)
                infoCaisson.bart = caisson["bart"].ToString();
            if (caisson["NRJ"] != null)
                infoCaisson.NRJ = caisson["NRJ"].ToString();
            // monozoneDIP, monozoneCO2 and multizone use Convert.ToBoolean, so a Lua boolean works
            // directly and a string must read "True" or "False".
            if (caisson["monozoneDIP"] != null)
                infoCaisson.monozoneDIP = System.Convert.ToBoolean(caisson["monozoneDIP"]);
            if (caisson["monozoneCO2"] != null)
                infoCaisson.monozoneCO2 = System.Convert.ToBoolean(caisson["monozoneCO2"]);
            if (caisson["multizone"] != null)
                infoCaisson.multizone = System.Convert.ToBoolean(caisson["multizone"]);

            // The foreach casts every value to string, so each entry of the extraMonozoneDIP,
            // extraMonozoneCO2 and extraMultizone lists must be a Lua string.
            LuaTable lminiJour = caisson["extraMonozoneDIP"] as LuaTable;
            if (lminiJour != null)
            {
                foreach (string s in lminiJour.Values)
                {
                    infoCaisson.extraMonozoneDIP.Add(s);
                }
            }

            LuaTable lminiCO2 = caisson["extraMonozoneCO2"] as LuaTable;
            if (lminiCO2 != null)
            {
                foreach (string s in lminiCO2.Values)
                {
                    infoCaisson.extraMonozoneCO2.Add(s);
                }
            }

            LuaTable lautomatique = caisson["extraMultizone"] as LuaTable;
            if (lautomatique != null)
            {
                foreach (string s in lautomatique.Values)
                {
                    infoCaisson.extraMultizone.Add(s);
                }
            }

            if (caisson["vb0min"] != null)
                infoCaisson.vb0min = ConvertToDouble(caisson["vb0min"]);
            if (caisson["vb0max"] != null)
                infoCaisson.vb0max = ConvertToDouble(caisson["vb0max"]);
            if (caisson["vb1min"] != null)
                infoCaisson.vb1min = ConvertToDouble(caisson["vb1min"]);
            if (caisson["vb1max"] != null)
                infoCaisson.vb1max = ConvertToDouble(caisson["vb1max"]);
            if (caisson["vb2min"] != null)
                infoCaisson.vb2min = ConvertToDouble(caisson["vb2min"]);
            if (caisson["vb2max"] != null)
                infoCaisson.vb2max = ConvertToDouble(caisson["vb2max"]);
            if (caisson["pressionBaseCalculee"] != null)
                infoCaisson.pressionBaseCalculee = ConvertToDouble(caisson["pressionBaseCalculee"]);
            if (caisson["pressionPointeCalculee"] != null)
                infoCaisson.pressionPointeCalculee = ConvertToDouble(caisson["pressionPointeCalculee"]);
            if (caisson["QvSou"] != null)
                infoCaisson.QvSou = System.Convert.ToDouble(caisson["QvSou"]);
            if (caisson["QvRep"] != null)
                infoCaisson.QvRep = System.Convert.ToDouble(caisson["QvRep"]);
            if (caisson["vitesseRotationX"] != null)
                infoCaisson.vitesseRotationX = System.Convert.ToDouble(caisson["vitesseRotationX"]);
            if (caisson["vitesseRotationI"] != null)
                infoCaisson.vitesseRotationI = System.Convert.ToDouble(caisson["vitesseRotationI"]);
            if (caisson["lemoteur"] != null)
                infoCaisson.moteur = caisson["lemoteur"].ToString();
            if (caisson["lecode1V"] != null)
                infoCaisson.code1V = caisson["lecode1V"].ToString();
            if (caisson["lecode2V1"] != null)
                infoCaisson.code2V1 = caisson["lecode2V1"].ToString();
            if (caisson["lecode2V2"] != null)
                infoCaisson.code2V2 = caisson["lecode2V2"].ToString();
            if (caisson["codeMES"] != null)
                infoCaisson.codeMES = caisson["codeMES"].ToString();
            if (caisson["codeMESCollectif"] != null)
                infoCaisson.codeMESCollectif = caisson["codeMESCollectif"].ToString();
            if (caisson["ratioPuisDeb"] != null)
                infoCaisson.ratioPuissanceDebit = ConvertToDouble(caisson["ratioPuisDeb"]);
            if (caisson["doubleFlux"] != null)
                infoCaisson.isDoubleFlux = System.Convert.ToBoolean(caisson["doubleFlux"]);
            if (caisson["puissanceBaseIns"] != null)
                infoCaisson.puissanceBaseInsufflation = ConvertToDouble(caisson["puissanceBaseIns"]);
            if (caisson["puissancePointeIns"] != null)
                infoCaisson.puissancePointeInsufflation = ConvertToDouble(caisson["puissancePointeIns"]);

            // Entries of inclus are cast to string in the same way.
            LuaTable inclinaisons = caisson["inclus"] as LuaTable;
            if (inclinaisons != null)
            {
                foreach (string s in inclinaisons.Values)
                {
                    infoCaisson.inclus.Add(s);
      
                }
            }


            // AirNeuf is a flat list of alternating X and Y values, and each value must be a Lua
            // number because of the double cast. The values 10, 50, 20, 80 give airNeufX = [10,
            // 20] and airNeufY = [50, 80].
            LuaTable air = caisson["AirNeuf"] as LuaTable;
            if (air != null)
            {
                int i = 0;
                foreach (double d in air.Values)
                {
                    if (i % 2 == 0)
                        infoCaisson.airNeufX.Add(d);
                    else
                        infoCaisson.airNeufY.Add(d);

                    i++;
                    
                }
            }

            // AirSouffle is split into X and Y the same way, into the airRejetX and airRejetY
            // lists.
            air = caisson["AirSouffle"] as LuaTable;
            if (air != null)
            {
                int i = 0;
                foreach (double d in air.Values)
                {
                    if (i % 2 == 0)
                        infoCaisson.airRejetX.Add(d);
                    else
                        infoCaisson.airRejetY.Add(d);

                    i++;
                }
            }


            LuaTable declinaisons = caisson["declinaisons"] as LuaTable;
            if (declinaisons != null)
            {
                
                // ft holds the first valid declinaison. Later declinaisons copy its noise curves
                // when their own table has none.
                Declinaison ft = null;
                foreach (LuaTable table in declinaisons.Values)
                {
                    // The carac sub-table is handed as it is to the Declinaison constructor. Only
                    // the other keys are read here.
                    LuaTable table2 = (LuaTable)table["carac"];

                    string designation = string.Empty;
                    string photo = string.Empty;
                    string code = string.Empty;
                    string codeIsole=string.Empty;
                    string label = string.Empty;


                    if (table["nom"] != null)
                        designation = table["nom"].ToString();
                    if (table["code"] != null)
                        code = table["code"].ToString();
                    if (table["codeIsole"] != null)
                        codeIsole = table["codeIsole"].ToString();
                    if (table["label"] != null)
                        label = table["label"].ToString();
                    if (table["photo"] != null)
                        photo = table["photo"].ToString();



                    Declinaison fanTypeDeclinaison = new Declinaison(infoCaisson, designation, code, label, photo,table2);
                    fanTypeDeclinaison.codeIsole = codeIsole;


                    if (table["photo2"] != null)
                        fanTypeDeclinaison.photo2 = table["photo2"].ToString();



                    if (table["rendement"] != null)
                                fanTypeDeclinaison.rendement = System.Convert.ToDouble(table["rendement"]);

                            // isErp changes only when ERP is the text "0". Any other value, or no
                            // value, keeps the Declinaison default.
                            if (table["ERP"] != null)
                            {
                                String s = table["ERP"].ToString();
                                if (s == "0")
                                    fanTypeDeclinaison.isErp = false;
                            }


                    //Si c'est le premeir on le stocke au cas ou les autres n'ont pas le tableau de bruit
                    if (ft == null)
                        ft = fanTypeDeclinaison;

                    // corel is read before the validity check, so it is parsed even for
                    // declinaisons that are skipped next.
                    LuaTable corelLua = table["corel"] as LuaTable;
                    if (corelLua != null)
                        fanTypeDeclinaison.corel = lisInfosCorel(corelLua);

                    // A declinaison whose valide key is false is dropped and never added to
                    // infoCaisson.declinaisons. If it was the one held in ft, ft is cleared so the
                    // next declinaison becomes the fallback. Declinaisons with no valide key are
                    // kept.
                    if (table["valide"] != null)
                    {
                        bool valide = System.Convert.ToBoolean(table["valide"]);
                        if (!valide)
                        {
                            if (ft == fanTypeDeclinaison)
                                ft = null;
                            continue;
                        }
                    }

                    // Reads the keys Variateur1 to Variateur8 in that order and adds each one
                    // present. Nothing is read when listeVariateurs is null.
                    if(fanTypeDeclinaison.listeVariateurs!=null)
                    for(int i=1;i<9;i++)
                    {
                            String nameVariateur = String.Format("Variateur{0}",i);
                            if (table[nameVariateur] != null)
                                fanTypeDeclinaison.listeVariateurs.Add(table[nameVariateur].ToString());

                    }

                    if (table["libelleAcoustique"] != null)
                    {
                        fanTypeDeclinaison.libelleAcoustique = table["libelleAcoustique"].ToString();
                    }
                  
                    // Each BruitX label is added to both the radiated and the ducted X lists, so
                    // the two curves share one axis.
                    LuaTable bruitsX = table["BruitX"] as LuaTable;
                    if (bruitsX != null)
                    {
                        foreach (string s in bruitsX.Values)
                        {
                            fanTypeDeclinaison.bruitRayonneX.Add(s);
                            fanTypeDeclinaison.bruitConduitX.Add(s);
                        }
                    }

                    LuaTable bruitsR = table["BruitRayonne"] as LuaTable;
                    if (bruitsR != null)
                    {
                        foreach (double s in bruitsR.Values)
                        {
                            fanTypeDeclinaison.bruitRayonneY.Add(s);
                        }
                    }

                     LuaTable bruitsC = table["BruitConduit"] as LuaTable;
                    if (bruitsC != null)
                    {
                        foreach (double s in bruitsC.Values)
                        {
                            fanTypeDeclinaison.bruitConduitY.Add(s);
                        }
                    }

                    LuaTable bruitsCI =table["BruitConduitIns"] as LuaTable;
                    if (bruitsCI != null)
                    {
                        foreach (double s in bruitsCI.Values)
                        {
                            fanTypeDeclinaison.bruitConduitYIns.Add(s);
                        }
                    }

                    // Any of the three Y curves that is missing in this table is taken from ft.
                    // With declinaisons A (valid, with BruitRayonne) and B (no BruitRayonne), B
                    // ends up with A's bruitRayonneY.
                    if (ft != null)
                    {
                        if (bruitsR == null)
                            fanTypeDeclinaison.bruitRayonneY = ft.bruitRayonneY;
                        if (bruitsC == null)
                            fanTypeDeclinaison.bruitConduitY = ft.bruitConduitY;
                        if (bruitsCI == null)
                            fanTypeDeclinaison.bruitConduitYIns = ft.bruitConduitYIns;
                    }

                    if (table["codeMES"] != null)
                        fanTypeDeclinaison.codeMES = table["codeMES"].ToString();
                    if (table["codeMESCollectif"] != null)
                        fanTypeDeclinaison.codeMESCollectif = table["codeMESCollectif"].ToString();
                    if (table["piquage"] != null)
                        fanTypeDeclinaison.piquage = table["piquage"].ToString();
                    if (table["CPP"] != null)
                        fanTypeDeclinaison.CPP = table["CPP"].ToString();
                    // Declinaison-level codeMES and codeMESCollectif fall back to the fan-level
                    // values when they are null or empty.
                    if (fanTypeDeclinaison.codeMES == null || fanTypeDeclinaison.codeMES.Length == 0)
                        fanTypeDeclinaison.codeMES = infoCaisson.codeMES; 
                    if (fanTypeDeclinaison.codeMESCollectif == null || fanTypeDeclinaison.codeMESCollectif.Length == 0)
                        fanTypeDeclinaison.codeMESCollectif = infoCaisson.codeMESCollectif; 
                    if (table["codePRS"] != null)
                        fanTypeDeclinaison.codePRS = table["codePRS"].ToString();

                     if (table["variateurs"] != null)
                        fanTypeDeclinaison.variateurs = table["variateurs"].ToString();
                     if (table["geometrie"] != null)
                         fanTypeDeclinaison.geometrie = table["geometrie"].ToString();

                     if (table["connect"] != null)
                         fanTypeDeclinaison.connecteurs = table["connect"].ToString();


                    infoCaisson.declinaisons.Add(fanTypeDeclinaison);
                }
            }

            return infoCaisson;
               
        }




        /// <summary>
        /// Asks the Lua listeVentilateurs for the fans that match the operating data and parses
        /// each returned table with lisInfosCaisson. The result is an empty list when call yields
        /// null.
        /// </summary>
        public List <CaissonResultat> lanceCalculs(string index, double debitBaseExtraction, double debitPointeExtraction, int pressionExtraction, 
                                                   double debitBaseSoufflage, double debitPointeSoufflage, int pressionSoufflage,
                                                   int pctfuite, string typeVentilation, double debitReprise, int nbSanitaires, bool bCaissonInsufflationDF, bool bCaissonExtractionDF, bool bypass,
                                                   string nomCaisson,String logement, int nbSdb, int nbWc, int nbSalleEau, int nbSdbWc,bool bSoufflageRaccorde,string typeReseau,
                                                   string moteur,string isolation,string raccordement, string alimentation, double pdcAeraulix, double crdBnr,
                                                   double qvRep1, double qvRep2, double qvRep3a, double qvRep3b) 

        {
            // When both extraction flows are 0, the supply flows and pressure are used as the
            // extraction values, so a supply-only request still sends non-zero extraction data.
            if (debitBaseExtraction == 0 && debitPointeExtraction == 0)
            {
                debitBaseExtraction = debitBaseSoufflage;
                debitPointeExtraction = debitPointeSoufflage;
                pressionExtraction = pressionSoufflage;
            }

            // Only the exact text "AUTO" is changed to "Auto". Other casings are passed on with
            // only their spaces removed.
            if (typeVentilation == "AUTO")
                typeVentilation = "Auto";

            // An empty or null nomCaisson is sent as null, and bSoufflageRaccorde is sent as 1 or
            // 0. All other arguments follow the declaration order.
            Object[] r = call("listeVentilateurs", index, debitBaseExtraction, debitPointeExtraction, pressionExtraction,
                                                  debitBaseSoufflage, debitPointeSoufflage, pressionSoufflage,
                                                  pctfuite, typeVentilation.Replace(" ",""), debitReprise, nbSanitaires, bCaissonInsufflationDF, bCaissonExtractionDF, bypass
                                                  , (nomCaisson==null || nomCaisson.Length==0) ?  null : nomCaisson, logement, nbSdb, nbWc, nbSalleEau, nbSdbWc,
                                                  bSoufflageRaccorde?1:0,typeReseau,moteur,isolation,raccordement,alimentation,pdcAeraulix,crdBnr,qvRep1,qvRep2,qvRep3a,qvRep3b);

            List<CaissonResultat> caissons = new List<CaissonResultat>();

            if (r == null)
                return caissons;

            LuaTable l = (LuaTable)r[0];

            // Each entry of the returned table must be a fan table, because the foreach casts
            // every value to LuaTable.
            foreach (LuaTable caisson in l.Values)
            {
               CaissonResultat caissonAdd= lisInfosCaisson(caisson);
               caissons.Add(caissonAdd);
            }

            return caissons;

        }


    }
}
