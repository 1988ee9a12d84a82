/*
 * Tests the under-roof air gap buffer-space plugin. The engine is built with one roof wall object
 * that implements both the data and the engine wall interfaces. That wall goes into the data's
 * collection and the engine's collection, with an empty list of connected system elements, before
 * Initialise. Because the wall's Calcul_Isr returns its settable Isr, a test sets the irradiance
 * by writing Isr between hours. Tests check the gap temperature over hours, rejection of a
 * measured absorptance above one, and a full example against the plain house.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_MINEREL_LAHEROOF.Tests
{
    public class T5_MINEREL_LAHEROOFTests
    {
        // Lost attics (b_therm 0.7) under dark tiles.
        const string Projet =
            "<T5_MINEREL_LAHEROOF><Index>1</Index><Name>Lame sous toiture</Name><id_comble>1</id_comble>" +
            "<id_alpha_tuile>3</id_alpha_tuile><alpha_tuile_mesure>0</alpha_tuile_mesure><b_therm>0.7</b_therm></T5_MINEREL_LAHEROOF>";

        /// <summary>The roof wall, as the engine's preprocessing gives it to the buffer space data and engine.</summary>
        class Toiture : NORBEMEX_Data_Paroi_Ext_Espace_Tampon, IMoteur_Paroi_Ext_Espace_Tampon
        {
            public double FfDir { get; set; }
            public double FfDiff { get; set; }
            public int Index { get; set; }
            public int[] Id_Mas { get; set; }
            public int Id_Ori { get; set; }
            public double Rouv_max { get; set; }
            public double Swe_ap { get; set; }
            public double Swe_sp { get; set; }
            public double Tle_ap { get; set; }
            public double Tle_sp { get; set; }
            public double Uue { get; set; }
            public double Aue { get; set; }
            public double Beta { get; set; }
            public double Isr { get; set; }
            public double Etp { get; set; }
            /// <summary>
            /// Returns whatever the test last wrote to Isr, which is 0 until it is set.
            /// </summary>
            public double Calcul_Isr() { return Isr; }
            public void Calcul_Etp() { }
        }

        class Toitures : List<IMoteur_Paroi_Ext_Espace_Tampon>, IMoteur_Paroi_Ext_Espace_Tampon_Collection
        {
            /// <summary>
            /// Never set by these tests, so it stays 0.
            /// </summary>
            public double Aue_Total { get; set; }
        }

        /// <summary>
        /// Order: read data, add the wall to the data's collection, create the engine, assign Data,
        /// hand over the clock, give the engine its own wall collection and an empty list of
        /// connected elements, then Initialise.
        /// </summary>
        static IMoteur_Espace_Tampon_Extension Moteur(string projet, Toiture toiture, Dictionary<Enum, object> horloge)
        {
            object data = PluginHost.Read("ObtientTypeDataEspaceTampon", projet);
            ((NORBEMEX_Data_Espace_Tampon_Solarise)data).Paroi_Ext_Espace_Tampon_Collection.Add(toiture);
            IMoteur_Espace_Tampon_Extension moteur = PluginHost.Moteur<IMoteur_Espace_Tampon_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Espace_Tampon)data;
            PluginHost.Entrees(moteur, horloge);
            ((IMoteur_Espace_Tampon_Solarise)moteur).Paroi_Ext_Espace_Tampon_Collection = new Toitures { toiture };
            // An empty list, so no connected system elements take part in the run.
            moteur.Elements_Systeme_Connectes_Collection = new List<IMoteur_Element_Systeme_Connecte_Espace_Tampon>();
            moteur.Initialise();
            return moteur;
        }

        /// <summary>10 °C outside, a 0 °C sky, 3 m/s wind, hour 0.</summary>
        static Dictionary<Enum, object> Horloge()
        {
            return new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.T_Simul, 0 },
                { RT_Types_SortiesClimat.Theta_ext, 10.0 },
                { RT_Types_SortiesClimat.Temp_Ciel, 0.0 },
                { RT_Types_SortiesClimat.Vent, 3.0 },
            };
        }

        [Fact]
        public void Project_element_reads_as_the_buffer_space_data()
        {
            IRT_Data_Espace_Tampon data = (IRT_Data_Espace_Tampon)PluginHost.Read("ObtientTypeDataEspaceTampon", Projet);

            Assert.Equal("T5_MINEREL_LAHEROOF.T5_MINEREL_LAHEROOF_Data", data.GetType().FullName);
            Assert.Equal(1, data.Index);
            Assert.Equal(0.7, (double)data.GetType().GetProperty("b_therm").GetValue(data, null));
        }

        [Fact]
        public void Gap_starts_at_outdoor_temperature_and_warms_under_the_sun()
        {
            Dictionary<Enum, object> horloge = Horloge();
            Toiture toiture = new Toiture { Aue = 80.0, Beta = 35.0 };
            IMoteur_Espace_Tampon_Extension moteur = Moteur(Projet, toiture, horloge);

            // Hour 0, no sun: every section at the outdoor temperature.
            horloge[RT_Types_SortiesCalendrier.T_Simul] = 0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            moteur.Run();
            // With no irradiance, the gap comes out at the outdoor 10 °C.
            Assert.Equal(10.0, moteur.Theta, 9);

            // Hours 1 to 3, 400 W/m2 on the tiles: the air leaving the gap is warmer than outside.
            toiture.Isr = 400.0;
            for (int t = 1; t <= 3; t++)
            {
                horloge[RT_Types_SortiesCalendrier.T_Simul] = t;
                moteur.Init_OnNewHour(this, EventArgs.Empty);
                moteur.Run();
            }
            // The lower bound of 10.01 requires warming above outdoor. The 40 °C is only a
            // ceiling.
            Assert.InRange(moteur.Theta, 10.01, 40.0);

            // Lost attics: the buffer space keeps no light or sun and uses the entered b_therm.
            Assert.Equal(0.7, moteur.b_therm);
            Assert.Equal(0.0, moteur.b_solaire);
        }

        [Fact]
        public void Initialise_refuses_a_measured_absorptance_above_one()
        {
            // Replaces the tile class with a measured absorptance of 1.2.
            string projet = Projet.Replace("<id_alpha_tuile>3</id_alpha_tuile><alpha_tuile_mesure>0</alpha_tuile_mesure>",
                "<id_alpha_tuile>0</id_alpha_tuile><alpha_tuile_mesure>1.2</alpha_tuile_mesure>");

            // The exception comes from Initialise inside the helper, and it must be exactly
            // ArgumentException.
            ArgumentException error = Assert.Throws<ArgumentException>(() => Moteur(projet, new Toiture { Aue = 80.0, Beta = 35.0 }, Horloge()));

            Assert.Equal("alpha_tuile_mesure", error.ParamName);
        }

        [Fact]
        public void Run_of_the_example_needs_less_heating_than_the_same_house_under_a_plain_roof()
        {
            // The example is the example house whose roof gives onto the ventilated attic (b_therm 0.7).
            Func<string, double> besoin = exemple => (double)PluginHost.Calcule(exemple).Descendants("Sortie_Batiment_B").Single().Element("O_B_Ch_annuel");

            double sousLame = besoin("Titre_V/T5_MINEREL_LAHEROOF.xml");

            // The gap house must need at least 0.1 less heating than the plain house and more than
            // 0.1. Each call runs a full calculation.
            Assert.InRange(sousLame, 0.1, besoin("Projet_Maison.xml") - 0.1);
        }
    }
}
