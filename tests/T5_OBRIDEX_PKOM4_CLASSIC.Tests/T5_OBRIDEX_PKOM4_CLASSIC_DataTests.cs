using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_OBRIDEX_PKOM4_CLASSIC.Tests
{
    /// <summary>
    /// The part holds the data of the compact heat pump only: no RT2012 engine for it stands in the
    /// tree, so its project element is read, not run.
    /// </summary>
    public class T5_OBRIDEX_PKOM4_CLASSIC_DataTests
    {
        [Fact]
        public void Project_element_reads_into_the_three_service_generators()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataSourceBallon",
                "<T5_OBRIDEX_PKOM4_CLASSIC><Index>12</Index><Name>PKOM4</Name><Qv_Air_evap_tot_Ecs>250</Qv_Air_evap_tot_Ecs>" +
                "<Val_Cop_Ecs>3.1</Val_Cop_Ecs><Val_Cop_Ch>4.2</Val_Cop_Ch><Taux_Ch>0.03</Taux_Ch></T5_OBRIDEX_PKOM4_CLASSIC>");

            Assert.Equal("T5_OBRIDEX_PKOM4_CLASSIC.T5_OBRIDEX_PKOM4_CLASSIC_Data", data.GetType().FullName);
            Assert.Equal(12, data.Index);
            Assert.Equal(RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS, data.Id_Fou_Gen);
            // Each value is held by the generator of its service, and read back from it.
            Assert.Equal(250.0, (double)data.GetType().GetProperty("Qv_Air_evap_tot_Ecs").GetValue(data));
            Assert.Equal(3.1, (double)data.GetType().GetProperty("Val_Cop_Ecs").GetValue(data));
            Assert.Equal(4.2, (double)data.GetType().GetProperty("Val_Cop_Ch").GetValue(data));
            Assert.Equal(0.03, (double)data.GetType().GetProperty("Taux_Ch").GetValue(data));
        }
    }
}
