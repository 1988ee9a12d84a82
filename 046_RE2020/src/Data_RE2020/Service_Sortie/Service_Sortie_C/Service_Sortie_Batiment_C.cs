/*
 * Turns one building-level result object into a LINQ to XML element named Sortie_Batiment_C. The
 * single method first gives the building a default name if it has none. It then lets the base
 * service write the shared content and appends annual scalar results rounded to one decimal, enum
 * codes as integers, and monthly series built by Service_Sortie_Mensuelle. Last comes one child
 * per zone built by Service_Sortie_Zone_C. Children appear in exactly the order of the Add calls,
 * so moving a line changes the layout of the produced XML. The input object is only read, except
 * for the default-name step, which writes back into it.
 */
using RE2020.Data_RE2020.Service_Sortie.Service_Sortie_Periodique;
using RE2020.Sortie.RT_Data_Sortie_C;
using RE2020.Sortie.RT_Data_Sortie_Periodique;
using System;
using System.Xml.Linq;

namespace RE2020.Data_RE2020.Service_Sortie.Service_Sortie_C
{
    /// <summary>
    /// Internal class, since it has no access modifier, deriving from Service_Sortie_Base. It
    /// declares no fields, so an instance keeps no state between calls and can serialise several
    /// buildings one after another.
    /// </summary>
    class Service_Sortie_Batiment_C : Service_Sortie_Base

