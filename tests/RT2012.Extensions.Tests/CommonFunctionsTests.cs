/*
 * Checks the default XML scenario for the office use. It must have its name, seven
 * semicolon-separated days of 24 space-separated hourly occupation values, a normal heating
 * setpoint of 19 and exactly one Local element.
 */
using System.Linq;
using System.Xml.Linq;
using COMETH.Extensions.Outils;
using Xunit;

namespace RT2012.Extensions.Tests
{
    public class CommonFunctionsTests
    {
        [Fact]
        public void Default_scenario_of_a_use_holds_what_the_engine_reads()
        {
            XElement scenario = CommonFunctions.GetScenario(RT_Usage.Bureaux);

            Assert.Equal("Bureaux", scenario.Element("nom").Value);
            string[] days = scenario.Element("occupation").Element("occupation_jour").Value.Split(';');
            Assert.Equal(7, days.Length);
            Assert.All(days, day => Assert.Equal(24, day.Split(' ').Length));
            // offices: occupied on Monday morning, empty on Sunday
            Assert.Equal("1", days[0].Split(' ')[10]);
            Assert.Equal("0", days[6].Split(' ')[10]);
            // The setpoint is parsed with the invariant culture, so the decimal separator does not
            // depend on the machine's locale.
            Assert.Equal(19f, float.Parse(scenario.Element("consigne_ch").Element("normal").Value, System.Globalization.CultureInfo.InvariantCulture));
            Assert.Single(scenario.Element("local_collection").Elements("Local"));
        }
    }
}
