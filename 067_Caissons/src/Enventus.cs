/*
 * Computes rotary heat-exchanger performance with Enventus_Blackbox.Rotor and copies the figures
 * into a RekPlus Recuperator. Calcul sets fixed rotor geometry with the given diameter, then the
 * flow conditions, and only afterwards reads the rotor's results. An exception in either setup
 * step returns null, while status 1 marks a filled result.
 */
using System;
using RekPlus;


namespace Caissons
{
    class Enventus
    {
        public Recuperator Calcul(  double diametreEchangeur,
                                    double tempIn,
                                    double tempOut,
                                    double relHumidityIn,
                                    double relHumidityOut,
                                    double airDebitIn,
                                    double airDebitOut)
        {
            Recuperator recuperator = new Recuperator();
            // Created outside the try block, so a failure here reaches the caller instead of
            // returning null.
            Enventus_Blackbox.Rotor rotor = new Enventus_Blackbox.Rotor();

            try
            {
                //Mise en place de l'échangeur
                string RName = "ST1";
                // Only the diameter comes from the caller; thickness, rotation speed and
                // transverse speed are fixed.
                double RThickness = 12;    //Epaisseur du rotor
                double RDiameter= diametreEchangeur;    //Diametre
                double RRotSpeed = 1.7;      //Vitesse du rotor
                double RVelSpeed = 200;    //Vitesse transversale


                ((Enventus_Blackbox._Rotor)rotor).setRotorData(ref RName, ref RThickness, ref RDiameter, ref RRotSpeed, ref RVelSpeed, Enventus_Blackbox.RotorStyle.RotorX1_Plate, Enventus_Blackbox.RotorFoil.Metallic, false);

                //Donnée de mise en route
                object volumeFlowSupply = (airDebitIn / 3600);
                // Flows arrive in m3/h and are divided by 3600 to give m3/s, so 1800 gives 0.5.
                // Boxing into object matches the ref object parameters of setFlowData.
                object volumeFlowWaste = (airDebitOut / 3600);
                // Atmospheric pressure is passed in pascals, together with a fixed air density of
                // 1.2.
                object pressure = 101300.0;
                object density = 1.2;
                object tSupply = tempIn;
                object hSupply = relHumidityIn;
                object tWaste = tempOut;
                object hWaste = relHumidityOut;

                ((Enventus_Blackbox._Rotor)rotor).setFlowData(ref volumeFlowSupply, ref tSupply, ref hSupply, ref volumeFlowWaste, ref tWaste, ref hWaste, ref pressure, ref density);


                recuperator.temperature_supplyOut = rotor.TemperatureSupply;
                recuperator.temperature_exhaustOut = rotor.TemperatureWaste;
                recuperator.heatRecoveryWet_supply = rotor.RecoveryEnthalpy;
                // The exhaust recovery is stored as the negated supply enthalpy recovery, not read
                // separately.
                recuperator.heatRecoveryWet_exhaust = -rotor.RecoveryEnthalpy;
                recuperator.absHumidity_supplyIn = rotor.HumidityAbsoluteSupply;
                recuperator.absHumidity_exhaustIn = rotor.HumidityAbsoluteExhaust;
                recuperator.relHumidity_supplyOut = rotor.HumidityRelativeSupply;
                recuperator.relHumidity_exhaustOut = rotor.HumidityRelativeWaste;
                recuperator.faceAirVelocity_exhaustIn = 0;
                recuperator.faceAirVelocity_exhaustIn = 0;
                recuperator.pressureDrop_supplyOut = rotor.PressuredropSupply;
                recuperator.pressureDrop_exhaustOut = rotor.PressuredropExhaust;
                // Efficiency fractions are scaled to percentages, so 0.82 becomes 82.
                recuperator.exchangeEfficiencyDry_exhaust = rotor.EfficiencyTemperatureExhaust * 100;
                recuperator.exchangeEfficiencyWet_exhaust = rotor.EfficiencyHumidityExhaust * 100;
                recuperator.exchangeEfficiencyDry_supply = rotor.EfficiencyTemperatureSupply * 100;
                recuperator.exchangeEfficiencyWet_supply = rotor.EfficiencyTemperatureSupply * 100;
                recuperator.faceAirVelocity_supplyIn = rotor.VelocitySupply;
                // This final assignment sets faceAirVelocity_exhaustIn from the rotor, replacing
                // the zeros written above.
                recuperator.faceAirVelocity_exhaustIn = rotor.VelocityExhaust;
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
