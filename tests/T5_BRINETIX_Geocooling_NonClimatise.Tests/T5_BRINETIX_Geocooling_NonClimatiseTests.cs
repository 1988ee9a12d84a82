/*
 * Tests the non-air-conditioned geocooling plug-in, which is made of a ground-loop generation part
 * and a cooling emitter part read from two project elements. The hourly test wires the two engines
 * by hand: each gets its data and is initialised, the generation engine receives the clock and
 * climate dictionary, and the emitter is added to its Emissions list. The test then moves the
 * clock by changing T_Simul in that same dictionary. Within each hour it calls the emitter's and
 * the generator's steps in a fixed order. A last test compares a full run of the example house
 * against the plain example house.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_BRINETIX_Geocooling_NonClimatise.Tests
{
    public class T5_BRINETIX_Geocooling_NonClimatiseTests
    {
        // Ground loop: 16 °C supply setpoint (2 K hysteresis), cut above a 14 °C source return, 60 W constant-speed pump.
        const string Generation =
            "<T5_BRINETIX_Geocooling_NonClimatise_Generation><Index>1</Index><Name>Geocooling</Name><Id_Source_Amont>1</Id_Source_Amont>" +
            "<Lvc_tot>0</Lvc_tot><Uvc_moy>0</Uvc_moy><b_dist>1</b_dist><Pcirc_nom>60</Pcirc_nom><id_circ>1</id_circ>" +
            "<Theta_d_geo_nom>16</Theta_d_geo_nom><Delta_Theta_hyst_geo>2</Delta_Theta_hyst_geo><Theta_r_source_lim>14</Theta_r_source_lim>" +
            "<Delta_Theta_amont>3</Delta_Theta_amont><UA_geo_nom>2000</UA_geo_nom><qv_nom_geo>2</qv_nom_geo>" +
            "</T5_BRINETIX_Geocooling_NonClimatise_Generation>";

        // Cooling ceiling of 1 m3/h (0.1 m3/h residual), 20 W fan-coil in use, 2 W standby.
        const string Emission =
            "<T5_BRINETIX_Geocooling_NonClimatise_Emission><Index>2</Index><Name>Plafond</Name><Id_dist>1</Id_dist>" +
            "<Typologie_Emetteur_Froid>3</Typologie_Emetteur_Froid><Pem_conv>0.5</Pem_conv><Pper_em>0.1</Pper_em>" +
            "<Kem_100>200</Kem_100><Kem_30>80</Kem_30><qv_nom_em>1</qv_nom_em><qv_resid_em>0.1</qv_resid_em>" +
            "<P_vcv_mv_em>20</P_vcv_mv_em><P_vcv_veille_em>2</P_vcv_veille_em><Lvc>0</Lvc><Uvc>0</Uvc>" +
            "</T5_BRINETIX_Geocooling_NonClimatise_Emission>";

        [Fact]
        public void Project_elements_read_as_the_generation_and_emission_data()
        {
            // Each part has its own factory name in the plug-in host.
            object generation = PluginHost.Read("ObtientTypeDataDistributionRafraichissementDirect", Generation);
            object emission = PluginHost.Read("ObtientTypeDataEmissionRafraichissementDirect", Emission);

            Assert.Equal("T5_BRINETIX_Geocooling_NonClimatise.T5_BRINETIX_Geocooling_NonClimatise_Generation_Data", generation.GetType().FullName);
            Assert.Equal("T5_BRINETIX_Geocooling_NonClimatise.T5_BRINETIX_Geocooling_NonClimatise_Emission_Data", emission.GetType().FullName);
            Assert.Equal(1, ((IRT_Data_Distribution_Rafraichissement_Direct)generation).Index);
            Assert.Equal(0.5, ((NORBEMEX_Data_Emission_Rafraichissement_Direct)emission).Pem_conv);
        }

        [Fact]
        public void Ground_loop_cools_the_ceiling_after_the_first_day_outside_the_heating_season()
        {
            object dataGeneration = PluginHost.Read("ObtientTypeDataDistributionRafraichissementDirect", Generation);
            object dataEmission = PluginHost.Read("ObtientTypeDataEmissionRafraichissementDirect", Emission);
            IMoteur_Distribution_Rafraichissement_Direct_Extension generation = PluginHost.Moteur<IMoteur_Distribution_Rafraichissement_Direct_Extension>(dataGeneration);
            IMoteur_Emission_Rafraichissement_Direct_Extension emission = PluginHost.Moteur<IMoteur_Emission_Rafraichissement_Direct_Extension>(dataEmission);
            generation.Data = (NORBEMEX_Data_Distribution_Rafraichissement_Direct)dataGeneration;
            emission.Data = (NORBEMEX_Data_Emission_Rafraichissement_Direct)dataEmission;
            generation.Initialise();
            emission.Initialise();
            Dictionary<Enum, object> horloge = new Dictionary<Enum, object> { { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesClimat.Theta_ext, 0.0 } };
            PluginHost.Entrees(generation, horloge);
            // Links the emitter to this ground loop; the generation steps below switch it on and
            // off through this list.
            generation.Emissions.Add(emission);
            // Source at 12 °C: with the 3 K upstream difference its return is 12 - 3 / 2 = 10.5
            // °C, under the 14 °C limit.
            generation.Theta_Amont = 12.0;
            emission.Theta_i_moy = 27.0;
            emission.Theta_rm_moy = 27.0;

            // The first 24 hours the loop stays off.
            horloge[RT_Types_SortiesCalendrier.T_Simul] = 24;
            generation.Run_OnNewHour();
            Assert.False(emission.Is_On);

            // Hour 25: source return 10.5 °C, no heating: on, supply at 16 + 2 / 2 °C; the zone asks 500 W of cooling.
            horloge[RT_Types_SortiesCalendrier.T_Simul] = 25;
            emission.Init_OnNewHour(this, EventArgs.Empty);
            generation.Run_OnNewHour();
            Assert.True(emission.Is_On);
            // Theta_d_dist is read by reflection from the emitter's own class.
            Assert.Equal(17.0, (double)emission.GetType().GetProperty("Theta_d_dist").GetValue(emission, null), 9);
            // A negative Phi_crois is the zone's cooling need.
            emission.Phi_crois = -500.0;
            // Within the hour: emitter, then distribution, then consumption.
            emission.Run_Emission();
            generation.Run_Distribution();
            generation.Run_Consommation();
            Assert.Equal(-500.0, emission.Phi_utile, 9);
            // The 60 W constant-speed pump draws its full power and the fan-coil its 20 W in-use
            // power, not the 2 W standby; in the Phi_Rejet check the densities reduce to 1006 /
            // 1000, so Phi_Rejet = 500 × 1.006 = 503 W.
            Assert.Equal(60.0, emission.W_aux_dis, 9);
            Assert.Equal(20.0, emission.W_aux_vent);
            // 500 W taken at the 0.1 m3/h residual flow warm the return by 500 / (0.1 × 1000 / 3600 × 4190) K.
            Assert.Equal(0.1 * 1006.0 / 3600.0 * 4190.0 * (500.0 / (0.1 * 1000.0 / 3600.0 * 4190.0)), generation.Phi_Rejet, 6);

            // Hour 26: a terminal heats, geocooling stops for all.
            horloge[RT_Types_SortiesCalendrier.T_Simul] = 26;
            emission.Aut_ch_eff = 1;
            generation.Run_OnNewHour();
            Assert.False(emission.Is_On);
        }

        [Fact]
        public void Run_of_the_example_keeps_the_house_cooler_in_summer_than_without_the_loop()
        {
            // The example house has a cooling ceiling on a ground loop (sondes 10-14 °C, 60 W pump):
            // its summer comfort temperature falls below the same house's, and the pump runs only
            // some of the hours.
            Func<string, XElement> calcule = exemple => PluginHost.Calcule(exemple).Root;
            XElement rafraichie = calcule("Titre_V/T5_BRINETIX_Geocooling_NonClimatise.xml");
            XElement batiment = rafraichie.Descendants("Sortie_Batiment_C").Single();
            // The annual distribution auxiliaries per area times O_Shon_RT give the pump's total.
            double pompe = (double)batiment.Element("O_Cef_aux_distribution_annuel") * (double)batiment.Element("O_Shon_RT");

            // 60 W over the 8760 hours of a year is 525.6 kWh, the bound if the pump never
            // stopped.
            Assert.InRange(pompe, 1.0, 60.0 * 8.76);
            // The first O_Tic must sit more than 1 K below the plain example house's.
            Assert.True((double)rafraichie.Descendants("O_Tic").First() < (double)calcule("Projet_Maison.xml").Descendants("O_Tic").First() - 1.0);
        }
    }
}
