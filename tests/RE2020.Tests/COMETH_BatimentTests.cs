/*
 * Checks through reflection that the building's thermal bridge total is the sum over its zones.
 * The engine types are looked up by name in the RE2020 assembly. The test gives the building a
 * zone list, runs Calcul_Surfaces_Batiment and reads O_Ll_Bat, first with no zones and then with
 * two. Zone builds each zone without running constructors and fills only the collections it sets
 * itself.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.Serialization;
using RE2020;
using Xunit;

public class COMETH_BatimentTests
{
    // Two zones of one group each, with a 3 m and a 4 m thermal bridge: the building has 7 m of
    // them. A building without zones totals 0.
    [Fact]
    public void The_Building_Totals_Sum_Every_Zone()
    {
        // RT_Data_Projet only serves to find the assembly holding the engine types, which are then
        // named as strings.
        Assembly re2020 = typeof(RT_Data_Projet).Assembly;
        Type batType = re2020.GetType("RE2020.Core.Engine.COMETH_Batiment");
        object batiment = Activator.CreateInstance(batType);
        IList zones = (IList)Activator.CreateInstance(re2020.GetType("RE2020.Core.COMETH_Zone_Collection"));
        batType.GetProperty("Zone_Collection").SetValue(batiment, zones);

        // With an empty zone list the total is 0.0.
        batType.GetMethod("Calcul_Surfaces_Batiment").Invoke(batiment, null);
        Assert.Equal(0.0, (double)batType.GetProperty("O_Ll_Bat").GetValue(batiment));

        zones.Add(Zone(re2020, 3.0));
        zones.Add(Zone(re2020, 4.0));
        // Recomputed after adding the zones: 3.0 + 4.0 = 7.0.
        batType.GetMethod("Calcul_Surfaces_Batiment").Invoke(batiment, null);
        Assert.Equal(7.0, (double)batType.GetProperty("O_Ll_Bat").GetValue(batiment));
    }

    // A zone whose one group has no window, no wall and one thermal bridge of the given length.
    private static object Zone(Assembly re2020, double longueur)
    {
        // GetUninitializedObject runs no constructor, so every field starts at its default and
        // only the properties set here have content.
        object lineaire = FormatterServices.GetUninitializedObject(re2020.GetType("RE2020.Core.Engine.COMETH_Lineaire"));
        lineaire.GetType().GetProperty("Ll").SetValue(lineaire, longueur);
        IList lineaires = (IList)Activator.CreateInstance(re2020.GetType("RE2020.Core.Engine.COMETH_Lineaire_Collection"));
        lineaires.Add(lineaire);
        object groupe = FormatterServices.GetUninitializedObject(re2020.GetType("RE2020.Core.Engine.COMETH_Groupe"));
        // Empty window and wall collections are set explicitly, since fields of an uninitialized
        // object start as null.
        groupe.GetType().GetProperty("Baie_Collection").SetValue(groupe, Activator.CreateInstance(re2020.GetType("RE2020.Core.Engine.COMETH_Baie_Collection")));
        groupe.GetType().GetProperty("Paroi_Opaque_Collection").SetValue(groupe, Activator.CreateInstance(re2020.GetType("RE2020.Core.Engine.COMETH_Paroi_Opaque_Collection")));
        groupe.GetType().GetProperty("Lineaire_Collection").SetValue(groupe, lineaires);
        IList groupes = (IList)Activator.CreateInstance(re2020.GetType("RE2020.Core.COMETH_Groupe_Collection"));
        groupes.Add(groupe);
        // The zone holds one group, which holds the one bridge of the given length.
        object zone = FormatterServices.GetUninitializedObject(re2020.GetType("RE2020.Core.Engine.COMETH_Zone"));
        zone.GetType().GetProperty("Groupe_Collection").SetValue(zone, groupes);
        return zone;
    }
}
