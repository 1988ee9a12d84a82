/*
 * Serializes a mechanical ventilation result into a "Sortie_Ventilation_Mecanique" element. It
 * defaults the name, lets the base class fill the element, then appends one rounded rate.
 */
using System;
using System.Xml.Linq;

using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sortie_C;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_C
{
    class Service_Sortie_Ventilation_Mecanique : Data_RT2012.Service_Sortie.Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Ventilation_Mecanique sortie_Ventilation_Mecanique)
        {
            XElement structure_sortie = new XElement("Sortie_Ventilation_Mecanique");

            // A null or empty Name becomes, e.g., "Ventilation_Mecanique_2" for Index 2, written
            // back into the argument.
            if (string.IsNullOrEmpty(sortie_Ventilation_Mecanique.Name)) sortie_Ventilation_Mecanique.Name = "Ventilation_Mecanique_" + sortie_Ventilation_Mecanique.Index.ToString();

            structure_sortie = CreeXMLElementAPartirDe(structure_sortie, sortie_Ventilation_Mecanique);


            structure_sortie.Add(new XElement("Taux_AN", Math.Round(sortie_Ventilation_Mecanique.Taux_AN, 1)));
            
            return structure_sortie;
        }
    }
}
