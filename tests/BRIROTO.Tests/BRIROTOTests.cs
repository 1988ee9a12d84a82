using System;
using System.Reflection;
using RT2012.Plugins.Tests;
using Xunit;

namespace BRIROTO.Tests
{
    /// <summary>
    /// BRIROTO holds the data of a production with storage and its tank control; no engine class
    /// for it exists anywhere, so its control is run here on the tank it builds from its data.
    /// </summary>
    public class BRIROTOTests
    {
        // A 200 l (0.2 m³) four-zone tank at its starting 50 °C, base regulated on zone 1 from zone 1 up,
        // with night-time thermostat management.
        const string Xml =
            "<BRIROTO><Index>18</Index><Name>Production stockage</Name><Idpriorite_Ecs>1</Idpriorite_Ecs><Rdim>1</Rdim>" +
            "<V_tot>0.2</V_tot><Statut_faux>1</Statut_faux><Valeur_Certifiee_Justifiee_Defaut>0</Valeur_Certifiee_Justifiee_Defaut><Theta_Max>65</Theta_Max>" +
            "<type_gest_th_base>1</type_gest_th_base><Delta_Theta_base>4</Delta_Theta_base><z_base>1</z_base><z_reg_base>1</z_reg_base></BRIROTO>";

        static object Appel(object objet, string methode, params object[] arguments)
        {
            return objet.GetType().GetMethod(methode, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).Invoke(objet, arguments);
        }

        [Fact]
        public void Project_element_reads_as_the_BRIROTO_data_and_its_tank()
        {
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml);

            Assert.Equal("BRIROTO.BRIROTO_Data", data.GetType().FullName);
            Assert.Equal(0.2, (double)PluginHost.Lit(PluginHost.Lit(data, "ballon_sto"), "V_tot"));
            Assert.Equal("Chauffage_De_Nuit", PluginHost.Lit(data, "type_gest_th_base").ToString());
        }

        [Fact]
        public void Night_management_heats_the_tank_only_at_night_spread_over_the_hours_left()
        {
            object data = PluginHost.Read("ObtientTypeDataProductionStockage", Xml);
            object ballon = PluginHost.Lit(data, "ballon_sto"), gestion = PluginHost.Lit(data, "gestion_base");
            Appel(ballon, "Initialize");

            Appel(gestion, "Run_ballon_integre", ballon, 0.0, 10.0, 65.0, 12, 2);
            Assert.Equal(0.0, (double)PluginHost.Lit(gestion, "Qreq_sto_base"));

            Appel(gestion, "Run_ballon_integre", ballon, 0.0, 10.0, 65.0, 23, 2);
            // Zone 1 at 50 °C is under 55 - 4 °C: the four zones need 1.163 × 0.2 × (55 - 50),
            // spread over the 2 night hours left.
            Assert.Equal(1.163 * 0.2 * 5.0 / 2.0, (double)PluginHost.Lit(gestion, "Qreq_sto_base"), 9);
        }
    }
}
