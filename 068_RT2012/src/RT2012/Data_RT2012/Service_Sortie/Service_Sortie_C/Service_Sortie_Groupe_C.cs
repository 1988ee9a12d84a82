/*
 * Serializes one group result object into a "Sortie_Groupe_C" XML element. It first defaults the
 * group's name, then lets the base class fill the element. It then appends a long run of scalar
 * results, each rounded to one, two or three decimals, and seven monthly series whose items are
 * each converted by Service_Sortie_Mensuelle. Children appear in the order of the Add calls, so
 * the order of the XML follows the order of the code. When the name is empty the method writes a
 * new name back into its argument, so the caller's object is changed as a side effect.
 */
using System;
using System.Xml.Linq;

using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_Periodique;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_C
{
    /// <summary>
    /// Converts group-level results to XML. It has no fields, so a single instance can be reused
    /// for any number of groups.
    /// </summary>
    class Service_Sortie_Groupe_C : Data_RT2012.Service_Sortie.Service_Sortie_Base
    {
        /// <summary>
        /// Builds a new element on each call and returns it; nothing is cached between calls. A
        /// null argument fails on the first property access.
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Groupe_C sortie_Groupe_C)
        {
            XElement structure_sortie = new XElement("Sortie_Groupe_C");

            // A null or empty Name is replaced in place, e.g. Index 3 gives "Groupe_3". A name
            // made only of spaces is not empty and is kept as it is. This runs before the base
            // call, so the base already sees the filled name.
            if (string.IsNullOrEmpty(sortie_Groupe_C.Name)) sortie_Groupe_C.Name = "Groupe_" + sortie_Groupe_C.Index.ToString();

            // The base overload gets the root and the data object, and its return value replaces
            // structure_sortie. Every later Add therefore goes onto the element it returns, not
            // necessarily the one built above.
            structure_sortie = CreeXMLElementAPartirDe(structure_sortie, sortie_Groupe_C);
                                       
            // Surface values are rounded to one decimal, e.g. 152.37 becomes 152.4. Math.Round
            // without a MidpointRounding argument rounds exact halves to the even digit.
            structure_sortie.Add(new XElement("O_Shon_RT", Math.Round(sortie_Groupe_C.O_Shon_RT, 1)));
            structure_sortie.Add(new XElement("O_SHAB", Math.Round(sortie_Groupe_C.O_SHAB, 1)));
            structure_sortie.Add(new XElement("O_SURT", Math.Round(sortie_Groupe_C.O_SURT, 1)));

            // Annual consumption totals and their cap use one decimal, but the three coefficients
            // after O_Mctype keep three, e.g. 1.23456 becomes 1.235. Changing a precision here
            // changes the written value and any comparison made against it downstream.
            structure_sortie.Add(new XElement("O_Cef_annuel", Math.Round(sortie_Groupe_C.O_Cef_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_annuel", Math.Round(sortie_Groupe_C.O_Cep_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_Max", Math.Round(sortie_Groupe_C.O_Cep_Max, 1)));
            structure_sortie.Add(new XElement("O_Mctype", Math.Round(sortie_Groupe_C.O_Mctype, 1)));
            structure_sortie.Add(new XElement("O_Mcgeo", Math.Round(sortie_Groupe_C.O_Mcgeo, 3)));
            structure_sortie.Add(new XElement("O_Mcalt", Math.Round(sortie_Groupe_C.O_Mcalt, 3)));
            structure_sortie.Add(new XElement("O_Mcsurf", Math.Round(sortie_Groupe_C.O_Mcsurf, 3)));
            structure_sortie.Add(new XElement("O_Mcges", Math.Round(sortie_Groupe_C.O_Mcges, 1)));

            // The four BEPOS maxima are written at one decimal, one element per index 1 to 4.
            structure_sortie.Add(new XElement("O_BilanBEPOS_max_1", Math.Round(sortie_Groupe_C.O_BilanBEPOS_max_1, 1)));
            structure_sortie.Add(new XElement("O_BilanBEPOS_max_2", Math.Round(sortie_Groupe_C.O_BilanBEPOS_max_2, 1)));
            structure_sortie.Add(new XElement("O_BilanBEPOS_max_3", Math.Round(sortie_Groupe_C.O_BilanBEPOS_max_3, 1)));
            structure_sortie.Add(new XElement("O_BilanBEPOS_max_4", Math.Round(sortie_Groupe_C.O_BilanBEPOS_max_4, 1)));

            // These three coefficients keep two decimals. Under the default round-half-to-even,
            // 0.125 becomes 0.12 rather than 0.13.
            structure_sortie.Add(new XElement("O_McbilanBEPOS_1", Math.Round(sortie_Groupe_C.O_McbilanBEPOS_1, 2)));
            structure_sortie.Add(new XElement("O_McbilanBEPOS_2", Math.Round(sortie_Groupe_C.O_McbilanBEPOS_2, 2)));
            structure_sortie.Add(new XElement("O_McbilanBEPOS_3", Math.Round(sortie_Groupe_C.O_McbilanBEPOS_3, 2)));

            // The element is spelled "O_ProdRef" with a capital R while the property is O_Prodref.
            // Anything reading this XML by name must use the element spelling.
            structure_sortie.Add(new XElement("O_ProdRef", Math.Round(sortie_Groupe_C.O_Prodref, 1)));

            // Final-energy breakdown by use, all at one decimal: heating, cooling, hot water,
            // lighting, then the two auxiliary consumptions.
            structure_sortie.Add(new XElement("O_Cef_ch_annuel", Math.Round(sortie_Groupe_C.O_Cef_ch_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cef_fr_annuel", Math.Round(sortie_Groupe_C.O_Cef_fr_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cef_ecs_annuel", Math.Round(sortie_Groupe_C.O_Cef_ecs_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cef_ecl_annuel", Math.Round(sortie_Groupe_C.O_Cef_ecl_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cef_aux_ventilateur_annuel", Math.Round(sortie_Groupe_C.O_Cef_aux_ventilateur_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cef_aux_distribution_annuel", Math.Round(sortie_Groupe_C.O_Cef_aux_distribution_annuel, 1)));

            // The same six-use breakdown as above, in primary energy, in the same order.
            structure_sortie.Add(new XElement("O_Cep_ch_annuel", Math.Round(sortie_Groupe_C.O_Cep_ch_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_fr_annuel", Math.Round(sortie_Groupe_C.O_Cep_fr_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_ecs_annuel", Math.Round(sortie_Groupe_C.O_Cep_ecs_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_ecl_annuel", Math.Round(sortie_Groupe_C.O_Cep_ecl_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_aux_ventilateur_annuel", Math.Round(sortie_Groupe_C.O_Cep_aux_ventilateur_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_aux_distribution_annuel", Math.Round(sortie_Groupe_C.O_Cep_aux_distribution_annuel, 1)));

            // Primary energy per carrier. For gas, heating oil, coal and wood, each group lists
            // heating, cooling and hot water first and the carrier total last.
            structure_sortie.Add(new XElement("O_Cep_ch_gaz_annuel", Math.Round(sortie_Groupe_C.O_Cep_ch_gaz_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_fr_gaz_annuel", Math.Round(sortie_Groupe_C.O_Cep_fr_gaz_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_ecs_gaz_annuel", Math.Round(sortie_Groupe_C.O_Cep_ecs_gaz_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_gaz_annuel", Math.Round(sortie_Groupe_C.O_Cep_gaz_annuel, 1)));

            structure_sortie.Add(new XElement("O_Cep_ch_fioul_annuel", Math.Round(sortie_Groupe_C.O_Cep_ch_fioul_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_fr_fioul_annuel", Math.Round(sortie_Groupe_C.O_Cep_fr_fioul_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_ecs_fioul_annuel", Math.Round(sortie_Groupe_C.O_Cep_ecs_fioul_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_fioul_annuel", Math.Round(sortie_Groupe_C.O_Cep_fioul_annuel, 1)));

            structure_sortie.Add(new XElement("O_Cep_ch_charbon_annuel", Math.Round(sortie_Groupe_C.O_Cep_ch_charbon_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_fr_charbon_annuel", Math.Round(sortie_Groupe_C.O_Cep_fr_charbon_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_ecs_charbon_annuel", Math.Round(sortie_Groupe_C.O_Cep_ecs_charbon_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_charbon_annuel", Math.Round(sortie_Groupe_C.O_Cep_charbon_annuel, 1)));

            structure_sortie.Add(new XElement("O_Cep_ch_bois_annuel", Math.Round(sortie_Groupe_C.O_Cep_ch_bois_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_fr_bois_annuel", Math.Round(sortie_Groupe_C.O_Cep_fr_bois_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_ecs_bois_annuel", Math.Round(sortie_Groupe_C.O_Cep_ecs_bois_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_bois_annuel", Math.Round(sortie_Groupe_C.O_Cep_bois_annuel, 1)));

            // The electricity group also carries lighting and the two auxiliaries before its
            // total, so it has seven entries instead of four.
            structure_sortie.Add(new XElement("O_Cep_ch_elec_annuel", Math.Round(sortie_Groupe_C.O_Cep_ch_elec_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_fr_elec_annuel", Math.Round(sortie_Groupe_C.O_Cep_fr_elec_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_ecs_elec_annuel", Math.Round(sortie_Groupe_C.O_Cep_ecs_elec_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_ecl_elec_annuel", Math.Round(sortie_Groupe_C.O_Cep_ecl_elec_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_auxv_elec_annuel", Math.Round(sortie_Groupe_C.O_Cep_auxv_elec_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_auxs_elec_annuel", Math.Round(sortie_Groupe_C.O_Cep_auxs_elec_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_elec_annuel", Math.Round(sortie_Groupe_C.O_Cep_elec_annuel, 1)));

            // District-heating primary energy follows the same four-entry pattern as the fuel
            // carriers.
            structure_sortie.Add(new XElement("O_Cep_ch_reseau_chaleur_annuel", Math.Round(sortie_Groupe_C.O_Cep_ch_reseau_chaleur_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_fr_reseau_chaleur_annuel", Math.Round(sortie_Groupe_C.O_Cep_fr_reseau_chaleur_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_ecs_reseau_chaleur_annuel", Math.Round(sortie_Groupe_C.O_Cep_ecs_reseau_chaleur_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cep_reseau_chaleur_annuel", Math.Round(sortie_Groupe_C.O_Cep_reseau_chaleur_annuel, 1)));

            // Final-energy totals per carrier, one per carrier named in the primary-energy groups
            // above.
            structure_sortie.Add(new XElement("O_Cef_gaz_annuel", Math.Round(sortie_Groupe_C.O_Cef_gaz_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cef_fioul_annuel", Math.Round(sortie_Groupe_C.O_Cef_fioul_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cef_charbon_annuel", Math.Round(sortie_Groupe_C.O_Cef_charbon_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cef_bois_annuel", Math.Round(sortie_Groupe_C.O_Cef_bois_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cef_elec_annuel", Math.Round(sortie_Groupe_C.O_Cef_elec_annuel, 1)));
            structure_sortie.Add(new XElement("O_Cef_reseau_chaleur_annuel", Math.Round(sortie_Groupe_C.O_Cef_reseau_chaleur_annuel, 1)));

            // The annual hot-water figure closes the scalar section at one decimal.
            structure_sortie.Add(new XElement("O_B_Ecs_annuel", Math.Round(sortie_Groupe_C.O_B_Ecs_annuel, 1)));
            
            // Each monthly series is wrapped in its own container element, and a new
            // Service_Sortie_Mensuelle is created for every item. An empty list still writes an
            // empty container, so the element is always present. A null list throws when foreach
            // starts.
            XElement structure_sortie_O_Cep_ch_mois = new XElement("O_Cep_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle sortie_O_Cep_ch_mois in sortie_Groupe_C.O_Cep_ch_mois)
                structure_sortie_O_Cep_ch_mois.Add(new Data_RT2012.Service_Sortie.Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(sortie_O_Cep_ch_mois));
            structure_sortie.Add(structure_sortie_O_Cep_ch_mois);
            
            // The cooling series uses the same wrap-and-convert pattern. Items keep the order in
            // which the list enumerates them.
            XElement structure_sortie_O_Cep_fr_mois = new XElement("O_Cep_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle sortie_O_Cep_fr_mois in sortie_Groupe_C.O_Cep_fr_mois)
                structure_sortie_O_Cep_fr_mois.Add(new Data_RT2012.Service_Sortie.Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(sortie_O_Cep_fr_mois));
            structure_sortie.Add(structure_sortie_O_Cep_fr_mois);

            XElement structure_sortie_O_Cep_ecs_mois = new XElement("O_Cep_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle sortie_O_Cep_ecs_mois in sortie_Groupe_C.O_Cep_ecs_mois)
                structure_sortie_O_Cep_ecs_mois.Add(new Data_RT2012.Service_Sortie.Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(sortie_O_Cep_ecs_mois));
            structure_sortie.Add(structure_sortie_O_Cep_ecs_mois);

            XElement structure_sortie_O_Cep_ecl_mois = new XElement("O_Cep_ecl_mois");
            foreach (RT_Data_Sortie_Mensuelle sortie_O_Cep_ecl_mois in sortie_Groupe_C.O_Cep_ecl_mois)
                structure_sortie_O_Cep_ecl_mois.Add(new Data_RT2012.Service_Sortie.Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(sortie_O_Cep_ecl_mois));
            structure_sortie.Add(structure_sortie_O_Cep_ecl_mois);

            // The two auxiliary series are written as separate containers, matching the split of
            // the annual auxiliary values above.
            XElement structure_sortie_O_Cep_aux_ventilateur_mois = new XElement("O_Cep_aux_ventilateur_mois");
            foreach (RT_Data_Sortie_Mensuelle sortie_O_Cep_aux_ventilateur_mois in sortie_Groupe_C.O_Cep_aux_ventilateur_mois)
                structure_sortie_O_Cep_aux_ventilateur_mois.Add(new Data_RT2012.Service_Sortie.Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(sortie_O_Cep_aux_ventilateur_mois));
            structure_sortie.Add(structure_sortie_O_Cep_aux_ventilateur_mois);

            XElement structure_sortie_O_Cep_aux_distribution_mois = new XElement("O_Cep_aux_distribution_mois");
            foreach (RT_Data_Sortie_Mensuelle sortie_O_Cep_aux_distribution_mois in sortie_Groupe_C.O_Cep_aux_distribution_mois)
                structure_sortie_O_Cep_aux_distribution_mois.Add(new Data_RT2012.Service_Sortie.Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(sortie_O_Cep_aux_distribution_mois));
            structure_sortie.Add(structure_sortie_O_Cep_aux_distribution_mois);

            // The hot-water series is the last child appended, after every scalar element and the
            // six primary-energy series.
            XElement structure_sortie_O_B_Ecs_mois = new XElement("O_B_Ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle sortie_O_B_Ecs_mois in sortie_Groupe_C.O_B_Ecs_mois)
                structure_sortie_O_B_Ecs_mois.Add(new Data_RT2012.Service_Sortie.Service_Sortie_Periodique.Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(sortie_O_B_Ecs_mois));
            structure_sortie.Add(structure_sortie_O_B_Ecs_mois);
            
            // The caller receives the element the base overload returned, now holding all appended
            // children.
            return structure_sortie;
        }
    }
}
