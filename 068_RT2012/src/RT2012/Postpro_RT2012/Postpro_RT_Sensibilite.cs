/*
 * Collects the results of sensitivity studies into a tree of building, zone and group entries.
 * Creation_Data_Sortie_Sensibilite first copies the project's buildings, zones and groups into
 * that tree, keeping only their Index and Name. Each Run overload then takes the output of one
 * engine mode and, according to the study type, copies one or a few result values into fields
 * reserved for that study. The Th-B and Th-C outputs are per building, and the Th-E output is per
 * group. Every study writes its own fields, so one tree can be filled by successive runs. A study
 * type that a mode does not handle raises RT_Data_Exception, and Etude_Conventionnelle writes
 * nothing.
 */
using System;
using System.Linq;
using RT2012.Sortie.RT_Data_Sensibilite;
using RT2012.Sortie.RT_Data_Sortie_B;
using RT2012.Entree.Eex;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_E;
using RT2012.Entree.Bat;
using RT2012.Extensions;

namespace RT2012.Postpro_RT2012
{
    //*******************************************
    static class Postpro_RT_Sensibilite
    {
        //*******************************************
        public static RT_Data_Sortie_Sensibilite_Batiment_Collection Creation_Data_Sortie_Sensibilite(RT_Data_Projet aRT_Data_Projet)
        {
            // Builds an empty result tree that mirrors the project level by level. Take a project
            // with two buildings, the first holding one zone of two groups and the second holding
            // two zones of one group each. The result then has 2 building entries, 3 zone entries
            // and 4 group entries, each carrying only the Index and Name of its source. All result
            // fields keep their defaults until a Run overload fills them.
            RT_Data_Sortie_Sensibilite_Batiment_Collection aRT_Data_Sortie_Sensibilite_Batiment_Collection = new RT_Data_Sortie_Sensibilite_Batiment_Collection();

            // Buildings are appended in the project's enumeration order. An empty
            // Batiment_Collection yields an empty tree, and the Run overloads then find nothing to
            // fill.
            foreach (RT_Data_Batiment aRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // A new entry per building means no two buildings share a result object. The Index
                // copied below is the key the Th-B and Th-C overloads pass to GetElementAtIndex.
                // It must therefore match the Index the engine puts on its building results for
                // that building.
                RT_Data_Sortie_Sensibilite_Batiment aRT_Data_Sortie_Sensibilite_Batiment = new RT_Data_Sortie_Sensibilite_Batiment();

                //Index et nom du bâtiment
                aRT_Data_Sortie_Sensibilite_Batiment.Index = aRT_Data_Batiment.Index;
                aRT_Data_Sortie_Sensibilite_Batiment.Name = aRT_Data_Batiment.Name;

                // Zones get the same treatment one level down. Each zone is attached to its
                // building only after all of its groups are in place.
                foreach (RT_Data_Zone aRT_Data_Zone in aRT_Data_Batiment.Zone_Collection)
                {
                    RT_Data_Sortie_Sensibilite_Zone aRT_Data_Sortie_Sensibilite_Zone = new RT_Data_Sortie_Sensibilite_Zone();

                    //Index et nom de la zone
                    aRT_Data_Sortie_Sensibilite_Zone.Index = aRT_Data_Zone.Index;
                    aRT_Data_Sortie_Sensibilite_Zone.Name = aRT_Data_Zone.Name;

                    // Group entries keep the group's Index, which the Th-E overload later uses to
                    // fetch that group's result. No result value is copied at this stage.
                    foreach (RT_Data_Groupe aRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Groupe aRT_Data_Sortie_Sensibilite_Groupe = new RT_Data_Sortie_Sensibilite_Groupe();

                        //Index et nom du groupe
                        aRT_Data_Sortie_Sensibilite_Groupe.Index = aRT_Data_Groupe.Index;
                        aRT_Data_Sortie_Sensibilite_Groupe.Name = aRT_Data_Groupe.Name;

                        // Adding inside the loop keeps the zone's own group order. A zone without
                        // groups still gets an entry, with an empty group collection.
                        aRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection.Add(aRT_Data_Sortie_Sensibilite_Groupe);
                    }
                    // Zones with no groups still end up here, so the zone count of the tree always
                    // equals the zone count of the project.
                    aRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection.Add(aRT_Data_Sortie_Sensibilite_Zone);
                }
                // A building without zones is still added, with an empty zone collection. The Run
                // overloads can still reach it by Index.
                aRT_Data_Sortie_Sensibilite_Batiment_Collection.Add(aRT_Data_Sortie_Sensibilite_Batiment);
            }

            // The caller keeps the returned tree and passes it to the Run overloads, which update
            // it in place rather than returning a new one.
            return aRT_Data_Sortie_Sensibilite_Batiment_Collection;
        }

