using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace BRAROTO_PAC_MG.Tests
{
    /// <summary>
    /// The gas-engine heat pump has data classes only: no engine for it stands in the tree, so
    /// its project elements are read, not run.
    /// </summary>
    public class BRAROTO_PAC_MG_DataTests
    {
        [Fact]
        public void Heat_pump_element_reads_as_an_instantaneous_generator()
        {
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
            IRT_Data_Source_Ballon_Base data = (IRT_Data_Source_Ballon_Base)PluginHost.Read("ObtientTypeDataSourceBallon",
                "<BRAROTO_PAC_MG_Avec_ECS><Index>10</Index><Name>PAC MG ECS</Name><Rdim>1</Rdim><Statut_Prod_ECS_ch>3</Statut_Prod_ECS_ch></BRAROTO_PAC_MG_Avec_ECS>");

            Assert.Equal("BRAROTO_PAC_MG.BRAROTO_PAC_MG_Avec_ECS_Data", data.GetType().FullName);
            Assert.Equal(10, data.Index);
            Assert.Equal("Certifie", data.GetType().GetProperty("Statut_Prod_ECS_ch").GetValue(data).ToString());
        }
    }
}
