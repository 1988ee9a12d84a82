/*
 * Walks every Titre V registration held in RE2020's internal TitreVList, reading its non-public
 * fields through reflection. It collects each data or core type name whose resolved type is null.
 * The list is filled first if it is still empty. The test then requires more than 50 registrations
 * and no unresolved name.
 */
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using RE2020;
using Xunit;

public class TitreVListTests
{
    private const BindingFlags Internal = BindingFlags.NonPublic | BindingFlags.Instance;

    // TitreVList resolves its registrations with Type.GetType("RE2020." + name) and
    // Type.GetType("RE2020.Core." + name): every Titre V data and engine type must stand in RE2020.dll.
    [Fact]
    public void Every_Registered_Titre_V_Type_Resolves_In_The_Engine()
    {
        var titreVList = typeof(RT_Data_Projet).Assembly.GetType("RE2020.TitreVList");
        object known = titreVList.GetField("KwnowTitresV", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
        // AddKnownTitreV is invoked only when Count is 0, so a list already filled earlier in the
        // same process is not filled again.
        if ((int)known.GetType().GetProperty("Count", Internal).GetValue(known) == 0)
            titreVList.GetMethod("AddKnownTitreV", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, null);

        var unresolved = new List<string>();
        int registered = 0;
        foreach (object item in (IEnumerable)known.GetType().GetField("TitresV", Internal).GetValue(known))
        {
            registered++;
            string name = (string)item.GetType().GetField("TypeName", Internal).GetValue(item);
            // An empty TypeName is skipped. Only a non-empty name with a null ObjectType counts as
            // unresolved, and it is reported with the prefix it is looked up under.
            if (name != "" && item.GetType().GetField("ObjectType", Internal).GetValue(item) == null)
                unresolved.Add("RE2020." + name);
            object cores = item.GetType().GetField("CoreDictionnary", Internal).GetValue(item);
            foreach (object core in (IEnumerable)cores.GetType().GetField("CoreTitresV", Internal).GetValue(cores))
            {
                string coreName = (string)core.GetType().GetField("CoreTypeName", Internal).GetValue(core);
                if (coreName != "" && core.GetType().GetField("ObjectType", Internal).GetValue(core) == null)
                    unresolved.Add("RE2020.Core." + coreName);
            }
        }
        // The count guard makes an empty registration list fail here, rather than pass the
        // emptiness check below with nothing checked.
        Assert.True(registered > 50);
        Assert.Empty(unresolved);
    }
}
