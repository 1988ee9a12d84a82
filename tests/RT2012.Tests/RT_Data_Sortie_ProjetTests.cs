/*
 * Writes an output project holding one building to a temporary XML file, reloads it with LINQ to
 * XML and checks that the cooling and lighting needs each land in their own element.
 */
using System;
using System.IO;
using System.Xml.Linq;
using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sortie_C;
using Xunit;

namespace RT2012.Tests
{
    public class RT_Data_Sortie_ProjetTests
    {
        [Fact]
        public void The_building_lighting_need_is_written_with_its_own_value()
        {
            var lSortie = new RT_Data_Sortie_Projet();
            var lBatiment = new RT_Data_Sortie_Batiment_C();
            // The two needs differ, so one written in place of the other fails an assertion; whole
            // doubles come back as "3" and "7", with no decimal part.
            lBatiment.O_B_Fr_annuel = 3.0;
            lBatiment.O_B_Ecl_annuel = 7.0;
            lSortie.Data_Sortie_Batiment_C_Collection.Add(lBatiment);

            // A GUID in "N" form makes the file name unique, and the finally block deletes the
            // file even when an assertion fails.
            string lFichier = Path.Combine(Path.GetTempPath(), "RT2012_Sortie_" + Guid.NewGuid().ToString("N") + ".xml");
            try
            {
                lSortie.Write_XMLFile_From_Path(lFichier);
                var lElement = XElement.Load(lFichier).Element("Sortie_Batiment_C_Collection").Element("Sortie_Batiment_C");

                Assert.Equal("3", lElement.Element("O_B_Fr_annuel").Value);
                Assert.Equal("7", lElement.Element("O_B_Ecl_annuel").Value);
            }
            finally
            {
                if (File.Exists(lFichier)) File.Delete(lFichier);
            }
        }
    }
}
