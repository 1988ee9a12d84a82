/*
 * Turns one building's computed results into an XML element named Sortie_Batiment_C. It first
 * names the building if needed and writes its identifiers through the inherited base overload. It
 * then adds a long run of scalar results, each rounded to one decimal, followed by a nested list
 * of electricity producers, twelve month-by-month series and finally the child zones. Monthly
 * entries and zones are built by Service_Sortie_Mensuelle and Service_Sortie_Zone_C, so this class
 * only decides element names and their order. Child order in the output follows the order of the
 * Add calls. The method also writes a default name back into the input object, so calling it
 * changes its argument.
 */
using System;
using System.Xml.Linq;
using RT2012.Data_RT2012.Sortie.Data_RT_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Periodique;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_C
{
    /// <summary>
    /// Declares no fields, so an instance carries no state between calls and each call builds a
    /// fresh element tree from its argument alone.
    /// </summary>
    class Service_Sortie_Batiment_C : Service_Sortie_Base
    {
        /// <summary>
        /// Sauvegarde les données fonctionnelles publiques de Entite_C en XML
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Batiment_C sortie_Batiment_C)
        {
            // Before anything else is written, an empty or null Name is replaced in the input
            // object itself, e.g. Index 3 gives "Batiment_3", and the caller sees that new name
            // afterwards. The bare root is then passed to the base overload, whose return value
            // replaces this reference, so every later Add goes to whatever element that overload
            // returns.
            XElement element_Data_Sortie_Batiment_C = new XElement("Sortie_Batiment_C");
            
            // Cas d'un nom vide : Batiment_index
            if (String.IsNullOrEmpty(sortie_Batiment_C.Name)) sortie_Batiment_C.Name = "Batiment_" + sortie_Batiment_C.Index;

            // Idenficiants : nom, index...
            element_Data_Sortie_Batiment_C = CreeXMLElementAPartirDe(element_Data_Sortie_Batiment_C, sortie_Batiment_C);

            // Attributs
            // Surface
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Shon_RT", Math.Round(sortie_Batiment_C.O_Shon_RT, 1)));

            // Energies primaire
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_annuel", Math.Round(sortie_Batiment_C.O_Cef_annuel, 1)));
            // Every Math.Round(x, 1) here uses the default midpoint rule, round-half-to-even, so
            // 12.25 is written as 12.2 and 12.75 as 12.8. Anyone reading the XML back gets the
            // rounded figure, not the computed one.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_spe_annuel", Math.Round(sortie_Batiment_C.O_Cef_spe_annuel, 1)));
            // The maximum values are read from the object like the computed ones; this method only
            // writes them side by side and compares nothing.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_Max", Math.Round(sortie_Batiment_C.O_Cep_Max, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_annuel", Math.Round(sortie_Batiment_C.O_Cep_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_spe_annuel", Math.Round(sortie_Batiment_C.O_Cep_spe_annuel, 1)));
            // The specific maximum comes after the specific annual value, so each Cep figure sits
            // in the output next to its own limit.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_Max_spe", Math.Round(sortie_Batiment_C.O_Cep_Max_spe, 1)));
            // Emission CO2
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Bilan_BEPOS_annuel_niv_1_2", Math.Round(sortie_Batiment_C.O_Bilan_BEPOS_annuel_niv_1_2, 1)));
            // The level 1-2 maxima follow the level 1-2 balance. Likewise the level 3-4 balance on
            // the next line group is followed by its own maxima 3 and 4.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_BilanBEPOS_max_1", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_1, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_BilanBEPOS_max_2", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_2, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Bilan_BEPOS_annuel_niv_3_4", Math.Round(sortie_Batiment_C.O_Bilan_BEPOS_annuel_niv_3_4, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_BilanBEPOS_max_3", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_3, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_BilanBEPOS_max_4", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_4, 1)));
            // Emission CO2 : les seuils RT sont réglés en fonction de Aepenr et RER, non connus des utilisateurs
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Aepenr", Math.Round(sortie_Batiment_C.O_Aepenr, 1)));
            // Aepenr and RER are stored rounded to one decimal like everything else, so a
            // threshold recomputed later from the XML works from the rounded inputs.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_RER", Math.Round(sortie_Batiment_C.O_RER, 1)));
            // This is the one value in the scalar block that is not rounded: it is cast to int, so
            // the element holds a number rather than a symbolic name, and any reader has to map
            // that number back itself.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Type_Reseau", (int)sortie_Batiment_C.O_Type_Reseau));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_RatENR_rdch", Math.Round(sortie_Batiment_C.O_RatENR_rdch, 1)));
            // The two RatENR ratios also go through the one-decimal rounding, so any finer
            // precision in the computed ratio is lost in the output.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_RatENR_rdfr", Math.Round(sortie_Batiment_C.O_RatENR_rdfr, 1)));

            // Consommations par usage
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_ch_annuel, 1)));
            // Final energy per usage is written in a fixed order (heating, cooling, hot water,
            // lighting, the two auxiliaries, the two mobile or fixed usages, then AUE), and the
            // primary-energy list starting below repeats most of that order.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_ecs_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_ecl_annuel", Math.Round(sortie_Batiment_C.O_Cef_ecl_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_aux_ventilateur_annuel", Math.Round(sortie_Batiment_C.O_Cef_aux_ventilateur_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_aux_distribution_annuel", Math.Round(sortie_Batiment_C.O_Cef_aux_distribution_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_us_mob_annuel", Math.Round(sortie_Batiment_C.O_Cef_us_mob_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_us_immob_annuel", Math.Round(sortie_Batiment_C.O_Cef_us_immob_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_AUE_annuel", Math.Round(sortie_Batiment_C.O_Cef_AUE_annuel, 1)));
            // The PV production, grid draw, project PV and total PV figures come right after the
            // usages, all as annual final-energy values read directly from the object.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_ef_Pro_PV_annuel", Math.Round(sortie_Batiment_C.O_ef_Pro_PV_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_E_ef_prelec_annuel", Math.Round(sortie_Batiment_C.O_E_ef_prelec_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_ef_Pro_PV_projet_annuel", Math.Round(sortie_Batiment_C.O_ef_Pro_PV_projet_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_ef_PV_tot_annuel", Math.Round(sortie_Batiment_C.O_ef_PV_tot_annuel, 1)));

            // Primary-energy counterparts of the per-usage list. There is no AUE entry here, and
            // only two of the four PV and grid figures above have a primary-energy version.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ch_annuel", Math.Round(sortie_Batiment_C.O_Cep_ch_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_fr_annuel", Math.Round(sortie_Batiment_C.O_Cep_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cep_ecs_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ecl_annuel", Math.Round(sortie_Batiment_C.O_Cep_ecl_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_aux_ventilateur_annuel", Math.Round(sortie_Batiment_C.O_Cep_aux_ventilateur_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_aux_distribution_annuel", Math.Round(sortie_Batiment_C.O_Cep_aux_distribution_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_us_mob_annuel", Math.Round(sortie_Batiment_C.O_Cep_us_mob_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_us_immob_annuel", Math.Round(sortie_Batiment_C.O_Cep_us_immob_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_ep_Pro_PV_annuel", Math.Round(sortie_Batiment_C.O_ep_Pro_PV_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_E_ep_prelec_annuel", Math.Round(sortie_Batiment_C.O_E_ep_prelec_annuel, 1)));
            

            // For gas, fuel oil, coal, wood and the heat network, each carrier gets heating,
            // cooling and hot-water parts followed by its own total. Totals are read, not summed,
            // and every value is rounded separately, so written parts need not add up: parts 1.25
            // and 1.25 are written 1.2 and 1.2, beside a total of 2.5 written as 2.5.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ch_gaz_annuel", Math.Round(sortie_Batiment_C.O_Cep_ch_gaz_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_fr_gaz_annuel", Math.Round(sortie_Batiment_C.O_Cep_fr_gaz_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ecs_gaz_annuel", Math.Round(sortie_Batiment_C.O_Cep_ecs_gaz_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_gaz_annuel", Math.Round(sortie_Batiment_C.O_Cep_gaz_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ch_fioul_annuel", Math.Round(sortie_Batiment_C.O_Cep_ch_fioul_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_fr_fioul_annuel", Math.Round(sortie_Batiment_C.O_Cep_fr_fioul_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ecs_fioul_annuel", Math.Round(sortie_Batiment_C.O_Cep_ecs_fioul_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_fioul_annuel", Math.Round(sortie_Batiment_C.O_Cep_fioul_annuel, 1)));

            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ch_charbon_annuel", Math.Round(sortie_Batiment_C.O_Cep_ch_charbon_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_fr_charbon_annuel", Math.Round(sortie_Batiment_C.O_Cep_fr_charbon_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ecs_charbon_annuel", Math.Round(sortie_Batiment_C.O_Cep_ecs_charbon_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_charbon_annuel", Math.Round(sortie_Batiment_C.O_Cep_charbon_annuel, 1)));

            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ch_bois_annuel", Math.Round(sortie_Batiment_C.O_Cep_ch_bois_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_fr_bois_annuel", Math.Round(sortie_Batiment_C.O_Cep_fr_bois_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ecs_bois_annuel", Math.Round(sortie_Batiment_C.O_Cep_ecs_bois_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_bois_annuel", Math.Round(sortie_Batiment_C.O_Cep_bois_annuel, 1)));

            // Electricity departs from the three-part carrier pattern: lighting and two auxiliary
            // parts come before its total, which gives seven elements in this group instead of
            // four.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ch_elec_annuel", Math.Round(sortie_Batiment_C.O_Cep_ch_elec_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_fr_elec_annuel", Math.Round(sortie_Batiment_C.O_Cep_fr_elec_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ecs_elec_annuel", Math.Round(sortie_Batiment_C.O_Cep_ecs_elec_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ecl_elec_annuel", Math.Round(sortie_Batiment_C.O_Cep_ecl_elec_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_auxv_elec_annuel", Math.Round(sortie_Batiment_C.O_Cep_auxv_elec_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_auxs_elec_annuel", Math.Round(sortie_Batiment_C.O_Cep_auxs_elec_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_elec_annuel", Math.Round(sortie_Batiment_C.O_Cep_elec_annuel, 1)));

            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ch_reseau_chaleur_annuel", Math.Round(sortie_Batiment_C.O_Cep_ch_reseau_chaleur_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_fr_reseau_chaleur_annuel", Math.Round(sortie_Batiment_C.O_Cep_fr_reseau_chaleur_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_ecs_reseau_chaleur_annuel", Math.Round(sortie_Batiment_C.O_Cep_ecs_reseau_chaleur_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_reseau_chaleur_annuel", Math.Round(sortie_Batiment_C.O_Cep_reseau_chaleur_annuel, 1)));

            // Final-energy totals per carrier are written in the same carrier order as the
            // primary-energy groups above, followed by one non-renewable primary-energy total.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_gaz_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_fioul_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_charbon_annuel", Math.Round(sortie_Batiment_C.O_Cef_charbon_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_bois_annuel", Math.Round(sortie_Batiment_C.O_Cef_bois_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_elec_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_reseau_chaleur_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_chaleur_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cep_nr_annuel", Math.Round(sortie_Batiment_C.O_Cep_nr_annuel, 1)));


            // Exported electricity is written once as final energy and twice as primary energy,
            // once for levels 1-2 and once for levels 3-4, matching the two BEPOS balance pairs
            // written earlier.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Eef_elec_exp_tot_annuel", Math.Round(sortie_Batiment_C.O_Eef_elec_exp_tot_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Eep_elec_exp_tot_annuel_niv_1_2", Math.Round(sortie_Batiment_C.O_Eep_elec_exp_tot_annuel_niv_1_2, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Eep_elec_exp_tot_annuel_niv_3_4", Math.Round(sortie_Batiment_C.O_Eep_elec_exp_tot_annuel_niv_3_4, 1)));

            // The container is attached to the building element before the loop fills it. Because
            // a newly created XElement has no parent, Add attaches it instead of copying it, so
            // children added afterwards still show up in the output. An empty producer list leaves
            // an empty Sortie_Prod_Elec_C_Collection element rather than omitting it.
            XElement element_Data_Sortie_Prod_Elec_C_Collection = new XElement("Sortie_Prod_Elec_C_Collection");
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie_Prod_Elec_C_Collection);
            // Each producer becomes one Sortie_Prod_Elec_C child, in the collection's enumeration
            // order, with its own five values.
            sortie_Batiment_C.Data_Sortie_Prod_Elec_C_Collection.ForEach(e =>
            {
                XElement element_Data_Sortie_Prod_Elec_C = new XElement("Sortie_Prod_Elec_C");
                element_Data_Sortie_Prod_Elec_C_Collection.Add(element_Data_Sortie_Prod_Elec_C);
                // The producer type is written without rounding, as XElement's text form of
                // whatever value Type holds.
                element_Data_Sortie_Prod_Elec_C.Add(new XElement("O_Type_prod_elec", e.Type));
                // The element name O_TAC_annuel differs from the property O_TAC_Global_annuel it
                // is read from, so searching the XML for the property name finds nothing.
                element_Data_Sortie_Prod_Elec_C.Add(new XElement("O_TAC_annuel", Math.Round(e.O_TAC_Global_annuel, 1)));
                element_Data_Sortie_Prod_Elec_C.Add(new XElement("O_TAC_elec_annuel", Math.Round(e.O_TAC_elec_annuel, 1)));
                element_Data_Sortie_Prod_Elec_C.Add(new XElement("O_Eef_elec_AC_annuel", Math.Round(e.O_Eef_elec_AC_annuel, 1)));
                element_Data_Sortie_Prod_Elec_C.Add(new XElement("O_Eef_elec_exp_annuel", Math.Round(e.O_Eef_elec_exp_annuel, 1)));
            });
            // A building-level O_TAC_elec_annuel shares its name with the per-producer element
            // above. It sits directly under Sortie_Batiment_C, so a lookup has to be scoped to the
            // right parent to tell the two apart.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_TAC_elec_annuel", Math.Round(sortie_Batiment_C.O_TAC_elec_annuel, 1)));
            // The two building-level combustion values for heating and hot water close the scalar
            // block before the imputed-energy tracking.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_Ch_comb_bat", Math.Round(sortie_Batiment_C.O_Cef_Ch_comb_bat, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_ECS_comb_bat", Math.Round(sortie_Batiment_C.O_Cef_ECS_comb_bat, 1)));

            // Suivi par Energies imputées
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_gaz_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_ch_annuel, 1)));
            // Imputed final energy follows one pattern for gas, fuel oil, coal, each of the six
            // wood variants named below and the heat network: heating, cooling and hot water,
            // written in that order.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_gaz_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_gaz_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_ecs_annuel, 1)));
            
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_fioul_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_ch_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_fioul_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_fioul_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_ecs_annuel, 1)));

            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_charbon_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_charbon_imp_ch_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_charbon_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_charbon_imp_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_charbon_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_charbon_imp_ecs_annuel, 1)));

            // The wood variants are kept as separate groups of three rather than being summed
            // here, so their combined value has to be added by whoever reads the file.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisgran_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgran_imp_ch_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisgran_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgran_imp_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisgran_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgran_imp_ecs_annuel, 1)));

            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisbuch_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuch_imp_ch_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisbuch_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuch_imp_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisbuch_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuch_imp_ecs_annuel, 1)));

            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisplaq_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaq_imp_ch_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisplaq_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaq_imp_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisplaq_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaq_imp_ecs_annuel, 1)));

            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisgranpoel_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgranpoel_imp_ch_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisgranpoel_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgranpoel_imp_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisgranpoel_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgranpoel_imp_ecs_annuel, 1)));

            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisbuchpoel_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ch_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisbuchpoel_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuchpoel_imp_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisbuchpoel_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ecs_annuel, 1)));

            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisplaqpoel_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ch_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisplaqpoel_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaqpoel_imp_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_boisplaqpoel_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ecs_annuel, 1)));

            // Electricity imputation has seven usages instead of three, adding lighting, the two
            // auxiliaries and AUE, which mirrors the wider electricity primary-energy group.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_elec_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ch_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_elec_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_elec_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ecs_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_elec_imp_ecl_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ecl_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_elec_imp_auxv_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_auxv_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_elec_imp_auxs_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_auxs_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_elec_imp_AUE_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_AUE_annuel, 1)));

            // The heat network goes back to the three-usage pattern and is the last imputed
            // carrier written.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_reseau_chaleur_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_chaleur_imp_ch_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_reseau_chaleur_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_chaleur_imp_fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_Cef_reseau_chaleur_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_chaleur_imp_ecs_annuel, 1)));

            // Besoins bruts
            element_Data_Sortie_Batiment_C.Add(new XElement("O_B_Ch_annuel", Math.Round(sortie_Batiment_C.O_B_Ch_annuel, 1)));
            // Annual raw needs for heating, cooling, hot water and lighting; their monthly
            // breakdowns are written further down under the O_B_*_mois elements.
            element_Data_Sortie_Batiment_C.Add(new XElement("O_B_Fr_annuel", Math.Round(sortie_Batiment_C.O_B_Fr_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_B_Ecs_annuel", Math.Round(sortie_Batiment_C.O_B_Ecs_annuel, 1)));
            element_Data_Sortie_Batiment_C.Add(new XElement("O_B_Ecl_annuel", Math.Round(sortie_Batiment_C.O_B_Ecl_annuel, 1)));

            // Electricité produite par PV du projet par m2 du bat
            element_Data_Sortie_Batiment_C.Add(new XElement("O_E_Sol_bat", Math.Round(sortie_Batiment_C.O_E_Sol_bat, 1)));

            // Bouclage RT et constitution du jeu de fichiers complémentaire
            element_Data_Sortie_Batiment_C.Add(new XElement("O_E_ef_aux_bat", Math.Round(sortie_Batiment_C.O_E_ef_aux_bat, 1)));

            // Données mensuelles
            XElement element_Data_Sortie__Cep_ch_mois = new XElement("O_Cep_ch_mois");
            // Each monthly series becomes a container named after the series. Every entry is built
            // by a new Service_Sortie_Mensuelle, and entries keep the source enumeration order. An
            // empty series still produces an empty container. Unlike the producer list, the
            // container is filled first and attached afterwards, and both orders give the same
            // tree.
            foreach (RT_Data_Sortie_Mensuelle data_Cep_ch_Mensuelle in sortie_Batiment_C.O_Cep_ch_mois) element_Data_Sortie__Cep_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Cep_ch_Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie__Cep_ch_mois);

            // Every monthly series repeats the same create, fill and attach steps. A new series
            // needs its own copy of these steps, and where its Add falls decides its position
            // among the building's children.
            XElement element_Data_Sortie__Cep_fr_mois = new XElement("O_Cep_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Cep_fr_Mensuelle in sortie_Batiment_C.O_Cep_fr_mois) element_Data_Sortie__Cep_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Cep_fr_Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie__Cep_fr_mois);

            XElement element_Data_Sortie_Cep_ecs_mois = new XElement("O_Cep_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Cep_ecs_Mensuelle in sortie_Batiment_C.O_Cep_ecs_mois) element_Data_Sortie_Cep_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Cep_ecs_Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie_Cep_ecs_mois);

            XElement element_Data_Sortie_Cep_ecl_mois = new XElement("O_Cep_ecl_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Cep_ecl_Mensuelle in sortie_Batiment_C.O_Cep_ecl_mois) element_Data_Sortie_Cep_ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Cep_ecl_Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie_Cep_ecl_mois);

            XElement element_Data_Sortie_Cep_aux_ventilateur_mois = new XElement("O_Cep_aux_ventilateur_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Cep_aux_ventilateur__Mensuelle in sortie_Batiment_C.O_Cep_aux_ventilateur_mois) element_Data_Sortie_Cep_aux_ventilateur_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Cep_aux_ventilateur__Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie_Cep_aux_ventilateur_mois);

            XElement element_Data_Sortie_Cep_aux_distribution_mois = new XElement("O_Cep_aux_distribution_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Cep_aux_distribution_Mensuelle in sortie_Batiment_C.O_Cep_aux_distribution_mois) element_Data_Sortie_Cep_aux_distribution_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Cep_aux_distribution_Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie_Cep_aux_distribution_mois);

            // The monthly primary-energy PV production and grid draw match the annual values
            // written with the primary-energy per-usage list.
            XElement element_Data_Sortie_ep_Pro_PV_mois = new XElement("O_ep_Pro_PV_mois");
            foreach (RT_Data_Sortie_Mensuelle data_ep_Pro_PV_Mensuelle in sortie_Batiment_C.O_ep_Pro_PV_mois) element_Data_Sortie_ep_Pro_PV_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_ep_Pro_PV_Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie_ep_Pro_PV_mois);

            XElement element_Data_Sortie_E_ep_prelec_mois = new XElement("O_E_ep_prelec_mois");
            foreach (RT_Data_Sortie_Mensuelle data_E_ep_prelec_Mensuelle in sortie_Batiment_C.O_E_ep_prelec_mois) element_Data_Sortie_E_ep_prelec_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_E_ep_prelec_Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie_E_ep_prelec_mois);

            // Données mensuelles de besoins bruts
            XElement element_Data_Sortie__B_Ch_mois = new XElement("O_B_Ch_mois");
            // The monthly raw needs pair with the four annual raw-need elements and follow the
            // same heating, cooling, hot water, lighting order.
            foreach (RT_Data_Sortie_Mensuelle data_B_Ch_Mensuelle in sortie_Batiment_C.O_B_Ch_mois) element_Data_Sortie__B_Ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_B_Ch_Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie__B_Ch_mois);

            XElement element_Data_Sortie__B_Fr_mois = new XElement("O_B_Fr_mois");
            foreach (RT_Data_Sortie_Mensuelle data_B_Fr_Mensuelle in sortie_Batiment_C.O_B_Fr_mois) element_Data_Sortie__B_Fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_B_Fr_Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie__B_Fr_mois);

            XElement element_Data_Sortie_B_Ecs_mois = new XElement("O_B_Ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle data_B_Ecs_Mensuelle in sortie_Batiment_C.O_B_Ecs_mois) element_Data_Sortie_B_Ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_B_Ecs_Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie_B_Ecs_mois);

            XElement element_Data_Sortie_B_Ecl_mois = new XElement("O_B_Ecl_mois");
            // Lighting needs are the last monthly series, so all monthly containers come before
            // the zone collection in the output.
            foreach (RT_Data_Sortie_Mensuelle data_B_Ecl_Mensuelle in sortie_Batiment_C.O_B_Ecl_mois) element_Data_Sortie_B_Ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_B_Ecl_Mensuelle));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie_B_Ecl_mois);

            // Données des zones enfants
            XElement element_Data_Sortie_Zone_C_Collection = new XElement("Sortie_Zone_C_Collection");
            // Each child zone is built by Service_Sortie_Zone_C, which returns an element added
            // under Sortie_Zone_C_Collection. This nests building, then zones, and the content of
            // a zone is defined by that service, not here. With no zones the collection element is
            // still written, empty.
            foreach (RT_Data_Sortie_Zone_C data_Sortie_Zone_C in sortie_Batiment_C.Data_Sortie_Zone_C_Collection) element_Data_Sortie_Zone_C_Collection.Add(new Service_Sortie_Zone_C().CreeXMLElementAPartirDe(data_Sortie_Zone_C));
            element_Data_Sortie_Batiment_C.Add(element_Data_Sortie_Zone_C_Collection);

            // The returned element is new, but the input object may already have a changed Name
            // from the defaulting step at the start.
            return element_Data_Sortie_Batiment_C;
        }
    }
}
