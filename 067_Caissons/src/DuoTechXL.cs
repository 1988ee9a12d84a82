using System;
using System.Runtime.InteropServices;

namespace Caissons
{
    /// <summary>
    /// Computes a plate exchanger through the native GS.dll; all context pointers are passed as
    /// zero.
    /// </summary>
    public class DuoTechXL
    {
        [DllImport("GS.dll", EntryPoint = "GS_CALCULATION")]
        public static extern void GS_CALCULATION(IntPtr realRotorContextIn, IntPtr realRotorContextOut, double[] GS_INPUT, IntPtr dataExtAir, IntPtr dataExtWater, double[] GS_OUTPUT);

        /// <summary>
        /// Flows in m3/h, temperatures in °C, humidities in %; returns null if the native call
        /// throws.
        /// </summary>
        public RekPlus.Recuperator Calcul(double paramEchangeur, double tempIn, double tempOut, double relHumidityIn, double relHumidityOut, double airDebitIn, double airDebitOut)
        {
            RekPlus.Recuperator recuperator = new RekPlus.Recuperator();
            try
            {
                //Groupe d'entrée
                double[] Input = new double[9];

                //Ambiant
                Input[0] = 1013;                    //Pression Atm = 1013 hpa //Pressure
                Input[1] = airDebitIn;              //m3/h   Qv Ambiant //Air Flow rate
                Input[2] = tempIn;                  //°C  Température Ambiant //Air Temperature
                Input[3] = relHumidityIn;           //%   Humidité relative Ambiant //Relative Humidity

                //Extrait
                Input[4] = airDebitOut;             //m3/h   Qv Pulsé    //Air Flow rate
                Input[5] = tempOut;                 //°C  Température Pulsé //Air Temperature
                Input[6] = relHumidityOut;          //%   Humidité relative Pulsé //Relative Humidity
                //Rechreche pour L'échangeur
                Input[7] = 95;                      //% temperatureEfficency 
                Input[8] = paramEchangeur;

                //Groupe de sotie
                double[] Output = new double[37];
                IntPtr dataExtAir = IntPtr.Zero;
                IntPtr dataExtWater = IntPtr.Zero;
                IntPtr realRotorCntxtIn = IntPtr.Zero;
                IntPtr realRotorCntxtOut = IntPtr.Zero;
                GS_CALCULATION(realRotorCntxtIn, realRotorCntxtOut, Input, dataExtAir, dataExtWater, Output);

                //Temperature Domaine Suopufflé
                recuperator.temperature_supplyOut = Output[13];

                //Temperature Domaine Surejeté Out
                recuperator.temperature_exhaustOut = Output[26];

                //RH Total Domaine suopufflé
                recuperator.heatRecoveryWet_supply = Output[19];

                //RH Toal Domaine surejeté
                recuperator.heatRecoveryWet_exhaust = Output[32];

                //Humidité absolue Domaine suopufflé In
                recuperator.absHumidity_supplyIn = Output[11];

                //Humidité absolue Domaine surejeté In
                recuperator.absHumidity_exhaustIn = Output[24];

                //Humidité relative Domaine suopufflé
                recuperator.relHumidity_supplyOut = Output[14];

                //Humidité relative Domaine surejeté
                recuperator.relHumidity_exhaustOut = Output[27];

                //vitesse de face Domaine surejeté
                recuperator.faceAirVelocity_exhaustIn = 0;

                //vitesse de face Domaine surejeté
                recuperator.faceAirVelocity_exhaustIn = 0;

                //Perte de charge Domaine suopufflé
                recuperator.pressureDrop_supplyOut = Output[22];

                //Perte de charge Domaine surejeté
                recuperator.pressureDrop_exhaustOut = Output[35];

                //Rendement d'echange domaine surejeté sec
                recuperator.exchangeEfficiencyDry_exhaust = Output[29];

                //Rendement d'echange domaine surejeté humide
                recuperator.exchangeEfficiencyWet_exhaust = Output[30];

                //Rendement d'echange domaine suppoufflé sec
                recuperator.exchangeEfficiencyDry_supply = Output[16];

                //Rendement d'echange domaine suppoufflé humide
                recuperator.exchangeEfficiencyWet_supply = Output[17];

                //vitesse de face d'entrée domaine supoufflé
                recuperator.faceAirVelocity_supplyIn = Output[21];

                //vitesse de face d'entrée domaine surejeté
                recuperator.faceAirVelocity_exhaustIn = Output[34];

                // Set only after all outputs are copied, marking a completed calculation.
                recuperator.status = 1;

                return recuperator;
            }
            catch (Exception)
            {
            }

            return null;
        }
    }
}
