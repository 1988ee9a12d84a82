/*
 * Turns one parking output record into a "Sortie_Parking" XML element. It first gives an unnamed
 * record a default name, then runs the inherited base-class overload, then appends O_Eec and
 * O_Event, each rounded to one decimal.
 */
using System;
using System.Xml.Linq;
using RT2012.Data_RT2012.Sortie.Data_RT_Sortie_Parking;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Parking
{
    class Service_Sortie_Parking : Service_Sortie_Base
    {
        /// <summary>
        /// Création d'un élément XML à partir de l'objet "RT_Data_Sortie_Parking_C"
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Parking_C sortie_Parking)
        {
            XElement XMLElement_Resultat = new XElement("Sortie_Parking");

            // The default is written onto the record itself, so a record with Index 3 leaves this
            // call named "Parking_3".
            if (String.IsNullOrEmpty(sortie_Parking.Name))
                sortie_Parking.Name = "Parking_" + sortie_Parking.Index.ToString();

            XMLElement_Resultat = CreeXMLElementAPartirDe(XMLElement_Resultat, sortie_Parking);

            // Math.Round(x, 1) keeps one decimal, so 12.34 is written as 12.3.
            XMLElement_Resultat.Add(new XElement("O_Eec", Math.Round(sortie_Parking.O_Eec,1)));
            XMLElement_Resultat.Add(new XElement("O_Event", Math.Round(sortie_Parking.O_Event,1)));

            return XMLElement_Resultat;
        }
    }
}
