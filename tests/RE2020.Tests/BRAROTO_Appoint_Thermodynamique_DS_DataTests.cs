using System.IO;
using System.Xml.Serialization;
using RE2020;
using Xunit;

public class BRAROTO_Appoint_Thermodynamique_DS_DataTests
{
    // A new generator has no matrices yet: writing it out must omit them, not throw.
    [Fact]
    public void A_New_Generator_Without_Matrices_Serializes()
    {
        var writer = new StringWriter();
        new XmlSerializer(typeof(BRAROTO_Appoint_Thermodynamique_DS_Data)).Serialize(writer, new BRAROTO_Appoint_Thermodynamique_DS_Data());
        Assert.DoesNotContain("<Performance_Ch>", writer.ToString());
        Assert.DoesNotContain("<Performance_Ecs>", writer.ToString());
    }
}
