/*
 * Describes one casing option: its name, exchanger settings, flow range, weight and motor data. It
 * routes a recovery calculation to one of four engines, picked first by name and then by
 * paramEchangeur. Solutions can be copied through Clone.
 */
using System;
using RekPlus;

namespace Caissons
{
    public class Solution : ICloneable
    {
        public string nom { get; set; }
        public int typeEchangeur { get; set; }
        public int largeurEchangeur { get; set; }
        public int paramEchangeur { get; set; }

        public double minDebit { get; set; }
        public double maxDebit { get; set; }

        public string dimensions { get; set; }
        public double poids { get; set; }

        public bool isRotatif { get; set; }
        public string code { get; set; }

        //informations moteur turbine
        public double puissanceCaisson { get; set; }
        public double vitesseMaxCaisson { get; set; }
        public double tensionCaisson { get; set; }
        public string turbineCaisson { get; set; }
        public string moteurCaisson { get; set; }

        public string protectionThermiqueCaisson { get; set; }

        public double rendementMoteurCaisson(double debit)
        {
            return 0;
        }

        public double pressionStatiqueCaisson(double debit)
        {
            return 0;
        }

        public double pressionTotaleCaisson(double debit)
        {
            return 0;
        }


        /// <summary>
        /// The range is inclusive at both ends: with minDebit 500 and maxDebit 2000, both 500 and
        /// 2000 pass, but 2001 fails.
        /// </summary>
        public bool isValid(double debit)
        {
            if (debit >= minDebit && debit <= maxDebit ) 
                return true;
            return false;
        }


        /// <summary>
        /// The summer result comes back through recupEte only on the Milazo branch; the other
        /// engines leave it untouched.
        /// </summary>
        public Recuperator Calcul(double tempIn, double tempOut, double relHumidityIn, double relHumidityOut,
           double tempInEte, double tempOutEte, double relHumidityInEte, double relHumidityOutEte, double airDebitIn, double airDebitOut, ref Recuperator recupEte)
        {
            // Any exception from an engine is swallowed and the method returns null, so callers
            // must check for null.
            try
            {
                // These names must match the cases in Milazo.Calcul, or the JSON is sent without
                // size values.
                if ((nom == "R62") || (nom == "R80") || (nom == "R113") || (nom == "R164") || (nom == "R226"))
                {
                    var milazo = new Milazo();
                    var recupH = milazo.Calcul(nom, tempIn, tempOut, relHumidityIn, relHumidityOut, tempInEte, tempOutEte, relHumidityInEte, relHumidityOutEte, airDebitIn, airDebitOut,ref recupEte);
                    return recupH;
                }
                else if ((nom == "5800") || (nom == "7500"))
                {
                    var DuoTechXL = new DuoTechXL();
                    var recupXL = DuoTechXL.Calcul(paramEchangeur, tempIn, tempOut, relHumidityIn, relHumidityOut, airDebitIn, airDebitOut);
                    return recupXL;
                }
                else if (paramEchangeur == 0)
                {
                    var rekEng = new RekDriver();
                    var recup = rekEng.Calcul(typeEchangeur, largeurEchangeur, tempIn, tempOut, relHumidityIn, relHumidityOut, airDebitIn, airDebitOut);
                    if ((recup.status == 1) || (recup.status == 2)) return recup;
                }
                else
                {
                    // Any other nonzero paramEchangeur goes to Enventus, which also receives none
                    // of the Ete arguments.
                    var enventus = new Enventus();
                    var recupR = enventus.Calcul(paramEchangeur, tempIn, tempOut, relHumidityIn, relHumidityOut, airDebitIn, airDebitOut);
                    return recupR;
                }
            }
            catch (Exception)
            {
            }

            return null; 
        }


        /// <summary>
        /// MemberwiseClone makes a shallow copy. Every property here is a number, a bool or an
        /// immutable string, so the copy and the original share nothing that can change.
        /// </summary>
        public object Clone()
        {
            return this.MemberwiseClone();
        }


    }
}
