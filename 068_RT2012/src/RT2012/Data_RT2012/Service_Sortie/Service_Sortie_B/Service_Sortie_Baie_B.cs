using RT2012.Sortie.RT_Data_Sortie_B;
using System;
using System.Xml.Linq;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_B
{
    /// <summary>
    /// Classe de service dédiée aux sorties xml de la classe RT_Data_Sortie_Baie_B
    /// </summary>
    class Service_Sortie_Baie_B : Service_Sortie_Base
    {

        /// <summary>
        /// Crée un XMLElement à partir de l'objet RT_Data_Sortie_Baie_B.
        /// </summary>
        /// <param name="sortie_Baie_B">L'objet RT_Data_Sortie_Baie_B source.</param>
        /// <returns>Le XMLElement.</returns>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Baie_B sortie_Baie_B)
        {
            //Définition Element
            XElement result;

            //Name
            if (string.IsNullOrEmpty(sortie_Baie_B.Name))
                sortie_Baie_B.Name = "Baie_" + sortie_Baie_B.Index.ToString();

            //Appel à la méthode mère    
            result = new XElement("Sortie_Baie_B");
            // The default name is written back onto the source object before this call, so the
            // object keeps "Baie_" plus its Index (for example "Baie_3") after export. The call
            // fills the element first, so the fields below always come after what it adds.
            result = CreeXMLElementAPartirDe(result, sortie_Baie_B);

            //Usp_Reel
            result.Add(new XElement("Usp_Reel", Math.Round(sortie_Baie_B.Usp_Reel, 1)));

            //Uap_Reel
            result.Add(new XElement("Uap_Reel", Math.Round(sortie_Baie_B.Uap_Reel, 1)));

            // Usp_Reel and Uap_Reel are rounded to one decimal with Math.Round's default to-even
            // rule, so 1.25 becomes 1.2.
            return result;
        }



    }
}
