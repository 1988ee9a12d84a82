/*
 * Round-trips a minimal project through load, write and reload. The checks cover names, enums,
 * comma-written decimals and a two-dimensional hourly matrix. A second test checks that loading an
 * absent file fails with the project's input-data exception. The sample sits in a Data folder
 * beside the test binaries, and the written copy goes to a uniquely named temp file that is
 * deleted whatever the outcome.
 */
using System;
using System.IO;
using RE2020;
using Xunit;

public class RT_Data_ProjetTests
{
    private static string Sample => Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "projet_minimal.xml");

    [Fact]
    public void Load_Then_Write_Keeps_The_Values()
    {
        var projet = new RT_Data_Projet();
        projet.Load_From_XMLFile(Sample);

        // A new GUID on each run keeps repeated or parallel runs from writing to the same file.
        string written = Path.Combine(Path.GetTempPath(), "re2020_tests_" + Guid.NewGuid().ToString("N") + ".xml");
        try
        {
            projet.Write_XMLFile_From_Path(written);
            // A fresh instance is loaded from the written file, so the assertions check what was
            // serialised and not the state left in projet.
            var relu = new RT_Data_Projet();
            relu.Load_From_XMLFile(written);

            Assert.Equal("Maison test", relu.Name);
            Assert.Equal("Projet minimal : un batiment avec une zone et un groupe", relu.Comment);
            Assert.Equal(RT_Departement.Paris_H1a, relu.Simu.Departement);
            Assert.Equal("2025-03-01", relu.Simu.Date_depot_PC);
            RT_Data_Zone zone = relu.Batiment_Collection[0].Zone_Collection[0];
            Assert.Equal(RT_Usage.Maison_individuelle, zone.Usage);
            Assert.Equal(2.5, zone.Hauteur);            // written "2,5": commas read as decimal points
            RT_Data_Groupe groupe = zone.Groupe_Collection[0];
            Assert.Equal(102.5, groupe.SU);
            Assert.Equal(95.5, groupe.SHAB);
            RT_Data_Baie baie = groupe.Baie_Collection[0];
            Assert.Equal("Baie sud", baie.Name);
            Assert.Equal(1.8, baie.Ab);
            Assert.Equal(E_Type_Baie.VN, baie.Type_Baie);
            Assert.Equal(new double[,] { { 1, 0 }, { 0, 1 } }, baie.M_Horl_Jour);
        }
        finally
        {
            File.Delete(written);
        }
    }

    [Fact]
    public void Load_Of_A_Missing_File_Is_Refused()
    {
        var projet = new RT_Data_Projet();
        var ex = Assert.ThrowsAny<Exception>(() => projet.Load_From_XMLFile(Path.Combine(Path.GetTempPath(), "absent_re2020.xml")));
        // ThrowsAny accepts any exception type, so the exact type is pinned by comparing its name.
        Assert.Equal("InputDataException", ex.GetType().Name);
    }
}
