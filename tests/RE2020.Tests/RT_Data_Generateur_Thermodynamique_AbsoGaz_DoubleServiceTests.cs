using System;
using System.IO;
using System.Reflection;
using System.Xml.Serialization;
using RE2020;
using RE2020.Entree.Gen;
using Xunit;

public class RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleServiceTests
{
    // An outdoor-air double-service machine given by its pivot values: once preprocessed, its
    // heating part runs on the outdoor-air table (upstream axis from -15 °C), like its hot-water part.
    [Fact]
    public void An_Outdoor_Air_Double_Service_Machine_Heats_On_The_Outdoor_Air_Table()
    {
        var input = new RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService
        {
            Sys_Thermo_ds = E_Systeme_Thermodynamique_AbsoGaz_Double_Service.GAHP_air_eau_haute_temperature,
            Rdim = 1,
            Statut_Donnee_Ch = (E_Existe_Valeur_Certifiee)2,
            Statut_Val_Pivot_Ch = RT_Valeur_Declaree_Defaut.Valeur_Declaree,
            Val_GUE_Ch = 1.4,
            Val_Pabs_Ch = 20,
            Statut_Paux_Pivot_Ch = RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut,
            Statut_Donnee_Ecs = (E_Existe_Valeur_Certifiee)2,
            Statut_Val_Pivot_ECS = RT_Valeur_Declaree_Defaut.Valeur_Declaree,
            Val_GUE_ECS = 1.4,
            Val_Pabs_ECS = 20,
            Statut_Paux_Pivot_ECS = RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut,
        };
        Type service = typeof(RT_Data_Projet).Assembly.GetType("RE2020.Services.PreProcessing.Prepro_Generateur_Service");
        MethodInfo create = service.GetMethod("Create_Generateur_Thermodynamique_AbsoGaz_DoubleService", BindingFlags.Instance | BindingFlags.NonPublic);

        object result = create.Invoke(Activator.CreateInstance(service, true), new object[] { input });

        object chauffage = result.GetType().GetProperty("Generateur_Thermo_Chauffage").GetValue(result);
        Assert.Equal(-15.0, ((double[])chauffage.GetType().GetProperty("Val_Temp_Amont").GetValue(chauffage))[0]);
        Assert.Equal(RT_Id_Fl_Amont.Air, chauffage.GetType().GetProperty("Id_Fl_Amont").GetValue(chauffage));
    }

    // A glycol-water double-service machine, as a tank base source read from a project file,
    // draws on water upstream, like its heating and hot-water parts.
    [Fact]
    public void A_Glycol_Water_Double_Service_Tank_Source_Draws_On_Water_Upstream()
    {
        const string xml =
            "<Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService>" +
            "<Sys_Thermo_ds>2</Sys_Thermo_ds>" +
            "</Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService>";

        var source = (RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService)
            new XmlSerializer(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService)).Deserialize(new StringReader(xml));

        Assert.Equal(RT_Id_Fl_Amont.Eau, source.Id_Fl_Amont);
    }
}
