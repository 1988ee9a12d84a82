using System.Reflection;
using RE2020;
using Xunit;

public class Outils_Prepro_GenerateurTests
{
    // A gas heat pump (outdoor air / water) in cooling, given by its pivot values only:
    // every cell of the auxiliary power table is derived from the pivot and none stays zero.
    [Fact]
    public void Cooling_Auxiliary_Table_Of_A_Pivot_Only_Gas_Heat_Pump_Has_No_Zero_Row()
    {
        var outils = typeof(RT_Data_Projet).Assembly.GetType("RE2020.Outils_Prepro_Generateur");
        object instance = outils.GetProperty("InstancePartagee", BindingFlags.Public | BindingFlags.Static).GetValue(null);
        object[] args =
        {
            "GHP", 2, 1, 10.0, 4.5, 3.2, 1, 0.3, null, null, null, null,
            null, null, null, null, null, 0, 0
        };
        outils.GetMethod("Create_Matrices_GHP_air_exterieur_eau_Fr").Invoke(instance, args);

        var auxi = (double[,])args[16];
        for (int i = 0; i < auxi.GetLength(0); i++)
            for (int j = 0; j < auxi.GetLength(1); j++)
                Assert.True(auxi[i, j] > 0, "Paux[" + i + "," + j + "] = " + auxi[i, j]);
    }
}
