/*
 * Turns one monthly record into a flat "Sortie_Mensuelle" element with Valeur rounded to one
 * decimal; like Service_Sortie_Horaire, it sets no default name and does not call the base-class
 * overload.
 */
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using System.Xml.Linq;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Periodique
{
    class Service_Sortie_Mensuelle : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Mensuelle sortie_mensuelle)
        {
            XElement XMLElement_Resultat = new XElement("Sortie_Mensuelle");

            XMLElement_Resultat.Add(new XElement("Index", sortie_mensuelle.Mois));
            XMLElement_Resultat.Add(new XElement("Mois", sortie_mensuelle.Mois));
            XMLElement_Resultat.Add(new XElement("Valeur", System.Math.Round(sortie_mensuelle.Valeur, 1)));

            return XMLElement_Resultat;
        }
    }
}
