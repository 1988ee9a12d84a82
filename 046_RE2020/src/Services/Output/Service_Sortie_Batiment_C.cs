/*
 * Serializes one RT_Data_Sortie_Batiment_C object into a LINQ to XML element named
 * Sortie_Batiment_C. The single method first gives the object a default Name when it has none. It
 * then lets the base class fill the element and appends plain numbers rounded to one decimal, enum
 * values as integers, and wrapper elements holding entries built by Service_Sortie_Mensuelle, with
 * a wrapper of elements built by Service_Sortie_Zone_C last. Element order in the output follows
 * the order of the Add calls exactly, so moving a line moves its element in the document. The
 * default-name step changes the caller's object in place, and that change outlives the call.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    /// <summary>
    /// Inherits from Service_Sortie_Base and relies on its overload taking an existing element plus
    /// the data object for the shared part; everything added here is specific to
    /// RT_Data_Sortie_Batiment_C. It declares no fields, so creating one instance per conversion
    /// carries no state across calls, which is also how the method itself uses its helper services.
    /// </summary>
    internal class Service_Sortie_Batiment_C : Service_Sortie_Base
    {

        /// <summary>
        /// Builds a new element tree on every call and caches nothing. A null argument fails with a
        /// NullReferenceException at the first Name read. A null _mois or Zone_C list fails the
        /// same way when its foreach starts, and no element is returned. Calling it twice on the
        /// same object yields two separate, equal trees, since the second call keeps the name
        /// written by the first.
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Batiment_C sortie_Batiment_C)
        {
            // Starts with no content. The base overload receives it and its return value replaces
            // this reference, so every later Add targets whatever element that overload hands
            // back.
            XElement resultat = new XElement("Sortie_Batiment_C");

            // On met à jour le longnom s'il est vide
            if (String.IsNullOrEmpty(sortie_Batiment_C.Name))
            {
                // Both null and empty names take this branch; for example, an object with Index 3
                // gets Batiment_3. It runs before the base overload, so any later read of Name on
                // the object sees the default. A name that is already set is never overwritten.
                sortie_Batiment_C.Name = "Batiment_" + sortie_Batiment_C.Index;
            }

            // On complète d'abord l'élément à partir du résultat de la classe mère
            resultat = CreeXMLElementAPartirDe(resultat, sortie_Batiment_C);

            // Math.Round with one digit rounds halves to the even neighbour by default: 12.25
            // becomes 12.2 while 12.75 becomes 12.8. LINQ to XML writes the number with an
            // invariant format, so the decimal separator is a point whatever the machine culture.
            resultat.Add(new XElement("O_SREF", Math.Round(sortie_Batiment_C.O_SREF, 1)));

            resultat.Add(new XElement("O_Cef_annuel", Math.Round(sortie_Batiment_C.O_Cef_annuel, 1)));

            // Cep_annuel, Cep_annuel_occ and Cep_nr_annuel come first, with the two _Max values
            // right after; each is read from its own property and rounded on its own.
            resultat.Add(new XElement("O_Cep_annuel", Math.Round(sortie_Batiment_C.O_Cep_annuel, 1)));
            resultat.Add(new XElement("O_Cep_annuel_occ", Math.Round(sortie_Batiment_C.O_Cep_annuel_occ, 1)));
            resultat.Add(new XElement("O_Cep_nr_annuel", Math.Round(sortie_Batiment_C.O_Cep_nr_annuel, 1)));

            resultat.Add(new XElement("O_Cep_Max", Math.Round(sortie_Batiment_C.O_Cep_Max, 1)));
            resultat.Add(new XElement("O_Cep_nr_Max", Math.Round(sortie_Batiment_C.O_Cep_nr_Max, 1)));

            // Each BEPOS balance precedes the maxima that share its level numbers: niv_1_2 is
            // followed by max_1 and max_2, and niv_3_4 by max_3 and max_4.
            resultat.Add(new XElement("O_Bilan_BEPOS_annuel_niv_1_2", Math.Round(sortie_Batiment_C.O_Bilan_BEPOS_annuel_niv_1_2, 1)));
            resultat.Add(new XElement("O_BilanBEPOS_max_1", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_1, 1)));
            resultat.Add(new XElement("O_BilanBEPOS_max_2", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_2, 1)));

            resultat.Add(new XElement("O_Bilan_BEPOS_annuel_niv_3_4", Math.Round(sortie_Batiment_C.O_Bilan_BEPOS_annuel_niv_3_4, 1)));
            resultat.Add(new XElement("O_BilanBEPOS_max_3", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_3, 1)));
            resultat.Add(new XElement("O_BilanBEPOS_max_4", Math.Round(sortie_Batiment_C.O_BilanBEPOS_max_4, 1)));

            // Enum values are cast to int, so the document carries numeric codes rather than
            // member names. Renumbering or reordering the enum members changes the written numbers
            // without any compile error. The O_RatENR_rdch value just after is a plain number and
            // is rounded like the others.
            resultat.Add(new XElement("O_Type_Reseau", (int)sortie_Batiment_C.O_Type_Reseau));
            resultat.Add(new XElement("O_RatENR_rdch", Math.Round(sortie_Batiment_C.O_RatENR_rdch, 1)));

            // Written in the order ch, ecs, fr, which differs from the ch, fr, ecs order used by
            // the imp values further down.
            resultat.Add(new XElement("vecteur_energie_principal_ch", (int)sortie_Batiment_C.vecteur_energie_principal_ch));
            resultat.Add(new XElement("vecteur_energie_principal_ecs", (int)sortie_Batiment_C.vecteur_energie_principal_ecs));
            resultat.Add(new XElement("vecteur_energie_principal_fr", (int)sortie_Batiment_C.vecteur_energie_principal_fr));

            // Same ch, ecs, fr order and the same integer encoding as the vector elements above.
            resultat.Add(new XElement("generateur_principal_ch", (int)sortie_Batiment_C.generateur_principal_ch));
            resultat.Add(new XElement("generateur_principal_ecs", (int)sortie_Batiment_C.generateur_principal_ecs));
            resultat.Add(new XElement("generateur_principal_fr", (int)sortie_Batiment_C.generateur_principal_fr));

            // The eight suffixes ch, fr, ecs, ecl, auxvent, auxdist, deplacement and mobilier
            // appear here, and again in the same order in the elec_imp and elec_AC groups below.
            resultat.Add(new XElement("O_Cef_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_fr_annuel, 1)));
            resultat.Add(new XElement("O_Cef_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_ecs_annuel, 1)));
            resultat.Add(new XElement("O_Cef_imp_ecl_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_ecl_annuel, 1)));
            resultat.Add(new XElement("O_Cef_imp_auxvent_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_auxvent_annuel, 1)));
            resultat.Add(new XElement("O_Cef_imp_auxdist_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_auxdist_annuel, 1)));
            resultat.Add(new XElement("O_Cef_imp_deplacement_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_deplacement_annuel, 1)));
            resultat.Add(new XElement("O_Cef_imp_mobilier_annuel", Math.Round(sortie_Batiment_C.O_Cef_imp_mobilier_annuel, 1)));

            // Production values come in pairs, each followed by its _AC counterpart, PV first and
            // then Coge; the _mois series further down repeat this pairing.
            resultat.Add(new XElement("O_Eef_Prod_PV_annuel", Math.Round(sortie_Batiment_C.O_Eef_Prod_PV_annuel, 1)));
            resultat.Add(new XElement("O_Eef_Prod_PV_AC_annuel", Math.Round(sortie_Batiment_C.O_Eef_Prod_PV_AC_annuel, 1)));
            resultat.Add(new XElement("O_Eef_Prod_Coge_annuel", Math.Round(sortie_Batiment_C.O_Eef_Prod_Coge_annuel, 1)));
            resultat.Add(new XElement("O_Eef_Prod_Coge_AC_annuel", Math.Round(sortie_Batiment_C.O_Eef_Prod_Coge_AC_annuel, 1)));

            // Four TAC values in the order elec, elec_PV, elec_Coge, then Global_coge; each is
            // read from its own property, so none is derived from another here.
            resultat.Add(new XElement("O_TAC_elec_annuel", Math.Round(sortie_Batiment_C.O_TAC_elec_annuel, 1)));
            resultat.Add(new XElement("O_TAC_elec_PV_annuel", Math.Round(sortie_Batiment_C.O_TAC_elec_PV_annuel, 1)));
            resultat.Add(new XElement("O_TAC_elec_Coge_annuel", Math.Round(sortie_Batiment_C.O_TAC_elec_Coge_annuel, 1)));
            resultat.Add(new XElement("O_TAC_Global_coge_annuel", Math.Round(sortie_Batiment_C.O_TAC_Global_coge_annuel, 1)));

            resultat.Add(new XElement("O_Eef_Elec_Exportee_annuel", Math.Round(sortie_Batiment_C.O_Eef_Elec_Exportee_annuel, 1)));

            // Totals for gaz, fioul, bois, elec and reseau in that order; the per-use blocks below
            // swap the last two, going gaz, fioul, bois, reseau, then elec.
            resultat.Add(new XElement("O_Cef_gaz_imp_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_annuel, 1)));
            resultat.Add(new XElement("O_Cef_fioul_imp_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_annuel, 1)));
            resultat.Add(new XElement("O_Cef_bois_imp_annuel", Math.Round(sortie_Batiment_C.O_Cef_bois_imp_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_imp_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_annuel, 1)));
            resultat.Add(new XElement("O_Cef_reseau_imp_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_annuel, 1)));

            // Gaz, fioul, bois and reseau each get ch, fr and ecs elements.
            resultat.Add(new XElement("O_Cef_gaz_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_gaz_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_fr_annuel, 1)));
            resultat.Add(new XElement("O_Cef_gaz_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_ecs_annuel, 1)));

            resultat.Add(new XElement("O_Cef_fioul_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_fioul_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_fr_annuel, 1)));
            resultat.Add(new XElement("O_Cef_fioul_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_ecs_annuel, 1)));

            resultat.Add(new XElement("O_Cef_bois_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_bois_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_bois_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_bois_imp_fr_annuel, 1)));
            resultat.Add(new XElement("O_Cef_bois_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_bois_imp_ecs_annuel, 1)));
            // Six bois-prefixed variants follow, each with a ch and an ecs element and no fr
            // element; they sit between the plain bois group and the reseau group.
            resultat.Add(new XElement("O_Cef_boisgranchaud_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgranchaud_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_boisgranchaud_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgranchaud_imp_ecs_annuel, 1)));
            resultat.Add(new XElement("O_Cef_boisbuchchaud_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuchchaud_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_boisbuchchaud_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuchchaud_imp_ecs_annuel, 1)));
            resultat.Add(new XElement("O_Cef_boisplaqchaud_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaqchaud_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_boisplaqchaud_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaqchaud_imp_ecs_annuel, 1)));
            resultat.Add(new XElement("O_Cef_boisplaqpoel_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_boisplaqpoel_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ecs_annuel, 1)));
            resultat.Add(new XElement("O_Cef_boisbuchpoel_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_boisbuchpoel_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ecs_annuel, 1)));
            resultat.Add(new XElement("O_Cef_boisgranpoel_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgranpoel_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_boisgranpoel_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_boisgranpoel_imp_ecs_annuel, 1)));

            resultat.Add(new XElement("O_Cef_reseau_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_reseau_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel, 1)));
            resultat.Add(new XElement("O_Cef_reseau_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel, 1)));

            // Elec is the only prefix broken down over all eight suffixes, in the same order as
            // the generic imp group above.
            resultat.Add(new XElement("O_Cef_elec_imp_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_imp_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_fr_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_imp_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ecs_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_imp_ecl_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ecl_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_imp_auxvent_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_auxvent_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_imp_auxdist_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_auxdist_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_imp_deplacement_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_deplacement_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_imp_mobilier_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_imp_mobilier_annuel, 1)));

            // The AC group repeats those eight suffixes for the elec_AC values, again in the same
            // order.
            resultat.Add(new XElement("O_Cef_elec_AC_ch_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_ch_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_AC_fr_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_fr_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_AC_ecs_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_ecs_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_AC_ecl_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_ecl_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_AC_auxvent_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_auxvent_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_AC_auxdist_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_auxdist_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_AC_deplacement_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_deplacement_annuel, 1)));
            resultat.Add(new XElement("O_Cef_elec_AC_mobilier_annuel", Math.Round(sortie_Batiment_C.O_Cef_elec_AC_mobilier_annuel, 1)));

            // Each _mois series becomes a wrapper element named after its property, holding one
            // child per item in list order; Service_Sortie_Mensuelle decides each child's content.
            // The number of children equals the number of items, so no count is checked here.
            XElement collection = new XElement("O_Cef_gaz_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_gaz_imp_ch_mois)
            {
                // A fresh Service_Sortie_Mensuelle is created per item, so no instance state can
                // carry over from one item's conversion to the next.
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            // The wrapper is added even when its list is empty, giving an element with no
            // children, so every _mois name is present whenever the method returns.
            resultat.Add(collection);

            // Reusing the variable is harmless: the previous wrapper is already attached to
            // resultat and the new XElement starts empty, so entries never spill from one series
            // into the next.
            collection = new XElement("O_Cef_fioul_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_fioul_imp_ch_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_bois_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_bois_imp_ch_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_elec_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_elec_imp_ch_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_reseau_imp_ch_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_reseau_imp_ch_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            // The ch, fr and ecs series each run gaz, fioul, bois, elec, reseau, unlike the plain
            // per-use values above, where reseau came before elec; the bois-prefixed variants have
            // no _mois series.
            collection = new XElement("O_Cef_gaz_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_gaz_imp_fr_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_fioul_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_fioul_imp_fr_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_bois_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_bois_imp_fr_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_elec_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_elec_imp_fr_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_reseau_imp_fr_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_reseau_imp_fr_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_gaz_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_gaz_imp_ecs_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_fioul_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_fioul_imp_ecs_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_bois_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_bois_imp_ecs_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_elec_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_elec_imp_ecs_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_reseau_imp_ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_reseau_imp_ecs_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            // Only elec has _mois series for ecl, auxvent, auxdist, deplacement and mobilier; the
            // other prefixes stop at ecs.
            collection = new XElement("O_Cef_elec_imp_ecl_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_elec_imp_ecl_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_elec_imp_auxvent_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_elec_imp_auxvent_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_elec_imp_auxdist_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_elec_imp_auxdist_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_elec_imp_deplacement_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_elec_imp_deplacement_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Cef_elec_imp_mobilier_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Cef_elec_imp_mobilier_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Eef_Prod_PV_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Eef_Prod_PV_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Eef_Prod_PV_AC_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Eef_Prod_PV_AC_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_Eef_Prod_Coge_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Eef_Prod_Coge_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);
            collection = new XElement("O_Eef_Prod_Coge_AC_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Eef_Prod_Coge_AC_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            // This name orders its parts differently from the plain O_Eef_Elec_Exportee_annuel
            // value, so code pairing the two must use both names as written.
            collection = new XElement("O_Eelec_Exportee_ef_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_Eelec_Exportee_ef_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            // These three B values appear only after all the _mois blocks and are followed
            // directly by their own _mois series, so the B group keeps its plain and _mois
            // elements together, unlike the other groups.
            resultat.Add(new XElement("O_B_Ch_annuel", Math.Round(sortie_Batiment_C.O_B_Ch_annuel, 1)));

            resultat.Add(new XElement("O_B_Fr_annuel", Math.Round(sortie_Batiment_C.O_B_Fr_annuel, 1)));

            resultat.Add(new XElement("O_B_Ecs_annuel", Math.Round(sortie_Batiment_C.O_B_Ecs_annuel, 1)));

            collection = new XElement("O_B_Ch_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_B_Ch_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_B_Fr_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_B_Fr_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            collection = new XElement("O_B_Ecs_mois");
            foreach (RT_Data_Sortie_Mensuelle valeur_mois in sortie_Batiment_C.O_B_Ecs_mois)
            {
                collection.Add(new Service_Sortie_Mensuelle().CreeXMLElementAPartirDe(valeur_mois));
            }

            resultat.Add(collection);

            // Four _bat values close the plain numbers, with the same one-digit rounding.
            resultat.Add(new XElement("O_E_Sol_bat", Math.Round(sortie_Batiment_C.O_E_Sol_bat, 1)));

            resultat.Add(new XElement("O_E_ef_aux_bat", Math.Round(sortie_Batiment_C.O_E_ef_aux_bat, 1)));

            resultat.Add(new XElement("O_Cef_Ch_comb_bat", Math.Round(sortie_Batiment_C.O_Cef_Ch_comb_bat, 1)));

            resultat.Add(new XElement("O_Cef_ECS_comb_bat", Math.Round(sortie_Batiment_C.O_Cef_ECS_comb_bat, 1)));

            // Results are nested under one Sortie_Zone_C_Collection element, one child per item in
            // list order; an empty list still yields the empty wrapper.
            XElement collection_zone_c = new XElement("Sortie_Zone_C_Collection");
            foreach (RT_Data_Sortie_Zone_C data_sortie_zone_c in sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
            {
                // Each item gets its own Service_Sortie_Zone_C, mirroring the per-item instances
                // used for the _mois entries.
                collection_zone_c.Add(new Service_Sortie_Zone_C().CreeXMLElementAPartirDe(data_sortie_zone_c));
            }
            // Added after every other element, so this wrapper is the last child of the result.
            resultat.Add(collection_zone_c);

            // The caller receives the element from the base overload with everything above
            // appended; no field keeps a reference to it.
            return resultat;
        }
    }
}
