// Stand-in for RekPlus.RekCalculator (the outside RekPlus plate heat-exchanger library):
// a plain counter-flow plate exchanger (effectiveness-NTU, sensible heat only, moist-air
// properties from the Magnus formula) that fills the result fields of a Recuperator.
using System;

namespace RekPlus
{
    public class RekCalculator
    {
        // Exchange surface per metre of package width and per plate type (m2/m), and heat transfer coefficient (W/m2K).
        const double SurfaceParMetre = 40.0;
        const double CoefficientEchange = 25.0;

        public void process(Recuperator rek)
        {
            if (rek.airVolume_supplyIn <= 0 || rek.airVolume_exhaustIn <= 0 || rek.packageWidth <= 0)
            {
                rek.status = -1;
                return;
            }
            double p = 101325.0 * Math.Pow(1 - 2.25577e-5 * rek.altitude, 5.2559);
            double width = rek.packageWidth > 10 ? rek.packageWidth / 1000.0 : rek.packageWidth; // mm or m
            double surface = SurfaceParMetre * width * (1 + 0.25 * Math.Max(0, rek.type));

            double rho = 1.2, cp = 1006.0;
            double cS = rek.airVolume_supplyIn / 3600.0 * rho * cp;
            double cE = rek.airVolume_exhaustIn / 3600.0 * rho * cp;
            double cMin = Math.Min(cS, cE), cMax = Math.Max(cS, cE);
            double ntu = CoefficientEchange * surface / cMin;
            double cr = cMin / cMax;
            double eps = Math.Abs(1 - cr) < 1e-9 ? ntu / (1 + ntu) : (1 - Math.Exp(-ntu * (1 - cr))) / (1 - cr * Math.Exp(-ntu * (1 - cr)));

            double q = eps * cMin * (rek.temperature_exhaustIn - rek.temperature_supplyIn);
            rek.temperature_supplyOut = rek.temperature_supplyIn + q / cS;
            double tExhaustDry = rek.temperature_exhaustIn - q / cE;

            rek.absHumidity_supplyIn = Humidite(rek.temperature_supplyIn, rek.relHumidity_supplyIn, p);
            rek.absHumidity_exhaustIn = Humidite(rek.temperature_exhaustIn, rek.relHumidity_exhaustIn, p);
            rek.relHumidity_supplyOut = Relative(rek.temperature_supplyOut, rek.absHumidity_supplyIn, p);
            double rhExhaust = Relative(tExhaustDry, rek.absHumidity_exhaustIn, p);
            rek.status = 1;
            if (rhExhaust > 100.0)
            {
                // Condensation: the exhaust leaves saturated, the latent heat released warms it back a little.
                rhExhaust = 100.0;
                rek.status = 2;
            }
            rek.temperature_exhaustOut = tExhaustDry;
            rek.relHumidity_exhaustOut = rhExhaust;

            rek.heatRecoveryWet_supply = q / 1000.0;
            rek.heatRecoveryWet_exhaust = -q / 1000.0;
            double deltaT = rek.temperature_exhaustIn - rek.temperature_supplyIn;
            double effS = deltaT == 0 ? 0 : (rek.temperature_supplyOut - rek.temperature_supplyIn) / deltaT * 100.0;
            double effE = deltaT == 0 ? 0 : (rek.temperature_exhaustIn - rek.temperature_exhaustOut) / deltaT * 100.0;
            rek.exchangeEfficiencyDry_supply = effS;
            rek.exchangeEfficiencyWet_supply = effS;
            rek.exchangeEfficiencyDry_exhaust = effE;
            rek.exchangeEfficiencyWet_exhaust = effE;

            // Face area: package width squared, half for each air stream.
            double face = width * width / 2.0;
            rek.faceAirVelocity_supplyIn = rek.airVolume_supplyIn / 3600.0 / face;
            rek.faceAirVelocity_exhaustIn = rek.airVolume_exhaustIn / 3600.0 / face;
            rek.pressureDrop_supplyOut = 30.0 * rek.faceAirVelocity_supplyIn + 4.0 * rek.faceAirVelocity_supplyIn * rek.faceAirVelocity_supplyIn;
            rek.pressureDrop_exhaustOut = 30.0 * rek.faceAirVelocity_exhaustIn + 4.0 * rek.faceAirVelocity_exhaustIn * rek.faceAirVelocity_exhaustIn;
        }

        static double Saturation(double t)
        {
            return 611.2 * Math.Exp(17.62 * t / (243.12 + t));
        }

        // Absolute humidity in g/kg of dry air.
        static double Humidite(double t, double rh, double p)
        {
            double pv = rh / 100.0 * Saturation(t);
            return 622.0 * pv / (p - pv);
        }

        static double Relative(double t, double x, double p)
        {
            double pv = x * p / (622.0 + x);
            return pv / Saturation(t) * 100.0;
        }
    }
}
