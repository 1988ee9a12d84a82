/*
 * Writes one group result as a Sortie_Groupe_B element. Service_Sortie_Zone_B calls it for each
 * group of a zone, and it calls Service_Sortie_Baie_B for each Baie of the group. An empty Name is
 * first replaced on the source object by "Groupe_" plus Index, and then the base overload starts
 * the element. Doubles are rounded with Math.Round, whose default rounds a midpoint to the even
 * digit, so 2.25 at one decimal becomes 2.2. Most values keep one decimal, O_Mbalt and O_Mbsurf
 * keep three, and the Part_baies shares keep two. Categorie_Ce1_Ce2 and Is_Climatise are written
 * as integer values, and the three access flags as 1 or 0.
 */
using RT2012.Sortie.RT_Data_Sortie_B;
using System;
using System.Xml.Linq;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_B
{
    /// <summary>
    /// Classe de service dédiée aux sorties xml de la classe RT_Data_Sortie_Groupe_B
    /// </summary>
    class Service_Sortie_Groupe_B : Service_Sortie_Base
    {

        /// <summary>
        /// Crée un XMLElement à partir de l'objet RT_Data_Sortie_Groupe_B.
        /// </summary>
        /// <param name="sortie_Groupe_B">L'objet RT_Data_Sortie_Groupe_B source.</param>
        /// <returns>Le XMLElement.</returns>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Groupe_B sortie_Groupe_B)
        {
            //Définition Element
            XElement result;

            //Name
            if (string.IsNullOrEmpty(sortie_Groupe_B.Name))
                sortie_Groupe_B.Name = "Groupe_" + sortie_Groupe_B.Index.ToString();

            //Appel à la méthode mère    
            result = new XElement("Sortie_Groupe_B");
            // The element returned by the base overload replaces the local and receives every
            // later child, so anything the base adds comes before O_Shon_RT. Name is never empty
            // at this point because of the default assigned above.
            result = CreeXMLElementAPartirDe(result, sortie_Groupe_B);

            //O_Shon_RT
            result.Add(new XElement("O_Shon_RT", Math.Round(sortie_Groupe_B.O_Shon_RT, 1)));

            //O_SHAB
            result.Add(new XElement("O_SHAB", Math.Round(sortie_Groupe_B.O_SHAB, 1)));

            //O_SURT
            result.Add(new XElement("O_SURT", Math.Round(sortie_Groupe_B.O_SURT, 1)));

            //Categorie_Ce1_Ce2
            result.Add(new XElement("Categorie_Ce1_Ce2", (int)sortie_Groupe_B.Categorie_Ce1_Ce2));

            //Is_Climatise
            result.Add(new XElement("Is_Climatise", (int)sortie_Groupe_B.Is_Climatise));

            //O_Bbio_Max
            result.Add(new XElement("O_Bbio_Max", Math.Round(sortie_Groupe_B.O_Bbio_Max, 1)));

            //O_Mbgeo
            result.Add(new XElement("O_Mbgeo", Math.Round(sortie_Groupe_B.O_Mbgeo, 1)));

            //O_Mbalt
            result.Add(new XElement("O_Mbalt", Math.Round(sortie_Groupe_B.O_Mbalt,3)));

            //O_Mbsurf
            result.Add(new XElement("O_Mbsurf", Math.Round(sortie_Groupe_B.O_Mbsurf,3)));

            //O_B_Ch_mois
            XElement O_B_Ch_mois = new XElement("O_B_Ch_mois");
            // Each monthly entry becomes one child built by a fresh Service_Sortie_Mensuelle. A
            // null O_B_Ch_mois list throws in the foreach, while an empty one leaves an empty
            // wrapper.
            foreach (RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Groupe_B.O_B_Ch_mois)
                O_B_Ch_mois.Add(new Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            // The heating wrapper sits right after O_Mbsurf, and that position depends only on the
            // order of the Add calls.
            result.Add(O_B_Ch_mois);

            //O_B_Fr_mois
            XElement O_B_Fr_mois = new XElement("O_B_Fr_mois");
            // The cooling series is built the same way, with one child per entry, and its wrapper
            // is added even when the list is empty.
            foreach (RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Groupe_B.O_B_Fr_mois)
                O_B_Fr_mois.Add(new Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            result.Add(O_B_Fr_mois);

            //O_B_Ecl_mois
            XElement O_B_Ecl_mois = new XElement("O_B_Ecl_mois");
            // In the lighting series, the three annual totals are appended only after this wrapper
            // is complete.
            foreach (RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Groupe_B.O_B_Ecl_mois)
                O_B_Ecl_mois.Add(new Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            result.Add(O_B_Ecl_mois);

            //O_B_Ch_annuel
            result.Add(new XElement("O_B_Ch_annuel", Math.Round(sortie_Groupe_B.O_B_Ch_annuel, 1)));

            //O_B_Fr_annuel
            result.Add(new XElement("O_B_Fr_annuel", Math.Round(sortie_Groupe_B.O_B_Fr_annuel, 1)));

            //O_B_Ecl_annuel
            result.Add(new XElement("O_B_Ecl_annuel", Math.Round(sortie_Groupe_B.O_B_Ecl_annuel, 1)));

            //O_Bbio_pts_mois
            XElement O_Bbio_pts_mois = new XElement("O_Bbio_pts_mois");
            // The Bbio points series lies between O_B_Ecl_annuel and O_Bbio_pts_annuel. The access
            // flags and the hour counts come after it.
            foreach (RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Groupe_B.O_Bbio_pts_mois)
                O_Bbio_pts_mois.Add(new Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            // After the points wrapper, the annual points value and then the boolean access flags
            // are written, so this call fixes where the monthly points block ends.
            result.Add(O_Bbio_pts_mois);

            //O_Bbio_pts_annuel
            result.Add(new XElement("O_Bbio_pts_annuel", Math.Round(sortie_Groupe_B.O_Bbio_pts_annuel, 1)));

            //Grp_Acces_Total
            result.Add(new XElement("Grp_Acces_Total", sortie_Groupe_B.Grp_Acces_Total ? 1 : 0));

            //Grp_Acces_Mixte
            result.Add(new XElement("Grp_Acces_Mixte", sortie_Groupe_B.Grp_Acces_Mixte ? 1 : 0));

            //Grp_Sans_Acces
            result.Add(new XElement("Grp_Sans_Acces", sortie_Groupe_B.Grp_Sans_Acces ? 1 : 0));

            //Nbh_Occ_Einat_Sup
            result.Add(new XElement("Nbh_Occ_Einat_Sup", Math.Round(sortie_Groupe_B.Nbh_Occ_Einat_Sup, 1)));

            //Nbh_Occ_Einat_Inf
            result.Add(new XElement("Nbh_Occ_Einat_Inf", Math.Round(sortie_Groupe_B.Nbh_Occ_Einat_Inf, 1)));

            //Nbh_Occ_Nuit
            result.Add(new XElement("Nbh_Occ_Nuit", Math.Round(sortie_Groupe_B.Nbh_Occ_Nuit, 1)));

            //Nbh_Ecl_Non_Aut
            result.Add(new XElement("Nbh_Ecl_Non_Aut", Math.Round(sortie_Groupe_B.Nbh_Ecl_Non_Aut, 1)));

            //Taux_Occ_Einat_Sup
            result.Add(new XElement("Taux_Occ_Einat_Sup", Math.Round(sortie_Groupe_B.Taux_Occ_Einat_Sup, 1)));
            

            //Sorties Sous-Objets
            //-------------------

            //Sortie_Baie_B_Collection
            XElement Sortie_Baie_B_Collection = new XElement("Sortie_Baie_B_Collection");
            // The Baie collection sits in the middle of the group element, after
            // Taux_Occ_Einat_Sup and before A_baies and the Part_baies shares, not at its end.
            // Each Baie whose own Name is empty gets "Baie_" plus its Index on the source object
            // during this loop.
            foreach (RT_Data_Sortie_Baie_B sortie_Baie_B in sortie_Groupe_B.Data_Sortie_Baie_B_Collection)
                Sortie_Baie_B_Collection.Add(new Service_Sortie_Baie_B().CreeXMLElementAPartirDe(sortie_Baie_B));
            // A null Data_Sortie_Baie_B_Collection would already have thrown in the loop, while an
            // empty one leaves an empty Sortie_Baie_B_Collection wrapper.
            result.Add(Sortie_Baie_B_Collection);

            //A_baies
            result.Add(new XElement("A_baies", Math.Round(sortie_Groupe_B.A_baies, 1)));

            //Part_baies_sud
            result.Add(new XElement("Part_baies_sud", Math.Round(sortie_Groupe_B.Part_baies_sud, 2)));

            //Part_baies_nord
            result.Add(new XElement("Part_baies_nord", Math.Round(sortie_Groupe_B.Part_baies_nord, 2)));

            //Part_baies_ouest
            result.Add(new XElement("Part_baies_ouest", Math.Round(sortie_Groupe_B.Part_baies_ouest, 2)));

            //Part_baies_est
            result.Add(new XElement("Part_baies_est", Math.Round(sortie_Groupe_B.Part_baies_est,2)));

            //Part_baies_horiz
            result.Add(new XElement("Part_baies_horiz", Math.Round(sortie_Groupe_B.Part_baies_horiz, 2)));

            //Return
            return result;
        }



    }
}
