using System;
using System.Reflection;
using System.Threading;
using RE2020;
using RE2020.Core.Engine;
using Xunit;

public class MELMELORBionic_MoteurTests
{
    private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

    // A 200 l tank with its top zone at 65 °C. Twenty-five times, an hour begins with 1 Wh of
    // draw-off carried over, which the tank covers at once, and the next hour begins with none:
    // the system is never short for long, so the calculation goes on.
    [Fact]
    public void Scattered_Hours_With_A_Carried_Over_Draw_Off_Do_Not_Stop_The_Calculation()
    {
        Assembly re2020 = typeof(RT_Data_Projet).Assembly;
        var climat = new COMETH_ClimatDuProjetCourant(24, false) { Index = Thread.CurrentThread.ManagedThreadId };
        re2020.GetType("RE2020.Core.Engine.COMETH_PoolDeClimat").GetMethod("AddClimat").Invoke(null, new object[] { climat });
        var data = new T5_MelmelorBionic_Data { Vtot = 200, Statut_UA = E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee, UA = 2 };
        Type moteurType = re2020.GetType("RE2020.Core.MELMELORBionic_Moteur");
        object moteur = Activator.CreateInstance(moteurType);
        moteurType.GetProperty("Data").SetValue(moteur, data);
        moteurType.GetProperty("Theta_amb").SetValue(moteur, 20.0);
        moteurType.GetMethod("Initialise_Ballon_Stockage", Any).Invoke(moteur, null);

        for (int heure = 0; heure < 50; heure++)
        {
            if (heure % 2 == 0)
            {
                moteurType.GetField("Qw_sto_unit_report", Any).SetValue(moteur, 1.0);
            }
            moteurType.GetMethod("Init_OnNewHour_Ballon_Stockage", Any).Invoke(moteur, null);
            moteurType.GetMethod("Calcul_fourniture_ECS", Any).Invoke(moteur, new object[] { 0.0, 50.0 });
            Assert.Equal(0.0, (double)moteurType.GetField("Qw_sto_unit_report", Any).GetValue(moteur));
        }
    }
}
