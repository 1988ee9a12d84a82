/*
 * Checks that preprocessing a gas-engine outdoor-air/water heat pump in heating mode yields a
 * generator whose upstream fluid is air. The test fills the input data from pivot values, finds
 * the preprocessing service by its full type name and calls its non-public creation method through
 * reflection.
 */
using System;
using System.Reflection;
using RE2020;
using RE2020.Entree.Gen;
using Xunit;

public class RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversibleTests
{
    // An outdoor-air / water gas-engine heat pump in heating, given by its pivot values: the
    // preprocessed generator draws on outdoor air.
    [Fact]
    public void An_Outdoor_Air_Gas_Engine_Heat_Pump_Draws_On_Outdoor_Air_Once_Preprocessed()
    {
        var input = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible
        {
            Id_FouGen_Mod = E_Id_FouGen_Mod6.Chauffage,
            Sys_Thermo_MG_Ch = E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_eau,
            Rdim = 1,
            Statut_Donnee_PC = (E_Existe_Valeur_Certifiee)2,
            Statut_Val_GUE_Pivot = RT_Valeur_Declaree_Defaut.Valeur_Declaree,
            Val_GUE_Pivot = 1.4,
            Val_Pabs_Pivot = 20,
            Statut_Val_Paux_uext_Pivot = RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut,
            Statut_Paux_uint = RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut,
            Statut_Paux0 = RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut,
        };
        // Assembly.GetType returns null when no type has this name, so a renamed service makes the
        // next line throw instead of failing the assertion.
        Type service = typeof(RT_Data_Projet).Assembly.GetType("RE2020.Services.PreProcessing.Prepro_Generateur_Service");
        MethodInfo create = service.GetMethod("Create_Generateur_Thermodynamique_Moteur_Gaz", BindingFlags.Instance | BindingFlags.NonPublic);

        // Passing true lets Activator use a non-public parameterless constructor. The result comes
        // back as object, so Id_Fl_Amont is read by property name.
        object result = create.Invoke(Activator.CreateInstance(service, true), new object[] { input });

        Assert.Equal(RT_Id_Fl_Amont.Air, result.GetType().GetProperty("Id_Fl_Amont").GetValue(result));
    }
}
