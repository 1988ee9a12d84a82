/*
 * Serializes one zone result into a Sortie_Zone_E element. After naming and the base overload, it
 * serializes every group through Service_Sortie_Groupe_E and the two hourly series Theta_Ext and
 * Isr_Horiz through Service_Sortie_Horaire. The groups are built first but attached last.
 */
using System;
using System.Xml.Linq;
using RT2012.Sortie.RT_Data_Sortie_E;
using RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Periodique;
using RT2012.Sortie.RT_Data_Sortie_Periodique;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_E
{
    /// <summary>
    /// Serializer d'une structure Sortie_Zone_E
    /// </summary>
    class Service_Sortie_Zone_E : Service_Sortie_Base
    {
        /// <summary>
        /// Renvoie l'élément XMLELement créé à partir d'une structure Sortie_Zone_E
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Zone_E sortie_Zone_E)
        {
            // Création de l'élément XML créé à partir de la Sortie_Zone_E

            XElement sortieZoneE = new XElement("Sortie_Zone_E");

            // Noms des éléments
            if (String.IsNullOrEmpty(sortie_Zone_E.Name))
                sortie_Zone_E.Name = "Zone_" + sortie_Zone_E.Index.ToString();

            // Empty names were replaced by "Zone_" plus the index just above, so the overload sees
            // that default.
            sortieZoneE = this.CreeXMLElementAPartirDe(sortieZoneE, sortie_Zone_E);

            XElement sortie_Groupe_E_Collection = new XElement("Sortie_Groupe_E_Collection");

            // 2.Liste des données d'entrées, 1
            Service_Sortie_Groupe_E service_Sortie_Groupe_E = new Service_Sortie_Groupe_E();

            // Each group serialization may also write a default name into that group structure.
            foreach (RT_Data_Sortie_Groupe_E elem in sortie_Zone_E.Data_Sortie_Groupe_E_Collection)
                sortie_Groupe_E_Collection.Add(service_Sortie_Groupe_E.CreeXMLElementAPartirDe(elem));

            XElement XMLtheta_Ext = new XElement("Theta_Ext");

            // One instance handles both hourly series.
            Service_Sortie_Horaire service_Sortie_Horaire = new Service_Sortie_Horaire();

            foreach (RT_Data_Sortie_Horaire elem in sortie_Zone_E.Theta_Ext)
                XMLtheta_Ext.Add(service_Sortie_Horaire.CreeXMLElementAPartirDe(elem));

            XElement XMLisr_horiz = new XElement("Isr_Horiz");

            foreach (RT_Data_Sortie_Horaire elem in sortie_Zone_E.Isr_Horiz)
                XMLisr_horiz.Add(service_Sortie_Horaire.CreeXMLElementAPartirDe(elem));

            // The order of these three Add calls, not the order of construction, sets the output
            // order: Theta_Ext, then Isr_Horiz, then Sortie_Groupe_E_Collection.
            sortieZoneE.Add(XMLtheta_Ext);
            sortieZoneE.Add(XMLisr_horiz);
            sortieZoneE.Add(sortie_Groupe_E_Collection);

            return sortieZoneE;
        }
    }
}
