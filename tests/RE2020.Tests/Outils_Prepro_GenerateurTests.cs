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

    // A gas engine air-to-air unit in cooling with its hot-water pivot only: every fill factor is 1,
    // so each cell of the hot-water efficiency table, the 5 °C upstream column included, holds the pivot.
    [Fact]
    public void Cooling_Hot_Water_Table_Of_An_Air_To_Air_Gas_Engine_Unit_Carries_The_Pivot_Into_Every_Upstream_Column()
    {
        var outils = typeof(RT_Data_Projet).Assembly.GetType("RE2020.Outils_Prepro_Generateur");
        object instance = outils.GetProperty("InstancePartagee", BindingFlags.Public | BindingFlags.Static).GetValue(null);
        object[] args = { "GHP", 3, 0.4, 0.5, null, null, null, null, 0, 0 };
        outils.GetMethod("Create_Matrice_Eff_ECS_air_exterieur_air_recycle_Fr").Invoke(instance, args);

        var eff = (double[,])args[7];
        for (int i = 0; i < eff.GetLength(0); i++)
            for (int j = 0; j < eff.GetLength(1); j++)
                Assert.True(eff[i, j] == 0.4, "Eff_ECS[" + i + "," + j + "] = " + eff[i, j]);
    }
}
