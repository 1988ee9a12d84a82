/*
 * Writes one zone result as a Sortie_Zone_B element. Service_Sortie_Batiment_B calls it for each
 * zone, and it calls Service_Sortie_Groupe_B for each group, so a zone element carries its groups
 * and their Baie entries. An empty Name is first replaced on the source object by "Zone_" plus
 * Index, and then the base overload starts the element. The method appends surfaces, Usage as its
 * integer value, monthly and annual needs, envelope areas followed by their _Surf counterparts,
 * the H_ coefficients as fixed two-decimal strings, and last the group collection. Two number
 * styles coexist: 3.0 rounded by Math.Round is written "3", while an H_ value of 3.0 becomes
 * "3.00".
 */
using RT2012.Sortie.RT_Data_Sortie_B;
using System;
using System.Globalization;
using System.Xml.Linq;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_B
{
    /// <summary>
    /// Classe de service dédiée aux sorties xml de la classe RT_Data_Sortie_Zone_B
    /// </summary>
    class Service_Sortie_Zone_B : Service_Sortie_Base
    {

        /// <summary>
        /// Crée un XMLElement à partir de l'objet RT_Data_Sortie_Zone_B.
        /// </summary>
        /// <param name="sortie_Zone_B">L'objet RT_Data_Sortie_Zone_B source.</param>
        /// <returns>Le XMLElement.</returns>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Zone_B sortie_Zone_B)
        {
            //Définition Element
            XElement result;

            //Name
            if (string.IsNullOrEmpty(sortie_Zone_B.Name))
                sortie_Zone_B.Name = "Zone_" + sortie_Zone_B.Index.ToString();

            //Appel à la méthode mère    
            result = new XElement("Sortie_Zone_B");
            // The local now holds whatever element the base overload returns, and every later
            // child is added to it. The default name set above guarantees the object passed in has
            // a non-empty Name.
            result = CreeXMLElementAPartirDe(result, sortie_Zone_B);

            //O_Shon_RT
            result.Add(new XElement("O_Shon_RT", Math.Round(sortie_Zone_B.O_Shon_RT, 1)));

            //O_SHAB
            result.Add(new XElement("O_SHAB", Math.Round(sortie_Zone_B.O_SHAB, 1)));

            //O_SURT
            result.Add(new XElement("O_SURT", Math.Round(sortie_Zone_B.O_SURT, 1)));

            //Usage
            result.Add(new XElement("Usage", (int)sortie_Zone_B.Usage));

            //O_Bbio_Max
            result.Add(new XElement("O_Bbio_Max", Math.Round(sortie_Zone_B.O_Bbio_Max, 1)));

            //O_B_Ch_mois
            XElement O_B_Ch_mois = new XElement("O_B_Ch_mois");
            // Each monthly heating entry becomes one child built by its own
            // Service_Sortie_Mensuelle. A null list throws in the foreach, while an empty list
            // still produces the O_B_Ch_mois wrapper with no children.
            foreach (RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Zone_B.O_B_Ch_mois)
                O_B_Ch_mois.Add(new Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            // The heating wrapper comes right after O_Bbio_Max, and the order of siblings follows
            // only the order of these Add calls.
            result.Add(O_B_Ch_mois);

            //O_B_Fr_mois
            XElement O_B_Fr_mois = new XElement("O_B_Fr_mois");
            // The cooling series is built in the same way as the heating series and is kept as an
            // empty wrapper when it has no entries.
            foreach (RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Zone_B.O_B_Fr_mois)
                O_B_Fr_mois.Add(new Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            // The cooling wrapper is appended before the lighting one, so readers of the XML find
            // the three monthly needs together before the annual totals.
            result.Add(O_B_Fr_mois);

            //O_B_Ecl_mois
            XElement O_B_Ecl_mois = new XElement("O_B_Ecl_mois");
            // The lighting entries go through the same per-entry service. The rounded annual
            // values written after this loop use Math.Round's default midpoint-to-even rule, so
            // for example Q4PaSurf 0.125 at two decimals is written 0.12.
            foreach (RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Zone_B.O_B_Ecl_mois)
                O_B_Ecl_mois.Add(new Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            // The Hg_es_hiver and H_ values further down go through string.Format with the invariant
            // culture. Each always shows two decimals, so 0.5 becomes "0.50", and
            // the decimal mark is a point. The trailing 1 argument is not referenced by
            // the format string and has no effect.
            result.Add(O_B_Ecl_mois);

            //O_B_Ch_annuel
            result.Add(new XElement("O_B_Ch_annuel", Math.Round(sortie_Zone_B.O_B_Ch_annuel, 1)));

            //O_B_Fr_annuel
            result.Add(new XElement("O_B_Fr_annuel", Math.Round(sortie_Zone_B.O_B_Fr_annuel, 1)));

            //O_B_Ecl_annuel
            result.Add(new XElement("O_B_Ecl_annuel", Math.Round(sortie_Zone_B.O_B_Ecl_annuel, 1)));

            //O_Bbio_pts_mois
            XElement O_Bbio_pts_mois = new XElement("O_Bbio_pts_mois");
            // The monthly Bbio points are written after the three annual needs and before
            // O_Bbio_pts_annuel, with one child per entry.
            foreach (RT2012.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle s_mensuelle in sortie_Zone_B.O_Bbio_pts_mois)
                O_Bbio_pts_mois.Add(new Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(s_mensuelle));
            // After this wrapper come the CE1, CE2 and Clim surfaces, the Q4Pa values at two
            // decimals, and then the envelope areas.
            result.Add(O_Bbio_pts_mois);

            //O_Bbio_pts_annuel
            result.Add(new XElement("O_Bbio_pts_annuel", Math.Round(sortie_Zone_B.O_Bbio_pts_annuel, 1)));

            //S_CE1
            result.Add(new XElement("S_CE1", Math.Round(sortie_Zone_B.S_CE1, 1)));

            //S_CE2
            result.Add(new XElement("S_CE2", Math.Round(sortie_Zone_B.S_CE2, 1)));

            //S_Clim
            result.Add(new XElement("S_Clim", Math.Round(sortie_Zone_B.S_Clim, 1)));

            //Q4PaSurf
            result.Add(new XElement("Q4PaSurf", Math.Round(sortie_Zone_B.Q4PaSurf, 2)));

            //Q4Pa_SHONRT
            result.Add(new XElement("Q4Pa_SHONRT", Math.Round(sortie_Zone_B.Q4Pa_SHONRT, 2)));

            //A_opv
            result.Add(new XElement("A_opv", Math.Round(sortie_Zone_B.A_opv, 1)));

            //A_ophh
            result.Add(new XElement("A_ophh", Math.Round(sortie_Zone_B.A_ophh, 1)));

            //A_ophb
            result.Add(new XElement("A_ophb", Math.Round(sortie_Zone_B.A_ophb, 1)));

            //A_baies
            result.Add(new XElement("A_baies", Math.Round(sortie_Zone_B.A_baies, 1)));

            //Part_baies_sud
            result.Add(new XElement("Part_baies_sud", Math.Round(sortie_Zone_B.Part_baies_sud, 2)));

            //Part_baies_nord
            result.Add(new XElement("Part_baies_nord", Math.Round(sortie_Zone_B.Part_baies_nord, 2)));

            //Part_baies_ouest
            result.Add(new XElement("Part_baies_ouest", Math.Round(sortie_Zone_B.Part_baies_ouest, 2)));

            //Part_baies_est
            result.Add(new XElement("Part_baies_est", Math.Round(sortie_Zone_B.Part_baies_est, 2)));

            //Part_baies_horiz
            result.Add(new XElement("Part_baies_horiz", Math.Round(sortie_Zone_B.Part_baies_horiz, 2)));

            //A_T
            result.Add(new XElement("A_T", Math.Round(sortie_Zone_B.A_T, 1)));

            //A_T_perm
            result.Add(new XElement("A_T_perm", Math.Round(sortie_Zone_B.A_T_perm, 1)));

            //L_PT
            result.Add(new XElement("L_PT", Math.Round(sortie_Zone_B.L_PT, 1)));

            //A_opv_Surf
            result.Add(new XElement("A_opv_Surf", Math.Round(sortie_Zone_B.A_opv_Surf, 1)));

            //A_ophh_Surf
            result.Add(new XElement("A_ophh_Surf", Math.Round(sortie_Zone_B.A_ophh_Surf, 1)));

            //A_ophb_Surf
            result.Add(new XElement("A_ophb_Surf", Math.Round(sortie_Zone_B.A_ophb_Surf, 1)));

            //A_baies_Surf
            result.Add(new XElement("A_baies_Surf", Math.Round(sortie_Zone_B.A_baies_Surf, 1)));

            //A_T_Surf
            result.Add(new XElement("A_T_Surf", Math.Round(sortie_Zone_B.A_T_Surf, 1)));

            //A_T_perm_Surf
            result.Add(new XElement("A_T_perm_Surf", Math.Round(sortie_Zone_B.A_T_perm_Surf, 1)));

            //L_PT_Surf
            result.Add(new XElement("L_PT_Surf", Math.Round(sortie_Zone_B.L_PT_Surf, 1)));

            //Hg_es_hiver
            result.Add(new XElement("Hg_es_hiver", string.Format(CultureInfo.InvariantCulture, "{0:0.00}", sortie_Zone_B.Hg_es_hiver,1)));

            //H_Th_op
            result.Add(new XElement("H_Th_op", string.Format(CultureInfo.InvariantCulture, "{0:0.00}", sortie_Zone_B.H_Th_op,1)));

            //H_Th_opv
            result.Add(new XElement("H_Th_opv", string.Format(CultureInfo.InvariantCulture, "{0:0.00}", sortie_Zone_B.H_Th_opv, 1)));

            //H_Th_ophh
            result.Add(new XElement("H_Th_ophh", string.Format(CultureInfo.InvariantCulture, "{0:0.00}", sortie_Zone_B.H_Th_ophh, 1)));

            //H_Th_ophb
            result.Add(new XElement("H_Th_ophb", string.Format(CultureInfo.InvariantCulture, "{0:0.00}", sortie_Zone_B.H_Th_ophb, 1)));

            //H_Th_PT
            result.Add(new XElement("H_Th_PT", string.Format(CultureInfo.InvariantCulture, "{0:0.00}", sortie_Zone_B.H_Th_PT, 1)));

            //H_Vent_Hiver
            result.Add(new XElement("H_Vent_Hiver", string.Format(CultureInfo.InvariantCulture, "{0:0.00}", sortie_Zone_B.H_Vent_Hiver, 1)));

            //H_V_Def_Hiver
            result.Add(new XElement("H_V_Def_Hiver", string.Format(CultureInfo.InvariantCulture, "{0:0.00}", sortie_Zone_B.H_V_Def_Hiver, 1)));

            //Sorties Sous-Objets
            //-------------------

            //Sortie_Groupe_B_Collection
            XElement Sortie_Groupe_B_Collection = new XElement("Sortie_Groupe_B_Collection");
            // Each group is written by a new Service_Sortie_Groupe_B, which also writes that
            // group's Baie entries and may set default "Groupe_" and "Baie_" names on the source
            // objects. A null Data_Sortie_Groupe_B_Collection throws here.
            foreach (RT_Data_Sortie_Groupe_B sortie_Groupe_B in sortie_Zone_B.Data_Sortie_Groupe_B_Collection)
                Sortie_Groupe_B_Collection.Add(new Service_Sortie_Groupe_B().CreeXMLElementAPartirDe(sortie_Groupe_B));
            // The group collection is the last child of the zone element, placed after all H_
            // coefficients.
            result.Add(Sortie_Groupe_B_Collection);

            //Return
            return result;
        }



    }
}
