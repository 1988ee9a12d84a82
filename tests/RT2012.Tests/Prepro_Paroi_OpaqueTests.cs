/*
 * Checks how the pre-processing converts the U value of an inclined opaque wall. At 120° it equals
 * the vertical value, at 150° the downward value, and at 135° the midpoint of the two. The helper
 * converts a wall of Uk 0.5, declared vertical, with the given Beta through the service's
 * non-public conversion method and reads back Uk_Beta.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using Xunit;

namespace RT2012.Tests
{
    public class Prepro_Paroi_OpaqueTests
    {
        // Uk_Beta of a vertical wall of Uk 0.5 inclined by aBeta, as the pre-processing of the
        // engine (internal) converts it.
        private static double Uk_Beta(double aBeta)
        {
            Type lType = typeof(RT_Data_Projet).Assembly.GetType("RT2012.Prepro_RT.Prepro_RT_Service", true);
            object lService = Activator.CreateInstance(lType, true);
            MethodInfo lConvert = lType.GetMethod("Convert_Data_Paroi_Opaque", BindingFlags.Instance | BindingFlags.NonPublic);
            var lParoi = new RT_Data_Paroi_Opaque { Uk = 0.5, Type_Paroi_Inclk = E_Type_Paroi_Inclk.Parois_Verticale, Alpha = 0, Beta = aBeta };
            // The remaining arguments are a default simulation, null, two empty lists and false.
            object lRes = lConvert.Invoke(lService, new object[] { lParoi, new RT_Data_Simu(), null, new List<double>(), new List<double>(), false });
            return (double)lRes.GetType().GetProperty("Uk_Beta").GetValue(lRes);
        }

        [Fact]
        public void Uk_Beta_goes_from_the_vertical_value_at_120_to_the_downward_value_at_150()
        {
            // The angles 90 and 180 give the vertical and downward reference values that the other
            // angles are compared to.
            double lVertical = Uk_Beta(90);
            double lDownward = Uk_Beta(180);

            Assert.Equal(lVertical, Uk_Beta(120), 9);
            // 135 lies halfway between 120 and 150, so a linear change between them gives the
            // average of the two reference values.
            Assert.Equal((lVertical + lDownward) / 2, Uk_Beta(135), 9);
            Assert.Equal(lDownward, Uk_Beta(150), 9);
        }
    }
}
