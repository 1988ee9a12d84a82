/*
 * Turns one RT_Data_Sortie_Zone_C object into a Sortie_Zone_C XML element that the caller then
 * places in the output file. The single public method first gives the zone a default name if it
 * has none. It then lets the two-argument CreeXMLElementAPartirDe overload fill in the shared
 * content, and appends the scalar annual results as rounded numbers and one wrapper per monthly
 * series. Last come one wrapper for the group collection and one for the mechanical ventilation
 * collection. Monthly items, groups and ventilation entries are serialized by
 * Service_Sortie_Mensuelle, Service_Sortie_Groupe_C and Service_Sortie_Ventilation_Mecanique, with
 * a new instance per item. Element order in the result follows the order of the Add calls exactly.
 */
using System;
using System.Xml.Linq;
using RE2020.Data_RE2020.Service_Sortie.Service_Sortie_Periodique;
using RE2020.Sortie;
using RE2020.Sortie.RT_Data_Sortie_C;
using RE2020.Sortie.RT_Data_Sortie_Periodique;

namespace RE2020.Data_RE2020.Service_Sortie.Service_Sortie_C
{
    /// <summary> Service Tableau de données Sortie type Zone C Service pour l'écriture du fichier XML </summary>
    internal class Service_Sortie_Zone_C : Service_Sortie_Base
    {
        /// <summary>
        /// Crée un XElement avec les données de la classe
        /// </summary>
        /// <param name="sortie_Zone_C"></param>
        /// <returns></returns>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Zone_C sortie_Zone_C)
        {
            // balise de la classe
            var Sortie_Zone_C_xml = new XElement("Sortie_Zone_C");

            // The name is written back onto the caller's object, so the change outlives this call:
            // an unnamed zone with Index 3 becomes "Zone_3" both in the XML and in memory. A name
            // made only of whitespace is not empty and is kept as is. A later call on the same
            // object finds the name already set and leaves it alone.
            if (string.IsNullOrEmpty(sortie_Zone_C.Name))
                sortie_Zone_C.Name = "Zone_" + sortie_Zone_C.Index;

            // This runs after the name default, so anything the overload reads from the object
            // already sees that name. Its return value replaces the local element, so whatever
            // element the overload hands back is the one that receives every child added below.
            // Any children the overload adds come before the annual values.
            Sortie_Zone_C_xml = CreeXMLElementAPartirDe(Sortie_Zone_C_xml, sortie_Zone_C);

            // Each annual value is rounded to one decimal before it becomes element text.
            // Math.Round with a digit count rounds midpoints to even, so 0.25 gives 0.2 and 0.75
            // gives 0.8, while 1234.56 gives 1234.6. LINQ to XML formats the number with the
            // invariant culture, so the decimal separator is a dot whatever the machine locale.
            Sortie_Zone_C_xml.Add(new XElement("O_SREF", Math.Round(sortie_Zone_C.O_SREF, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_SHAB", Math.Round(sortie_Zone_C.O_SHAB, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_SU", Math.Round(sortie_Zone_C.O_SU, 1)));

            // Usage is cast to int, so the file carries the numeric value rather than a name.
            // Renumbering or reordering the values of its type changes what is written for the
            // same zone.
            Sortie_Zone_C_xml.Add(new XElement("Usage", (int)sortie_Zone_C.Usage));

            // Nocc goes through the same one-decimal rounding as the surfaces, so 2.46 is written
            // as 2.5.
            Sortie_Zone_C_xml.Add(new XElement("Nocc", Math.Round(sortie_Zone_C.Nocc, 1)));

            // O_Mccat is the only value in this method kept to four decimals. For example,
            // 0.123456 is written as 0.1235, whereas one-decimal rounding would have reduced it to
            // 0.1.
            Sortie_Zone_C_xml.Add(new XElement("O_Mccat", Math.Round(sortie_Zone_C.O_Mccat, 4)));

            // Rounding is applied value by value, never to a sum. Two written values taken from
            // related fields can therefore disagree by a tenth after rounding.
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_annuel", Math.Round(sortie_Zone_C.O_Cef_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cep_annuel", Math.Round(sortie_Zone_C.O_Cep_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cep_nr_annuel", Math.Round(sortie_Zone_C.O_Cep_nr_annuel, 1)));

            // The maxima come right after the annual totals and, like them, are rounded to one
            // decimal.
            Sortie_Zone_C_xml.Add(new XElement("O_Cep_Max", Math.Round(sortie_Zone_C.O_Cep_Max, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cep_nr_Max", Math.Round(sortie_Zone_C.O_Cep_nr_Max, 1)));

            // The four O_BilanBEPOS_max values are separate sibling elements numbered 1 to 4, not
            // a list, so a reader finds each one by its exact tag.
            Sortie_Zone_C_xml.Add(new XElement("O_BilanBEPOS_max_1", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_1, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_BilanBEPOS_max_2", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_2, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_BilanBEPOS_max_3", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_3, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_BilanBEPOS_max_4", Math.Round(sortie_Zone_C.O_BilanBEPOS_max_4, 1)));

            #region O_Cef_imp_usage

            // The per-use annual imports follow a fixed order of uses: ch, fr, ecs, ecl, auxvent,
            // auxdist, deplacement, mobilier. The same order is reused for the elec_cons and
            // elec_imp breakdowns and for their monthly series below.
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_fr_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_ecs_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_imp_ecl_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_ecl_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_imp_auxvent_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_auxvent_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_imp_auxdist_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_auxdist_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_imp_deplacement_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_deplacement_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_imp_mobilier_annuel", Math.Round(sortie_Zone_C.O_Cef_imp_mobilier_annuel, 1)));

            #endregion

            #region O_Eef_Prod_annuel

            // Production values are written in pairs, each total followed by its AC counterpart,
            // first for PV and then for Coge. The monthly production series further down keep this
            // same order.
            Sortie_Zone_C_xml.Add(new XElement("O_Eef_Prod_PV_annuel", Math.Round(sortie_Zone_C.O_Eef_Prod_PV_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Eef_Prod_PV_AC_annuel", Math.Round(sortie_Zone_C.O_Eef_Prod_PV_AC_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Eef_Prod_Coge_annuel", Math.Round(sortie_Zone_C.O_Eef_Prod_Coge_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Eef_Prod_Coge_AC_annuel", Math.Round(sortie_Zone_C.O_Eef_Prod_Coge_AC_annuel, 1)));

            #endregion

            // The three O_TAC_elec values are taken straight from the object and only rounded.
            // This method derives none of them from the production or import figures around it.
            Sortie_Zone_C_xml.Add(new XElement("O_TAC_elec_annuel", Math.Round(sortie_Zone_C.O_TAC_elec_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_TAC_elec_PV_annuel", Math.Round(sortie_Zone_C.O_TAC_elec_PV_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_TAC_elec_Coge_annuel", Math.Round(sortie_Zone_C.O_TAC_elec_Coge_annuel, 1)));

            // Exported electricity has this annual value here and a monthly series later,
            // O_Eef_Elec_Exportee_mois.
            Sortie_Zone_C_xml.Add(new XElement("O_Eef_Elec_Exportee_annuel", Math.Round(sortie_Zone_C.O_Eef_Elec_Exportee_annuel, 1)));

            #region O_Cef_parEnergie

            // One annual import is written per energy: gaz, fioul, bois, elec, reseau. The per-use
            // breakdown below does not give every energy every use.
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_gaz_imp_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_imp_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_fioul_imp_annuel", Math.Round(sortie_Zone_C.O_Cef_fioul_imp_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_bois_imp_annuel", Math.Round(sortie_Zone_C.O_Cef_bois_imp_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_imp_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_reseau_imp_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_imp_annuel, 1)));

            #endregion

            #region O_Cef_parEnergie_parusage

            // Only the energy and use combinations exposed by the data object are written. gaz has
            // ch, fr and ecs. Adding a combination means adding both a property on
            // RT_Data_Sortie_Zone_C and a line here.
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_gaz_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_gaz_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_imp_fr_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_gaz_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_gaz_imp_ecs_annuel, 1)));

            // fioul has no fr element, either annual or monthly, in this output.
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_fioul_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_fioul_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_fioul_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_fioul_imp_ecs_annuel, 1)));

            Sortie_Zone_C_xml.Add(new XElement("O_Cef_bois_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_bois_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_bois_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_bois_imp_ecs_annuel, 1)));

            // The six wood sub-types each get a ch and an ecs element, written after the overall
            // bois pair. None of them has a monthly series in this method.
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisgranchaud_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgranchaud_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisgranchaud_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgranchaud_imp_ecs_annuel, 1)));

            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisbuchchaud_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuchchaud_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisbuchchaud_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuchchaud_imp_ecs_annuel, 1)));

            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisplaqchaud_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaqchaud_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisplaqchaud_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaqchaud_imp_ecs_annuel, 1)));

            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisplaqpoel_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaqpoel_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisplaqpoel_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisplaqpoel_imp_ecs_annuel, 1)));

            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisbuchpoel_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuchpoel_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisbuchpoel_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisbuchpoel_imp_ecs_annuel, 1)));

            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisgranpoel_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgranpoel_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_boisgranpoel_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_boisgranpoel_imp_ecs_annuel, 1)));

            // reseau has ch, fr and ecs, the same three uses as gaz.
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_reseau_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_reseau_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_imp_fr_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_reseau_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_reseau_imp_ecs_annuel, 1)));

            // Electricity is the only energy with two per-use breakdowns, elec_cons and then
            // elec_imp. Each covers all eight uses in the order given above.
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_cons_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_cons_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_fr_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_cons_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_ecs_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_cons_ecl_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_ecl_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_cons_auxvent_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_auxvent_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_cons_auxdist_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_auxdist_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_cons_deplacement_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_deplacement_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_cons_mobilier_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_cons_mobilier_annuel, 1)));

            // The elec_imp breakdown repeats the eight uses of elec_cons with its own values.
            // Neither set is computed from the other in this method.
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_imp_ch_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_imp_fr_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_fr_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_imp_ecs_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_ecs_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_imp_ecl_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_ecl_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_imp_auxvent_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_auxvent_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_imp_auxdist_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_auxdist_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_imp_deplacement_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_deplacement_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_Cef_elec_imp_mobilier_annuel", Math.Round(sortie_Zone_C.O_Cef_elec_imp_mobilier_annuel, 1)));

            #endregion

            // Données mensuelles

            #region Sorties mensuelles

            var O_Cef_gaz_imp_ch_mois = new XElement("O_Cef_gaz_imp_ch_mois");
            // Each monthly series becomes a wrapper element named after the property, holding one
            // child per item in enumeration order. An empty collection still produces the wrapper
            // with no children, so the tag is present. A null collection makes foreach throw a
            // NullReferenceException, which ends the whole zone's serialization.
            foreach (var Data_1 in sortie_Zone_C.O_Cef_gaz_imp_ch_mois)
            {
                // A new Service_Sortie_Mensuelle is created for every item, and this method shares
                // no state with it. How each monthly item is formatted, including any rounding, is
                // decided there and not here.
                O_Cef_gaz_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            // The wrapper is added once, after its loop. Because it has no parent yet, LINQ to XML
            // attaches this same instance rather than a copy.
            Sortie_Zone_C_xml.Add(O_Cef_gaz_imp_ch_mois);

            // The same pattern repeats for each series below, with only the wrapper tag and the
            // source property changing. When adding or editing a series, both must be changed
            // together so that the data stays under its own tag.
            var O_Cef_gaz_imp_fr_mois = new XElement("O_Cef_gaz_imp_fr_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_gaz_imp_fr_mois)
            {
                O_Cef_gaz_imp_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_gaz_imp_fr_mois);

            var O_Cef_gaz_imp_ecs_mois = new XElement("O_Cef_gaz_imp_ecs_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_gaz_imp_ecs_mois)
            {
                O_Cef_gaz_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_gaz_imp_ecs_mois);

            var O_Cef_fioul_imp_ch_mois = new XElement("O_Cef_fioul_imp_ch_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_fioul_imp_ch_mois)
            {
                O_Cef_fioul_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_fioul_imp_ch_mois);

            var O_Cef_fioul_imp_ecs_mois = new XElement("O_Cef_fioul_imp_ecs_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_fioul_imp_ecs_mois)
            {
                O_Cef_fioul_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_fioul_imp_ecs_mois);

            var O_Cef_bois_imp_ch_mois = new XElement("O_Cef_bois_imp_ch_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_bois_imp_ch_mois)
            {
                O_Cef_bois_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_bois_imp_ch_mois);

            var O_Cef_bois_imp_ecs_mois = new XElement("O_Cef_bois_imp_ecs_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_bois_imp_ecs_mois)
            {
                O_Cef_bois_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_bois_imp_ecs_mois);

            var O_Cef_reseau_imp_ch_mois = new XElement("O_Cef_reseau_imp_ch_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_reseau_imp_ch_mois)
            {
                O_Cef_reseau_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_reseau_imp_ch_mois);

            var O_Cef_reseau_imp_fr_mois = new XElement("O_Cef_reseau_imp_fr_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_reseau_imp_fr_mois)
            {
                O_Cef_reseau_imp_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_reseau_imp_fr_mois);

            var O_Cef_reseau_imp_ecs_mois = new XElement("O_Cef_reseau_imp_ecs_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_reseau_imp_ecs_mois)
            {
                O_Cef_reseau_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_reseau_imp_ecs_mois);

            // The monthly electricity import series are written before the monthly elec_cons
            // series. This is the reverse of the annual section, where elec_cons comes first.
            var O_Cef_elec_imp_ch_mois = new XElement("O_Cef_elec_imp_ch_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_imp_ch_mois)
            {
                O_Cef_elec_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_imp_ch_mois);

            var O_Cef_elec_imp_fr_mois = new XElement("O_Cef_elec_imp_fr_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_imp_fr_mois)
            {
                O_Cef_elec_imp_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_imp_fr_mois);

            var O_Cef_elec_imp_ecs_mois = new XElement("O_Cef_elec_imp_ecs_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_imp_ecs_mois)
            {
                O_Cef_elec_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_imp_ecs_mois);

            var O_Cef_elec_imp_ecl_mois = new XElement("O_Cef_elec_imp_ecl_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_imp_ecl_mois)
            {
                O_Cef_elec_imp_ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_imp_ecl_mois);

            var O_Cef_elec_imp_auxvent_mois = new XElement("O_Cef_elec_imp_auxvent_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_imp_auxvent_mois)
            {
                O_Cef_elec_imp_auxvent_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_imp_auxvent_mois);

            var O_Cef_elec_imp_auxdist_mois = new XElement("O_Cef_elec_imp_auxdist_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_imp_auxdist_mois)
            {
                O_Cef_elec_imp_auxdist_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_imp_auxdist_mois);

            var O_Cef_elec_imp_deplacement_mois = new XElement("O_Cef_elec_imp_deplacement_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_imp_deplacement_mois)
            {
                O_Cef_elec_imp_deplacement_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_imp_deplacement_mois);

            var O_Cef_elec_imp_mobilier_mois = new XElement("O_Cef_elec_imp_mobilier_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_imp_mobilier_mois)
            {
                O_Cef_elec_imp_mobilier_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_imp_mobilier_mois);

            // The monthly elec_cons series mirror the eight monthly elec_imp series above, use for
            // use.
            var O_Cef_elec_cons_ch_mois = new XElement("O_Cef_elec_cons_ch_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_cons_ch_mois)
            {
                O_Cef_elec_cons_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_cons_ch_mois);

            var O_Cef_elec_cons_fr_mois = new XElement("O_Cef_elec_cons_fr_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_cons_fr_mois)
            {
                O_Cef_elec_cons_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_cons_fr_mois);

            var O_Cef_elec_cons_ecs_mois = new XElement("O_Cef_elec_cons_ecs_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_cons_ecs_mois)
            {
                O_Cef_elec_cons_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_cons_ecs_mois);

            var O_Cef_elec_cons_ecl_mois = new XElement("O_Cef_elec_cons_ecl_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_cons_ecl_mois)
            {
                O_Cef_elec_cons_ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_cons_ecl_mois);

            var O_Cef_elec_cons_auxvent_mois = new XElement("O_Cef_elec_cons_auxvent_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_cons_auxvent_mois)
            {
                O_Cef_elec_cons_auxvent_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_cons_auxvent_mois);

            var O_Cef_elec_cons_auxdist_mois = new XElement("O_Cef_elec_cons_auxdist_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_cons_auxdist_mois)
            {
                O_Cef_elec_cons_auxdist_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_cons_auxdist_mois);

            var O_Cef_elec_cons_deplacement_mois = new XElement("O_Cef_elec_cons_deplacement_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_cons_deplacement_mois)
            {
                O_Cef_elec_cons_deplacement_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_cons_deplacement_mois);

            var O_Cef_elec_cons_mobilier_mois = new XElement("O_Cef_elec_cons_mobilier_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Cef_elec_cons_mobilier_mois)
            {
                O_Cef_elec_cons_mobilier_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Cef_elec_cons_mobilier_mois);

            // The monthly production series come after every monthly consumption series. They use
            // the same PV, PV_AC, Coge, Coge_AC order as the annual production values.
            var O_Eef_Prod_PV_mois = new XElement("O_Eef_Prod_PV_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Eef_Prod_PV_mois)
            {
                O_Eef_Prod_PV_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Eef_Prod_PV_mois);

            var O_Eef_Prod_PV_AC_mois = new XElement("O_Eef_Prod_PV_AC_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Eef_Prod_PV_AC_mois)
            {
                O_Eef_Prod_PV_AC_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Eef_Prod_PV_AC_mois);

            var O_Eef_Prod_Coge_mois = new XElement("O_Eef_Prod_Coge_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Eef_Prod_Coge_mois)
            {
                O_Eef_Prod_Coge_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Eef_Prod_Coge_mois);

            var O_Eef_Prod_Coge_AC_mois = new XElement("O_Eef_Prod_Coge_AC_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Eef_Prod_Coge_AC_mois)
            {
                O_Eef_Prod_Coge_AC_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Eef_Prod_Coge_AC_mois);

            // Exported electricity closes the list of monthly energy series. The O_B values that
            // follow mix annual and monthly elements.
            var O_Eef_Elec_Exportee_mois = new XElement("O_Eef_Elec_Exportee_mois");
            foreach (var Data_1 in sortie_Zone_C.O_Eef_Elec_Exportee_mois)
            {
                O_Eef_Elec_Exportee_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_Eef_Elec_Exportee_mois);

            // The three annual O_B values are placed here, after the monthly energy series rather
            // than with the other annual values. They are still rounded to one decimal.
            Sortie_Zone_C_xml.Add(new XElement("O_B_Ch_annuel", Math.Round(sortie_Zone_C.O_B_Ch_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_B_Fr_annuel", Math.Round(sortie_Zone_C.O_B_Fr_annuel, 1)));
            Sortie_Zone_C_xml.Add(new XElement("O_B_Ecs_annuel", Math.Round(sortie_Zone_C.O_B_Ecs_annuel, 1)));

            // The monthly O_B series are written in the order Ecs, Ch, Fr, which differs from the
            // Ch, Fr, Ecs order of the annual values just above. A reader that depends on element
            // position must follow this order.
            var O_B_Ecs_mois = new XElement("O_B_Ecs_mois");
            foreach (var Data_1 in sortie_Zone_C.O_B_Ecs_mois)
            {
                O_B_Ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_B_Ecs_mois);

            var O_B_Ch_mois = new XElement("O_B_Ch_mois");
            foreach (var Data_1 in sortie_Zone_C.O_B_Ch_mois)
            {
                O_B_Ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_B_Ch_mois);

            var O_B_Fr_mois = new XElement("O_B_Fr_mois");
            foreach (var Data_1 in sortie_Zone_C.O_B_Fr_mois)
            {
                O_B_Fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(O_B_Fr_mois);

            // Note :  O_E_ges_zone, O_E_confort, S_Q et O_Tic sont dans les sorties registre

            Sortie_Zone_C_xml.Add(new XElement("O_E_Sol_zone", Math.Round(sortie_Zone_C.O_E_Sol_zone, 1)));
            // O_E_ef_aux_zone follows O_E_Sol_zone. Both are single values rounded to one decimal,
            // and they are the last scalars of the zone.
            Sortie_Zone_C_xml.Add(new XElement("O_E_ef_aux_zone", Math.Round(sortie_Zone_C.O_E_ef_aux_zone, 1)));

            #endregion

            // Group results are nested as full elements built by Service_Sortie_Groupe_C, one per
            // entry, under Sortie_Groupe_C_Collection. As with the monthly series, an empty
            // collection leaves an empty wrapper and a null one throws.
            var Sortie_Groupe_C_xml = new XElement("Sortie_Groupe_C_Collection");
            foreach (var Data_1 in sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
            {
                Sortie_Groupe_C_xml.Add(new Service_Sortie_Groupe_C().CreeXMLElementAPartirDe(Data_1));
            }
            // The group collection is added before the ventilation collection, so these two
            // wrappers are the last children of the zone element.
            Sortie_Zone_C_xml.Add(Sortie_Groupe_C_xml);

            var Sortie_Ventilation_Mecanique_xml = new XElement("Sortie_Ventilation_Mecanique_Collection");
            foreach (var Data_1 in sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection)
            {
                // Each ventilation entry is serialized by its own new
                // Service_Sortie_Ventilation_Mecanique instance, in the collection's enumeration
                // order.
                Sortie_Ventilation_Mecanique_xml.Add(new Service_Sortie_Ventilation_Mecanique().CreeXMLElementAPartirDe(Data_1));
            }
            Sortie_Zone_C_xml.Add(Sortie_Ventilation_Mecanique_xml);

            // Nothing is saved here; the caller decides where the returned element goes.
            return Sortie_Zone_C_xml;
        }
    }
}
