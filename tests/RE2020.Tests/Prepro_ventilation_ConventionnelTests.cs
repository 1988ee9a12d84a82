using System;
using System.Reflection;
using RE2020;
using Xunit;

public class Prepro_ventilation_ConventionnelTests
{
    // A through dwelling of mean height 15 m, normally screened: the windward facade takes the
    // coefficient of the band up to 15 m (0.25), not 0.
    [Fact]
    public void Windward_Coefficient_Of_A_Through_Dwelling_At_15m_Is_That_Of_The_Lower_Band()
    {
        var type = typeof(RT_Data_Projet).Assembly.GetType("RE2020.Services.PreProcessing.Prepro_ventilation_Conventionnel");
        MethodInfo getCp = type.GetMethod("Get_Cp", BindingFlags.Instance | BindingFlags.NonPublic);
        ParameterInfo[] p = getCp.GetParameters();
        object facade = Enum.Parse(p[1].ParameterType, "facade_au_vent");
        object ecrantage = Enum.Parse(p[2].ParameterType, "Normal");

        double cp = (double)getCp.Invoke(Activator.CreateInstance(type, true), new object[] { 15.0, facade, ecrantage, true });

        Assert.Equal(0.25, cp);
    }
}
