/*
 * Turns one RT_Data_Sortie_Groupe_C result object into a Sortie_Groupe_C XML element. The single
 * method first fills in a default name, then lets the Service_Sortie_Base overload populate the
 * element. It then appends the scalar outputs as rounded child elements in a fixed order. Finally
 * it appends ten monthly containers whose items are each serialized through
 * Service_Sortie_Mensuelle. The input object is changed when its name is empty, so callers see the
 * generated name afterwards.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Groupe_C : Service_Sortie_Base
    {
        /// <summary>
        /// Builds and returns the full element for one group; the child order in the output is
        /// exactly the order of the Add calls below.
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Groupe_C sortie_Groupe_C)
        {
            XElement xe = new XElement("Sortie_Groupe_C");
            // A null or empty name is replaced on the caller's object itself, e.g. Index 3 gives
            // "Groupe_3". This runs before the base overload, so that call already sees the
            // filled-in name.
            if (string.IsNullOrEmpty(sortie_Groupe_C.Name))
                sortie_Groupe_C.Name = "Groupe_" + sortie_Groupe_C.Index;
            // The base overload gets the fresh element, and its return value replaces xe, so every
            // child added below goes onto whatever element it returns.
            xe = CreeXMLElementAPartirDe(xe, sortie_Groupe_C);

            // Math.Round with no mode rounds halves to the even digit, and these totals keep one
            // decimal place, e.g. 12.34 is written 12.3. LINQ to XML writes numeric content in
            // invariant format, so the text always uses a dot as the decimal separator.
            xe.Add(new XElement("O_SREF", Math.Round(sortie_Groupe_C.O_SREF, 1)));
            xe.Add(new XElement("O_SHAB", Math.Round(sortie_Groupe_C.O_SHAB, 1)));
            xe.Add(new XElement("O_SU", Math.Round(sortie_Groupe_C.O_SU, 1)));
            xe.Add(new XElement("O_Cef_annuel", Math.Round(sortie_Groupe_C.O_Cef_annuel, 1)));
            xe.Add(new XElement("O_Cep_annuel", Math.Round(sortie_Groupe_C.O_Cep_annuel, 1)));
            xe.Add(new XElement("O_Cep_Max", Math.Round(sortie_Groupe_C.O_Cep_Max, 1)));
            xe.Add(new XElement("O_Cep_nr_Max", Math.Round(sortie_Groupe_C.O_Cep_nr_Max, 1)));
            // The Mc coefficients keep three decimal places instead of one, e.g. 1.23456 is
            // written 1.235.
            xe.Add(new XElement("O_Mcgeo", Math.Round(sortie_Groupe_C.O_Mcgeo, 3)));
            xe.Add(new XElement("O_Mccombles", Math.Round(sortie_Groupe_C.O_Mccombles, 3)));
            xe.Add(new XElement("O_Mcsurf_moy", Math.Round(sortie_Groupe_C.O_Mcsurf_moy, 3)));
            xe.Add(new XElement("O_Mcsurf_tot", Math.Round(sortie_Groupe_C.O_Mcsurf_tot, 3)));
            xe.Add(new XElement("O_Mccat", Math.Round(sortie_Groupe_C.O_Mccat, 3)));
            xe.Add(new XElement("O_Mchsp", Math.Round(sortie_Groupe_C.O_Mchsp, 3)));
            // The four BEPOS maxima go back to one decimal place.
            xe.Add(new XElement("O_BilanBEPOS_max_1", Math.Round(sortie_Groupe_C.O_BilanBEPOS_max_1, 1)));
            xe.Add(new XElement("O_BilanBEPOS_max_2", Math.Round(sortie_Groupe_C.O_BilanBEPOS_max_2, 1)));
            xe.Add(new XElement("O_BilanBEPOS_max_3", Math.Round(sortie_Groupe_C.O_BilanBEPOS_max_3, 1)));
            xe.Add(new XElement("O_BilanBEPOS_max_4", Math.Round(sortie_Groupe_C.O_BilanBEPOS_max_4, 1)));
            // These three keep two places; with round-half-to-even, a value held exactly as 0.125
            // is written 0.12, not 0.13.
            xe.Add(new XElement("O_McbilanBEPOS_1", Math.Round(sortie_Groupe_C.O_McbilanBEPOS_1, 2)));
            xe.Add(new XElement("O_McbilanBEPOS_2", Math.Round(sortie_Groupe_C.O_McbilanBEPOS_2, 2)));
            xe.Add(new XElement("O_McbilanBEPOS_3", Math.Round(sortie_Groupe_C.O_McbilanBEPOS_3, 2)));
            xe.Add(new XElement("O_ProdRef", Math.Round(sortie_Groupe_C.O_ProdRef, 1)));

            // Annual final energy per use (heating, cooling, hot water, lighting, fan and
            // distribution auxiliaries) comes next, still at one decimal place.
            xe.Add(new XElement("O_Cef_ch_annuel", Math.Round(sortie_Groupe_C.O_Cef_ch_annuel, 1)));
            xe.Add(new XElement("O_Cef_fr_annuel", Math.Round(sortie_Groupe_C.O_Cef_fr_annuel, 1)));
            xe.Add(new XElement("O_Cef_ecs_annuel", Math.Round(sortie_Groupe_C.O_Cef_ecs_annuel, 1)));
            xe.Add(new XElement("O_Cef_ecl_annuel", Math.Round(sortie_Groupe_C.O_Cef_ecl_annuel, 1)));
            xe.Add(new XElement("O_Cef_aux_ventilateur_annuel", Math.Round(sortie_Groupe_C.O_Cef_aux_ventilateur_annuel, 1)));
            xe.Add(new XElement("O_Cef_aux_distribution_annuel", Math.Round(sortie_Groupe_C.O_Cef_aux_distribution_annuel, 1)));

            // Per-use splits for each energy follow, but not every use exists for every energy:
            // fioul and bois have no fr element, and only elec has ecl and auxiliary elements. The
            // set of children therefore differs from one energy to another.
            xe.Add(new XElement("O_Cef_ch_gaz_annuel", Math.Round(sortie_Groupe_C.O_Cef_ch_gaz_annuel, 1)));
            xe.Add(new XElement("O_Cef_fr_gaz_annuel", Math.Round(sortie_Groupe_C.O_Cef_fr_gaz_annuel, 1)));
            xe.Add(new XElement("O_Cef_ecs_gaz_annuel", Math.Round(sortie_Groupe_C.O_Cef_ecs_gaz_annuel, 1)));

            xe.Add(new XElement("O_Cef_ch_fioul_annuel", Math.Round(sortie_Groupe_C.O_Cef_ch_fioul_annuel, 1)));
            xe.Add(new XElement("O_Cef_ecs_fioul_annuel", Math.Round(sortie_Groupe_C.O_Cef_ecs_fioul_annuel, 1)));

            xe.Add(new XElement("O_Cef_ch_bois_annuel", Math.Round(sortie_Groupe_C.O_Cef_ch_bois_annuel, 1)));
            xe.Add(new XElement("O_Cef_ecs_bois_annuel", Math.Round(sortie_Groupe_C.O_Cef_ecs_bois_annuel, 1)));

            xe.Add(new XElement("O_Cef_ch_reseau_annuel", Math.Round(sortie_Groupe_C.O_Cef_ch_reseau_annuel, 1)));
            xe.Add(new XElement("O_Cef_fr_reseau_annuel", Math.Round(sortie_Groupe_C.O_Cef_fr_reseau_annuel, 1)));
            xe.Add(new XElement("O_Cef_ecs_reseau_annuel", Math.Round(sortie_Groupe_C.O_Cef_ecs_reseau_annuel, 1)));

            xe.Add(new XElement("O_Cef_ch_elec_annuel", Math.Round(sortie_Groupe_C.O_Cef_ch_elec_annuel, 1)));
            xe.Add(new XElement("O_Cef_fr_elec_annuel", Math.Round(sortie_Groupe_C.O_Cef_fr_elec_annuel, 1)));
            xe.Add(new XElement("O_Cef_ecs_elec_annuel", Math.Round(sortie_Groupe_C.O_Cef_ecs_elec_annuel, 1)));
            xe.Add(new XElement("O_Cef_ecl_elec_annuel", Math.Round(sortie_Groupe_C.O_Cef_ecl_elec_annuel, 1)));
            xe.Add(new XElement("O_Cef_auxv_elec_annuel", Math.Round(sortie_Groupe_C.O_Cef_auxv_elec_annuel, 1)));
            xe.Add(new XElement("O_Cef_auxs_elec_annuel", Math.Round(sortie_Groupe_C.O_Cef_auxs_elec_annuel, 1)));

            
            // The per-energy annual totals are written as stored on the object; nothing here adds
            // up the per-use values above.
            xe.Add(new XElement("O_Cef_gaz_annuel", Math.Round(sortie_Groupe_C.O_Cef_gaz_annuel, 1)));
            xe.Add(new XElement("O_Cef_fioul_annuel", Math.Round(sortie_Groupe_C.O_Cef_fioul_annuel, 1))); 
            xe.Add(new XElement("O_Cef_bois_annuel", Math.Round(sortie_Groupe_C.O_Cef_bois_annuel, 1))); 
            xe.Add(new XElement("O_Cef_elec_annuel", Math.Round(sortie_Groupe_C.O_Cef_elec_annuel, 1)));
            xe.Add(new XElement("O_Cef_reseau_annuel", Math.Round(sortie_Groupe_C.O_Cef_reseau_annuel, 1)));


            // The annual B values are written in Ecs, Ch, Fr, Ecl order, unlike the Ch, Fr, Ecs,
            // Ecl order used by their monthly containers further down.
            xe.Add(new XElement("O_B_Ecs_annuel", Math.Round(sortie_Groupe_C.O_B_Ecs_annuel, 1)));
            xe.Add(new XElement("O_B_Ch_annuel", Math.Round(sortie_Groupe_C.O_B_Ch_annuel, 1)));
            xe.Add(new XElement("O_B_Fr_annuel", Math.Round(sortie_Groupe_C.O_B_Fr_annuel, 1)));
            xe.Add(new XElement("O_B_Ecl_annuel", Math.Round(sortie_Groupe_C.O_B_Ecl_annuel, 1)));

            // Each monthly list gets its own container element, added even when the list is empty.
            // A null list would make the foreach throw NullReferenceException before anything more
            // is appended.
            XElement xeCef_ch_mois = new XElement("O_Cef_ch_mois");
            foreach(RT_Data_Sortie_Mensuelle data in sortie_Groupe_C.O_Cef_ch_mois)
            {
                // A new Service_Sortie_Mensuelle is created for every item, and each returned
                // element becomes a child in list order.
                xeCef_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data));
            }
            xe.Add(xeCef_ch_mois);

            XElement xeCef_fr_mois = new XElement("O_Cef_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle data in sortie_Groupe_C.O_Cef_fr_mois)
            {
                xeCef_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data));
            }
            xe.Add(xeCef_fr_mois);

            XElement xeCef_ecs_mois = new XElement("O_Cef_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle data in sortie_Groupe_C.O_Cef_ecs_mois)
            {
                xeCef_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data));
            }
            xe.Add(xeCef_ecs_mois);

            XElement xeCef_ecl_mois = new XElement("O_Cef_ecl_mois");
            foreach (RT_Data_Sortie_Mensuelle data in sortie_Groupe_C.O_Cef_ecl_mois)
            {
                xeCef_ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data));
            }
            xe.Add(xeCef_ecl_mois);

            // The two auxiliary monthly lists use an xeO_ prefix on their local names, but they
            // are built the same way as the four above.
            XElement xeO_Cef_aux_ventilateur_mois = new XElement("O_Cef_aux_ventilateur_mois");
            foreach (RT_Data_Sortie_Mensuelle data in sortie_Groupe_C.O_Cef_aux_ventilateur_mois)
            {
                xeO_Cef_aux_ventilateur_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data));
            }
            xe.Add(xeO_Cef_aux_ventilateur_mois);

            XElement xeO_Cef_aux_distribution_mois = new XElement("O_Cef_aux_distribution_mois");
            foreach (RT_Data_Sortie_Mensuelle data in sortie_Groupe_C.O_Cef_aux_distribution_mois)
            {
                xeO_Cef_aux_distribution_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data));
            }
            xe.Add(xeO_Cef_aux_distribution_mois);

            // The monthly B containers repeat the same pattern as the Cef ones, one container per
            // use.
            XElement xeO_B_Ch_mois = new XElement("O_B_Ch_mois");
            foreach (RT_Data_Sortie_Mensuelle data in sortie_Groupe_C.O_B_Ch_mois)
            {
                xeO_B_Ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data));
            }
            xe.Add(xeO_B_Ch_mois);

            XElement xeO_B_Fr_mois = new XElement("O_B_Fr_mois");
            foreach (RT_Data_Sortie_Mensuelle data in sortie_Groupe_C.O_B_Fr_mois)
            {
                xeO_B_Fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data));
            }
            xe.Add(xeO_B_Fr_mois);

            XElement xeO_B_Ecs_mois = new XElement("O_B_Ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle data in sortie_Groupe_C.O_B_Ecs_mois)
            {
                xeO_B_Ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data));
            }
            xe.Add(xeO_B_Ecs_mois);

            XElement xeO_B_Ecl_mois = new XElement("O_B_Ecl_mois");
            foreach (RT_Data_Sortie_Mensuelle data in sortie_Groupe_C.O_B_Ecl_mois)
            {
                xeO_B_Ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data));
            }
            xe.Add(xeO_B_Ecl_mois);


            // The element built by the base overload is returned with every scalar and monthly
            // child appended.
            return xe;
        }
    }
}
