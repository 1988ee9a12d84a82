/*
 * Turns one hourly record into a flat "Sortie_Horaire" element holding Index and Heure as given
 * and Valeur rounded to one decimal (12.34 becomes 12.3); it sets no default name and does not
 * call the base-class overload.
 */
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using System.Xml.Linq;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Periodique
{
    class Service_Sortie_Horaire : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Horaire sortie_horaire)
        {
            XElement XMLElement_Resultat = new XElement("Sortie_Horaire");

            XMLElement_Resultat.Add(new XElement("Index", sortie_horaire.Index));
            XMLElement_Resultat.Add(new XElement("Heure", sortie_horaire.Heure));
            XMLElement_Resultat.Add(new XElement("Valeur", System.Math.Round(sortie_horaire.Valeur,1)));

            return XMLElement_Resultat;
        }
    }
}
