/*
 * Turns one zone's result object, RT_Data_Sortie_Zone_C, into a single Sortie_Zone_C XML element.
 * The method first gives a nameless zone a default name, lets the inherited base method from
 * Service_Sortie_Base build the common part of the element, then appends the annual values rounded
 * to a fixed number of decimals. After those come one wrapper element per monthly series, the DPE
 * and CEP values, and finally the nested group and mechanical ventilation results. Monthly, group
 * and ventilation items are each handed to their own output service, so this class only decides
 * element names, rounding and order. Nothing is kept between calls: all results live in the
 * returned element.
 */
using System;
using System.Xml.Linq;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace RE2020.Services.Output
{
    /// <summary>
    /// La Sortie de la Zone C est l'ensemble des résultats issus du calcul principal pour chaque zone.
    /// </summary>
    internal class Service_Sortie_Zone_C : Service_Sortie_Base
    {
        #region Méthodes publiques

        /// <summary>
        /// Créé un élément XML à partir de la donnée RT_Data_Sortie_Zone_C passée en paramètre.
        /// </summary>
        /// <param name="sortie_Zone_C">La Sortie Zone C à transformer en XML.</param>
        /// <returns>Un élément XML correspondant à la donnée RT_Data_Sortie_Zone_C.</returns>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Zone_C sortie_Zone_C)
        {
            // Sortie Base.
            if (string.IsNullOrEmpty(sortie_Zone_C.Name)) sortie_Zone_C.Name = $"Zone_{sortie_Zone_C.Index}";
            // The default name assigned just above runs before the base step on the next line, so
            // the base part sees a non-empty name; for a zone with Index 3 and a null or empty
            // Name it gets "Zone_3". A null sortie_Zone_C already throws a NullReferenceException
            // on that name check, before any XML is built.
            XElement xElementRacine = new("Sortie_Zone_C");
            // The result of the base call is assigned back to the local root rather than ignored,
            // so whatever element the base returns is the one every following Add writes into.
            // Because this call comes first, the common children it produces sit before every
            // zone-specific child appended below.
            xElementRacine = CreeXMLElementAPartirDe(xElementRacine, sortie_Zone_C);
            
            // Sorties numériques d'Input.
            xElementRacine.Add(new XElement("O_SREF", Math.Round(sortie_Zone_C.O_SREF, 1)));
            // Surfaces are written with one decimal. Math.Round without a MidpointRounding
            // argument rounds halves to even, so 2.25 becomes 2.2 and 2.35 becomes 2.4, while
            // 12.34 becomes 12.3. LINQ to XML formats numeric content with XmlConvert, so the
            // decimal separator is always a dot, whatever the machine's culture.
            xElementRacine.Add(new XElement("O_SHAB", Math.Round(sortie_Zone_C.O_SHAB, 1)));
            // Elements appear in the output in exactly the order of these Add calls; swapping two
            // lines changes the document, which matters to any reader that expects a fixed
            // sequence.
            xElementRacine.Add(new XElement("O_SU", Math.Round(sortie_Zone_C.O_SU, 1)));
            // The cast writes Usage as its integer value, not as a name, so the number in the XML
            // changes if the values behind Usage are renumbered, but not if they are only renamed.
            xElementRacine.Add(new XElement("Usage", (int)sortie_Zone_C.Usage));

            // Sorties Zone C.
            xElementRacine.Add(new XElement("Nocc", Math.Round(sortie_Zone_C.Nocc, 1)));
            // O_Mccat is the only value in this method kept to four decimals instead of one:
            // 0.123456 is written as 0.1235, whereas one decimal would give 0.1.
            xElementRacine.Add(new XElement("O_Mccat", Math.Round(sortie_Zone_C.O_Mccat, 4)));
            // The annual energy values below all use one decimal, for example 1234.56 becomes
            // 1234.6. Rounding happens only when writing, so the values in sortie_Zone_C itself
            // keep their full precision.
            xElementRacine.Add(new XElement("O_Cef_annuel", Math.Round(sortie_Zone_C.O_Cef_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cep_annuel", Math.Round(sortie_Zone_C.O_Cep_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cep_nr_annuel", Math.Round(sortie_Zone_C.O_Cep_nr_annuel, 1)));
            // Each annual value and its maximum are written side by side as two separate elements;
            // this method compares nothing and writes both values as they are.
            xElementRacine.Add(new XElement("O_Cep_Max", Math.Round(sortie_Zone_C.O_Cep_Max, 1)));
            xElementRacine.Add(new XElement("O_Cep_nr_Max", Math.Round(sortie_Zone_C.O_Cep_nr_Max, 1)));
            // The four BilanBEPOS maxima each get their own element, written in ascending order of
            // their numeric suffix, 1 to 4.
            xElementRacine.Add(new XElement("O_BilanBEPOS_max_1", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_1, 1)));
            xElementRacine.Add(new XElement("O_BilanBEPOS_max_2", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_2, 1)));
            xElementRacine.Add(new XElement("O_BilanBEPOS_max_3", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_3, 1)));
            xElementRacine.Add(new XElement("O_BilanBEPOS_max_4", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_4, 1)));
            // Breakdown by use, with the eight suffixes ch, fr, ecs, ecl, auxvent, auxdist,
            // deplacement and mobilier; the elec_cons and elec_imp groups further down reuse these
            // same eight suffixes in the same order.
            xElementRacine.Add(new XElement("O_Cef_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_fr_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_ecs_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_imp_ecl_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_ecl_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_imp_auxvent_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_auxvent_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_imp_auxdist_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_auxdist_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_imp_deplacement_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_deplacement_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_imp_mobilier_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_mobilier_annuel, 1)));
            // Production values come in pairs: each quantity is followed by its _AC counterpart,
            // first for PV and then for Coge.
            xElementRacine.Add(new XElement("O_Eef_Prod_PV_annuel", Math.Round(sortie_Zone_C.O_Eef_Prod_PV_annuel, 1)));
            xElementRacine.Add(new XElement("O_Eef_Prod_PV_AC_annuel", Math.Round(sortie_Zone_C.O_Eef_Prod_PV_AC_annuel, 1)));
            xElementRacine.Add(new XElement("O_Eef_Prod_Coge_annuel", Math.Round(sortie_Zone_C.O_Eef_Prod_Coge_annuel, 1)));
            xElementRacine.Add(new XElement("O_Eef_Prod_Coge_AC_annuel", Math.Round(sortie_Zone_C.O_Eef_Prod_Coge_AC_annuel, 1)));
            // The TAC values follow the same pattern: an overall value, then its PV and Coge
            // parts, each rounded separately, so the written parts need not add up exactly to the
            // written total.
            xElementRacine.Add(new XElement("O_TAC_elec_annuel", Math.Round(sortie_Zone_C.O_TAC_elec_annuel, 1)));
            xElementRacine.Add(new XElement("O_TAC_elec_PV_annuel", Math.Round(sortie_Zone_C.O_TAC_elec_PV_annuel, 1)));
            xElementRacine.Add(new XElement("O_TAC_elec_Coge_annuel", Math.Round(sortie_Zone_C.O_TAC_elec_Coge_annuel, 1)));
            xElementRacine.Add(new XElement("O_Eef_Elec_Exportee_annuel", Math.Round(sortie_Zone_C.O_Eef_Elec_Exportee_annuel, 1)));
            // One total per energy carrier, in the order gaz, fioul, bois, elec, reseau; the
            // per-use lines that follow keep this carrier order.
            xElementRacine.Add(new XElement("O_Cef_gaz_imp_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_imp_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_fioul_imp_annuel", Math.Round(sortie_Zone_C.O_Cef_fioul_imp_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_bois_imp_annuel", Math.Round(sortie_Zone_C.O_Cef_bois_imp_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_imp_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_reseau_imp_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_imp_annuel, 1)));
            // Not every carrier gets every use: gaz and reseau are written for ch, fr and ecs,
            // while fioul, bois and the bois variants below are written only for ch and ecs.
            xElementRacine.Add(new XElement("O_Cef_gaz_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_gaz_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_imp_fr_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_gaz_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_imp_ecs_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_fioul_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_fioul_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_fioul_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_fioul_imp_ecs_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_bois_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_bois_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_bois_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_bois_imp_ecs_annuel, 1)));
            // Six bois variants follow, each written as a ch and ecs pair, giving twelve elements
            // in a row; adding a variant means adding both lines to keep the pairing.
            xElementRacine.Add(new XElement("O_Cef_boisgranchaud_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgranchaud_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_boisgranchaud_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgranchaud_imp_ecs_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_boisbuchchaud_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuchchaud_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_boisbuchchaud_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuchchaud_imp_ecs_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_boisplaqchaud_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaqchaud_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_boisplaqchaud_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaqchaud_imp_ecs_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_boisplaqpoel_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaqpoel_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_boisplaqpoel_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaqpoel_imp_ecs_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_boisbuchpoel_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuchpoel_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_boisbuchpoel_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuchpoel_imp_ecs_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_boisgranpoel_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgranpoel_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_boisgranpoel_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgranpoel_imp_ecs_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_reseau_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_reseau_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_imp_fr_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_reseau_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_imp_ecs_annuel, 1)));
            // Electricity is written twice per use: first the elec_cons group, then the elec_imp
            // group, each with the same eight suffixes.
            xElementRacine.Add(new XElement("O_Cef_elec_cons_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_cons_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_fr_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_cons_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_ecs_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_cons_ecl_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_ecl_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_cons_auxvent_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_auxvent_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_cons_auxdist_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_auxdist_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_cons_deplacement_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_deplacement_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_cons_mobilier_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_mobilier_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_ch_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_fr_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_ecs_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_imp_ecl_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_ecl_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_imp_auxvent_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_auxvent_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_imp_auxdist_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_auxdist_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_imp_deplacement_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_deplacement_annuel, 1)));
            xElementRacine.Add(new XElement("O_Cef_elec_imp_mobilier_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_mobilier_annuel, 1)));
            // Each monthly series follows one pattern: an empty wrapper named after the series,
            // one child per entry built by Service_Sortie_Mensuelle, then the wrapper is attached
            // to the root. An empty collection still yields an empty element such as
            // <O_Cef_gaz_imp_ch_mois />, while a null collection makes the foreach throw a
            // NullReferenceException. Rounding of monthly values is left to
            // Service_Sortie_Mensuelle; this method applies none.
            XElement xElement_O_Cef_gaz_imp_ch_mois = new("O_Cef_gaz_imp_ch_mois");
            // A new Service_Sortie_Mensuelle is created for each entry and used only for that
            // call. Children keep the collection's enumeration order, so a collection of 12
            // entries gives 12 children in that same order.
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_gaz_imp_ch_mois)
                xElement_O_Cef_gaz_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            // The wrapper is attached only after its loop ends, and the monthly wrappers follow
            // the annual values in the order of these blocks.
            xElementRacine.Add(xElement_O_Cef_gaz_imp_ch_mois);
            XElement xElement_O_Cef_gaz_imp_fr_mois = new("O_Cef_gaz_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_gaz_imp_fr_mois)
                xElement_O_Cef_gaz_imp_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_gaz_imp_fr_mois);
            XElement xElement_O_Cef_gaz_imp_ecs_mois = new("O_Cef_gaz_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_gaz_imp_ecs_mois)
                xElement_O_Cef_gaz_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_gaz_imp_ecs_mois);
            // Like the annual fioul values, the monthly fioul series exist only for ch and ecs.
            XElement xElement_O_Cef_fioul_imp_ch_mois = new("O_Cef_fioul_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_fioul_imp_ch_mois)
                xElement_O_Cef_fioul_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_fioul_imp_ch_mois);    
            XElement xElement_O_Cef_fioul_imp_ecs_mois = new("O_Cef_fioul_imp_ecs_mois");   
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_fioul_imp_ecs_mois)
                xElement_O_Cef_fioul_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_fioul_imp_ecs_mois);
            // The monthly bois series cover only the plain bois carrier; the six bois variants
            // have annual values but no monthly wrapper here.
            XElement xElement_O_Cef_bois_imp_ch_mois = new("O_Cef_bois_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_bois_imp_ch_mois)
                xElement_O_Cef_bois_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_bois_imp_ch_mois);
            XElement xElement_O_Cef_bois_imp_ecs_mois = new("O_Cef_bois_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_bois_imp_ecs_mois)
                xElement_O_Cef_bois_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_bois_imp_ecs_mois);
            // The reseau monthly series cover ch, fr and ecs, the same three uses as its annual
            // breakdown.
            XElement xElement_O_Cef_reseau_imp_ch_mois = new("O_Cef_reseau_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_reseau_imp_ch_mois)
                xElement_O_Cef_reseau_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_reseau_imp_ch_mois);
            XElement xElement_O_Cef_reseau_imp_fr_mois = new("O_Cef_reseau_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_reseau_imp_fr_mois)
                xElement_O_Cef_reseau_imp_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_reseau_imp_fr_mois);
            XElement xElement_O_Cef_reseau_imp_ecs_mois = new("O_Cef_reseau_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_reseau_imp_ecs_mois)
                xElement_O_Cef_reseau_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_reseau_imp_ecs_mois);
            // The monthly elec_imp series use the eight annual suffixes in the same order, here
            // written before the elec_cons series, whereas the annual values put elec_cons first.
            XElement xElement_O_Cef_elec_imp_ch_mois = new("O_Cef_elec_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_imp_ch_mois)
                xElement_O_Cef_elec_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_imp_ch_mois);
            XElement xElement_O_Cef_elec_imp_fr_mois = new("O_Cef_elec_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_imp_fr_mois)
                xElement_O_Cef_elec_imp_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_imp_fr_mois);
            XElement xElement_O_Cef_elec_imp_ecs_mois = new("O_Cef_elec_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_imp_ecs_mois)
                xElement_O_Cef_elec_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_imp_ecs_mois);
            XElement xElement_O_Cef_elec_imp_ecl_mois = new("O_Cef_elec_imp_ecl_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_imp_ecl_mois)
                xElement_O_Cef_elec_imp_ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_imp_ecl_mois);
            XElement xElement_O_Cef_elec_imp_auxvent_mois = new("O_Cef_elec_imp_auxvent_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_imp_auxvent_mois)
                xElement_O_Cef_elec_imp_auxvent_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_imp_auxvent_mois);
            XElement xElement_O_Cef_elec_imp_auxdist_mois = new("O_Cef_elec_imp_auxdist_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_imp_auxdist_mois)
                xElement_O_Cef_elec_imp_auxdist_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_imp_auxdist_mois);
            XElement xElement_O_Cef_elec_imp_deplacement_mois = new("O_Cef_elec_imp_deplacement_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_imp_deplacement_mois)
                xElement_O_Cef_elec_imp_deplacement_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_imp_deplacement_mois);
            XElement xElement_O_Cef_elec_imp_mobilier_mois = new("O_Cef_elec_imp_mobilier_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_imp_mobilier_mois)
                xElement_O_Cef_elec_imp_mobilier_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_imp_mobilier_mois);
            // The monthly elec_cons series follow, again with the eight suffixes ch through
            // mobilier.
            XElement xElement_O_Cef_elec_cons_ch_mois = new("O_Cef_elec_cons_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_cons_ch_mois)
                xElement_O_Cef_elec_cons_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_cons_ch_mois);
            XElement xElement_O_Cef_elec_cons_fr_mois = new("O_Cef_elec_cons_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_cons_fr_mois)
                xElement_O_Cef_elec_cons_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_cons_fr_mois);
            XElement xElement_O_Cef_elec_cons_ecs_mois = new("O_Cef_elec_cons_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_cons_ecs_mois)
                xElement_O_Cef_elec_cons_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_cons_ecs_mois);
            XElement xElement_O_Cef_elec_cons_ecl_mois = new("O_Cef_elec_cons_ecl_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_cons_ecl_mois)
                xElement_O_Cef_elec_cons_ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_cons_ecl_mois);      
            XElement xElement_O_Cef_elec_cons_auxvent_mois = new("O_Cef_elec_cons_auxvent_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_cons_auxvent_mois)
                xElement_O_Cef_elec_cons_auxvent_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_cons_auxvent_mois);
            XElement xElement_O_Cef_elec_cons_auxdist_mois = new("O_Cef_elec_cons_auxdist_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_cons_auxdist_mois)
                xElement_O_Cef_elec_cons_auxdist_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_cons_auxdist_mois);
            XElement xElement_O_Cef_elec_cons_deplacement_mois = new("O_Cef_elec_cons_deplacement_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_cons_deplacement_mois)
                xElement_O_Cef_elec_cons_deplacement_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_cons_deplacement_mois);
            XElement xElement_O_Cef_elec_cons_mobilier_mois = new("O_Cef_elec_cons_mobilier_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Cef_elec_cons_mobilier_mois)
                xElement_O_Cef_elec_cons_mobilier_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Cef_elec_cons_mobilier_mois);
            // The production series mirror the annual production values: PV, PV_AC, Coge, Coge_AC,
            // then the exported electricity series.
            XElement xElement_O_Eef_Prod_PV_mois = new("O_Eef_Prod_PV_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Eef_Prod_PV_mois)
                xElement_O_Eef_Prod_PV_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Eef_Prod_PV_mois);
            XElement xElement_O_Eef_Prod_PV_AC_mois = new("O_Eef_Prod_PV_AC_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Eef_Prod_PV_AC_mois)
                xElement_O_Eef_Prod_PV_AC_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Eef_Prod_PV_AC_mois);
            XElement xElement_O_Eef_Prod_Coge_mois = new("O_Eef_Prod_Coge_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Eef_Prod_Coge_mois)
                xElement_O_Eef_Prod_Coge_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Eef_Prod_Coge_mois);
            XElement xElement_O_Eef_Prod_Coge_AC_mois = new("O_Eef_Prod_Coge_AC_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Eef_Prod_Coge_AC_mois)
                xElement_O_Eef_Prod_Coge_AC_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Eef_Prod_Coge_AC_mois);
            // The exported electricity series is the last monthly wrapper before the DPE values.
            XElement xElement_O_Eef_Elec_Exportee_mois = new("O_Eef_Elec_Exportee_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_Eef_Elec_Exportee_mois)
                xElement_O_Eef_Elec_Exportee_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElement_O_Eef_Elec_Exportee_mois);
            
            //DPE
            xElementRacine.Add(new XElement("O_B_Ch_annuel", Math.Round(sortie_Zone_C.O_B_Ch_annuel, 1)));
            // The three DPE annual values are written in the order Ch, Fr, Ecs, each with one
            // decimal.
            xElementRacine.Add(new XElement("O_B_Fr_annuel", Math.Round(sortie_Zone_C.O_B_Fr_annuel, 1)));
            xElementRacine.Add(new XElement("O_B_Ecs_annuel", Math.Round(sortie_Zone_C.O_B_Ecs_annuel, 1)));
            // The monthly DPE wrappers come in the order Ecs, Ch, Fr, unlike the annual order just
            // above; the output follows this order, so moving a block moves its element in the
            // XML.
            XElement xElementO_B_Ecs_mois = new("O_B_Ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_B_Ecs_mois)
                xElementO_B_Ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElementO_B_Ecs_mois);

            // Same wrapper pattern as the other monthly series: an empty O_B_Ch_mois collection
            // still produces an empty element.
            XElement xElementO_B_Ch_mois = new("O_B_Ch_mois");
            foreach(RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_B_Ch_mois)
                xElementO_B_Ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElementO_B_Ch_mois);

            // O_B_Fr_mois is the last DPE wrapper and is attached before the CEP values.
            XElement xElementO_B_Fr_mois = new("O_B_Fr_mois");
            foreach(RT_Data_Sortie_Mensuelle rt_data_sortie_mensuelle in sortie_Zone_C.O_B_Fr_mois)
                xElementO_B_Fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(rt_data_sortie_mensuelle));
            xElementRacine.Add(xElementO_B_Fr_mois);
            
            //CEP
            xElementRacine.Add(new XElement("O_E_Sol_zone", Math.Round(sortie_Zone_C.O_E_Sol_zone, 1)));
            // The two CEP values, O_E_Sol_zone and O_E_ef_aux_zone, are rounded to one decimal
            // like most annual values.
            xElementRacine.Add(new XElement("O_E_ef_aux_zone", Math.Round(sortie_Zone_C.O_E_ef_aux_zone, 1)));

            // On ajoute la collection des groupes.
            XElement xElementCollectionGroupes = new("Sortie_Groupe_C_Collection");
            // Each group result is converted by its own Service_Sortie_Groupe_C instance, so the
            // group's whole subtree is built outside this class and nested under
            // Sortie_Groupe_C_Collection in collection order.
            foreach(RT_Data_Sortie_Groupe_C sortie_Groupe_C in sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                xElementCollectionGroupes.Add(new Service_Sortie_Groupe_C().CreeXMLElementAPartirDe(sortie_Groupe_C));
            // The group wrapper is always attached, even with no groups, in which case it is an
            // empty element; a null group collection throws in the foreach above.
            xElementRacine.Add(xElementCollectionGroupes);

            // On ajoute la collection des ventilations mécaniques.
            XElement xElementCollectionVMC = new("Sortie_Ventilation_Mecanique_Collection");
            // Each ventilation result goes through a new Service_Sortie_Ventilation_Mecanique and
            // lands under Sortie_Ventilation_Mecanique_Collection, in collection order.
            foreach(RT_Data_Sortie_Ventilation_Mecanique sortie_Ventilation_Mecanique in sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection)
                xElementCollectionVMC.Add(new Service_Sortie_Ventilation_Mecanique().CreeXMLElementAPartirDe(sortie_Ventilation_Mecanique));
            // The ventilation wrapper is the last child appended, after the groups; like the group
            // wrapper it is present even when empty.
            xElementRacine.Add(xElementCollectionVMC);

            // Returns the root holding the base part followed by every child appended above, in
            // call order.
            return xElementRacine;
        }

        #endregion Méthodes publiques
    }
}
