/*
 * Serialises a whole project result into one "Sortie_Projet" XML tree. It defaults the name and
 * runs the base-class overload, then writes five project-level values. It then builds eight
 * wrapper elements, filling each by passing every item of the matching collection to a new
 * instance of its service: building B, C, D, E, generation, PCAD, parking and sensitivity
 * building. Sensitivity buildings recurse into their zones and groups. The order of the statements
 * fixes the order of the children in the output.
 */
using System;
using System.Xml.Linq;
using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sensibilite;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Projet
{
    class Service_Sortie_Projet : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Projet sortie_projet)
        {
            XElement XMLElement_Resultat = new XElement("Sortie_Projet");

            if (String.IsNullOrEmpty(sortie_projet.Name))
            {
                // The project gets the fixed fallback "Projet" instead of an index-based one, and
                // the record itself is changed.
                sortie_projet.Name = "Projet";
            }

            // The element returned by the base overload replaces the local, so everything added
            // below goes onto that returned element.
            XMLElement_Resultat = CreeXMLElementAPartirDe(XMLElement_Resultat, sortie_projet);

            // These five values are written as given, without the one-decimal rounding that the
            // parking and sensitivity services apply.
            XMLElement_Resultat.Add(new XElement("Version", sortie_projet.Version));
            XMLElement_Resultat.Add(new XElement("Departement", sortie_projet.Departement));
            XMLElement_Resultat.Add(new XElement("Zone_Climatique_Ete", sortie_projet.Zone_Climatique_Ete));
            XMLElement_Resultat.Add(new XElement("Zone_Climatique_Hiver", sortie_projet.Zone_Climatique_Hiver));
            XMLElement_Resultat.Add(new XElement("Altitude", sortie_projet.Altitude));

            // A wrapper is added even when its list is empty, so an empty collection shows up as
            // an empty element instead of being left out.
            XElement sortie_Batiment_B_Collection = new XElement("Sortie_Batiment_B_Collection");
            // Items are appended in collection order, each one through a newly created
            // Service_Sortie_Batiment_B.
            foreach (RT2012.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Batiment_B sortie_Batiment_B in sortie_projet.Data_Sortie_Batiment_B_Collection)
                sortie_Batiment_B_Collection.Add(new Service_Sortie_B.Service_Sortie_Batiment_B().CreeXMLElementAPartirDe(sortie_Batiment_B));
            XMLElement_Resultat.Add(sortie_Batiment_B_Collection);

            XElement sortie_Batiment_C_Collection = new XElement("Sortie_Batiment_C_Collection");
            foreach (RT2012.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Batiment_C sortie_Batiment_C in sortie_projet.Data_Sortie_Batiment_C_Collection)
                sortie_Batiment_C_Collection.Add(new Service_Sortie_C.Service_Sortie_Batiment_C().CreeXMLElementAPartirDe(sortie_Batiment_C));
            XMLElement_Resultat.Add(sortie_Batiment_C_Collection);

            XElement sortie_Batiment_D_Collection = new XElement("Sortie_Batiment_D_Collection");
            foreach (RT2012.Sortie.RT_Data_Sortie_D.RT_Data_Sortie_Batiment_D sortie_Batiment_D in sortie_projet.Data_Sortie_Batiment_D_Collection)
                 {
                sortie_Batiment_D_Collection.Add(new Service_Sortie_D.Service_Sortie_Batiment_D().CreeXMLElementAPartirDe(sortie_Batiment_D));
            }

            XMLElement_Resultat.Add(sortie_Batiment_D_Collection);

            XElement sortie_Batiment_E_Collection = new XElement("Sortie_Batiment_E_Collection");
            foreach (RT2012.Sortie.RT_Data_Sortie_E.RT_Data_Sortie_Batiment_E sortie_Batiment_E in sortie_projet.Data_Sortie_Batiment_E_Collection)
                sortie_Batiment_E_Collection.Add(new Service_Sortie_E.Service_Sortie_Batiment_E().CreeXMLElementAPartirDe(sortie_Batiment_E));
            XMLElement_Resultat.Add(sortie_Batiment_E_Collection);

            XElement sortie_Generation_Collection = new XElement("Sortie_Generation_Collection");
            foreach (RT2012.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_Generation sortie_Generation in sortie_projet.Data_Sortie_Generation_Collection)
                sortie_Generation_Collection.Add(new Service_Sortie_Gen.Service_Sortie_Generation().CreeXMLElementAPartirDe(sortie_Generation));
            XMLElement_Resultat.Add(sortie_Generation_Collection);
            
            // PCAD records use a service from the same Service_Sortie_Gen namespace as generation
            // records, but they get their own wrapper.
            XElement sortie_PCAD_Collection = new XElement("Sortie_PCAD_Collection");
            foreach (RT2012.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_PCAD sortie_PCAD in sortie_projet.Data_Sortie_PCAD_Collection)
                sortie_PCAD_Collection.Add(new Service_Sortie_Gen.Service_Sortie_PCAD().CreeXMLElementAPartirDe(sortie_PCAD));
            XMLElement_Resultat.Add(sortie_PCAD_Collection);
            
            XElement sortie_Parking_Collection = new XElement("Sortie_Parking_Collection");
            // Service_Sortie_Parking writes the name "Parking_<Index>" onto any unnamed parking
            // record before it serialises that record.
            foreach (Data_RT2012.Sortie.Data_RT_Sortie_Parking.RT_Data_Sortie_Parking_C sortie_Parking in sortie_projet.Data_Sortie_Parking_Collection)
                sortie_Parking_Collection.Add(new Data_RT2012.Service_Sortie.Service_Sortie_Parking.Service_Sortie_Parking().CreeXMLElementAPartirDe(sortie_Parking));
            
            XMLElement_Resultat.Add(sortie_Parking_Collection);

            XElement sortie_Sensibilite_Batiment_Collection = new XElement("Sortie_Sensibilite_Batiment_Collection");
            // Each sensitivity building expands into its zones and their groups, which makes this
            // the deepest branch of the tree.
            foreach (RT_Data_Sortie_Sensibilite_Batiment sortie_Sensibilite_Batiment in sortie_projet.Data_Sortie_Sensibilite_Batiment_Collection)
                sortie_Sensibilite_Batiment_Collection.Add(new Data_RT2012.Service_Sortie.Service_Sortie_Sensibilite.Service_Sortie_Sensibilite_Batiment().CreeXMLElementAPartirDe(sortie_Sensibilite_Batiment));

            XMLElement_Resultat.Add(sortie_Sensibilite_Batiment_Collection);
                
            return XMLElement_Resultat;
        }
    }
}
