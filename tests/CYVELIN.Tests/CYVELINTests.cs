using System;
using CYVELIN;
using MatlabCommon;
using Xunit;

namespace CYVELIN.Tests
{
    /// <summary>
    /// Heat-exchanger calculations through the CYVELIN facade, as 058 calls them: outlet states
    /// must satisfy the energy balance between the two air streams.
    /// </summary>
    public class CYVELINTests
    {
        // Winter case: warm, moist exhaust air at index 0, cold outdoor air at index 2.
        private static CYVELINDefinitions.AIR WinterAir()
        {
            var air = new CYVELINDefinitions.AIR();
            air.T[0] = 22; air.rF[0] = 0.5; air.p[0] = 101325;
            air.T[2] = -5; air.rF[2] = 0.8; air.p[2] = 101325;
            air.Vdot_h[0] = 3000; air.Vdot_h[3] = 3000;
            return air;
        }

        private static double Enthalpy(CYVELINDefinitions.AIR air, int i)
        {
            return h_t_x_p.Fkt(air.T[i], air.x[i], air.p[i]).h;
        }

        private static void AssertEnergyBalance(CYVELINDefinitions.AIR air)
        {
            double given = air.mdot[0] * (Enthalpy(air, 0) - Enthalpy(air, 1));
            double taken = air.mdot[2] * (Enthalpy(air, 3) - Enthalpy(air, 2));
            Assert.True(given > 0 && taken > 0);
            Assert.True(Math.Abs(given - taken) / taken < 0.03, $"given {given} kW, taken {taken} kW");
            // Outlets lie between the inlet temperatures.
            Assert.InRange(air.T[1], air.T[2], air.T[0]);
            Assert.InRange(air.T[3], air.T[2], air.T[0]);
        }

        private static CYVELINDefinitions.PWT PlateExchanger()
        {
            var pwt = new CYVELINDefinitions.PWT();
            pwt.definition[3] = 600;  // Plattenhöhe mm
            pwt.definition[5] = 3;    // Plattenabstand mm
            pwt.definition[6] = 600;  // Paketlänge mm
            pwt.geometry[0] = 0.15;   // Materialdicke mm
            pwt.geometry[1] = 10;     // Rahmenbreite mm
            double[] physical = { 2, 100, 1.3, 28, 0.15, 1.5, 1000, 1, 1.2, 1 };
            Array.Copy(physical, pwt.physical, physical.Length);
            return pwt;
        }

        private static CYVELINDefinitions.RWT Rotor()
        {
            var rwt = new CYVELINDefinitions.RWT();
            rwt.definition[3] = 1;     // einfaches Modell
            rwt.definition[4] = 1;     // ein Segment
            rwt.definition[5] = 1200;  // Durchmesser mm
            rwt.definition[9] = 1;
            rwt.definition[10] = 1;
            rwt.geometry[0] = 0.05;
            rwt.physical[0] = 10;
            double[] leak = { 10, 20, 30, 40, 50, 1000, 0.5 };
            Array.Copy(leak, 0, rwt.physical, 10, leak.Length);
            double[] parameter = { 1, 40, 1, 0.6, 0, 0, 0, 1, 1, 0, 1, 0, -0.02, 0.8, 0, 1, 0, 80 };
            Array.Copy(parameter, rwt.parameter, parameter.Length);
            rwt.parameter[26] = 1;
            return rwt;
        }

        private static CYVELINDefinitions.Control RotorControl()
        {
            var control = new CYVELINDefinitions.Control();
            control.values[8] = 100;
            return control;
        }

        [Fact]
        public void Milazo_RWT_OutletStatesBalanceTheHeat()
        {
            var res = new CYVELIN().Milazo_RWT(WinterAir(), Rotor(), RotorControl());

            Assert.All(res.errorcodes.values, v => Assert.Equal(0, v));
            AssertEnergyBalance(res.air);
            // Moisture goes from the exhaust to the outdoor air.
            Assert.True(res.air.x[3] > res.air.x[2] && res.air.x[1] < res.air.x[0]);
        }

        [Fact]
        public void Milazo_RWT_Summer_ExhaustTakesTheHeatTheSupplyGives()
        {
            // Outdoor air warmer than the exhaust, equal flows.
            var air = new CYVELINDefinitions.AIR();
            air.T[0] = 26; air.rF[0] = 0.55; air.p[0] = 101325;
            air.T[2] = 32; air.rF[2] = 0.40; air.p[2] = 101325;
            air.Vdot_h[0] = 3000; air.Vdot_h[3] = 3000;

            var res = new CYVELIN().Milazo_RWT(air, Rotor(), RotorControl());

            // No moisture moves, so the exhaust warms by what the supply cools.
            Assert.Equal(res.air.x[0], res.air.x[1], 9);
            // The enthalpies of h_t_x_p match the temperatures that t_h_x_p gave the outlets.
            double taken = res.air.mdot[0] * (Enthalpy(res.air, 1) - Enthalpy(res.air, 0));
            double given = res.air.mdot[2] * (Enthalpy(res.air, 2) - Enthalpy(res.air, 3));
            Assert.True(taken > 0 && Math.Abs(given - taken) / taken < 0.03, $"given {given} kW, taken {taken} kW");
            Assert.InRange((res.air.T[1] - res.air.T[0]) - (res.air.T[2] - res.air.T[3]), -0.1, 0.1);

            // With half the exhaust flow, the smaller stream covers more of the temperature span.
            air.Vdot_h[0] = 1500;
            var halfFlow = new CYVELIN().Milazo_RWT(air, Rotor(), RotorControl());
            Assert.True(halfFlow.air.T[1] - halfFlow.air.T[0] > res.air.T[1] - res.air.T[0],
                $"exhaust warms by {halfFlow.air.T[1] - halfFlow.air.T[0]} K at half flow, {res.air.T[1] - res.air.T[0]} K at equal flows");
        }

        [Fact]
        public void Milazo_PWT_SinglePass_CondensesAndBalancesTheHeat()
        {
            var res = new CYVELIN().Milazo_PWT(WinterAir(), PlateExchanger(), new CYVELINDefinitions.Control());

            AssertEnergyBalance(res.air);
            // Plates pass no moisture to the outdoor air; the exhaust leaves saturated with condensate.
            Assert.Equal(res.air.x[2], res.air.x[3], 9);
            Assert.True(res.result.values[16] > 0);
            Assert.True(res.air.rF[1] > 0.99);
            // Wet efficiency of the outdoor side above the dry one.
            Assert.True(res.result.values[9] > res.result.values[10]);
        }

        [Fact]
        public void Milazo_PWT_TwoPassesInSeries_RecoverMoreThanOne()
        {
            var single = new CYVELIN().Milazo_PWT(WinterAir(), PlateExchanger(), new CYVELINDefinitions.Control());
            var control = new CYVELINDefinitions.Control();
            control.values[10] = 1;

            var res = new CYVELIN().Milazo_PWT(WinterAir(), PlateExchanger(), control);

            AssertEnergyBalance(res.air);
            Assert.True(res.air.T[3] > single.air.T[3]);
            // The exhaust pressure drops of both exchangers add up.
            Assert.InRange(res.result.values[0], 1.8 * single.result.values[0], 2.2 * single.result.values[0]);
        }
    }
}
