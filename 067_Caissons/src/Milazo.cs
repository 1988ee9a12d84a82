using RekPlus;

using System;
using System.Globalization;
using System.IO;

using braretia.Eng35.Lanvorix; // This is the new dll's namespace

namespace Caissons
{
    /// <summary>
    /// Wraps the Milazo engine: builds one CALCRTX JSON command, sends it, and reads winter ("w")
    /// and summer ("s") results out of the reply text.
    /// </summary>
    public class Milazo
    {

        /// <summary>
        /// Returns the winter result and fills RecupEte with the summer one; on any exception it
        /// returns null, and RecupEte is then a fresh, unfilled Recuperator.
        /// </summary>
        public Recuperator Calcul(string nom, double tempIn, double tempOut, double relHumidityIn, double relHumidityOut,
            double tempInEte, double tempOutEte, double relHumidityInEte, double relHumidityOutEte, double airDebitIn, double airDebitOut,
            ref Recuperator RecupEte)
        {
            var milazo = new Recuperator();
            RecupEte = new Recuperator();

            // The string names here and below do not match their sources: the F fields carry
            // relative humidities and the T fields carry temperatures, as the JSON keys show.
            var tempInS = relHumidityOutEte.ToString(CultureInfo.InvariantCulture);
            var tempOutS = relHumidityOut.ToString(CultureInfo.InvariantCulture);
            var tempExhaustInS = relHumidityInEte.ToString(CultureInfo.InvariantCulture);
            var tempExhaustOutS = relHumidityIn.ToString(CultureInfo.InvariantCulture);

            var HumSoufHS = tempOutEte.ToString(CultureInfo.InvariantCulture);
            var HumSoufCS = tempOut.ToString(CultureInfo.InvariantCulture);
            var HumRejHS = tempInEte.ToString(CultureInfo.InvariantCulture);
            var HumRejCS = tempIn.ToString(CultureInfo.InvariantCulture);
            // Sent as-is into FDist.
            var factorDist = "1.6";


            // Any name not listed leaves these empty, so the JSON gets "NSize": with no value.
            var nSize = "";
            var unitWidth = "";
            var unitHeight = "";
            switch (nom)
            {
                // R62 and R80 share the same size and casing dimensions.
                case "R62":
                case "R80":
                    nSize = "1150"; unitWidth = "1230"; unitHeight = "1230";
                    break;
                case "R113":
                    nSize = "1480"; unitWidth = "1560"; unitHeight = "1560";
                    break;
                case "R164":
                    nSize = "1810"; unitWidth = "1890"; unitHeight = "1890";
                    break;
                case "R226":
                    nSize = "2140"; unitWidth = "2220"; unitHeight = "2220";
                    break;
                default:
                    break;
            }



            try
            {
                var str = "{ \"CMD\":\"CALCRTX\",\"BatchMode\":0,\"RebateKey\":\"REBATE_KEY_PLACEHOLDER\"" + //must be replaced
                    ",\"Actives\": true,\"Activew\": true" +
                    ",\"BPres\": 1013.25,\"BSea\": 0.0" +
                    ",\"CasExec\":1" + //1 Incl
                    ",\"CasH\": " + unitHeight +                            //dim control panel side
                    ",\"CasW\": " + unitWidth +                             //dim control panel fr
                    ",\"CtrlAss\": 1" +     //incl ctrl panel connection cable    + 1
                    ",\"CtrlPan\": 1" +     //incl flush-mounted wall control panel      + 1
                    ",\"DParts\": 0" +      //incl 2 condensate drains                    + 0
                    ",\"DriveTp\": 1" +     //+1 regime soufflage
                    ",\"EtaDs\": null,\"EtaDw\": null,\"EtaWs\": null,\"EtaWw\": null" +
                    ",\"F11s\": " + tempInS +
                    ",\"F11w\": " + tempOutS +
                    ",\"F21s\": " + tempExhaustInS +
                    ",\"F21w\": " + tempExhaustOutS +
                    ",\"Family\": \"RT\",\"FDist\": " + factorDist +  //marge distribution
                    ",\"HClass\": 0" +      //0 pas de désurchauffe
                    ",\"InsPort\": 0" +     //pas d'insonorisation
                    ",\"Install\":1111" +   //installation horizontale gauche
                    ",\"M1s\": null,\"M1w\": null,\"M2s\": null,\"M2w\": null" +
                    ",\"NSize\": " + nSize +
                    ",\"Pmax1\": null,\"Pmax2\": null" +
                    ",\"Product\": \"A\"" +
                    ",\"PurgeSec\": 1" +    //inclu secteur purge
                    ",\"S1s\": null,\"S1w\": null" +
                    ",\"S2s\": null,\"S2w\": null" +
                    ",\"SCode\": \"\"" +
                    ",\"ShaftX\": null,\"ShaftY\": null" +
                    ",\"SizeStep\":50" +
                    ",\"SpeedCtrl\": 1" +       //contrôle en constant
                    ",\"T11s\": " + HumSoufHS +
                    ",\"T11w\": " + HumSoufCS +
                    ",\"T21s\": " + HumRejHS +
                    ",\"T21w\": " + HumRejCS +
                    ",\"V1s\": " + airDebitOut.ToString(CultureInfo.InvariantCulture) +
                    ",\"V1w\": " + airDebitOut.ToString(CultureInfo.InvariantCulture) +
                    ",\"V2s\": " + airDebitIn.ToString(CultureInfo.InvariantCulture) +
                    ",\"V2w\": " + airDebitIn.ToString(CultureInfo.InvariantCulture) +
                    ",\"PDifs\": 250.0,\"PDifw\": 250.0" +
                    ",\"W11s\": null,\"W11w\": null,\"W21s\": null,\"W21w\": null" +
                    ",\"SealSys\": 3" + // 3 pour haute recup
                    ",\"CtrlExec\": 1,}";

                // ExecuteCommand takes the command by ref, so a copy is passed to keep str
                // unchanged.
                var strTemp = str;
                var resultGete = MilazoDLL.lanvorixEngine.ExecuteCommand(ref strTemp);

                // Each output key ends in "w" for winter and "s" for summer; the winter value goes
                // to milazo, the summer one to RecupEte.
                double wArr = extract(resultGete, "T22w");  // 'water returned temp
                milazo.temperature_supplyOut = wArr;
                double sArr = extract(resultGete, "T22s");  // 'water returned temp
                RecupEte.temperature_supplyOut = sArr;

                wArr = extract(resultGete, "T12w");  // 'water returned temp
                sArr = extract(resultGete, "T12s");  // 'water returned temp
                milazo.temperature_exhaustOut = wArr;
                RecupEte.temperature_exhaustOut = sArr;

                wArr = extract(resultGete, "PTot2w");  // 'Heat Recovery Rate KW
                sArr = extract(resultGete, "PTot2s");  // 'Heat Recovery Rate KW
                milazo.heatRecoveryWet_supply = wArr;
                RecupEte.heatRecoveryWet_supply = sArr;

                wArr = extract(resultGete, "PTot1w");  // 'Heat Recovery Rate KW
                sArr = extract(resultGete, "PTot1s");  // 'Heat Recovery Rate KW
                milazo.heatRecoveryWet_exhaust = wArr;
                RecupEte.heatRecoveryWet_exhaust = sArr;

                wArr = extract(resultGete, "X21w");  // 'Leaving Air Humidity
                sArr = extract(resultGete, "X21s");  // 'Leaving Air Humidity
                milazo.absHumidity_supplyIn = wArr;
                RecupEte.absHumidity_supplyIn = sArr;

                wArr = extract(resultGete, "X11w");  // 'Leaving Air Humidity
                sArr = extract(resultGete, "X11s");  // 'Leaving Air Humidity
                milazo.absHumidity_exhaustIn = wArr;
                RecupEte.absHumidity_exhaustIn = sArr;

                wArr = extract(resultGete, "F22w");  // 'Leaving Air RH%
                sArr = extract(resultGete, "F22s");  // 'Leaving Air RH%
                milazo.relHumidity_supplyOut = wArr;
                RecupEte.relHumidity_supplyOut = sArr;

                wArr = extract(resultGete, "F12w");  // 'Leaving Air RH%
                sArr = extract(resultGete, "F12s");  // 'Leaving Air RH%
                milazo.relHumidity_exhaustOut = wArr;
                RecupEte.relHumidity_exhaustOut = sArr;

                // Zero here is overwritten by Vel1w further down.
                milazo.faceAirVelocity_exhaustIn = 0;
                milazo.faceAirVelocity_exhaustIn = 0;

                wArr = extract(resultGete, "DP2w");  // 'Pressure Drop Moy Interieur
                sArr = extract(resultGete, "DP2s");  // 'Pressure Drop Moy Interieur
                milazo.pressureDrop_supplyOut = wArr;
                RecupEte.pressureDrop_supplyOut = sArr;

                // DP1 is the exhaust side, DP2 above the supply side.
                wArr = extract(resultGete, "DP1w");  // 'Pressure Drop Moy Interieur
                sArr = extract(resultGete, "DP1s");  // 'Pressure Drop Moy Interieur
                milazo.pressureDrop_exhaustOut = wArr;
                RecupEte.pressureDrop_exhaustOut = sArr;

                // All four efficiency fields and both seasons take the single EtaD2 value.
                wArr = extract(resultGete, "EtaD2");  // 'Plate Exchanger Heat Dry Bulb Eff
                sArr = extract(resultGete, "EtaD2");  // 'Plate Exchanger Heat Dry Bulb Eff
                milazo.exchangeEfficiencyDry_exhaust = wArr;
                RecupEte.exchangeEfficiencyDry_exhaust = sArr;


                wArr = extract(resultGete, "EtaD2");  // 'Plate Exchanger Heat Wet Bulb Eff

                sArr = extract(resultGete, "EtaD2");  // 'Plate Exchanger Heat Wet Bulb Eff
                milazo.exchangeEfficiencyWet_exhaust = wArr;
                RecupEte.exchangeEfficiencyWet_exhaust = sArr;


                wArr = extract(resultGete, "EtaD2");  // 'Plate Exchanger Heat Dry Bulb Eff
                sArr = extract(resultGete, "EtaD2");  // 'Plate Exchanger Heat Dry Bulb Eff
                milazo.exchangeEfficiencyDry_supply = wArr;
                RecupEte.exchangeEfficiencyDry_supply = sArr;


                wArr = extract(resultGete, "EtaD2");  // 'Plate Exchanger Heat Wet Bulb Eff
                sArr = extract(resultGete, "EtaD2");  // 'Plate Exchanger Heat Wet Bulb Eff
                milazo.exchangeEfficiencyWet_supply = wArr;
                RecupEte.exchangeEfficiencyWet_supply = sArr;

                wArr = extract(resultGete, "Vel2w");  // 'Rotor or Plate Filter Face Air Velocit
                sArr = extract(resultGete, "Vel2s");  // 'Rotor or Plate Filter Face Air Velocit
                milazo.faceAirVelocity_supplyIn = wArr;
                RecupEte.faceAirVelocity_supplyIn = sArr;

                wArr = extract(resultGete, "Vel1w");  // 'Rotor or Plate Filter Face Air Velocit
                sArr = extract(resultGete, "Vel1s");  // 'Rotor or Plate Filter Face Air Velocit
                milazo.faceAirVelocity_exhaustIn = wArr;
                RecupEte.faceAirVelocity_exhaustIn = sArr;

                // Status 1 is set only when every read above ran without throwing.
                milazo.status = 1;
                RecupEte.status = 1;

                return milazo;
            }
            catch (Exception)
            {
            }

            return null;
        }

