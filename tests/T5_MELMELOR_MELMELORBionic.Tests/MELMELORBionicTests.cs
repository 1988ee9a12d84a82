/*
 * Tests the Bionic tank-and-heat-pumps generator plugin. One test checks how the project XML is
 * read. Others build an engine through Moteur_Initialise, which sets the data, an ambient
 * temperature of 20 °C, calls Initialise and then hands over calendar and climate inputs, and they
 * run DHW hours on it. Reflection reaches parts the interfaces do not expose: a data property to
 * force an unknown status, and a non-public field to inject a carried-over draw-off. The last test
 * runs the full example and bounds its consumption by its needs.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_MELMELOR_MELMELORBionic.Tests
{
    public class MELMELORBionicTests
    {
        // A 200 l tank (UA certified at 2 W/K) with its CO2 and water-to-water heat pumps.
        const string Xml =
            "<T5_MELMELOR_MELMELORBionic><Index>17</Index><Name>Bionic</Name><Idpriorite_Ch>1</Idpriorite_Ch><Idpriorite_Ecs>1</Idpriorite_Ecs><Rdim>1</Rdim>" +
            "<Vtot>200</Vtot><Statut_UA>0</Statut_UA><UA>2</UA>" +
            "<Rdim_PAC_CO2>1</Rdim_PAC_CO2><Statut_Donnee_PAC_CO2>2</Statut_Donnee_PAC_CO2><Val_Cop_PAC_CO2>3</Val_Cop_PAC_CO2><Val_Pabs_PAC_CO2>1</Val_Pabs_PAC_CO2>" +
            "<Statut_Val_Pivot_PAC_CO2>1</Statut_Val_Pivot_PAC_CO2><Statut_Taux_PAC_CO2>2</Statut_Taux_PAC_CO2><Statut_Fonct_Part_PAC_CO2>0</Statut_Fonct_Part_PAC_CO2>" +
            "<Rdim_PAC_Eau_Eau>1</Rdim_PAC_Eau_Eau><Statut_Donnee_PAC_Eau_Eau>2</Statut_Donnee_PAC_Eau_Eau><Val_Cop_PAC_Eau_Eau>4</Val_Cop_PAC_Eau_Eau><Val_Pabs_PAC_Eau_Eau>1</Val_Pabs_PAC_Eau_Eau>" +
            "<Statut_Val_Pivot_PAC_Eau_Eau>1</Statut_Val_Pivot_PAC_Eau_Eau><Theta_max_av_PAC_Eau_Eau>60</Theta_max_av_PAC_Eau_Eau><Statut_Taux_PAC_Eau_Eau>2</Statut_Taux_PAC_Eau_Eau>" +
            "<Statut_Fonct_Part_PAC_Eau_Eau>0</Statut_Fonct_Part_PAC_Eau_Eau><Pcircu_PAC_Eau_Eau>20</Pcircu_PAC_Eau_Eau>" +
            "</T5_MELMELOR_MELMELORBionic>";

        [Fact]
        public void Project_element_reads_as_the_Bionic_heat_pump()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataGenerateurInstantane", Xml);

            Assert.Equal("T5_MELMELOR_MELMELORBionic.MELMELORBionic_Data", data.GetType().FullName);
            Assert.Equal(RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS, data.Id_Fou_Gen);
            // Lit returns object, so the unboxing cast requires a boxed double.
            Assert.Equal(200.0, (double)PluginHost.Lit(data, "Vtot"));
        }

        // The tank's engine, initialised in a room at 20 °C, on a January Monday at 0 h (5 °C outside, mains water 10 °C).
        static IMoteur_Generateur_Extension Moteur_Initialise()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataGenerateurInstantane", Xml);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = data;
            // Set before Initialise. The loss check below subtracts this 20 °C from each zone
            // temperature.
            moteur.Theta_amb = 20.0;
            moteur.Initialise();
            Dictionary<Enum, object> entrees = new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.Heure_Legal, 0 }, { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Janvier }, { RT_Types_SortiesCalendrier.Jsem, RT_Jour.Lundi },
                { RT_Types_SortiesCalendrier.Jour_Mois, 1 }, { RT_Types_SortiesCalendrier.T_Simul, 0 },
                { RT_Types_SortiesClimat.Theta_ext, 5.0 }, { RT_Types_SortiesClimat.Teau, 10.0 },
            };
            // Inputs are handed over after Initialise here, unlike the CO2 helper, which hands
            // them over before.
            PluginHost.Entrees(moteur, entrees);
            return moteur;
        }

        [Fact]
        public void Tank_losses_follow_its_initial_stratification_and_consumption_is_electric()
        {
            IMoteur_Generateur_Extension moteur = Moteur_Initialise();
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;

            moteur.Init_OnNewHour(null, EventArgs.Empty);
            // Set after the new hour begins and before Run_Ecs.
            ecs.IdEcs_Seul = 1;
            // With a zero need, only the standing losses are left to compute.
            ecs.Run_Ecs(0.0, 50.0, 1.0);

            // The tank starts at 15 / 40 / 65 / 65 °C in four zones of a quarter of UA each.
            Assert.Equal(2.0 / 4 * ((15 - 20) + (40 - 20) + (65 - 20) + (65 - 20)), moteur.Phi_vc, 6);
            Assert.Equal(RT_Types_Energies.Electricite, moteur.Id_En_Gen);
            // The electric entry of Q_Cef_Ecs must equal the consumption plus the auxiliaries,
            // which are read by name.
            Assert.Equal(moteur.Q_cons + (double)PluginHost.Lit(moteur, "Waux_Pro"), ecs.Q_Cef_Ecs[RT_Types_Energies.Electricite], 6);
        }

        [Fact]
        public void Scattered_hours_with_a_carried_over_draw_off_do_not_stop_the_calculation()
        {
            // Twenty-five times, an hour begins with 1 Wh of draw-off carried over, which the full
            // tank covers at once, and the next hour begins with none.
            IMoteur_Generateur_Extension moteur = Moteur_Initialise();
            IMoteur_Service_ECS ecs = (IMoteur_Service_ECS)moteur;
            ecs.IdEcs_Seul = 1;
            // GetField returns null if the field name changes, and the SetValue call below would
            // then throw a NullReferenceException.
            System.Reflection.FieldInfo report = moteur.GetType().GetField("Qw_sto_unit_report", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);

            // Fifty hours, with the draw-off injected on even hours only: 25 injections. The test
            // passes as long as no call throws.
            for (int heure = 0; heure < 50; heure++)
            {
                if (heure % 2 == 0)
                {
                    report.SetValue(moteur, 1.0);
                }
                moteur.Init_OnNewHour(null, EventArgs.Empty);
                ecs.Run_Ecs(0.0, 50.0, 1.0);
            }
        }

        [Fact]
        public void Initialise_refuses_an_unknown_tank_loss_status()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataGenerateurInstantane", Xml);
            // Enum.ToObject accepts 7 even if the enum defines no member with that value.
            data.GetType().GetProperty("Statut_UA").SetValue(data, Enum.ToObject(data.GetType().GetProperty("Statut_UA").PropertyType, 7));
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = data;

            // Needs the exact type Exception, thrown by Initialise.
            Exception erreur = Assert.Throws<Exception>(() => moteur.Initialise());

            Assert.Contains("Statut_UA", erreur.Message);
        }

        [Fact]
        public void Run_of_the_example_heats_and_makes_hot_water_with_less_electricity_than_heat()
        {
            // The heat pumps (pivot COP 3 and 4) cover the house's heating and hot water: they
            // deliver heat and use less electricity than the needs, but not less than a quarter.
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_MELMELOR_MELMELORBionic.xml");
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();
            // Single throws unless the output holds exactly one building element.
            double besoins = (double)batiment.Element("O_B_Ch_annuel") + (double)batiment.Element("O_B_Ecs_annuel");
            double consommation = (double)batiment.Element("O_Cef_ch_annuel") + (double)batiment.Element("O_Cef_ecs_annuel");

            Assert.True((double)sortie.Descendants("Sortie_Generateur").Single().Element("Q_fou_3_postes") > 0);
            // The lower bound uses 4, the higher of the two pivot COPs.
            Assert.InRange(consommation, besoins / 4, besoins);
        }
    }
}