        //*******************************************
        internal static void Run(RT_Data_Sortie_Sensibilite_Batiment_Collection aData_Sortie_Sensibilite_Batiment_Collection, RT_Data_Sortie_Batiment_B_Collection aRT_Data_Sortie_Batiment_B_Collection, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Handles Th-B results. For each building result, the matching tree entry is fetched
            // with GetElementAtIndex using that result's Index and cast to
            // RT_Data_Sortie_Sensibilite_Batiment. Then, in most cases, the annual Bbio
            // (O_Bbio_pts_annuel) is copied into the field of the requested study. Tree entries
            // with no B result keep whatever they held, and an empty B collection changes nothing.
            switch (aType_Etude_Sensibilite)
            {
                // The cases up to the default branch all follow one pattern, and only the target
                // field differs. Because each study type has its own field, values stored earlier
                // by other studies on the same entry are left untouched.
                case E_Type_Etude_Sensibilite.Impact_Permea_MI:

                    // The loop runs over the engine's results, not over the tree, so an entry is
                    // reached by Index and never by its position in this loop.
                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        // The element stored under that Index must be an
                        // RT_Data_Sortie_Sensibilite_Batiment, otherwise the cast throws
                        // InvalidCastException.
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        // Only the annual Bbio total is kept for this study. The B breakdown by
                        // use is stored only by the two Impact_Ss_Apports_Sol cases further down.
                        aData_Sortie_Sensibilite_Batiment.Permea_MI_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    // Each case ends with break, since C# does not let a non-empty case fall
                    // through into the next one.
                    break;
                // The Th-C overload has a case with the same enum member. A Th-B run and a Th-C
                // run of this study can therefore put a Bbio value and a Cep value on the same
                // building entry.
                case E_Type_Etude_Sensibilite.Impact_Permea_LC:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Permea_LC_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // Same lookup and copy as the two cases above. Each of the three Permea studies
                // has its own pair of _Bbio and _Cep fields.
                case E_Type_Etude_Sensibilite.Impact_Permea_Tertiaire:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Permea_Tertiaire_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // The Aug and Dim variants are separate study types with separate fields. Running
                // both keeps the two Bbio values side by side on each building entry.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Aug:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Apport_Sw_Sp_Aug_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // Counterpart of Impact_Apport_Sw_Sp_Aug, written to its own field so neither run
                // overwrites the other.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Dim:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Apport_Sw_Sp_Dim_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // Same pattern for the Ap pair of studies, using fields distinct from the Sp pair
                // above.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Apport_Sw_Ap_Aug_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // Counterpart of Impact_Apport_Sw_Ap_Aug, stored separately.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Apport_Sw_Ap_Dim_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // Stores the Bbio total only. The Th-C overload records the Cep of the same study
                // in Facteur_Tt_Lum_Cep.
                case E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Facteur_Tt_Lum_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // Th-E has its own member for this study, Impact_E_Valeurs_U. That member is not
                // matched here and reaches the default branch.
                case E_Type_Etude_Sensibilite.Impact_Valeurs_U:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Valeurs_U_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // Same pattern, storing Bbio in Valeur_Usp_Uap_Bbio. The Th-E overload handles the
                // similarly named Impact_E_Valeurs_Usp_Uap instead.
                case E_Type_Etude_Sensibilite.Impact_Valeur_Usp_Uap:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Valeur_Usp_Uap_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // Same pattern, and this study also has a Th-C case but no Th-E case.
                case E_Type_Etude_Sensibilite.Impact_Valeurs_Ponts_Th:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Valeurs_Ponts_Th_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // The two inertia studies have separate fields. The Th-E overload uses its own
                // Impact_E_ members for them.
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Legere:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Inertie_Tres_Legere_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // Counterpart of Impact_Inertie_Tres_Legere, stored in its own field.
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Lourde:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Inertie_Tres_Lourde_Bbio = aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }

                    break;
                // Unlike the other Th-B cases, this study stores the three annual B components
                // O_B_Ch_annuel, O_B_Fr_annuel and O_B_Ecl_annuel instead of the Bbio total. The
                // Th-C overload has no case for it, so a Th-C run of this study throws there.
                case E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Ch = aRT_Data_Sortie_Batiment_B.O_B_Ch_annuel;
                        aData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Fr = aRT_Data_Sortie_Batiment_B.O_B_Fr_annuel;
                        aData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Ecl = aRT_Data_Sortie_Batiment_B.O_B_Ecl_annuel;
                    }

