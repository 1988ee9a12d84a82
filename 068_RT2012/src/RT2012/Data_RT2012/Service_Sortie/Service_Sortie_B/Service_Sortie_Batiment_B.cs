/*
 * Turns one building result object into a Sortie_Batiment_B XML element and, through nested
 * services, into the whole tree beneath it. An empty Name on the source object is first replaced
 * by "Batiment_" plus its Index, so the object itself is changed. The base class overload then
 * starts the element, and the method appends rounded annual values, a wrapper element for each
 * monthly series and finally the zones. Monthly entries go through Service_Sortie_Mensuelle and
 * each zone through Service_Sortie_Zone_B, which writes its groups through
 * Service_Sortie_Groupe_B, which writes its Baie entries through Service_Sortie_Baie_B. Children
 * appear in the order of the Add calls below.
 */
using RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Periodique;
using RT2012.Sortie.RT_Data_Sortie_B;
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using System;
using System.Globalization;
using System.Xml.Linq;
using RT2012.Data_RT2012.Service_Sortie.Service_Sortie_B;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_B
{
    /// <summary>
    /// Classe de service dédiée aux sorties xml de la classe RT_Data_Sortie_Batiment_B
    /// </summary>
    class Service_Sortie_Batiment_B : Service_Sortie_Base
    {

        /// <summary>
        /// Crée un XMLElement à partir de l'objet RT_Data_Sortie_Batiment_B.
        /// </summary>
        /// <param name="sortie_Batiment_B">L'objet RT_Data_Sortie_Batiment_B source.</param>
        /// <returns>Le XMLElement.</returns>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Batiment_B sortie_Batiment_B)
        {
            //Création Root XML Element
            XElement sortie_Batiment_B_XMLElement;

            //Name
            if (string.IsNullOrEmpty(sortie_Batiment_B.Name))
                sortie_Batiment_B.Name = "Batiment_" + sortie_Batiment_B.Index.ToString();

            //Appel à la méthode mère
            sortie_Batiment_B_XMLElement = new XElement("Sortie_Batiment_B");
            // The base overload gets the bare element and the object, and its return value
            // replaces the local, so every later Add goes to whatever element it returns. The
            // default name is set just above, so the object it receives never has a null or empty
            // Name.
            sortie_Batiment_B_XMLElement = CreeXMLElementAPartirDe(sortie_Batiment_B_XMLElement, sortie_Batiment_B);

            //O_Shon_RT
            sortie_Batiment_B_XMLElement.Add(new XElement("O_Shon_RT", Math.Round(sortie_Batiment_B.O_Shon_RT, 1)));            

            //O_B_Ch_mois
            XElement O_B_Ch_mois = new XElement("O_B_Ch_mois");
            // One Service_Sortie_Mensuelle is created for each entry. A null list makes the
            // foreach throw a NullReferenceException. An empty list still yields an empty
            // O_B_Ch_mois element, so the wrapper is present whatever the count.
            foreach (RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Batiment_B.O_B_Ch_mois)
                O_B_Ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            // The wrapper is added only after it is filled. Its place among the siblings, right
            // after O_Shon_RT, comes only from the order of this call.
            sortie_Batiment_B_XMLElement.Add(O_B_Ch_mois);

            //O_B_Fr_mois
            XElement O_B_Fr_mois = new XElement("O_B_Fr_mois");
            // The cooling series uses the same pattern as the heating one: one child per entry,
            // and the wrapper is kept even when the list is empty.
            foreach (RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Batiment_B.O_B_Fr_mois)
                O_B_Fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            sortie_Batiment_B_XMLElement.Add(O_B_Fr_mois);

            //O_B_Ecl_mois
            XElement O_B_Ecl_mois = new XElement("O_B_Ecl_mois");
            // The lighting series follows the same wrap-and-add pattern, and the three annual
            // totals are written only after all three monthly wrappers.
            foreach (RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Batiment_B.O_B_Ecl_mois)
                O_B_Ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            sortie_Batiment_B_XMLElement.Add(O_B_Ecl_mois);

            //O_B_Ch_annuel
            sortie_Batiment_B_XMLElement.Add(new XElement("O_B_Ch_annuel", Math.Round(sortie_Batiment_B.O_B_Ch_annuel, 1)));

            //O_B_Fr_annuel
            sortie_Batiment_B_XMLElement.Add(new XElement("O_B_Fr_annuel", Math.Round(sortie_Batiment_B.O_B_Fr_annuel, 1)));

            //O_B_Ecl_annuel
            sortie_Batiment_B_XMLElement.Add(new XElement("O_B_Ecl_annuel", Math.Round(sortie_Batiment_B.O_B_Ecl_annuel, 1)));

            //O_Bbio_pts_mois
            XElement O_Bbio_pts_mois = new XElement("O_Bbio_pts_mois");
            // The Bbio points series is written between O_B_Ecl_annuel and O_Bbio_pts_annuel, one
            // child per monthly entry.
            foreach (RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Batiment_B.O_Bbio_pts_mois)
                O_Bbio_pts_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            sortie_Batiment_B_XMLElement.Add(O_Bbio_pts_mois);

            //O_Bbio_pts_annuel
            sortie_Batiment_B_XMLElement.Add(new XElement("O_Bbio_pts_annuel", Math.Round(sortie_Batiment_B.O_Bbio_pts_annuel, 1)));

            //O_Bbio_Max
            sortie_Batiment_B_XMLElement.Add(new XElement("O_Bbio_Max", Math.Round(sortie_Batiment_B.O_Bbio_Max, 1)));

            //Ratio_psi
            sortie_Batiment_B_XMLElement.Add(new XElement("Ratio_psi", string.Format(CultureInfo.InvariantCulture, "{0:0.00}", sortie_Batiment_B.Ratio_psi)));

            //Q4PaSurf
            sortie_Batiment_B_XMLElement.Add(new XElement("Q4PaSurf", Math.Round(sortie_Batiment_B.Q4PaSurf, 2)));

            //Q4Pa_SHON
            sortie_Batiment_B_XMLElement.Add(new XElement("Q4Pa_SHON", Math.Round(sortie_Batiment_B.Q4Pa_SHON, 2)));

            //O_B_Ch_pts_mois
            XElement O_B_Ch_pts_mois = new XElement("O_B_Ch_pts_mois");
            // Ratio_psi above is formatted with the invariant culture, so it uses a point, as
            // in "0.35". Q4PaSurf and Q4Pa_SHON are doubles that LINQ to XML writes with a point,
            // rounded to two decimals.
            foreach (RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Batiment_B.O_B_Ch_pts_mois)
                O_B_Ch_pts_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            // The three points-per-use series follow Q4Pa_SHON, and each wrapper is still appended
            // when it has no entries.
            sortie_Batiment_B_XMLElement.Add(O_B_Ch_pts_mois);

            //O_B_Fr_pts_mois
            XElement O_B_Fr_pts_mois = new XElement("O_B_Fr_pts_mois");
            foreach (RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Batiment_B.O_B_Fr_pts_mois)
                O_B_Fr_pts_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            sortie_Batiment_B_XMLElement.Add(O_B_Fr_pts_mois);

            //O_B_Ecl_pts_mois
            XElement O_B_Ecl_pts_mois = new XElement("O_B_Ecl_pts_mois");
            foreach (RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Batiment_B.O_B_Ecl_pts_mois)
                O_B_Ecl_pts_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            sortie_Batiment_B_XMLElement.Add(O_B_Ecl_pts_mois);

            //O_B_Ch_pts_annuel
            sortie_Batiment_B_XMLElement.Add(new XElement("O_B_Ch_pts_annuel", Math.Round(sortie_Batiment_B.O_B_Ch_pts_annuel, 1)));

            //O_B_Fr_pts_annuel
            sortie_Batiment_B_XMLElement.Add(new XElement("O_B_Fr_pts_annuel", Math.Round(sortie_Batiment_B.O_B_Fr_pts_annuel, 1)));

            //O_B_Ecl_pts_annuel
            sortie_Batiment_B_XMLElement.Add(new XElement("O_B_Ecl_pts_annuel", Math.Round(sortie_Batiment_B.O_B_Ecl_pts_annuel, 1)));



            //Sorties Sous-Objets
            //-------------------

            //Sortie_Zone_B_Collection
            XElement Sortie_Zone_B_Collection = new XElement("Sortie_Zone_B_Collection");
            // Each zone is written by its own Service_Sortie_Zone_B instance, and that call nests
            // the zone's groups and their Baie entries. This loop therefore produces the deepest
            // part of the tree, and a null Data_Sortie_Zone_B_Collection throws here.
            foreach (RT_Data_Sortie_Zone_B sortie_Zone_B in sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
                Sortie_Zone_B_Collection.Add(new Service_Sortie_Zone_B().CreeXMLElementAPartirDe(sortie_Zone_B));
            // The zone collection is the last child of the building element, after every scalar
            // and monthly value.
            sortie_Batiment_B_XMLElement.Add(Sortie_Zone_B_Collection);

            //Return
            return sortie_Batiment_B_XMLElement;

        }

    }
}
