/*
 * Turns one RT_Data_Sortie_Baie_B result into a Sortie_Baie_B XML element. The shared base writes
 * the header, and then Usp_Reel and Uap_Reel follow, each rounded to one decimal.
 */
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Baie_B : Service_Sortie_Base
    {
        #region Fonctions publiques
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Baie_B sortie_Baie_B)
        {
            XElement element = new("Sortie_Baie_B");

            // A missing name is filled in on the input object itself, so the base always writes a
            // Name element. For example, Index 3 gives Baie_3.
            if (string.IsNullOrEmpty(sortie_Baie_B.Name))
            {
                sortie_Baie_B.Name = $"Baie_{sortie_Baie_B.Index}";
            }
            // The call has two arguments, so it resolves to the overload in Service_Sortie_Base.
            element = CreeXMLElementAPartirDe(element, sortie_Baie_B);

            element.Add(new XElement(nameof(RT_Data_Sortie_Baie_B.Usp_Reel), System.Math.Round(sortie_Baie_B.Usp_Reel, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Baie_B.Uap_Reel), System.Math.Round(sortie_Baie_B.Uap_Reel, 1)));
            
            return element;
        }
        #endregion Fonctions publiques
    }
}