                    break;
                // Writes the same three components as the previous case, but to the _Lum fields,
                // so the two studies can both be kept on one entry.
                case E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum:

                    foreach (RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_B.Index);

                        aData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Ch = aRT_Data_Sortie_Batiment_B.O_B_Ch_annuel;
                        aData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Fr = aRT_Data_Sortie_Batiment_B.O_B_Fr_annuel;
                        aData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Ecl = aRT_Data_Sortie_Batiment_B.O_B_Ecl_annuel;
                    }

                    break;

                // Any study type not listed above is rejected with RT_Data_Exception before any
                // entry is touched. This covers Impact_Ventilation_Classe_B,
                // Impact_Scenario_Pessimiste and the other types only the Th-C overload handles,
                // plus every Impact_E_ member.
                default:
                    throw new RT_Data_Exception("Cette étude sensibilité n'existe pas lorsque le moteur tourne en mode Th-B");
                // The conventional study is accepted but records nothing. Placing this label after
                // default does not affect matching, because C# selects a case by value, not by
                // position.
                case E_Type_Etude_Sensibilite.Etude_Conventionnelle:
                    break;
            }
        }

        //*******************************************
        internal static void Run(RT_Data_Sortie_Sensibilite_Batiment_Collection aData_Sortie_Sensibilite_Batiment_Collection, RT_Data_Sortie_Batiment_C_Collection aRT_Data_Sortie_Batiment_C_Collection, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Handles Th-C results with the same lookup by building Index as the Th-B overload.
            // The value copied is the annual Cep (O_Cep_annuel), into fields ending in _Cep. This
            // overload also accepts the study types from Impact_Ventilation_Classe_B to
            // Impact_Scenario_Optimiste, which Th-B rejects. It rejects the two
            // Impact_Ss_Apports_Sol types that Th-B accepts.
            switch (aType_Etude_Sensibilite)
            {
                // Shares its enum member with the Th-B case of the same name, and writes the _Cep
                // field of the same entry instead of the _Bbio one.
                case E_Type_Etude_Sensibilite.Impact_Permea_MI:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        // As in the Th-B overload, a missing or wrongly typed element under this
                        // Index makes the cast or the assignment fail. The tree must come from the
                        // same project as the C results.
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Permea_MI_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    // Same break rule as in the Th-B overload: no case may fall through.
                    break;
                // Same pattern for the second Permea study, storing Cep only.
                case E_Type_Etude_Sensibilite.Impact_Permea_LC:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Permea_LC_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Third Permea study, filled the same way.
                case E_Type_Etude_Sensibilite.Impact_Permea_Tertiaire:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Permea_Tertiaire_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // The Aug and Dim runs of each Apport study keep separate Cep fields, as they do
                // for Bbio.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Aug:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Apport_Sw_Sp_Aug_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Counterpart of Impact_Apport_Sw_Sp_Aug in Th-C.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Dim:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Apport_Sw_Sp_Dim_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Same pattern for the Ap pair.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Apport_Sw_Ap_Aug_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Counterpart of Impact_Apport_Sw_Ap_Aug in Th-C.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Apport_Sw_Ap_Dim_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Cep counterpart of the Th-B Facteur_Tt_Lum case.
                case E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Facteur_Tt_Lum_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Only the total Cep is kept, with no breakdown by use. Only the scenario cases
                // below store a breakdown.
                case E_Type_Etude_Sensibilite.Impact_Valeurs_U:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Valeurs_U_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Same pattern, writing Valeur_Usp_Uap_Cep.
                case E_Type_Etude_Sensibilite.Impact_Valeur_Usp_Uap:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Valeur_Usp_Uap_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Same pattern, writing Valeurs_Ponts_Th_Cep.
                case E_Type_Etude_Sensibilite.Impact_Valeurs_Ponts_Th:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Valeurs_Ponts_Th_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Inertia studies fill Cep fields here, separate from their Bbio fields.
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Legere:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Inertie_Tres_Legere_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Counterpart of the case above for the other inertia study.
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Lourde:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Inertie_Tres_Lourde_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // First of the study types that only this overload accepts. A Th-B or Th-E run
                // with this type throws in that overload's default branch.
                case E_Type_Etude_Sensibilite.Impact_Ventilation_Classe_B:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Ventilation_Classe_B_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Th-C-only study, storing the total Cep.
                case E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Ventilation_Amelio_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Th-C-only study. The target field name is Ventilation_Pena_Cep, not a name built
                // from the enum member.
                case E_Type_Etude_Sensibilite.Impact_Ventilation_Penal:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Ventilation_Pena_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Th-C-only study. The Chaud and Froid variants below write distinct fields.
                case E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Chaud:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Classe_Varia_Spa_Chaud_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Th-C-only study, storing the total Cep.
                case E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Chauff:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Reseau_Distrib_Chauff_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Counterpart of Impact_Classe_Varia_Spa_Chaud, stored in its own field.
                case E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Froid:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Classe_Varia_Spa_Froid_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Counterpart of Impact_Reseau_Distrib_Chauff, stored in its own field.
                case E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Froid:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Reseau_Distrib_Froid_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Th-C-only study. The Th-E overload has a different member,
                // Impact_E_Puiss_Eclair_Locaux, that fills a group-level field.
                case E_Type_Etude_Sensibilite.Impact_Eclairage_Locaux:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Eclairage_Locaux_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Th-C-only study, storing the total Cep.
                case E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.ECS_Perte_UAs_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Th-C-only study, storing the total Cep.
                case E_Type_Etude_Sensibilite.Impact_Reseau_ECS:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Reseau_ECS_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // The Aug and Dim variants of this study keep separate Cep fields.
                case E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Aug:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Surf_Capteur_Sol_Aug_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Counterpart of Impact_Surf_Capteur_Sol_Aug.
                case E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Dim:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Surf_Capteur_Sol_Dim_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }

                    break;
                // Besides the total Cep, this study copies six annual components from
                // O_Cep_ch_annuel to O_Cep_aux_distribution_annuel, so its breakdown can be read
                // next to the total. The AuxV field takes O_Cep_aux_ventilateur_annuel and the
                // AuxS field takes O_Cep_aux_distribution_annuel.
                case E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_Ch = aRT_Data_Sortie_Batiment_C.O_Cep_ch_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_Fr = aRT_Data_Sortie_Batiment_C.O_Cep_fr_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_ECS = aRT_Data_Sortie_Batiment_C.O_Cep_ecs_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_Ecl = aRT_Data_Sortie_Batiment_C.O_Cep_ecl_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_AuxV = aRT_Data_Sortie_Batiment_C.O_Cep_aux_ventilateur_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_AuxS = aRT_Data_Sortie_Batiment_C.O_Cep_aux_distribution_annuel;
                    }

                    break;
                // Copies the same seven values as the Impact_Scenario_Pessimiste case into the
                // Scenario_Optimiste fields, so results from both scenarios can coexist on an
                // entry.
                case E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste:

                    foreach (RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment aData_Sortie_Sensibilite_Batiment = (RT_Data_Sortie_Sensibilite_Batiment)aData_Sortie_Sensibilite_Batiment_Collection.GetElementAtIndex(aRT_Data_Sortie_Batiment_C.Index);

                        aData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep = aRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_Ch = aRT_Data_Sortie_Batiment_C.O_Cep_ch_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_Fr = aRT_Data_Sortie_Batiment_C.O_Cep_fr_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_ECS = aRT_Data_Sortie_Batiment_C.O_Cep_ecs_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_Ecl = aRT_Data_Sortie_Batiment_C.O_Cep_ecl_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_AuxV = aRT_Data_Sortie_Batiment_C.O_Cep_aux_ventilateur_annuel;
                        aData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_AuxS = aRT_Data_Sortie_Batiment_C.O_Cep_aux_distribution_annuel;
                    }

                    break;

                // Rejects every study type not listed above, including the two
                // Impact_Ss_Apports_Sol types and every Impact_E_ member, with RT_Data_Exception.
                // Nothing is written before the throw.
                default:
                    throw new RT_Data_Exception("Cette étude sensibilité n'existe pas lorsque le moteur tourne en mode Th-C");
                // The conventional study passes without writing anything, as in the Th-B overload.
                case E_Type_Etude_Sensibilite.Etude_Conventionnelle:
                    break;
            }
        }

        //*******************************************
        internal static void Run(RT_Data_Sortie_Sensibilite_Batiment_Collection aData_Sortie_Sensibilite_Batiment_Collection, RT_Data_Sortie_Batiment_E_Collection aRT_Data_Sortie_Batiment_E_Collection, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Handles Th-E results, which are per group rather than per building. The engine's
            // building, zone and group results are first flattened into one temporary group
            // collection. Then every group of the tree fetches its E result from that collection
            // with its own Index and stores O_Tic in the field of the requested study. Only group
            // entries are written, while building and zone entries are left as they are.
            RT_Data_Sortie_Groupe_E_Collection aRT_Data_Sortie_Groupe_E_Collection = new RT_Data_Sortie_Groupe_E_Collection();

            // The order is building, then zone, then group. If the first building's zone has
            // groups g1 and g2 and the second building's zone has g3, the temporary list holds g1,
            // g2, g3. The lookup below uses only the group Index, so that Index has to tell groups
            // apart across all buildings and zones, not just within one zone.
            foreach (RT_Data_Sortie_Batiment_E aRT_Data_Sortie_Batiment_E in aRT_Data_Sortie_Batiment_E_Collection)
            {
                foreach (RT_Data_Sortie_Zone_E aRT_Data_Sortie_Zone_E in aRT_Data_Sortie_Batiment_E.Data_Sortie_Zone_E_Collection)
                {
                    foreach (RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E in aRT_Data_Sortie_Zone_E.Data_Sortie_Groupe_E_Collection)
                    {
                        // The E group results are only read below and never modified.
                        aRT_Data_Sortie_Groupe_E_Collection.Add(aRT_Data_Sortie_Groupe_E);
                    }
                }
            }

            // The flattening above runs even for the conventional study. This guard only skips the
            // switch, so Etude_Conventionnelle writes nothing and never reaches the throwing
            // default branch.
            if (aType_Etude_Sensibilite != E_Type_Etude_Sensibilite.Etude_Conventionnelle)
            {
                switch (aType_Etude_Sensibilite)
                {
                    // These cases walk the tree rather than the E results. Every group created by
                    // Creation_Data_Sortie_Sensibilite is therefore looked up and needs an E
                    // result under its Index.
                    case E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Aug:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment aRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone aRT_Data_Sortie_Sensibilite_Zone in aRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe aRT_Data_Sortie_Sensibilite_Groupe in aRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    // The element found under the group's Index must be an
                                    // RT_Data_Sortie_Groupe_E, or the cast throws
                                    // InvalidCastException.
                                    RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E = (RT_Data_Sortie_Groupe_E)aRT_Data_Sortie_Groupe_E_Collection.GetElementAtIndex(aRT_Data_Sortie_Sensibilite_Groupe.Index);

                                    // O_Tic is the only E value kept. Each Th-E study type has its
                                    // own _Tic field on the group entry.
                                    aRT_Data_Sortie_Sensibilite_Groupe.Sw_Baies_Aug_Tic = aRT_Data_Sortie_Groupe_E.O_Tic; 
                                }
                            }
                        } 
                        // Same break rule as the other overloads.
                        break;
                    // Counterpart of Impact_E_Sw_Baies_Aug, written to Sw_Baies_Dim_Tic so both
                    // runs can be kept.
                    case E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Dim:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment aRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone aRT_Data_Sortie_Sensibilite_Zone in aRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe aRT_Data_Sortie_Sensibilite_Groupe in aRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E = (RT_Data_Sortie_Groupe_E)aRT_Data_Sortie_Groupe_E_Collection.GetElementAtIndex(aRT_Data_Sortie_Sensibilite_Groupe.Index);

                                    aRT_Data_Sortie_Sensibilite_Groupe.Sw_Baies_Dim_Tic = aRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        } 
                        break;
                    // Same triple loop and lookup, storing O_Tic in Transm_Lum_Global_Tic.
                    case E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment aRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone aRT_Data_Sortie_Sensibilite_Zone in aRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe aRT_Data_Sortie_Sensibilite_Groupe in aRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E = (RT_Data_Sortie_Groupe_E)aRT_Data_Sortie_Groupe_E_Collection.GetElementAtIndex(aRT_Data_Sortie_Sensibilite_Groupe.Index);

                                    aRT_Data_Sortie_Sensibilite_Groupe.Transm_Lum_Global_Tic = aRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;
                    // This is a different enum member from Impact_Valeurs_U. A Th-E run requested
                    // with Impact_Valeurs_U reaches the default branch and throws.
                    case E_Type_Etude_Sensibilite.Impact_E_Valeurs_U:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment aRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone aRT_Data_Sortie_Sensibilite_Zone in aRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe aRT_Data_Sortie_Sensibilite_Groupe in aRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E = (RT_Data_Sortie_Groupe_E)aRT_Data_Sortie_Groupe_E_Collection.GetElementAtIndex(aRT_Data_Sortie_Sensibilite_Groupe.Index);

                                    aRT_Data_Sortie_Sensibilite_Groupe.Valeurs_U_Tic = aRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;
                    // Th-E member distinct from Impact_Valeur_Usp_Uap used by the Th-B and Th-C
                    // overloads.
                    case E_Type_Etude_Sensibilite.Impact_E_Valeurs_Usp_Uap:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment aRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone aRT_Data_Sortie_Sensibilite_Zone in aRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe aRT_Data_Sortie_Sensibilite_Groupe in aRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E = (RT_Data_Sortie_Groupe_E)aRT_Data_Sortie_Groupe_E_Collection.GetElementAtIndex(aRT_Data_Sortie_Sensibilite_Groupe.Index);

                                    aRT_Data_Sortie_Sensibilite_Groupe.Valeurs_Usp_Uap_Tic = aRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;
                    // The inertia studies have their own Impact_E_ members and group-level _Tic
                    // fields.
                    case E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Legere:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment aRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone aRT_Data_Sortie_Sensibilite_Zone in aRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe aRT_Data_Sortie_Sensibilite_Groupe in aRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E = (RT_Data_Sortie_Groupe_E)aRT_Data_Sortie_Groupe_E_Collection.GetElementAtIndex(aRT_Data_Sortie_Sensibilite_Groupe.Index);

                                    aRT_Data_Sortie_Sensibilite_Groupe.Inertie_Tres_Legere_Tic = aRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;
                    // Counterpart of Impact_E_Inertie_Tres_Legere, stored in its own field.
                    case E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Lourde:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment aRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone aRT_Data_Sortie_Sensibilite_Zone in aRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe aRT_Data_Sortie_Sensibilite_Groupe in aRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E = (RT_Data_Sortie_Groupe_E)aRT_Data_Sortie_Groupe_E_Collection.GetElementAtIndex(aRT_Data_Sortie_Sensibilite_Groupe.Index);

                                    aRT_Data_Sortie_Sensibilite_Groupe.Inertie_Tres_Lourde_Tic = aRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;
                    // Group-level counterpart of the lighting study handled per building by the
                    // Th-C overload.
                    case E_Type_Etude_Sensibilite.Impact_E_Puiss_Eclair_Locaux:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment aRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone aRT_Data_Sortie_Sensibilite_Zone in aRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe aRT_Data_Sortie_Sensibilite_Groupe in aRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E = (RT_Data_Sortie_Groupe_E)aRT_Data_Sortie_Groupe_E_Collection.GetElementAtIndex(aRT_Data_Sortie_Sensibilite_Groupe.Index);

                                    aRT_Data_Sortie_Sensibilite_Groupe.Puiss_Eclair_Locaux_Tic = aRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;

                    // Every study type of the Th-B and Th-C overloads other than
                    // Etude_Conventionnelle throws here. Values written by earlier runs on the
                    // tree stay in place.
                    default:
                        throw new RT_Data_Exception("Cette étude sensibilité n'existe pas lorsque le moteur tourne en mode Th-E");
                }
            }

            aRT_Data_Sortie_Groupe_E_Collection = null;
        }
    }
}