    {
        /// <summary>
        /// Builds and returns the XML for one building. The argument must not be null, because its
        /// members are read without a guard. Every collection it exposes must also be non-null,
        /// because each one is walked with foreach. The element that is filled and returned is the
        /// one handed back by the base call, which replaces the local reference created just below.
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Batiment_C sortie_Batiment_C)
        {
            // Before the base call, a null or empty Name is overwritten on the input object itself
            // with "Batiment_" followed by Index; for example, Index 3 gives "Batiment_3". This
            // changes the caller's data, and because it happens before the base call, the base
            // receives the object with the filled-in name.
            XElement xEBuilding = new XElement("Sortie_Batiment_C");

            // Nom 
            if (string.IsNullOrEmpty(sortie_Batiment_C.Name)) sortie_Batiment_C.Name = "Batiment_" + sortie_Batiment_C.Index;

            // Ajout des attributs de la classe de base Service_Sortie_Base
            xEBuilding = base.CreeXMLElementAPartirDe(xEBuilding, sortie_Batiment_C);
            // Each annual scalar is passed through Math.Round(value, 1) before it is stored. For
            // example, 1234.56 is written as 1234.6, and 87.04 becomes 87, written without a
            // decimal part. Math.Round's default midpoint rule sends exact halves to the even
            // digit. LINQ to XML formats a double through XmlConvert, so the decimal separator is
            // a point whatever the current culture.
            xEBuilding.Add(new XElement("O_SREF", Math.Round(sortie_Batiment_C.O_SREF, 1)));
            xEBuilding.Add(new XElement("O_Cef_annuel", Math.Round(sortie_Batiment_C.O_Cef_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cep_annuel", Math.Round(sortie_Batiment_C.O_Cep_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cep_annuel_occ", Math.Round(sortie_Batiment_C.O_Cep_annuel_occ, 1)));
            xEBuilding.Add(new XElement("O_Cep_nr_annuel", Math.Round(sortie_Batiment_C.O_Cep_nr_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cep_Max", Math.Round(sortie_Batiment_C.O_Cep_Max, 1)));
            xEBuilding.Add(new XElement("O_Cep_nr_Max", Math.Round(sortie_Batiment_C.O_Cep_nr_Max, 1)));
            // The level 1-2 balance and its two maxima come before the level 3-4 balance and its
            // two maxima. Each of these six values is rounded on its own, so the written balance
            // and the written maxima each keep only one decimal.
            xEBuilding.Add(new XElement("O_Bilan_BEPOS_annuel_niv_1_2", Math.Round(sortie_Batiment_C.O_Bilan_BEPOS_annuel_niv_1_2, 1)));
            xEBuilding.Add(new XElement("O_BilanBEPOS_max_1", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_1, 1)));
            xEBuilding.Add(new XElement("O_BilanBEPOS_max_2", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_2, 1)));
            xEBuilding.Add(new XElement("O_Bilan_BEPOS_annuel_niv_3_4", Math.Round(sortie_Batiment_C.O_Bilan_BEPOS_annuel_niv_3_4, 1)));
            xEBuilding.Add(new XElement("O_BilanBEPOS_max_3", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_3, 1)));
            xEBuilding.Add(new XElement("O_BilanBEPOS_max_4", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_4, 1)));
            // O_Type_Reseau is an enum cast to int, so the XML holds its numeric value and not the
            // member name. Renumbering or reordering the enum members changes what is written for
            // existing results.
            xEBuilding.Add(new XElement("O_Type_Reseau", (int)sortie_Batiment_C.O_Type_Reseau));
            xEBuilding.Add(new XElement("O_RatENR_rdch", Math.Round(sortie_Batiment_C.O_RatENR_rdch, 1)));
            // The main energy carrier and main generator fields for ch, ecs and fr are written the
            // same way, as integer enum values with no rounding. The three carriers come first,
            // then the three generators.
            xEBuilding.Add(new XElement("vecteur_energie_principal_ch", (int)sortie_Batiment_C.vecteur_energie_principal_ch));
            xEBuilding.Add(new XElement("vecteur_energie_principal_ecs", (int)sortie_Batiment_C.vecteur_energie_principal_ecs));
            xEBuilding.Add(new XElement("vecteur_energie_principal_fr", (int)sortie_Batiment_C.vecteur_energie_principal_fr));
            xEBuilding.Add(new XElement("generateur_principal_ch", (int)sortie_Batiment_C.generateur_principal_ch));
            xEBuilding.Add(new XElement("generateur_principal_ecs", (int)sortie_Batiment_C.generateur_principal_ecs));
            xEBuilding.Add(new XElement("generateur_principal_fr", (int)sortie_Batiment_C.generateur_principal_fr));
            // Imported annual consumption per use follows in a fixed order: ch, fr, ecs, ecl,
            // auxvent, auxdist, deplacement, mobilier. The same eight-use order repeats in the two
            // electricity blocks further down.
            xEBuilding.Add(new XElement("O_Cef_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_fr_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_ecs_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_imp_ecl_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_ecl_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_imp_auxvent_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_auxvent_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_imp_auxdist_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_auxdist_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_imp_deplacement_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_deplacement_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_imp_mobilier_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_mobilier_annuel, 1)));
            // Annual production comes in pairs: a total and an AC variant, first for PV and then
            // for Coge.
            xEBuilding.Add(new XElement("O_Eef_Prod_PV_annuel", Math.Round(sortie_Batiment_C.O_Eef_Prod_PV_annuel, 1)));
            xEBuilding.Add(new XElement("O_Eef_Prod_PV_AC_annuel", Math.Round(sortie_Batiment_C.O_Eef_Prod_PV_AC_annuel, 1)));
            xEBuilding.Add(new XElement("O_Eef_Prod_Coge_annuel", Math.Round(sortie_Batiment_C.O_Eef_Prod_Coge_annuel, 1)));
            xEBuilding.Add(new XElement("O_Eef_Prod_Coge_AC_annuel", Math.Round(sortie_Batiment_C.O_Eef_Prod_Coge_AC_annuel, 1)));
            // The four TAC values come next, each rounded to one decimal like the other annual
            // scalars.
            xEBuilding.Add(new XElement("O_TAC_elec_annuel", Math.Round(sortie_Batiment_C.O_TAC_elec_annuel, 1)));
            xEBuilding.Add(new XElement("O_TAC_elec_PV_annuel", Math.Round(sortie_Batiment_C.O_TAC_elec_PV_annuel, 1)));
            xEBuilding.Add(new XElement("O_TAC_elec_Coge_annuel", Math.Round(sortie_Batiment_C.O_TAC_elec_Coge_annuel, 1)));
            xEBuilding.Add(new XElement("O_TAC_Global_coge_annuel", Math.Round(sortie_Batiment_C.O_TAC_Global_coge_annuel, 1)));
            // Exported electricity is written here under O_Eef_Elec_Exportee_annuel. Its monthly
            // series further down uses the different name O_Eelec_Exportee_ef_mois, so readers
            // must match both names exactly.
            xEBuilding.Add(new XElement("O_Eef_Elec_Exportee_annuel", Math.Round(sortie_Batiment_C.O_Eef_Elec_Exportee_annuel, 1)));
            // Annual imported totals by carrier, in the order gaz, fioul, bois, elec, reseau. The
            // monthly heating, cooling and hot-water series below use this same carrier order.
            xEBuilding.Add(new XElement("O_Cef_gaz_imp_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_fioul_imp_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_bois_imp_annuel", Math.Round(sortie_Batiment_C.O_Cef_bois_imp_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_imp_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_reseau_imp_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_annuel, 1)));
            // Carrier-by-use breakdown for gaz, fioul and bois. Each carrier gets three elements
            // in the order ch, fr, ecs.
            xEBuilding.Add(new XElement("O_Cef_gaz_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_gaz_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_fr_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_gaz_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_ecs_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_fioul_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_fioul_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_fr_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_fioul_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_ecs_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_bois_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_bois_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_bois_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_bois_imp_fr_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_bois_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_bois_imp_ecs_annuel, 1)));
            // The wood sub-type breakdowns are written only for ch and ecs, with no fr element.
            // Each sub-type keeps its ch/ecs pair together.
            xEBuilding.Add(new XElement("O_Cef_boisgranchaud_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgranchaud_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_boisgranchaud_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgranchaud_imp_ecs_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_boisbuchchaud_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuchchaud_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_boisbuchchaud_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuchchaud_imp_ecs_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_boisplaqchaud_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaqchaud_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_boisplaqchaud_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaqchaud_imp_ecs_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_boisplaqpoel_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_boisplaqpoel_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ecs_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_boisbuchpoel_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_boisbuchpoel_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ecs_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_boisgranpoel_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgranpoel_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_boisgranpoel_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgranpoel_imp_ecs_annuel, 1)));
            // The network carrier returns to the three-use pattern ch, fr, ecs.
            xEBuilding.Add(new XElement("O_Cef_reseau_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_reseau_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_reseau_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel, 1)));
            // Imported electricity is broken down over all eight uses, in the same order as the
            // per-use totals above.
            xEBuilding.Add(new XElement("O_Cef_elec_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_fr_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ecs_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_imp_ecl_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ecl_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_imp_auxvent_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_auxvent_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_imp_auxdist_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_auxdist_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_imp_deplacement_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_deplacement_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_imp_mobilier_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_mobilier_annuel, 1)));
            // The AC electricity breakdown repeats those eight uses in the same order, directly
            // after the imported ones.
            xEBuilding.Add(new XElement("O_Cef_elec_AC_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_AC_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_fr_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_AC_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_ecs_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_AC_ecl_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_ecl_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_AC_auxvent_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_auxvent_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_AC_auxdist_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_auxdist_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_AC_deplacement_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_deplacement_annuel, 1)));
            xEBuilding.Add(new XElement("O_Cef_elec_AC_mobilier_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_mobilier_annuel, 1)));



            // Each monthly series becomes a wrapper element named after the source property. The
            // wrapper holds one child per RT_Data_Sortie_Mensuelle, in the collection's
            // enumeration order, each built by a new Service_Sortie_Mensuelle. An empty collection
            // still produces an empty wrapper, while a null collection throws inside the foreach.
            // No rounding is done at this level; how monthly values are formatted depends only on
            // Service_Sortie_Mensuelle.
            XElement O_Cef_gaz_imp_ch_mois = new XElement("O_Cef_gaz_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_gaz_imp_ch_mois) O_Cef_gaz_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_gaz_imp_ch_mois);

            XElement O_Cef_fioul_imp_ch_mois = new XElement("O_Cef_fioul_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_fioul_imp_ch_mois) O_Cef_fioul_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_fioul_imp_ch_mois);

            XElement O_Cef_bois_imp_ch_mois = new XElement("O_Cef_bois_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_bois_imp_ch_mois) O_Cef_bois_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_bois_imp_ch_mois);

            XElement O_Cef_elec_imp_ch_mois = new XElement("O_Cef_elec_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_elec_imp_ch_mois) O_Cef_elec_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_elec_imp_ch_mois);

            XElement O_Cef_reseau_imp_ch_mois = new XElement("O_Cef_reseau_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_reseau_imp_ch_mois) O_Cef_reseau_imp_ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_reseau_imp_ch_mois);

            // The cooling (fr) series repeat the five carriers in the same order as the heating
            // series above. The hot-water (ecs) series follow after them.
            XElement O_Cef_gaz_imp_fr_mois = new XElement("O_Cef_gaz_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_gaz_imp_fr_mois) O_Cef_gaz_imp_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_gaz_imp_fr_mois);

            XElement O_Cef_fioul_imp_fr_mois = new XElement("O_Cef_fioul_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_fioul_imp_fr_mois) O_Cef_fioul_imp_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_fioul_imp_fr_mois);

            XElement O_Cef_bois_imp_fr_mois = new XElement("O_Cef_bois_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_bois_imp_fr_mois) O_Cef_bois_imp_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_bois_imp_fr_mois);

            XElement O_Cef_elec_imp_fr_mois = new XElement("O_Cef_elec_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_elec_imp_fr_mois) O_Cef_elec_imp_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_elec_imp_fr_mois);

            XElement O_Cef_reseau_imp_fr_mois = new XElement("O_Cef_reseau_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_reseau_imp_fr_mois) O_Cef_reseau_imp_fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_reseau_imp_fr_mois);

            // Hot-water (ecs) monthly series, again gaz, fioul, bois, elec, reseau. This closes
            // the three carrier-by-use blocks.
            XElement O_Cef_gaz_imp_ecs_mois = new XElement("O_Cef_gaz_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_gaz_imp_ecs_mois) O_Cef_gaz_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_gaz_imp_ecs_mois);

            XElement O_Cef_fioul_imp_ecs_mois = new XElement("O_Cef_fioul_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_fioul_imp_ecs_mois) O_Cef_fioul_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_fioul_imp_ecs_mois);

            XElement O_Cef_bois_imp_ecs_mois = new XElement("O_Cef_bois_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_bois_imp_ecs_mois) O_Cef_bois_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_bois_imp_ecs_mois);

            XElement O_Cef_elec_imp_ecs_mois = new XElement("O_Cef_elec_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_elec_imp_ecs_mois) O_Cef_elec_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_elec_imp_ecs_mois);

            XElement O_Cef_reseau_imp_ecs_mois = new XElement("O_Cef_reseau_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_reseau_imp_ecs_mois) O_Cef_reseau_imp_ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_reseau_imp_ecs_mois);

            // The uses ecl, auxvent, auxdist, deplacement and mobilier have monthly series only
            // for electricity, matching the electricity-only annual breakdown above.
            XElement O_Cef_elec_imp_ecl_mois = new XElement("O_Cef_elec_imp_ecl_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_elec_imp_ecl_mois) O_Cef_elec_imp_ecl_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_elec_imp_ecl_mois);

            XElement O_Cef_elec_imp_auxvent_mois = new XElement("O_Cef_elec_imp_auxvent_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_elec_imp_auxvent_mois) O_Cef_elec_imp_auxvent_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_elec_imp_auxvent_mois);

            XElement O_Cef_elec_imp_auxdist_mois = new XElement("O_Cef_elec_imp_auxdist_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_elec_imp_auxdist_mois) O_Cef_elec_imp_auxdist_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_elec_imp_auxdist_mois);

            XElement O_Cef_elec_imp_deplacement_mois = new XElement("O_Cef_elec_imp_deplacement_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_elec_imp_deplacement_mois) O_Cef_elec_imp_deplacement_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_elec_imp_deplacement_mois);

            XElement O_Cef_elec_imp_mobilier_mois = new XElement("O_Cef_elec_imp_mobilier_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Cef_elec_imp_mobilier_mois) O_Cef_elec_imp_mobilier_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Cef_elec_imp_mobilier_mois);

            // Monthly production series mirror the four annual production values: PV, PV AC, Coge,
            // Coge AC.
            XElement O_Eef_Prod_PV_mois = new XElement("O_Eef_Prod_PV_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Eef_Prod_PV_mois) O_Eef_Prod_PV_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Eef_Prod_PV_mois);

            XElement O_Eef_Prod_PV_AC_mois = new XElement("O_Eef_Prod_PV_AC_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Eef_Prod_PV_AC_mois) O_Eef_Prod_PV_AC_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Eef_Prod_PV_AC_mois);

            XElement O_Eef_Prod_Coge_mois = new XElement("O_Eef_Prod_Coge_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Eef_Prod_Coge_mois) O_Eef_Prod_Coge_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Eef_Prod_Coge_mois);

            XElement O_Eef_Prod_Coge_AC_mois = new XElement("O_Eef_Prod_Coge_AC_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Eef_Prod_Coge_AC_mois) O_Eef_Prod_Coge_AC_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Eef_Prod_Coge_AC_mois);

            // Monthly exported electricity is written under O_Eelec_Exportee_ef_mois, which
            // differs from the annual element's name. It is the last consumption or production
            // series before the B block.
            XElement O_Eelec_Exportee_ef_mois = new XElement("O_Eelec_Exportee_ef_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_Eelec_Exportee_ef_mois) O_Eelec_Exportee_ef_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_Eelec_Exportee_ef_mois);

            // The three annual B values for Ch, Fr and Ecs are rounded to one decimal. They are
            // placed after all the consumption and production series and before their own monthly
            // series.
            xEBuilding.Add(new XElement("O_B_Ch_annuel", Math.Round(sortie_Batiment_C.O_B_Ch_annuel, 1)));
            xEBuilding.Add(new XElement("O_B_Fr_annuel", Math.Round(sortie_Batiment_C.O_B_Fr_annuel, 1)));
            xEBuilding.Add(new XElement("O_B_Ecs_annuel", Math.Round(sortie_Batiment_C.O_B_Ecs_annuel, 1)));

            // Monthly B series use the same wrapper-and-children pattern as the series above, in
            // Ch, Fr, Ecs order.
            XElement O_B_Ch_mois = new XElement("O_B_Ch_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_B_Ch_mois) O_B_Ch_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_B_Ch_mois);

            XElement O_B_Fr_mois = new XElement("O_B_Fr_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_B_Fr_mois) O_B_Fr_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_B_Fr_mois);

            XElement O_B_Ecs_mois = new XElement("O_B_Ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle Sortie_Mensuelle in sortie_Batiment_C.O_B_Ecs_mois) O_B_Ecs_mois.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(Sortie_Mensuelle));
            xEBuilding.Add(O_B_Ecs_mois);

            // Four further building-level scalars, each rounded to one decimal like the annual
            // values. They are the last scalars before the zone list.
            xEBuilding.Add(new XElement("O_E_Sol_bat", Math.Round(sortie_Batiment_C.O_E_Sol_bat, 1)));
            xEBuilding.Add(new XElement("O_E_ef_aux_bat", Math.Round(sortie_Batiment_C.O_E_ef_aux_bat, 1)));
            xEBuilding.Add(new XElement("O_Cef_Ch_comb_bat", Math.Round(sortie_Batiment_C.O_Cef_Ch_comb_bat, 1)));
            xEBuilding.Add(new XElement("O_Cef_ECS_comb_bat", Math.Round(sortie_Batiment_C.O_Cef_ECS_comb_bat, 1)));

            // Each zone result is serialised by its own Service_Sortie_Zone_C and added inside
            // Sortie_Zone_C_Collection, in collection order. The wrapper is written even when the
            // building has no zones, while a null collection throws. Zones therefore always come
            // last among the building's children.
            XElement Collection_Sortie_Zone_C = new XElement("Sortie_Zone_C_Collection");
            foreach (RT_Data_Sortie_Zone_C Sortie_Zone_C in sortie_Batiment_C.Data_Sortie_Zone_C_Collection) Collection_Sortie_Zone_C.Add(new Service_Sortie_Zone_C().CreeXMLElementAPartirDe(Sortie_Zone_C));
            xEBuilding.Add(Collection_Sortie_Zone_C);
            // The caller gets the fully built element with zones as its final child. Nothing is
            // saved or attached to a document here; placing the element is left to the caller.
            return xEBuilding;
        }
    }
}
