using System.Xml.Linq;
using RT2012.Sortie.RT_Data_Sortie_Gen;
using System;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Gen
{
    /// <summary>
    /// Serializer d'une structure Sortie_PCAD
    /// </summary>
    class Service_Sortie_PCAD : Service_Sortie_Base
    {
        /// <summary>
        /// Renvoie l'élément XMLELement créé à partir d'une structure Sortie_PCAD
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_PCAD sortie_PCAD)
        {
            // Création de l'élément XML créé à partir de la Sortie_PCAD

            XElement sortiePCAD = new XElement("Sortie_PCAD");

            // 1.Noms des éléments
            if (string.IsNullOrEmpty(sortie_PCAD.Name))
                sortie_PCAD.Name = "PCAD_" + sortie_PCAD.Index.ToString();

            // Name defaulting must precede this call so the base overload writes "PCAD_" plus
            // Index when none was given.
            sortiePCAD = this.CreeXMLElementAPartirDe(sortiePCAD, sortie_PCAD);

            XElement sortie_Generateur_Collection = new XElement("Sortie_Generateur_Collection");

            // 2.Liste des données d'entrées, 1
            Service_Sortie_Generateur service_Sortie_Generateur = new Service_Sortie_Generateur();

            // An empty generator list still yields an empty collection element, never a missing
            // one.
            foreach (RT_Data_Sortie_Generateur elem in sortie_PCAD.Data_Sortie_Generateur_Collection)
                sortie_Generateur_Collection.Add(service_Sortie_Generateur.CreeXMLElementAPartirDe(elem));

            sortiePCAD.Add(sortie_Generateur_Collection);

            return sortiePCAD;
        }
    }
}