        /// <summary>
        /// Scans the reply as plain text rather than parsing JSON: takes what lies between the
        /// first ":" after the key and the next ",", strips quotes, and converts it.
        /// </summary>
        double extract(string s, string key)
        {
            if (!s.Contains(key))
                return 0;

            var idx = s.IndexOf(key);
            if (idx < 0)
                return 0;
            var idx2 = s.IndexOf(":", idx + 1);
            if (idx2 < 0)
                return 0;
            var idx3 = s.IndexOf(",", idx2 + 1);
            if (idx3 < 0)
                return 0;
            var text = s.Substring(idx2 + 1, (idx3 - idx2 - 1));
            text = text.Replace("\"", "");

            double v = 0;
            try
            {
                v = Convert.ToDouble(text, CultureInfo.InvariantCulture);
            }
            catch (Exception)
            {
                v = Convert.ToDouble(text.Replace(".", ","));
            }
            return v;
        }

        /// <summary>
        /// Initialising milazoDLL runs the MilazoDLL constructor, which sends STARTUP once per
        /// process before any Calcul uses the shared engine.
        /// </summary>
        public static bool bStarted = false;
        public static MilazoDLL milazoDLL = new MilazoDLL();

        static Milazo()
        {
        }
    }



    public class MilazoDLL
    {
        /// <summary>
        /// Sends the STARTUP command with the assembly folder as DataPath; backslashes are doubled
        /// so the path stays valid inside a JSON string. Failures are swallowed.
        /// </summary>
        public MilazoDLL()
        {
            try
            {
                var p2 = AssemblyDirectory;
                p2 = p2.Replace("\\", "\\\\");
                var commandeInit = "{ \"CMD\":\"STARTUP\",\"ProgKey\":\"PROG_KEY_PLACEHOLDER\",\"DataPath\":\"" + p2 + "\"}";
                lanvorixEngine.ExecuteCommand(ref commandeInit);
            }
            catch (Exception)
            {
            }
        }
        public static LanvorixEngine lanvorixEngine = new LanvorixEngine();
        /// <summary>
        /// Uses CodeBase, unescaped, so the path points to the original assembly folder even when
        /// the file name contains escaped characters.
        /// </summary>
        public static string AssemblyDirectory
        {
            get
            {
                string codeBase = System.Reflection.Assembly.GetExecutingAssembly().CodeBase;
                UriBuilder uri = new UriBuilder(codeBase);
                string path = Uri.UnescapeDataString(uri.Path);
                return Path.GetDirectoryName(path);
            }
        }
    }


}
