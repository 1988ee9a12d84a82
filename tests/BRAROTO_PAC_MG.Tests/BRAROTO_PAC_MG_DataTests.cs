/*
 * Reads heat-pump project elements through PluginHost.Read, which takes an entry name such as
 * ObtientTypeDataSourceBallon and an XML element, and checks which data class comes back and how
 * its coded fields turned into values. Enum fields are reached by reflection on the returned
 * object and compared by member name. The last test also builds the plugin's indirect hot-water
 * production object by reflection, gives it the data, calls Initialise, and then reads its cooling
 * efficiency matrix back through PluginHost.Lit.
 */
using System;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace BRAROTO_PAC_MG.Tests
{
    /// <summary>
    /// The gas-engine heat pump has data classes only: no engine for it stands in the tree, so
    /// its project elements are read, not run; only the indirect DHW part builds its matrices.
    /// </summary>
    public class BRAROTO_PAC_MG_DataTests
    {
        [Fact]
        public void Heat_pump_element_reads_as_an_instantaneous_generator()
        {
            // The element carries no heating or cooling choice, yet the data class is expected to
            // report Chauffage_et_Refroidissement. Rdim 2 comes through as the number 2, and
            // Fonct_Moteur_Ch 1 becomes the member Vitesse_variable.
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataGenerateurInstantane",
                "<BRAROTO_PAC_MG><Index>9</Index><Name>PAC MG</Name><Rdim>2</Rdim><Fonct_Moteur_Ch>1</Fonct_Moteur_Ch>" +
                "<Statut_CP_Ch>2</Statut_CP_Ch><LRcontmin_Ch>0.3</LRcontmin_Ch></BRAROTO_PAC_MG>");

            Assert.Equal("BRAROTO_PAC_MG.BRAROTO_PAC_MG_Sans_ECS_Data", data.GetType().FullName);
            Assert.Equal(2, data.Rdim);
            Assert.Equal(RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement, data.Id_Fou_Gen);
            Assert.Equal("Vitesse_variable", data.GetType().GetProperty("Fonct_Moteur_Ch").GetValue(data).ToString());
        }

        [Fact]
        public void Heat_pump_with_DHW_element_reads_as_a_tank_source()
        {
            // The same plugin's element with hot water, read through the tank-source entry, gives
            // a different data class than the one without. Statut_Prod_ECS_ch 3 reads as the
            // member Certifie.
            IRT_Data_Source_Ballon_Base data = (IRT_Data_Source_Ballon_Base)PluginHost.Read("ObtientTypeDataSourceBallon",
                "<BRAROTO_PAC_MG_Avec_ECS><Index>10</Index><Name>PAC MG ECS</Name><Rdim>1</Rdim><Statut_Prod_ECS_ch>3</Statut_Prod_ECS_ch></BRAROTO_PAC_MG_Avec_ECS>");

            Assert.Equal("BRAROTO_PAC_MG.BRAROTO_PAC_MG_Avec_ECS_Data", data.GetType().FullName);
            Assert.Equal(10, data.Index);
            Assert.Equal("Certifie", data.GetType().GetProperty("Statut_Prod_ECS_ch").GetValue(data).ToString());
        }

        [Fact]
        public void Default_cooling_DHW_matrix_gives_the_lowest_upstream_temperature_the_pivot()
        {
            // Indirect DHW production by default in cooling: the pivot, 0.8 x 0.5, fills every cell.
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon",
                "<BRAROTO_PAC_MG_Avec_ECS><Index>10</Index><Name>PAC MG ECS</Name><Statut_Prod_ECS_ch>0</Statut_Prod_ECS_ch><Statut_Eff_ECS_pivot_ch>2</Statut_Eff_ECS_pivot_ch>" +
                "<Statut_Prod_ECS_fr>0</Statut_Prod_ECS_fr><Statut_Eff_ECS_pivot_fr>2</Statut_Eff_ECS_pivot_fr></BRAROTO_PAC_MG_Avec_ECS>");
            // Passing true lets CreateInstance use a non-public parameterless constructor. The
            // type is looked up by full name in the data class's assembly; a missing type gives
            // null from GetType, which makes CreateInstance throw.
            object production = Activator.CreateInstance(data.GetType().Assembly.GetType("BRAROTO_PAC_MG.Production_Indirecte_ECS"), true);
            production.GetType().GetProperty("Data").SetValue(production, data);
            production.GetType().GetMethod("Initialise").Invoke(production, null);

            double[,] matrice = (double[,])PluginHost.Lit(production, "m_Matrice_Eff_ECS_Fr");
            // Only column 0 of each row is checked, to nine decimal places, so the loop runs for
            // any number of rows and passes with none.
            for (int ligne = 0; ligne < matrice.GetLength(0); ligne++)
                Assert.Equal(0.4, matrice[ligne, 0], 9);
        }
    }
}
