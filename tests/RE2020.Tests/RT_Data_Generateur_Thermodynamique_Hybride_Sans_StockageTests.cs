/*
 * Two tests read a minimal XML element with XmlSerializer and check how its enumeration codes land
 * in the generator's function fields. The first reads thermal function code 2 and a cooling rate.
 * The second reads boiler function code 4 and also checks the overall function Id_FouGen, which
 * the XML does not set.
 */
using System.IO;
using System.Xml.Serialization;
using RE2020;
using Xunit;

public class RT_Data_Generateur_Thermodynamique_Hybride_Sans_StockageTests
{
    /// <summary>
    /// Code 2 in Id_FouGen_Thermo must load as heating and cooling, with Taux_Fr 0.05 read beside
    /// it.
    /// </summary>
    [Fact]
    public void A_Reversible_Hybrid_Generator_Loads_With_Its_Cooling_Settings()
    {
        const string xml =
            "<Generateur_Thermodynamique_Hybride_Sans_Stockage>" +
            "<Id_FouGen_Thermo>2</Id_FouGen_Thermo><Taux_Fr>0.05</Taux_Fr>" +
            "</Generateur_Thermodynamique_Hybride_Sans_Stockage>";

        var gen = (RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage)
            new XmlSerializer(typeof(RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage)).Deserialize(new StringReader(xml));

        Assert.Equal(E_Id_FouGen_Mode13.Chauffage_et_Refroidissement, gen.Id_FouGen_Thermo);
        Assert.Equal(0.05, gen.Taux_Fr);
    }

    // The boiler's heating-and-hot-water function has code 4, as in every other function list.
    [Fact]
    public void A_Hybrid_Generator_Whose_Boiler_Serves_Heating_And_Hot_Water_Loads_From_Code_4()
    {
        const string xml =
            "<Generateur_Thermodynamique_Hybride_Sans_Stockage>" +
            "<Id_FouGen_Thermo>1</Id_FouGen_Thermo><Id_FouGen_Comb>4</Id_FouGen_Comb>" +
            "</Generateur_Thermodynamique_Hybride_Sans_Stockage>";

        var gen = (RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage)
            new XmlSerializer(typeof(RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage)).Deserialize(new StringReader(xml));

        Assert.Equal(E_Id_FouGen_Mode15.Chauffage_et_ECS, gen.Id_FouGen_Comb);
        // Id_FouGen is not in the XML, so this value comes from the type itself once the other
        // fields are read.
        Assert.Equal(E_Id_FouGen_Mode16.Chauffage_et_ECS, gen.Id_FouGen);
    }
}
