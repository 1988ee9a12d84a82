/*
 * Deserialises a PCAD element whose decentralised-tank collection is self-closing. It checks that
 * the collection stays empty and that the following Theta_Wm_Ch still gets its value, 80.
 */
using System.IO;
using System.Xml.Serialization;
using RE2020;
using Xunit;

public class RT_Data_PCADTests
{
    [Fact]
    public void An_Empty_Decentralised_Tank_Collection_Does_Not_Swallow_The_Next_Element()
    {
        const string xml =
            "<RT_Data_PCAD><Index>3</Index><Ballon_Decentralise_Collection /><Theta_Wm_Ch>80</Theta_Wm_Ch></RT_Data_PCAD>";

        var pcad = (RT_Data_PCAD)new XmlSerializer(typeof(RT_Data_PCAD)).Deserialize(new StringReader(xml));

        Assert.Empty(pcad.Ballon_Decentralise_Collection);
        Assert.Equal(80, pcad.Theta_Wm_Ch);
    }
}
