/*
 * Builds the Sortie_Generation element for one generation record. It writes a fallback name, the
 * shared base properties and eight O_Idsousdim flags as 1 or 0, then two collection children.
 * Generators go through Service_Sortie_Generateur. Production-storage records go through
 * Service_Sortie_Production_Stockage, which nests its own generators, so Sortie_Generateur
 * elements can appear both directly under this element and one level deeper.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Generation : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Generation sortie_Generation)
        {
            XElement xml_Sortie_Generation = new XElement("Sortie_Generation");

            // With no Name, Index 2 gives "Generation_2", set before the record is passed to the
            // base overload.
            if (string.IsNullOrEmpty(sortie_Generation.Name))
            {
                sortie_Generation.Name = "Generation_" + sortie_Generation.Index.ToString();
            }

            // Ajouter les propriétés génériques
            xml_Sortie_Generation = CreeXMLElementAPartirDe(xml_Sortie_Generation, sortie_Generation);

            // Ajouter les propriétés spécifiques
            xml_Sortie_Generation.Add(new XElement("O_Idsousdim_Court_Ch", sortie_Generation.O_Idsousdim_Court_Ch ? 1 : 0));
            // Each flag becomes 1 or 0. The four _BE flags below repeat the same Court/Long and
            // Ch/Fr order.
            xml_Sortie_Generation.Add(new XElement("O_Idsousdim_Long_Ch", sortie_Generation.O_Idsousdim_Long_Ch ? 1 : 0));
            xml_Sortie_Generation.Add(new XElement("O_Idsousdim_Court_Fr", sortie_Generation.O_Idsousdim_Court_Fr ? 1 : 0));
            xml_Sortie_Generation.Add(new XElement("O_Idsousdim_Long_Fr", sortie_Generation.O_Idsousdim_Long_Fr ? 1 : 0));

            xml_Sortie_Generation.Add(new XElement("O_Idsousdim_Court_Ch_BE", sortie_Generation.O_Idsousdim_Court_Ch_BE ? 1 : 0));
            xml_Sortie_Generation.Add(new XElement("O_Idsousdim_Long_Ch_BE", sortie_Generation.O_Idsousdim_Long_Ch_BE ? 1 : 0));
            xml_Sortie_Generation.Add(new XElement("O_Idsousdim_Court_Fr_BE", sortie_Generation.O_Idsousdim_Court_Fr_BE ? 1 : 0));
            xml_Sortie_Generation.Add(new XElement("O_Idsousdim_Long_Fr_BE", sortie_Generation.O_Idsousdim_Long_Fr_BE ? 1 : 0));

            XElement xml_Sortie_Generateur_Collection = new XElement("Sortie_Generateur_Collection");
            foreach (RT_Data_Sortie_Generateur generateur in sortie_Generation.Data_Sortie_Generateur_Collection)
            {
                xml_Sortie_Generateur_Collection.Add(new Service_Sortie_Generateur().CreeXMLElementAPartirDe(generateur));
            }
            // The generator wrapper is added before the production-storage wrapper, which fixes
            // their order in the output. Both wrappers are added even when empty.
            xml_Sortie_Generation.Add(xml_Sortie_Generateur_Collection);

            XElement xml_Sortie_Production_Stockage_Collection = new XElement("Sortie_Production_Stockage_Collection");
            foreach (RT_Data_Sortie_Production_Stockage production_stockage in sortie_Generation.Data_Sortie_Production_Stockage_Collection)
            {
                xml_Sortie_Production_Stockage_Collection.Add(new Service_Sortie_Production_Stockage().CreeXMLElementAPartirDe(production_stockage));
            }
            xml_Sortie_Generation.Add(xml_Sortie_Production_Stockage_Collection);

            return xml_Sortie_Generation;
        }
    }
}
