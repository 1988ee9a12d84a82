/*
 * Round-trips the house example through load, write and reload. The checks cover the name,
 * department, usage, comma-written decimals, the window's opening flag and its winter opening
 * parameters. Loading an absent file must throw InputDataException. The example's tank uses a
 * plug-in, so the extension folder is set before loading. The written copy goes to a uniquely
 * named temp file, which is removed afterwards.
 */
using System;
using System.IO;
using RT2012;
using RT2012.Entree.Bat;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using Xunit;

namespace RT2012.Tests
{
    public class RT_Data_ProjetTests
    {
        /// <summary>
        /// The example file is expected in an Exemples folder beside the test binaries.
        /// </summary>
        private static string Exemple =>
            Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Exemples", "Projet_Maison.xml");

        [Fact]
        public void Load_then_write_keeps_the_values()
        {
            // The example's hot-water tank is heated by a plug-in (022), read from the Extensions folder as RunRT2012 does.
            ExtensionSetup.Path_Extension = RT2012.Plugins.Tests.PluginHost.ExtensionsFolder();
            var lProjet = new RT_Data_Projet();
            lProjet.Load_From_XMLFile(Exemple);

            // A new GUID on each run keeps runs from sharing an output file.
            string lSortie = Path.Combine(Path.GetTempPath(), "RT2012_Entree_" + Guid.NewGuid().ToString("N") + ".xml");
            try
            {
                lProjet.Write_XMLFile_From_Path(lSortie);
                // A new instance reads the written file, so the checks cover what was serialised
                // and not the state of lProjet.
                var lRelu = new RT_Data_Projet();
                lRelu.Load_From_XMLFile(lSortie);

                Assert.Equal("Maison individuelle", lRelu.Name);
                Assert.Equal(RT_Departement.Rhone_H1c, lRelu.Simu.Departement);
                // Get_At returns the base type, hence the casts to building and zone here and to
                // group below.
                var lZone = (RT_Data_Zone)((RT_Data_Batiment)lRelu.Batiment_Collection.Get_At(0)).Zone_Collection.Get_At(0);
                Assert.Equal(RT_Usage.Maison_individuelle, lZone.Usage);
                // The input writes decimals with a comma; they are read as decimals and kept.
                Assert.Equal(132.5, lZone.SHON_RT, 6);
                var lGroupe = (RT_Data_Groupe)lZone.Groupe_Collection.Get_At(0);
                // Decimal values are compared to 6 places.
                Assert.Equal(110.4, lGroupe.SHAB, 6);
                Assert.Equal("Groupe chauffé", lGroupe.Name);
                var lBaie = lGroupe.Baie_Collection[0];
                Assert.Equal(2.4, lBaie.Ab, 6);
                Assert.Equal(RT_Ouvrable.Ouvrable, lBaie.Baie_ouvrable);
                // The whole winter opening parameter array must survive in order, all six values.
                Assert.Equal(new double[] { 1, 2, 24, 1, 10, 26 }, lBaie.Param_OuvBaie_Hiver);
            }
            finally
            {
                // Removes the temporary copy whatever the assertions did.
                if (File.Exists(lSortie)) File.Delete(lSortie);
            }
        }

        [Fact]
        public void Loading_a_missing_file_is_refused()
        {
            var lProjet = new RT_Data_Projet();
            // A fresh GUID in the name keeps the path from matching any existing file.
            Assert.Throws<InputDataException>(() => lProjet.Load_From_XMLFile(Path.Combine(Path.GetTempPath(), "absent_" + Guid.NewGuid().ToString("N") + ".xml")));
        }
    }
}
