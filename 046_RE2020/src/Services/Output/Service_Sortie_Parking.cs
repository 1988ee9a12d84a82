/*
 * Serialises an RT_Data_Sortie_Parking_C record into a Sortie_Parking element: a fallback name,
 * the shared base properties, then O_Eec and O_Event.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Parking : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Parking_C sortie_Parking)
        {
            XElement xml_Sortie_Parking = new XElement("Sortie_Parking");

            if (string.IsNullOrEmpty(sortie_Parking.Name))
            {
                // A null or empty Name becomes "Parking_" plus Index, so Index 0 gives
                // "Parking_0".
                sortie_Parking.Name = "Parking_" + sortie_Parking.Index.ToString();
            }

            // Ajouter les propriétés génériques
            xml_Sortie_Parking = CreeXMLElementAPartirDe(xml_Sortie_Parking, sortie_Parking);

            // Ajouter les propriétés spécifiques
            xml_Sortie_Parking.Add(new XElement("O_Eec", Math.Round(sortie_Parking.O_Eec, 1)));
            // O_Eec and O_Event are both rounded to one decimal, midpoints going to the even
            // digit.
            xml_Sortie_Parking.Add(new XElement("O_Event", Math.Round(sortie_Parking.O_Event, 1)));

            return xml_Sortie_Parking;
        }
    }
}
