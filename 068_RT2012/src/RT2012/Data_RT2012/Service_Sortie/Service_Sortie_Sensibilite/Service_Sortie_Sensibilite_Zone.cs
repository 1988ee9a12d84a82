/*
 * Serialises one sensitivity zone as a "Sortie_Sensibilite_Zone" element that holds no numeric
 * values of its own. It defaults the name to "Zone_<Index>" and runs the base-class overload, then
 * nests a Sortie_Sensibilite_Groupe_Collection holding one Service_Sortie_Sensibilite_Groupe
 * element per group.
 */
using RT2012.Sortie.RT_Data_Sensibilite;
using System;
using System.Xml.Linq;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Sensibilite
{
    class Service_Sortie_Sensibilite_Zone : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Sensibilite_Zone sortie_Sensibilite_Zone)
        {
            XElement xml_Elemnet_Principal = new XElement("Sortie_Sensibilite_Zone");

            if (String.IsNullOrEmpty(sortie_Sensibilite_Zone.Name))
            {
                sortie_Sensibilite_Zone.Name = "Zone_" + sortie_Sensibilite_Zone.Index.ToString();
            }

            xml_Elemnet_Principal = CreeXMLElementAPartirDe(xml_Elemnet_Principal, sortie_Sensibilite_Zone);

            //Sortie_Sensibilite_Groupe_Collection
            XElement sortie_Sensibilite_Groupe_Collection = new XElement("Sortie_Sensibilite_Groupe_Collection");

            //Data_Sortie_Sensibilite_Groupe_Collection
            foreach (RT_Data_Sortie_Sensibilite_Groupe sortie_Sensibilite_Groupe
                in sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
            {
                sortie_Sensibilite_Groupe_Collection.Add(new Service_Sortie_Sensibilite_Groupe().CreeXMLElementAPartirDe(sortie_Sensibilite_Groupe));
            }
            // An empty group list still yields an empty wrapper, so the wrapper is present even
            // for a zone with no groups.
            xml_Elemnet_Principal.Add(sortie_Sensibilite_Groupe_Collection);

            return xml_Elemnet_Principal;
        }
    }
}
