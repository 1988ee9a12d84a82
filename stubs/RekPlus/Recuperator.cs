// Stand-in for RekPlus.Recuperator (the outside RekPlus plate heat-exchanger library):
// the input and result fields that 067_Caissons reads and writes.
namespace RekPlus
{
    public class Recuperator
    {
        // 1 = calculated, 2 = calculated with condensation on the exhaust side, 0 = not calculated, -1 = bad input
        public int status;
        public int type;
        public double packageWidth;
        public double altitude;

        public double temperature_supplyIn;
        public double temperature_exhaustIn;
        public double relHumidity_supplyIn;
        public double relHumidity_exhaustIn;
        public double airVolume_supplyIn;
        public double airVolume_exhaustIn;

        public double temperature_supplyOut;
        public double temperature_exhaustOut;
        public double relHumidity_supplyOut;
        public double relHumidity_exhaustOut;
        public double absHumidity_supplyIn;
        public double absHumidity_exhaustIn;
        public double heatRecoveryWet_supply;
        public double heatRecoveryWet_exhaust;
        public double pressureDrop_supplyOut;
        public double pressureDrop_exhaustOut;
        public double exchangeEfficiencyDry_supply;
        public double exchangeEfficiencyWet_supply;
        public double exchangeEfficiencyDry_exhaust;
        public double exchangeEfficiencyWet_exhaust;
        public double faceAirVelocity_supplyIn;
        public double faceAirVelocity_exhaustIn;
    }
}
