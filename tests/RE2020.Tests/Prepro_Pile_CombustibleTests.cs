using System;
using System.Reflection;
using RE2020;
using Xunit;

public class Prepro_Pile_CombustibleTests
{
    // A PEMFC cell must get the PEMFC stop threshold (3), not the SOFC one (6) of the default type.
    [Fact]
    public void A_PEMFC_Fuel_Cell_Gets_The_PEMFC_Stop_Threshold()
    {
        Type service = typeof(RT_Data_Generateur_Pile_Combustible).Assembly.GetType("RE2020.Services.PreProcessing.Prepro_Generateur_Service");
        MethodInfo create = service.GetMethod("Create_Generateur_Pile_Combustible", BindingFlags.Instance | BindingFlags.NonPublic);
        var input = new RT_Data_Generateur_Pile_Combustible { Type_Pile = E_Type_Pile.PEMFC };

        object result = create.Invoke(Activator.CreateInstance(service, true), new object[] { input });
        Assert.Equal(3.0, (double)result.GetType().GetProperty("_t_arret_seuil").GetValue(result));
    }
}
