/*
 * Turns one RT_Data_Sortie_Ventilation_Mecanique result into a Sortie_Ventilation_Mecanique XML
 * element, adding only Taux_AN after the base overload.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Ventilation_Mecanique : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Ventilation_Mecanique sortie_Ventilation_Mecanique)
        {
            XElement xe = new XElement("Sortie_Ventilation_Mecanique");
            // An empty name is replaced on the input object, e.g. Index 2 gives
            // "Ventilation_Mecanique_2".
            if (string.IsNullOrEmpty(sortie_Ventilation_Mecanique.Name))
                sortie_Ventilation_Mecanique.Name = "Ventilation_Mecanique_" + sortie_Ventilation_Mecanique.Index;
            xe = CreeXMLElementAPartirDe(xe, sortie_Ventilation_Mecanique);

            xe.Add(new XElement("Taux_AN", Math.Round(sortie_Ventilation_Mecanique.Taux_AN, 1)));
            return xe;
        }
    }
}
