/*
 * Turns one computed zone result object into an XML subtree named Sortie_Zone_C, made of scalar
 * values rounded to one decimal, then monthly series, then the nested group and mechanical
 * ventilation results. The single public method first fills in a default name if needed. It then
 * lets the inherited overload contribute to the new element, appends each field in a fixed order,
 * and hands each monthly entry, group and ventilation item to its own service class. Each call
 * builds and returns a fresh element; the only change to the input is a default Name written back
 * into it.
 */
namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_C
{

    using System;
    using System.Xml.Linq;
    using RT2012.Sortie;
    using RT2012.Sortie.RT_Data_Sortie_C;
    using RT2012.Sortie.RT_Data_Sortie_Periodique;
    using RT2012.Data_RT2012.Service_Sortie;
    using RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Periodique;

    /// <summary>
    /// Serializer for zone-level results. It declares no fields of its own and relies on the
    /// inherited two-argument CreeXMLElementAPartirDe for the part of the element the base class
    /// writes.
    /// </summary>
    class Service_Sortie_Zone_C : Service_Sortie_Base
    {

        /// <summary>
        /// Builds the element in four stages: name defaulting, the inherited overload, flat rounded
        /// values, then nested collections. A null argument fails with NullReferenceException on
        /// the first Name access, and any null collection property fails the same way when its
        /// foreach starts, so callers must pass a fully populated object. The returned element has
        /// no parent, so placing it in the output document is left to the caller.
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Zone_C sortie_Zone_C)
        {
            XElement xelementSortie = new XElement("Sortie_Zone_C");
            // A null or empty Name is replaced on the input object itself, not only in the XML, so
            // the caller's object keeps the generated name afterwards; for example, Index 3 gives
            // Name "Zone_3". A name made only of spaces is kept as is, since IsNullOrEmpty does
            // not treat whitespace as empty.
            if (String.IsNullOrEmpty(sortie_Zone_C.Name))
                sortie_Zone_C.Name = "Zone_" + sortie_Zone_C.Index;

            // The name fallback runs first so the inherited overload already sees a non-empty
            // Name. Its return value is reassigned to the local, so every later Add targets the
            // element the overload returns.
            xelementSortie = CreeXMLElementAPartirDe(xelementSortie, sortie_Zone_C);

            // Each scalar below is rounded to one decimal with Math.Round's default to-even
            // midpoint rule, so 2.25 is written as 2.2 and 2.75 as 2.8, not always rounded up.
            // LINQ to XML formats numeric content with XmlConvert, so the decimal separator is a
            // dot whatever the current culture. Elements appear in the output in exactly the order
            // of these Add calls.
            xelementSortie.Add(new XElement("O_Shon_RT", Math.Round(sortie_Zone_C.O_Shon_RT, 1)));
            xelementSortie.Add(new XElement("O_SHAB", Math.Round(sortie_Zone_C.O_SHAB, 1)));
            xelementSortie.Add(new XElement("O_SURT", Math.Round(sortie_Zone_C.O_SURT, 1)));

            // Usage is the only scalar written without rounding. The int cast stores its numeric
            // value as the element text, so the output carries a number rather than a member name.
            xelementSortie.Add(new XElement("Usage", (int)sortie_Zone_C.Usage));
            xelementSortie.Add(new XElement("O_Cef_annuel", Math.Round(sortie_Zone_C.O_Cef_annuel, 1)));

            // The Cep values come from the input object as already computed. This method only
            // rounds and copies them, so O_Cep_Max and O_Cep_annuel are written independently and
            // no comparison between them happens here.
            xelementSortie.Add(new XElement("O_Cep_Max", Math.Round(sortie_Zone_C.O_Cep_Max, 1)));
            xelementSortie.Add(new XElement("O_Cep_annuel", Math.Round(sortie_Zone_C.O_Cep_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_spe_annuel", Math.Round(sortie_Zone_C.O_Cep_spe_annuel, 1)));

            // The four BilanBEPOS values are written as separate sibling elements with numbered
            // suffixes rather than as a repeated list, so a reader must look them up by these
            // exact names.
            xelementSortie.Add(new XElement("O_BilanBEPOS_max_1", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_1, 1)));
            xelementSortie.Add(new XElement("O_BilanBEPOS_max_2", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_2, 1)));
            xelementSortie.Add(new XElement("O_BilanBEPOS_max_3", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_3, 1)));
            xelementSortie.Add(new XElement("O_BilanBEPOS_max_4", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_4, 1)));

            // Each field maps to an element of the identical name, but the names are string
            // literals, not derived from the property. Renaming a property without changing its
            // literal keeps the old element name in the output.
            xelementSortie.Add(new XElement("O_E_Sol_zone", Math.Round(sortie_Zone_C.O_E_Sol_zone, 1)));
            xelementSortie.Add(new XElement("O_E_ef_aux_zone", Math.Round(sortie_Zone_C.O_E_ef_aux_zone, 1)));
            xelementSortie.Add(new XElement("O_E_ef_PV", Math.Round(sortie_Zone_C.O_E_ef_PV, 1)));
            xelementSortie.Add(new XElement("O_E_ep_PV", Math.Round(sortie_Zone_C.O_E_ep_PV, 1)));
            xelementSortie.Add(new XElement("O_Aepenr", Math.Round(sortie_Zone_C.O_Aepenr, 1)));

            // The per-use Cef figures and the matching Cep block after them are written as flat
            // elements. Any total or consistency between them is up to the input object, as
            // nothing is summed or checked in this method.
            xelementSortie.Add(new XElement("O_Cef_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_ecs_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_ecl_annuel", Math.Round(sortie_Zone_C.O_Cef_ecl_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_aux_ventilateur_annuel", Math.Round(sortie_Zone_C.O_Cef_aux_ventilateur_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_aux_distribution_annuel", Math.Round(sortie_Zone_C.O_Cef_aux_distribution_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_us_mob_annuel", Math.Round(sortie_Zone_C.O_Cef_us_mob_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_us_immob_annuel", Math.Round(sortie_Zone_C.O_Cef_us_immob_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_AUE_annuel", Math.Round(sortie_Zone_C.O_Cef_AUE_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cep_ch_annuel", Math.Round(sortie_Zone_C.O_Cep_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_fr_annuel", Math.Round(sortie_Zone_C.O_Cep_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_ecs_annuel", Math.Round(sortie_Zone_C.O_Cep_ecs_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_ecl_annuel", Math.Round(sortie_Zone_C.O_Cep_ecl_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_aux_ventilateur_annuel", Math.Round(sortie_Zone_C.O_Cep_aux_ventilateur_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_aux_distribution_annuel", Math.Round(sortie_Zone_C.O_Cep_aux_distribution_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_us_mob_annuel", Math.Round(sortie_Zone_C.O_Cep_us_mob_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_us_immob_annuel", Math.Round(sortie_Zone_C.O_Cep_us_immob_annuel, 1)));

            // Each per-source Cep block lists its use-specific values before the source total,
            // e.g. O_Cep_ch_gaz_annuel before O_Cep_gaz_annuel. The elec block further down
            // carries extra ecl, auxv and auxs entries that the other sources lack.
            xelementSortie.Add(new XElement("O_Cep_ch_gaz_annuel", Math.Round(sortie_Zone_C.O_Cep_ch_gaz_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_fr_gaz_annuel", Math.Round(sortie_Zone_C.O_Cep_fr_gaz_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_ecs_gaz_annuel", Math.Round(sortie_Zone_C.O_Cep_ecs_gaz_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_gaz_annuel", Math.Round(sortie_Zone_C.O_Cep_gaz_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cep_ch_fioul_annuel", Math.Round(sortie_Zone_C.O_Cep_ch_fioul_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_fr_fioul_annuel", Math.Round(sortie_Zone_C.O_Cep_fr_fioul_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_ecs_fioul_annuel", Math.Round(sortie_Zone_C.O_Cep_ecs_fioul_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_fioul_annuel", Math.Round(sortie_Zone_C.O_Cep_fioul_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cep_ch_charbon_annuel", Math.Round(sortie_Zone_C.O_Cep_ch_charbon_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_fr_charbon_annuel", Math.Round(sortie_Zone_C.O_Cep_fr_charbon_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_ecs_charbon_annuel", Math.Round(sortie_Zone_C.O_Cep_ecs_charbon_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_charbon_annuel", Math.Round(sortie_Zone_C.O_Cep_charbon_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cep_ch_bois_annuel", Math.Round(sortie_Zone_C.O_Cep_ch_bois_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_fr_bois_annuel", Math.Round(sortie_Zone_C.O_Cep_fr_bois_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_ecs_bois_annuel", Math.Round(sortie_Zone_C.O_Cep_ecs_bois_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_bois_annuel", Math.Round(sortie_Zone_C.O_Cep_bois_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cep_ch_elec_annuel", Math.Round(sortie_Zone_C.O_Cep_ch_elec_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_fr_elec_annuel", Math.Round(sortie_Zone_C.O_Cep_fr_elec_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_ecs_elec_annuel", Math.Round(sortie_Zone_C.O_Cep_ecs_elec_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_ecl_elec_annuel", Math.Round(sortie_Zone_C.O_Cep_ecl_elec_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_auxv_elec_annuel", Math.Round(sortie_Zone_C.O_Cep_auxv_elec_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_auxs_elec_annuel", Math.Round(sortie_Zone_C.O_Cep_auxs_elec_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_elec_annuel", Math.Round(sortie_Zone_C.O_Cep_elec_annuel, 1)));

            // The imp Cef blocks repeat the same ch, fr, ecs triplet per source. The bois family
            // is split into six separate sub-sources, each written as its own three elements.
            xelementSortie.Add(new XElement("O_Cef_gaz_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_imp_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_gaz_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_imp_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_gaz_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_imp_ecs_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cef_fioul_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_fioul_imp_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_fioul_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_fioul_imp_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_fioul_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_fioul_imp_ecs_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cef_charbon_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_charbon_imp_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_charbon_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_charbon_imp_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_charbon_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_charbon_imp_ecs_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cef_boisgran_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgran_imp_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisgran_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgran_imp_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisgran_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgran_imp_ecs_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cef_boisbuch_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuch_imp_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisbuch_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuch_imp_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisbuch_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuch_imp_ecs_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cef_boisplaq_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaq_imp_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisplaq_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaq_imp_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisplaq_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaq_imp_ecs_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cef_boisgranpoel_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgranpoel_imp_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisgranpoel_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgranpoel_imp_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisgranpoel_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgranpoel_imp_ecs_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cef_boisbuchpoel_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuchpoel_imp_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisbuchpoel_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuchpoel_imp_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisbuchpoel_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuchpoel_imp_ecs_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cef_boisplaqpoel_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaqpoel_imp_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisplaqpoel_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaqpoel_imp_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_boisplaqpoel_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaqpoel_imp_ecs_annuel, 1)));

            // The elec imp block is the longest, adding ecl, auxv, auxs and AUE entries to the
            // usual triplet, seven elements in all.
            xelementSortie.Add(new XElement("O_Cef_elec_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_elec_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_elec_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_ecs_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_elec_imp_ecl_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_ecl_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_elec_imp_auxv_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_auxv_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_elec_imp_auxs_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_auxs_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_elec_imp_AUE_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_AUE_annuel, 1)));

            // The reseau_chaleur values are split over two blocks: its imp Cef triplet here and
            // its Cep values next, with the total O_Cep_reseau_chaleur_annuel written last.
            xelementSortie.Add(new XElement("O_Cef_reseau_chaleur_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_chaleur_imp_ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_reseau_chaleur_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_chaleur_imp_fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_reseau_chaleur_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_chaleur_imp_ecs_annuel, 1)));

            xelementSortie.Add(new XElement("O_Cep_ch_reseau_chaleur_annuel", Math.Round(sortie_Zone_C.O_Cep_ch_reseau_chaleur_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_fr_reseau_chaleur_annuel", Math.Round(sortie_Zone_C.O_Cep_fr_reseau_chaleur_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_ecs_reseau_chaleur_annuel", Math.Round(sortie_Zone_C.O_Cep_ecs_reseau_chaleur_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cep_reseau_chaleur_annuel", Math.Round(sortie_Zone_C.O_Cep_reseau_chaleur_annuel, 1)));

            // The Cef source totals are grouped together here, whereas each Cep source total sits
            // at the end of its own block above.
            xelementSortie.Add(new XElement("O_Cef_gaz_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_fioul_annuel", Math.Round(sortie_Zone_C.O_Cef_fioul_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_charbon_annuel", Math.Round(sortie_Zone_C.O_Cef_charbon_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_bois_annuel", Math.Round(sortie_Zone_C.O_Cef_bois_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_elec_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_annuel, 1)));
            xelementSortie.Add(new XElement("O_Cef_reseau_chaleur_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_chaleur_annuel, 1)));

            // The four B annual scalars are the last flat values; their monthly counterparts are
            // written further down as series.
            xelementSortie.Add(new XElement("O_B_Ch_annuel", Math.Round(sortie_Zone_C.O_B_Ch_annuel, 1)));
            xelementSortie.Add(new XElement("O_B_Fr_annuel", Math.Round(sortie_Zone_C.O_B_Fr_annuel, 1)));
            xelementSortie.Add(new XElement("O_B_Ecs_annuel", Math.Round(sortie_Zone_C.O_B_Ecs_annuel, 1)));
            xelementSortie.Add(new XElement("O_B_Ecl_annuel", Math.Round(sortie_Zone_C.O_B_Ecl_annuel, 1)));

            // Each monthly series becomes a wrapper element holding one child per entry, produced
            // by a new Service_Sortie_Mensuelle instance for each entry. An empty collection still
            // emits the wrapper with no children, so readers find the element even when there is
            // no data. Entries keep the collection's enumeration order.
            XElement xelementSortieCep_ch_mois = new XElement("O_Cep_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Sortie_Mensuelle in sortie_Zone_C.O_Cep_ch_mois)
                xelementSortieCep_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Sortie_Mensuelle));
            xelementSortie.Add(xelementSortieCep_ch_mois);
            XElement xelementSortieCep_fr_mois = new XElement("O_Cep_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Sortie_Mensuelle in sortie_Zone_C.O_Cep_fr_mois)
                xelementSortieCep_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Sortie_Mensuelle));
            xelementSortie.Add(xelementSortieCep_fr_mois);
            XElement xelementSortieCep_ecs_mois = new XElement("O_Cep_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Sortie_Mensuelle in sortie_Zone_C.O_Cep_ecs_mois)
                xelementSortieCep_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Sortie_Mensuelle));
            xelementSortie.Add(xelementSortieCep_ecs_mois);
            XElement xelementSortieCep_ecl_mois = new XElement("O_Cep_ecl_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Sortie_Mensuelle in sortie_Zone_C.O_Cep_ecl_mois)
                xelementSortieCep_ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Sortie_Mensuelle));
            xelementSortie.Add(xelementSortieCep_ecl_mois);
            XElement xelementSortieCep_aux_ventilateur_mois = new XElement("O_Cep_aux_ventilateur_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Sortie_Mensuelle in sortie_Zone_C.O_Cep_aux_ventilateur_mois)
                xelementSortieCep_aux_ventilateur_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Sortie_Mensuelle));
            xelementSortie.Add(xelementSortieCep_aux_ventilateur_mois);
            XElement xelementSortieCep_aux_distribution_mois = new XElement("O_Cep_aux_distribution_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Sortie_Mensuelle in sortie_Zone_C.O_Cep_aux_distribution_mois)
                xelementSortieCep_aux_distribution_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Sortie_Mensuelle));
            xelementSortie.Add(xelementSortieCep_aux_distribution_mois);

            // The B monthly series follow the same wrapper-per-series pattern as the Cep ones
            // above, written in the order Ch, Fr, Ecs, Ecl.
            XElement xelementSortieB_Ch_mois = new XElement("O_B_Ch_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Sortie_Mensuelle in sortie_Zone_C.O_B_Ch_mois)
                xelementSortieB_Ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Sortie_Mensuelle));
            xelementSortie.Add(xelementSortieB_Ch_mois);
            XElement xelementSortieB_Fr_mois = new XElement("O_B_Fr_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Sortie_Mensuelle in sortie_Zone_C.O_B_Fr_mois)
                xelementSortieB_Fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Sortie_Mensuelle));
            xelementSortie.Add(xelementSortieB_Fr_mois);
            XElement xelementSortieB_Ecs_mois = new XElement("O_B_Ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Sortie_Mensuelle in sortie_Zone_C.O_B_Ecs_mois)
                xelementSortieB_Ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Sortie_Mensuelle));
            xelementSortie.Add(xelementSortieB_Ecs_mois);
            XElement xelementSortieB_Ecl_mois = new XElement("O_B_Ecl_mois");
            foreach (RT_Data_Sortie_Mensuelle data_Sortie_Mensuelle in sortie_Zone_C.O_B_Ecl_mois)
                xelementSortieB_Ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(data_Sortie_Mensuelle));
            xelementSortie.Add(xelementSortieB_Ecl_mois);

            // Each group result is delegated to Service_Sortie_Groupe_C, so the whole subtree it
            // produces is nested here under Sortie_Groupe_C_Collection. As with the monthly
            // series, an empty collection yields an empty wrapper.
            XElement xelementSortieGroupe_C_Collection = new XElement("Sortie_Groupe_C_Collection");
            foreach (RT_Data_Sortie_Groupe_C data_Sortie_Groupe_C in sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                xelementSortieGroupe_C_Collection.Add(new Service_Sortie_Groupe_C().CreeXMLElementAPartirDe(data_Sortie_Groupe_C));
            xelementSortie.Add(xelementSortieGroupe_C_Collection);

            // Mechanical ventilation results are nested the same way, with
            // Service_Sortie_Ventilation_Mecanique handling each item. This wrapper is the last
            // child added to the zone element.
            XElement xelementSortieVentilation_mecanique = new XElement("Sortie_Ventilation_Mecanique_Collection");
            foreach (RT_Data_Sortie_Ventilation_Mecanique data_Sortie_Ventilation_Mecanique in sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection)
                xelementSortieVentilation_mecanique.Add(new Service_Sortie_Ventilation_Mecanique().CreeXMLElementAPartirDe(data_Sortie_Ventilation_Mecanique));
            xelementSortie.Add(xelementSortieVentilation_mecanique);

            // The caller receives the element returned by the inherited overload, now holding all
            // the scalar values and nested collections in the order they were added.
            return xelementSortie;
        }
    }
}
