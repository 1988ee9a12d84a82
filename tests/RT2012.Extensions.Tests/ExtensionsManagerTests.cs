/*
 * Deserialises a tank-source collection whose child element names a plug-in type. The element name
 * must select the plug-in's data class, with its values and heating function read through, and an
 * unknown name must fail. Each read first points the extension setup at the Extensions folder of
 * the run executable's build, found by walking up from the test binaries. An unknown name surfaces
 * as an InvalidOperationException from XmlSerializer that wraps a NotAKnownExtension naming the
 * element.
 */
using System;
using System.IO;
using System.Xml.Serialization;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using Xunit;

namespace RT2012.Extensions.Tests
{
    public class ExtensionsManagerTests
    {
        /// <summary>
        /// The Extensions folder the plug-in builds into (024_RT2012/src/Plugin.targets): beside
        /// RunRT2012.exe, in the same configuration as this test.
        /// </summary>
        static string ExtensionsFolder()
        {
            // The last folder of the base directory, after its trailing separator is trimmed, is
            // taken as the configuration: a base of bin/Debug/ gives Debug.
            string configuration = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)).Name;
            // The loop below climbs parent by parent until a folder holding 084_RunRT2012 is
            // found. With no such folder above the binaries, Parent reaches null and the loop ends
            // in a NullReferenceException.
            DirectoryInfo root = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(root.FullName, "084_RunRT2012"))) root = root.Parent;
            return Path.Combine(root.FullName, "084_RunRT2012", "src", "bin", configuration, "Extensions");
        }

        static Data_Source_Ballon_Base_Collection Read(string xml)
        {
            // The extension path is static state, set before each deserialisation so plug-in
            // element names can be looked up in that folder.
            ExtensionSetup.Path_Extension = ExtensionsFolder();
            XmlSerializer serializer = new XmlSerializer(typeof(Data_Source_Ballon_Base_Collection));
            using (StringReader reader = new StringReader(xml))
                return (Data_Source_Ballon_Base_Collection)serializer.Deserialize(reader);
        }

        [Fact]
        public void Plugin_source_is_read_from_its_element_name()
        {
            Data_Source_Ballon_Base_Collection collection = Read(
                "<Data_Source_Ballon_Base_Collection>" +
                "<T5_NORRIVAN_Chaudiere_numerique_SB4><Index>4</Index><Name>SB4 chaufferie</Name><Rdim>3</Rdim>" +
                "<Pnom_chaudiere>5</Pnom_chaudiere><Paux_chaudiere>20</Paux_chaudiere><Paux_delestage>100</Paux_delestage>" +
                "</T5_NORRIVAN_Chaudiere_numerique_SB4>" +
                "</Data_Source_Ballon_Base_Collection>");

            Assert.Equal(1, collection.Count);
            IRT_Data_Source_Ballon_Base source = collection[0];
            // The full type name shows that the element name was taken as the plug-in namespace
            // holding SB4_Data.
            Assert.Equal("T5_NORRIVAN_Chaudiere_numerique_SB4.SB4_Data", source.GetType().FullName);
            Assert.Equal(4, source.Index);
            Assert.Equal("SB4 chaufferie", source.Name);
            Assert.Equal(3, source.Rdim);
            // Id_Fou_Gen is absent from the XML, so ECS here comes from the plug-in data class
            // itself.
            Assert.Equal(RT_Types_Fonctionnements_Generateur.ECS, ((NORBEMEX_Data_Generateur)source).Id_Fou_Gen);
            // Pnom_chaudiere belongs to the plug-in class, which the test does not reference, so
            // it is read by property name.
            Assert.Equal(5.0, (double)source.GetType().GetProperty("Pnom_chaudiere").GetValue(source));
        }

        [Fact]
        public void Unknown_element_name_is_not_a_known_extension()
        {
            InvalidOperationException error = Assert.Throws<InvalidOperationException>(() => Read(
                "<Data_Source_Ballon_Base_Collection><T5_Chaudiere_Inconnue><Index>1</Index></T5_Chaudiere_Inconnue></Data_Source_Ballon_Base_Collection>"));

            // XmlSerializer wraps errors raised while reading in an InvalidOperationException, so
            // the extension error is checked as the inner exception.
            Assert.IsType<NotAKnownExtension>(error.InnerException);
            Assert.Contains("T5_Chaudiere_Inconnue", error.InnerException.Message);
        }
    }
}
