/*
 * Fills a RekPlus Recuperator with exchanger type, width, a fixed altitude and the inlet
 * conditions, then hands it to RekCalculator.process and returns that same object, whose results
 * and status that call sets.
 */
using RekPlus;








namespace Caissons
{
    class RekDriver
	{

        public Recuperator Calcul(int echangeurType, double largeurEchangeur, double tempIn, double tempOut, double relHumidityIn, double relHumidityOut, double airDebitIn, double airDebitOut)
        {
            var rek = new Recuperator();
            var calculator = new RekCalculator();

            // Altitude is fixed at 100 for every calculation, and callers cannot change it.
            var altitude = 100.0;
            
            rek.type = echangeurType;
            rek.packageWidth = largeurEchangeur;
            rek.altitude = altitude;

            rek.temperature_supplyIn = tempIn;
            // Parameters named Out feed the exhaust inlet fields, not any outlet.
            rek.temperature_exhaustIn = tempOut;
            rek.relHumidity_supplyIn = relHumidityIn;
            rek.relHumidity_exhaustIn = relHumidityOut;
            rek.airVolume_supplyIn = airDebitIn;
            rek.airVolume_exhaustIn = airDebitOut;
            calculator.process(rek);

            return rek;
        }
    }
}
