// Stand-in for the Enventus rotor COM server (ProgId "Enventus_Blackbox.Rotor", interface _Rotor):
// a plain rotary heat-exchanger model (sensible and moisture effectiveness from the wheel's
// thickness, speed and face velocity) with the members 067_Caissons calls.
using System;
using System.Runtime.InteropServices;

namespace Enventus_Blackbox
{
    public enum RotorStyle
    {
        RotorX1_Plate = 0,
        RotorX2_Plate = 1
    }

    public enum RotorFoil
    {
        Metallic = 0,
        Hygroscopic = 1,
        Sorption = 2
    }

    public interface _Rotor
    {
        void setRotorData(ref string name, ref double thickness, ref double diameter, ref double rotationSpeed, ref double velocity, RotorStyle style, RotorFoil foil, bool purge);
        void setFlowData(ref object volumeFlowSupply, ref object tSupply, ref object hSupply, ref object volumeFlowWaste, ref object tWaste, ref object hWaste, ref object pressure, ref object density);
    }

    [ProgId("Enventus_Blackbox.Rotor")]
    public class Rotor : _Rotor
    {
        double thickness, diameter, rotationSpeed;
        RotorFoil foil;

        public double TemperatureSupply { get; private set; }
        public double TemperatureWaste { get; private set; }
        public double RecoveryEnthalpy { get; private set; }
        public double HumidityAbsoluteSupply { get; private set; }
        public double HumidityAbsoluteExhaust { get; private set; }
        public double HumidityRelativeSupply { get; private set; }
        public double HumidityRelativeWaste { get; private set; }
        public double PressuredropSupply { get; private set; }
        public double PressuredropExhaust { get; private set; }
        public double EfficiencyTemperatureSupply { get; private set; }
        public double EfficiencyTemperatureExhaust { get; private set; }
        public double EfficiencyHumidityExhaust { get; private set; }
        public double VelocitySupply { get; private set; }
        public double VelocityExhaust { get; private set; }

        public void setRotorData(ref string name, ref double thickness, ref double diameter, ref double rotationSpeed, ref double velocity, RotorStyle style, RotorFoil foil, bool purge)
        {
            this.thickness = thickness;
            this.diameter = diameter;
            this.rotationSpeed = rotationSpeed;
            this.foil = foil;
        }

        /// <summary>Flows in m3/s, temperatures in °C, humidities in %, pressure in Pa, density in kg/m3.</summary>
        public void setFlowData(ref object volumeFlowSupply, ref object tSupply, ref object hSupply, ref object volumeFlowWaste, ref object tWaste, ref object hWaste, ref object pressure, ref object density)
        {
            double qS = Convert.ToDouble(volumeFlowSupply), qE = Convert.ToDouble(volumeFlowWaste);
            double tS = Convert.ToDouble(tSupply), tE = Convert.ToDouble(tWaste);
            double rhS = Convert.ToDouble(hSupply), rhE = Convert.ToDouble(hWaste);
            double p = Convert.ToDouble(pressure), rho = Convert.ToDouble(density);
            if (diameter <= 0 || qS <= 0 || qE <= 0)
                throw new ArgumentException("Rotor or flow data missing");

            double d = diameter > 10 ? diameter / 1000.0 : diameter;
            double half = Math.PI * d * d / 8.0;
            VelocitySupply = qS / half;
            VelocityExhaust = qE / half;

            // Wheel effectiveness: NTU grows with matrix depth, falls with face velocity; slow wheels carry less heat.
            double ntu = 0.06 * thickness * 10.0 / Math.Max(VelocitySupply, 0.1);
            double eps = ntu / (1 + ntu) * (1 - Math.Exp(-2.0 * rotationSpeed));
            double cr = Math.Min(qS, qE) / Math.Max(qS, qE);
            double epsS = qS <= qE ? eps : eps * cr;
            double epsE = qE <= qS ? eps : eps * cr;
            double epsX = foil == RotorFoil.Metallic ? 0.1 * eps : 0.8 * eps;

            TemperatureSupply = tS + epsS * (tE - tS);
            TemperatureWaste = tE - epsE * (tE - tS);
            EfficiencyTemperatureSupply = epsS;
            EfficiencyTemperatureExhaust = epsE;
            EfficiencyHumidityExhaust = epsX;

            double xS = Absolue(tS, rhS, p), xE = Absolue(tE, rhE, p);
            HumidityAbsoluteSupply = xS;
            HumidityAbsoluteExhaust = xE;
            double xSOut = xS + epsX * (xE - xS);
            double xEOut = xE - epsX * (xE - xS) * qS / qE;
            HumidityRelativeSupply = Math.Min(100.0, Relative(TemperatureSupply, xSOut, p));
            HumidityRelativeWaste = Math.Min(100.0, Relative(TemperatureWaste, xEOut, p));

            // Recovered power in kW from the supply enthalpy rise.
            double hIn = 1.006 * tS + xS / 1000.0 * (2501 + 1.86 * tS);
            double hOut = 1.006 * TemperatureSupply + xSOut / 1000.0 * (2501 + 1.86 * TemperatureSupply);
            RecoveryEnthalpy = qS * rho * (hOut - hIn);

            PressuredropSupply = 25.0 * VelocitySupply * thickness / 20.0;
            PressuredropExhaust = 25.0 * VelocityExhaust * thickness / 20.0;
        }

        static double Saturation(double t)
        {
            return 611.2 * Math.Exp(17.62 * t / (243.12 + t));
        }

        static double Absolue(double t, double rh, double p)
        {
            double pv = rh / 100.0 * Saturation(t);
            return 622.0 * pv / (p - pv);
        }

        static double Relative(double t, double x, double p)
        {
            return x * p / (622.0 + x) / Saturation(t) * 100.0;
        }
    }
}
