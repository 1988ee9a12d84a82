/*
 * Checks that the near environment's buffer-space wall illuminance is that hour's direct, diffuse
 * and reflected sum, hour after hour. The climate and the environment are registered under the
 * current thread's id, one orientation is set, Init runs, and only then are index 0 of the three
 * private illuminance arrays written. A wall with no masks is then added and the hourly init step
 * runs three times.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Threading;
using RE2020;
using RE2020.Core.Engine;
using Xunit;

public class COMETH_Environnement_ProcheDuProjetCourantTests
{
    /// <summary>
    /// Includes NonPublic so GetField can reach the private m_Eclairement arrays.
    /// </summary>
    private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

    // One unmasked buffer-space wall facing south, lit by 300 + 200 + 100 lux: each hour its
    // illuminance total is that hour's 600.
    [Fact]
    public void The_Buffer_Space_Wall_Illuminance_Is_That_Of_The_Hour()
    {
        Assembly re2020 = typeof(RT_Data_Projet).Assembly;
        var climat = new COMETH_ClimatDuProjetCourant(24, false) { Index = Thread.CurrentThread.ManagedThreadId };
        re2020.GetType("RE2020.Core.Engine.COMETH_PoolDeClimat").GetMethod("AddClimat").Invoke(null, new object[] { climat });
        Type envType = re2020.GetType("RE2020.Core.Engine.COMETH_Environnement_ProcheDuProjetCourant");
        object env = Activator.CreateInstance(envType);
        envType.GetProperty("Index").SetValue(env, Thread.CurrentThread.ManagedThreadId);
        re2020.GetType("RE2020.Core.Engine.COMETH_Environnement_Proche").GetMethod("AddEnvironnementProche").Invoke(null, new[] { env });
        envType.GetProperty("Alpha").SetValue(env, new[] { 0.0 });
        envType.GetProperty("Beta").SetValue(env, new[] { 90.0 });
        // Init runs before the arrays are written below, so it cannot overwrite the 300, 200 and
        // 100 the test puts in.
        envType.GetMethod("Init").Invoke(env, null);
        ((double[])envType.GetField("m_Eclairement_Direct", Any).GetValue(env))[0] = 300;
        ((double[])envType.GetField("m_Eclairement_Diffus", Any).GetValue(env))[0] = 200;
        ((double[])envType.GetField("m_Eclairement_Refl", Any).GetValue(env))[0] = 100;
        object data = Activator.CreateInstance(re2020.GetType("RE2020.Core.COMETH_Data_Paroi_Ext_Espace_Tampon"));
        // An empty Id_Mas array gives the wall no masks.
        data.GetType().GetProperty("Id_Mas").SetValue(data, new int[0]);
        object paroi = Activator.CreateInstance(re2020.GetType("RE2020.Core.Engine.COMETH_Paroi_Ext_Espace_Tampon"), data);
        ((IList)envType.GetProperty("Paroi_Ext_Espace_Tampon_Collection").GetValue(env)).Add(paroi);

        // The same arrays feed each pass, so 600 is 300 + 200 + 100; a total that carried over
        // from the previous hour would read 1200 on the second pass and fail.
        for (int heure = 0; heure < 3; heure++)
        {
            envType.GetMethod("Rayonnement_Solaire_init_pas_en_cours").Invoke(env, null);
            Assert.Equal(600.0, (double)envType.GetProperty("Etp_Paroi_Espace_Tampon").GetValue(env));
        }
    }
}
