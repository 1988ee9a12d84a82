/*
 * Turns one project's simulation results into the root Sortie_Projet XML element. The single
 * method fills in a default name and lets the base class add its own part. It then appends
 * Version, the group collection, four location values and one collection element per kind of
 * result, each child built by a new instance of the matching output service. The sensitivity
 * branch nests further: building entries hold zone entries, which hold group entries. Child
 * element order in the output is exactly the order of the Add calls, so reordering them changes
 * the XML layout.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    /// <summary>
    /// Represente le service de sortie side Engine pour un Projet
    /// </summary>
    class Service_Sortie_Projet : Service_Sortie_Base
    {
        /// <summary>
        /// Crée l'élement racine représentant des resultats de la simulation
        /// </summary>
        /// <param name="sortie_projet"></param>
        /// <returns></returns>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Projet sortie_projet)
        {
            XElement result = new XElement("Sortie_Projet");

            //Nom du fichier de sortie=Nom du projet
            if (string.IsNullOrEmpty(sortie_projet.Name))
            {
                // The default is written onto the input object before the base-class call, so that
                // call receives a Name of "Projet" rather than a null or empty one.
                sortie_projet.Name = "Projet";
            }

            //Ajoute ses attributs
            result = CreeXMLElementAPartirDe(result, sortie_projet);

            // Version is added after result was reassigned, so it goes into the element that the
            // base overload returned.
            result.Add(new XElement("Version", sortie_projet.Version));

            

            // La liste des Groupes
            XElement listeGroupe = new XElement("Groupe_Inconf_Collection");
            // Every collection block follows the same pattern: the wrapper element is created and
            // appended even when the source collection is empty, which gives an empty tag rather
            // than a missing one.
            foreach (RT_Data_Sortie_Groupe_D groupe in sortie_projet.Groupe_Inconf_Collection)
            {
                // A new service instance is created for each item, and each call returns a
                // self-contained element for that one group.
                listeGroupe.Add(new Service_Sortie_Groupe_D().CreeXMLElementAPartirDe(groupe));
            }
            result.Add(listeGroupe);

            //Ajoute ses attributs
            result.Add(new XElement("Departement", sortie_projet.Departement));
            // These location values are written as given, without rounding, unlike the sensitivity
            // figures, which are rounded to one decimal.
            result.Add(new XElement("Zone_Climatique_Ete", sortie_projet.Zone_Climatique_Ete));
            result.Add(new XElement("Zone_Climatique_Hiver", sortie_projet.Zone_Climatique_Hiver));
            result.Add(new XElement("Altitude", sortie_projet.Altitude));

            //Ajout Liste des sorties ces batiment B
            XElement liste_Sortie_Batiment_B = new XElement("Sortie_Batiment_B_Collection");
            // Buildings of kinds B, C, D and E come from four separate collections, and each is
            // wrapped under its own element in the order B, C, D, E.
            foreach (RT_Data_Sortie_Batiment_B sortie_Batiment_B in sortie_projet.Data_Sortie_Batiment_B_Collection)
            {
                liste_Sortie_Batiment_B.Add(new Service_Sortie_Batiment_B().CreeXMLElementAPartirDe(sortie_Batiment_B));
            }

            result.Add(liste_Sortie_Batiment_B);

            //Ajout Liste des sorties ces batiment C
            XElement liste_Sortie_Batiment_C = new XElement("Sortie_Batiment_C_Collection");
            foreach (RT_Data_Sortie_Batiment_C sortie_Batiment_C in sortie_projet.Data_Sortie_Batiment_C_Collection)
            {
                liste_Sortie_Batiment_C.Add(new Service_Sortie_Batiment_C().CreeXMLElementAPartirDe(sortie_Batiment_C));
            }

            result.Add(liste_Sortie_Batiment_C);

            //Ajout Liste des sorties ces batiment D
            XElement liste_Sortie_Batiment_D = new XElement("Sortie_Batiment_D_Collection");
            foreach (RT_Data_Sortie_Batiment_D sortie_Batiment_D in sortie_projet.Data_Sortie_Batiment_D_Collection)
            {
                liste_Sortie_Batiment_D.Add(new Service_Sortie_Batiment_D().CreeXMLElementAPartirDe(sortie_Batiment_D));
            }

            result.Add(liste_Sortie_Batiment_D);

            //Ajout Liste des sorties ces batiment E
            XElement liste_Sortie_Batiment_E = new XElement("Sortie_Batiment_E_Collection");
            foreach (RT_Data_Sortie_Batiment_E sortie_Batiment_E in sortie_projet.Data_Sortie_Batiment_E_Collection)
            {
                liste_Sortie_Batiment_E.Add(new Service_Sortie_Batiment_E().CreeXMLElementAPartirDe(sortie_Batiment_E));
            }

            result.Add(liste_Sortie_Batiment_E);

            //Ajout Liste des sorties ces PV
            XElement liste_Sortie_Generation = new XElement("Sortie_Generation_Collection");
            foreach (RT_Data_Sortie_Generation sortie_Generation in sortie_projet.Data_Sortie_Generation_Collection)
            {
                liste_Sortie_Generation.Add(new Service_Sortie_Generation().CreeXMLElementAPartirDe(sortie_Generation));
            }

            result.Add(liste_Sortie_Generation);

            //Ajout Liste des sorties ces PCAD
            XElement liste_Sortie_PCAD = new XElement("Sortie_PCAD_Collection");
            foreach (RT_Data_Sortie_PCAD sortie_PCAD in sortie_projet.Data_Sortie_PCAD_Collection)
            {
                liste_Sortie_PCAD.Add(new Service_Sortie_PCAD().CreeXMLElementAPartirDe(sortie_PCAD));
            }

            result.Add(liste_Sortie_PCAD);

            //Ajout Liste des sorties des Parkings
            XElement liste_Sortie_Parking = new XElement("Sortie_Parking_Collection");
            foreach (RT_Data_Sortie_Parking_C sortie_Parking in sortie_projet.Data_Sortie_Parking_Collection)
            {
                liste_Sortie_Parking.Add(new Service_Sortie_Parking().CreeXMLElementAPartirDe(sortie_Parking));
            }

            result.Add(liste_Sortie_Parking);

            //Ajout grandeur sensiblité batiment
            XElement liste_Sortie_Sensibilite_Batiment = new XElement("Sortie_Sensibilite_Batiment_Collection");
            // Sensitivity entries go last, and each one expands into its own nested zone and group
            // collections through Service_Sortie_Sensibilite_Batiment.
            foreach (RT_Data_Sortie_Sensibilite_Batiment sortie_Sensibilite_Batiment in sortie_projet.Data_Sortie_Sensibilite_Batiment_Collection)
            {
                liste_Sortie_Sensibilite_Batiment.Add(new Service_Sortie_Sensibilite_Batiment().CreeXMLElementAPartirDe(sortie_Sensibilite_Batiment));
            }
            result.Add(liste_Sortie_Sensibilite_Batiment);

            // The returned element has no parent, so the caller decides where to place or save it.
            return result;
        }
    }
}
