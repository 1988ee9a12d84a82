using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    /// <summary>
    /// Service Sortie_Sensibilite_Zone sur le Side Engine
    /// </summary>
    internal class Service_Sortie_Sensibilite_Zone : Service_Sortie_Base
    {
        /// <summary>
        /// Crée un élément <Sortie_Sensibilite_Zone> représentant une Sortie_Sensibilite_Zone à partir  d'une <see cref="RT_Data_Sortie_Sensibilite_Zone"/> (Data_XML)
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Sensibilite_Zone sortie_Sensibilite_Zone)
        {
            // Builds one zone sensitivity element. It holds only the copied attributes and the
            // group collection.
            XElement result = new XElement("Sortie_Sensibilite_Zone");

            if (string.IsNullOrEmpty(sortie_Sensibilite_Zone.Name))
            {
                // A missing name becomes "Zone_" plus the index, so index 1 gives "Zone_1". The
                // input object keeps the new name.
                sortie_Sensibilite_Zone.Name = "Zone_" + sortie_Sensibilite_Zone.Index.ToString();
            }

            //Ajoute ses attributs
            result = CreeXMLElementAPartirDe(result, sortie_Sensibilite_Zone);

            // Traitement des groupes
            //--------------------------------------
            XElement liste_Sortie_Sensibilite_Groupe = new XElement("Sortie_Sensibilite_Groupe_Collection");
            // Groups are written in the collection's enumeration order. An empty collection gives
            // an empty element.
            foreach (RT_Data_Sortie_Sensibilite_Groupe sortie_Sensibilite_Groupe in sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
            {
                liste_Sortie_Sensibilite_Groupe.Add(new Service_Sortie_Sensibilite_Groupe().CreeXMLElementAPartirDe(sortie_Sensibilite_Groupe));
            }
            result.Add(liste_Sortie_Sensibilite_Groupe);

            return result;
        }
    }
}
