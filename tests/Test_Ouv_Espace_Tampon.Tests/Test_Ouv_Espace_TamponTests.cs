/*
 * Checks the test buffer-space plugin from three angles: that its project XML is read into the
 * plugin's own data class, that its engine passes its temperature only to the connected sources in
 * its own space, and that a full building calculation gives a lower Bbio with the garage than
 * without it. A local Source class stands in for an upstream source; it only records the
 * temperature the engine writes into Theta_ET.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using RT2012.Plugins.Tests;
using Xunit;

namespace Test_Ouv_Espace_Tampon.Tests
{
    public class Test_Ouv_Espace_TamponTests
    {
        /// <summary>
        /// Index 7 is the buffer space's id; the second test places one source in space 7 and
        /// another in space 8 so that only the first should receive the temperature.
        /// </summary>
        const string Xml = "<Test_Ouv_Espace_Tampon><Index>7</Index><Name>Garage</Name></Test_Ouv_Espace_Tampon>";

        /// <summary>An upstream source of the engine, placed in buffer space Id_Et.</summary>
        class Source : IMoteur_Source_Amont
        {
            /// <summary>
            /// Theta_ET starts as NaN, so a source the engine never writes to can be told apart
            /// from one set to 0.
            /// </summary>
            public Source(int idEt) { Id_Et = idEt; Theta_ET = double.NaN; }
            public double B2nd { get; set; }
            public NORBEMEX_Data_Source_Amont Data { get; set; }
            public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }
            public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction { get; set; }
            /// <summary>
            /// Returns a fixed 1 whatever space the source is in; the engine has to match sources
            /// on Id_Et, not on Index.
            /// </summary>
            public int Index { get { return 1; } }
            public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale { get { return null; } }
            public double Theta_Amont_Gnr { get { return 0; } }
            public double Theta_be { get { return 0; } }
            public int Id_Et { get; private set; }
            public int Id_DF_SF_Extraction { get { return 0; } }
            public int Id_Fl_Amont { get { return 0; } }
            public RT_Source_Amont_Eau Idamont_Eau_Type { get { return RT_Source_Amont_Eau.Sans_objet; } }
            public RT_Types_Source_Amont_Air Idamont_Air_Type { get { return RT_Types_Source_Amont_Air.Air_Ambiant_Volume_Non_Chauffe; } }
            public double Theta_ET { get; set; }
            public double Pvent_Gaine { get { return 0; } }
            public double Qv_nom_tour { get { return 0; } }
            public double Theta_Es_Tour_Consigne { get { return 0; } }
            public double Pvent_Tour { get { return 0; } }
            public double Ppompes_Tour { get { return 0; } }
            public void Run_Temp_Amont() { }
            public void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid) { }
        }

        [Fact]
        public void Project_element_reads_as_the_test_buffer_space_data()
        {
            // The key names the data type the host must ask the plugin for; the cast fails if the
            // plugin returns some other type.
            NORBEMEX_Data_Espace_Tampon data = (NORBEMEX_Data_Espace_Tampon)PluginHost.Read("ObtientTypeDataEspaceTampon", Xml);

            // Comparing the full type name shows that the plugin's own data class was built, not a
            // type from the host's library.
            Assert.Equal("Test_Ouv_Espace_Tampon.Test_Ouv_Espace_Tampon_Data", data.GetType().FullName);
            Assert.Equal(7, (int)PluginHost.Lit(data, "Index"));
        }

        [Fact]
        public void Run_gives_25_degrees_to_the_sources_in_its_own_space_only()
        {
            NORBEMEX_Data_Espace_Tampon data = (NORBEMEX_Data_Espace_Tampon)PluginHost.Read("ObtientTypeDataEspaceTampon", Xml);
            // The engine is taken for this data, and its Data must be set before Initialise.
            IMoteur_Espace_Tampon_Extension moteur = PluginHost.Moteur<IMoteur_Espace_Tampon_Extension>(data);
            moteur.Data = data;
            moteur.Initialise();
            Source ici = new Source(7), ailleurs = new Source(8);
            moteur.Elements_Systeme_Connectes_Collection = new List<IMoteur_Element_Systeme_Connecte_Espace_Tampon> { ici, ailleurs };

            // Each hour calls Init_OnNewHour before Run, the order the engine needs; three hours
            // show the 25 °C holds over repeated steps.
            for (int heure = 0; heure < 3; heure++)
            {
                moteur.Init_OnNewHour(null, EventArgs.Empty);
                moteur.Run();
            }

            Assert.Equal(25.0, moteur.Theta);
            Assert.Equal(25.0, ici.Theta_ET);
            // NaN here means the engine skipped the source in space 8 entirely.
            Assert.True(double.IsNaN(ailleurs.Theta_ET));
        }

        [Fact]
        public void Run_of_the_example_lowers_the_heating_need_through_the_garage_wall()
        {
            // The north wall borders the garage (Id_Et 1): the space's b_therm 0.8 cuts its losses,
            // so the house needs less heat than the same house with that wall outdoors.
            Func<XDocument, double> bbio = sortie => (double)sortie.Descendants("Sortie_Batiment_B").Single().Element("O_Bbio_pts_annuel");
            string exemple = Path.Combine(Path.GetDirectoryName(PluginHost.ExtensionsFolder()), "Exemples", "Titre_V", "Test_Ouv_Espace_Tampon.xml");
            XDocument sansGarage = XDocument.Load(exemple);
            // Removing the buffer spaces and every Id_Et reference makes the garage wall border
            // the outdoors, so this copy is the same house without the garage.
            sansGarage.Descendants("Espace_Tampon_Collection").Remove();
            sansGarage.Descendants("Id_Et").Remove();
            // Calcule takes a rooted path as it is.
            string fichier = Path.Combine(Path.GetTempPath(), "Maison_sans_garage_" + Guid.NewGuid().ToString("N") + ".xml");
            sansGarage.Save(fichier);
            try
            {
                // Both files are calculated in full; the building with the garage must have the
                // lower annual Bbio.
                Assert.True(bbio(PluginHost.Calcule("Titre_V/Test_Ouv_Espace_Tampon.xml")) < bbio(PluginHost.Calcule(fichier)));
            }
            finally
            {
                // Runs whether or not the assertion passes, so no temporary file is left behind.
                File.Delete(fichier);
            }
        }
    }
}
