/*
 * Exercises the two-tank storage plug-in that a heat pump feeds from a solar loop. A helper builds
 * the storage engine from its project element and adds one back-up source entry to that data. It
 * hands the engine its base generator wrapped in an Assemblage, followed by a 3 kW gas back-up,
 * and feeds it the shared calendar and climate inputs. It then initialises the engine and sets a
 * 20 °C room. The tests run it hour by hour with a solar loop at two irradiances, or with a small
 * heat pump in Geopacsystem mode. They also check that it rejects a foreign base generator, and
 * compare yearly results of the example house.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Production_Stockage;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_JALVAVIK_Jalvaviksystem_Geopacsystem.Tests
{
    public class T5_JALVAVIK_Jalvaviksystem_GeopacsystemTests
    {
        // Jalvaviksystem: 300 l strategic and 300 l stock tanks (certified UA 2 W/K each), 4 m² of
        // collectors feeding one heat pump (certified COP 3 at 1 kW absorbed at +10/45 °C).
        const string Xml =
            "<T5_JALVAVIK_Jalvaviksystem_Geopacsystem><Index>3</Index><Name>Jalvaviksystem</Name>" +
            "<Vtot_strat>300</Vtot_strat><Vtot_stock>300</Vtot_stock><Statut_UA_stock>0</Statut_UA_stock><UA_stock>2</UA_stock>" +
            "<Statut_UA_strat>0</Statut_UA_strat><UA_strat>2</UA_strat><S_capteur>4</S_capteur><Rat_capt_masq>0</Rat_capt_masq><Ue>5</Ue>" +
            "<K_theta>0.9</K_theta><Eta_0>0.8</Eta_0><bu>0.05</bu><b1>3.5</b1><b2>0.015</b2><Pcirc_prim>30</Pcirc_prim>" +
            "<Type_Systeme>0</Type_Systeme><Rdim>1</Rdim><Statut_Performances>0</Statut_Performances><COP_pivot>3</COP_pivot><Pabs_pivot>1</Pabs_pivot>" +
            "<COP_10_65>2</COP_10_65><Pabs_10_65>1.3</Pabs_10_65><Taux>0.02</Taux><Pcirc_second>10</Pcirc_second>" +
            "</T5_JALVAVIK_Jalvaviksystem_Geopacsystem>";

        const string Boucle =
            "<T5_JALVAVIK_Boucle_Solaire><Index>4</Index><Name>Capteurs</Name><Alpha>0</Alpha><Beta>45</Beta></T5_JALVAVIK_Boucle_Solaire>";

        /// <summary>
        /// xUnit creates a new class instance for each test, so every test starts from this hour 0.
        /// The hourly loop then rewrites T_Simul in this same dictionary after it has been handed
        /// to the engine.
        /// </summary>
        readonly Dictionary<Enum, object> entrees = new Dictionary<Enum, object>
        {
            { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 12 }, { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Juin },
            { RT_Types_SortiesClimat.Hs, 60.0 }, { RT_Types_SortiesClimat.Vent, 2.0 }, { RT_Types_SortiesClimat.Temp_Ciel, 10.0 },
            { RT_Types_SortiesClimat.Theta_ext, 20.0 }, { RT_Types_SortiesClimat.Teau, 12.0 },
        };

        /// <summary>
        /// The same back-up object is reused for both irradiance runs of the hourly test, where its
        /// Q_fou is checked after each run.
        /// </summary>
        readonly Generateur appoint = new Generateur { Puissance = 3000.0, Energie = RT_Types_Energies.Gaz, Fonction = RT_Types_Fonctionnements_Generateur.ECS };

        IMoteur_Production_Stockage_Extension Moteur(IMoteur_Generateur boucle, string xml = Xml)
        {
            // The back-up source entry with Index 9 is added to the data before the engine is
            // created from it.
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", xml);
            ((IRT_Data_Production_Stockage)data).Source_Ballon_Appoint_Collection.Add(Faux<IRT_Data_Source_Ballon_Appoint>.Cree(new Dictionary<string, object> { { "Index", 9 } }));
            IMoteur_Production_Stockage_Extension moteur = PluginHost.Moteur<IMoteur_Production_Stockage_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            // The base generator comes first in this list and the gas back-up second.
            moteur.Generateur_Ballon = new List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> { new Assemblage(boucle), appoint };
            PluginHost.Entrees(moteur, entrees);
            moteur.Initialise();
            // Inputs are passed before Initialise; the room temperature is set afterwards, before
            // any hour is run.
            moteur.Theta_amb = 20.0;
            return moteur;
        }

        /// <summary>
        /// Sets the irradiance once, after Initialise. Nothing in the hourly test changes it again,
        /// so every hour of a run sees the same sun.
        /// </summary>
        IMoteur_Generateur_Extension CreeBoucle(double irradiance)
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon", Boucle);
            IMoteur_Generateur_Extension boucle = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            boucle.Data = data;
            boucle.Initialise();
            ((IMoteur_Boucle_Solaire)boucle).Isr_star = irradiance;
            return boucle;
        }

        [Fact]
        public void Project_element_reads_as_the_Jalvaviksystem_data()
        {
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml);

            Assert.Equal("T5_JALVAVIK_Jalvaviksystem_Geopacsystem.Jalvavik_Data", data.GetType().FullName);
            Assert.Equal(4.0, (double)PluginHost.Lit(data, "S_capteur"));
        }

        [Fact]
        public void Heat_pump_keeps_both_tanks_at_setpoint_and_uses_less_electricity_in_the_sun()
        {
            // Index 0 accumulates the electricity of the dark run and index 1 that of the 800 W
            // run, each over four hours.
            double[] electricite = new double[2];
            int n = 0;
            foreach (double irradiance in new[] { 0.0, 800.0 })
            {
                IMoteur_Production_Stockage_Extension moteur = Moteur(CreeBoucle(irradiance));
                for (int heure = 0; heure < 4; heure++)
                {
                    entrees[RT_Types_SortiesCalendrier.T_Simul] = heure;
                    moteur.Init_OnNewHour(null, EventArgs.Empty);
                    double fourni = moteur.Run_Ecs(2000.0, 45.0, 1.0);
                    electricite[n] += moteur.Q_Cef_Ecs[RT_Types_Energies.Electricite];
                    // Hour 0 is left out of the exact checks. From hour 1 on, the figures are
                    // those of both tanks held at setpoint.
                    if (heure > 0)
                    {
                        // Both 300 l tanks at their 55 °C setpoint in a 20 °C room lose 2 × 2 W/K × 35 K,
                        // and the heat pump gives back the 2000 Wh drawn plus these losses.
                        Assert.Equal(140.0, moteur.Phi_vc, 6);
                        Assert.Equal(2000.0 + 140.0, fourni, 6);
                    }
                }
                // The gas back-up shows no delivered heat at the end of either run.
                Assert.Equal(0.0, appoint.Q_fou);
                n++;
            }
            // The solar loop warms the heat pump's source: the same heat costs less electricity.
            Assert.True(electricite[1] < electricite[0], electricite[1] + " < " + electricite[0]);
        }

        [Fact]
        public void Geopac_hour_whose_strat_demand_takes_the_whole_heat_pump_books_its_full_load_and_nothing_for_the_stock()
        {
            // A 50 W electric DHW heat pump in place of the solar loop (Geopacsystem).
            Generateur pac = new Generateur
            {
                Puissance = 50.0, Fonction = RT_Types_Fonctionnements_Generateur.ECS,
                Data = Faux<NORBEMEX_Data_Generateur>.Cree(new Dictionary<string, object> { { "Name", "PAC" } }),
            };
            // Switching Type_Systeme from 0 to 1 selects the Geopacsystem arrangement, with the 50
            // W heat pump as base in place of a solar loop.
            IMoteur_Production_Stockage_Extension moteur = Moteur(pac, Xml.Replace("<Type_Systeme>0<", "<Type_Systeme>1<"));

            moteur.Init_OnNewHour(null, EventArgs.Empty);
            moteur.Run_Ecs(2000.0, 45.0, 1.0);

            // The strat tank's need takes the heat pump's whole hour (50 Wh at efficiency 1), so
            // the stock run gets no capacity and adds nothing.
            Assert.Equal(1.0, moteur.Taux_Charge, 6);
            // A load rate of 1 on a 50 W heat pump for one hour gives these 50 Wh of electricity.
            Assert.Equal(50.0, moteur.Q_Cef_Ecs[RT_Types_Energies.Electricite], 6);
        }

        [Fact]
        public void Storage_refuses_a_solar_loop_other_than_its_own()
        {
            // Moteur has already called Initialise without error, so this foreign 500 W generator
            // is only refused once the first hour starts.
            IMoteur_Production_Stockage_Extension moteur = Moteur(new Generateur { Puissance = 500.0 });

            Assert.Throws<ArgumentException>(() => moteur.Init_OnNewHour(null, EventArgs.Empty));
        }

        [Fact]
        public void RunRT2012_run_of_the_example_house_heats_its_hot_water_with_less_electricity_than_the_heat_drawn()
        {
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_JALVAVIK_Jalvaviksystem_Geopacsystem.xml");
            // Both yearly figures come through the same per-m² reader, so they can be compared
            // directly.
            double besoin = PluginHost.BatimentParM2(sortie, "O_B_Ecs_annuel");
            double electricite = PluginHost.BatimentParM2(sortie, "O_Cef_ecs_annuel");

            // The heat pump on the solar loop covers the draw-off and both tanks' losses: what it
            // uses is electricity, and less of it than the hot water it gives.
            Assert.True(besoin > 0.0);
            Assert.True(electricite > 0.0 && electricite < besoin, electricite + " < " + besoin);
            // The yearly hot-water final energy equals its imported-electricity part, so the gas
            // back-up adds none over the year.
            Assert.Equal(electricite, PluginHost.BatimentParM2(sortie, "O_Cef_elec_imp_ecs_annuel"));
        }
    }
}
