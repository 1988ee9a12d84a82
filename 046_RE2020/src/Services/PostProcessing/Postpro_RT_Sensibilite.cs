/*
 * Builds an empty tree of sensitivity-study results that mirrors the project's buildings, zones
 * and groups, then fills single fields of that tree from one engine run's output.
 * Creation_Data_Sortie_Sensibilite must run first, because each Run overload finds its targets in
 * the returned list by Index and writes into those same objects rather than building new ones. The
 * B and C overloads match at building level and copy an annual Bbio or Cep figure. The E and D
 * overloads first flatten the engine's groups across all buildings and zones, then match each
 * result group by Index and copy a Tic or degree-hour figure. A conventional study writes nothing,
 * and a study type that the chosen overload does not handle raises InputDataException.
 */
using System.Linq;
using System.Collections.Generic;


using RE2020;
using RE2020.Services;
using RE2020.Services.PostProcessing;

using RE2020.Core.Engine;


namespace RE2020.Services.PostProcessing
{
    /// <summary>
    /// Declares no fields of its own; every method here works only on its arguments, so one
    /// instance can serve any of the four engine modes and any number of calls.
    /// </summary>
    internal class Postpro_RT_Sensibilite : COMETH_Objet
    {
        /// <summary>
        /// Création des data sorties des études de sensibilités
        /// </summary>
        public List<RT_Data_Sortie_Sensibilite_Batiment> Creation_Data_Sortie_Sensibilite(RT_Data_Projet aRT_Data_Projet)
        {
            // One entry is added per project building, in the project's order; a project with an
            // empty Batiment_Collection yields an empty list.
            List<RT_Data_Sortie_Sensibilite_Batiment> lData_Sortie_Sensibilite_Batiment_Collection = new List<RT_Data_Sortie_Sensibilite_Batiment>();

            foreach (RT_Data_Batiment lBatiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = new RT_Data_Sortie_Sensibilite_Batiment();
                // Index is the only key the Run overloads use to pair this object with engine
                // output, so it must be copied before any Run call can find the building.
                lData_Sortie_Sensibilite_Batiment.Index = lBatiment.Index;
                // Name is copied as is and plays no part in the lookups in this class.
                lData_Sortie_Sensibilite_Batiment.Name = lBatiment.Name;

                foreach (RT_Data_Zone lZone in lBatiment.Zone_Collection)
                {
                    RT_Data_Sortie_Sensibilite_Zone lData_Sortie_Sensibilite_Zone = new RT_Data_Sortie_Sensibilite_Zone();
                    // Zones are never looked up by Index in this class; they only give the Run
                    // overloads for E and D a path down to the groups.
                    lData_Sortie_Sensibilite_Zone.Index = lZone.Index;
                    lData_Sortie_Sensibilite_Zone.Name = lZone.Name;

                    foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Groupe lData_Sortie_Sensibilite_Groupe = new RT_Data_Sortie_Sensibilite_Groupe();
                        // Group Index is the key the E and D overloads match against engine groups
                        // flattened across the whole project, so it has to be unique project-wide,
                        // not just within this zone, for the right group to be found.
                        lData_Sortie_Sensibilite_Groupe.Index = lGroupe.Index;
                        lData_Sortie_Sensibilite_Groupe.Name = lGroupe.Name;

                        // Only identifiers are set at this point; every result field of the group
                        // keeps its default value until a Run overload writes it.
                        lData_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection.Add(lData_Sortie_Sensibilite_Groupe);
                    }

                    // The zone is attached after its groups are added, so the zone and its group
                    // list are complete when they become reachable from the building.
                    lData_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection.Add(lData_Sortie_Sensibilite_Zone);
                }

                // Order in the returned list follows the project order, but no later step relies
                // on position; all matching is by Index.
                lData_Sortie_Sensibilite_Batiment_Collection.Add(lData_Sortie_Sensibilite_Batiment);
            }

            // The caller keeps this list and passes it to each Run call, which updates it in
            // place; nothing here copies or resets earlier results.
            return lData_Sortie_Sensibilite_Batiment_Collection;
        }

        /// <summary>
        /// Remplir la data sortie des études de sensibilités pour le moteur RT-B
        /// </summary>
        internal void Run(List<RT_Data_Sortie_Sensibilite_Batiment> aData_Sortie_Sensibilite_Batiment_Collection, List<RT_Data_Sortie_Batiment_B> aRT_Data_Sortie_Batiment_B_Collection, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Each case walks the engine buildings and writes one building-level field on the
            // matching sensitivity building. Every engine building Index has to appear in the list
            // from Creation_Data_Sortie_Sensibilite: List.Find returns null when none matches, and
            // the member access on that result then throws NullReferenceException. Sensitivity
            // buildings with no engine counterpart keep their earlier value.
            switch (aType_Etude_Sensibilite)
            {
                // Example: an engine building with Index 2 and O_Bbio_pts_annuel 57.3 sets
                // Permea_MI_Bbio to 57.3 on the sensitivity building whose Index is 2. If two list
                // entries shared Index 2, Find would return the first and only that one would be
                // updated.
                case E_Type_Etude_Sensibilite.Impact_Permea_MI:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Permea_MI_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                // Same lookup as the case above; only the destination field differs, so each study
                // type fills its own slot and leaves fields set by other study types untouched.
                case E_Type_Etude_Sensibilite.Impact_Permea_LC:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Permea_LC_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                // Each permeability variant writes its own field, so results for several variants
                // can sit side by side on one building after successive calls.
                case E_Type_Etude_Sensibilite.Impact_Permea_Tertiaire:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Permea_Tertiaire_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                // The increased and decreased variants are separate study types that write
                // separate fields, so one call fills only one of them and both need a call each.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Aug:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Apport_Sw_Sp_Aug_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Dim:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Apport_Sw_Sp_Dim_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                // Same pattern as the two cases above, applied to a second pair of increased and
                // decreased study types with their own fields.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Apport_Sw_Ap_Aug_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Apport_Sw_Ap_Dim_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                // Only the annual O_Bbio_pts_annuel total is kept for this study type; the
                // component values the engine output also carries are not copied.
                case E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Facteur_Tt_Lum_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                // Impact_Valeurs_U and Impact_Valeur_Usp_Uap are distinct study types with
                // distinct destination fields; passing one never fills the other.
                case E_Type_Etude_Sensibilite.Impact_Valeurs_U:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Valeurs_U_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Valeur_Usp_Uap:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Valeur_Usp_Uap_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                // Same building-level copy; the value replaces whatever the field held before,
                // with no accumulation across calls.
                case E_Type_Etude_Sensibilite.Impact_Valeurs_Ponts_Th:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Valeurs_Ponts_Th_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                // The very light and very heavy inertia studies have separate fields, so both can
                // be stored for one building.
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Legere:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Inertie_Tres_Legere_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Lourde:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index).Inertie_Tres_Lourde_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                    }
                    break;
                // Unlike the cases above, which keep only the total, this case stores three values
                // from the engine: O_B_Ch_pts_annuel, O_B_Fr_pts_annuel and O_B_Ecl_pts_annuel.
                // The building is looked up once and reused for the three writes instead of
                // calling Find three times.
                case E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        // Same precondition as the other cases: a null result here makes the first
                        // of the three writes below throw.
                        RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index);
                        lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Ch = lRT_Data_Sortie_Batiment_B.O_B_Ch_pts_annuel;
                        lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Fr = lRT_Data_Sortie_Batiment_B.O_B_Fr_pts_annuel;
                        lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Ecl = lRT_Data_Sortie_Batiment_B.O_B_Ecl_pts_annuel;
                    }
                    break;
                // Same three-value copy as the case above, but into the Ss_Apports_Sol_Lum fields,
                // so results for both study types can coexist on one building.
                case E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum:
                    foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                    {
                        RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index);
                        lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Ch = lRT_Data_Sortie_Batiment_B.O_B_Ch_pts_annuel;
                        lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Fr = lRT_Data_Sortie_Batiment_B.O_B_Fr_pts_annuel;
                        lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Ecl = lRT_Data_Sortie_Batiment_B.O_B_Ecl_pts_annuel;
                    }
                    break;
                // Any study type without a case in this overload aborts here before anything is
                // written. That includes the ventilation, distribution, scenario and Impact_E_*
                // types, which this overload does not list.
                default:
                    throw new InputDataException("Cette étude sensibilité n'existe pas lorsque le moteur tourne en mode Th-B");
                // Placed after default, which C# allows: case order does not affect which label
                // matches, so a conventional study reaches this break and leaves the list
                // unchanged instead of throwing.
                case E_Type_Etude_Sensibilite.Etude_Conventionnelle:
                    break;
            }
        }

        /// <summary>
        /// Remplir la data sortie des études de sensibilités pour le moteur RT-C
        /// </summary>
        internal void Run(List<RT_Data_Sortie_Sensibilite_Batiment> aData_Sortie_Sensibilite_Batiment_Collection, List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Mirrors the B overload in structure but reads O_Cep_annuel into fields ending in
            // _Cep. The engine buildings drive the loop, so every engine building Index must exist
            // in the result list, or Find returns null and the assignment throws.
            switch (aType_Etude_Sensibilite)
            {
                // Example: an engine building with Index 1 and O_Cep_annuel 88 sets Permea_MI_Cep
                // to 88 on the sensitivity building with Index 1. Its Permea_MI_Bbio, written by
                // the B overload, is a separate field and is left as it was.
                case E_Type_Etude_Sensibilite.Impact_Permea_MI:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Permea_MI_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Permea_LC:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Permea_LC_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Permea_Tertiaire:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Permea_Tertiaire_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                // Same pattern for each increased and decreased pair; each call writes only the
                // field of the study type passed in.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Aug:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Apport_Sw_Sp_Aug_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Dim:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Apport_Sw_Sp_Dim_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Apport_Sw_Ap_Aug_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Apport_Sw_Ap_Dim_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                // Only the annual Cep total is stored for every study type in this overload; no
                // per-component values are kept.
                case E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Facteur_Tt_Lum_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Valeurs_U:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Valeurs_U_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Valeur_Usp_Uap:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Valeur_Usp_Uap_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Valeurs_Ponts_Th:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Valeurs_Ponts_Th_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                // The inertia cases match those of the B overload, but they land in _Cep fields.
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Legere:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Inertie_Tres_Legere_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Lourde:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Inertie_Tres_Lourde_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                // The cases from here down to Impact_Scenario_Optimiste appear only in this
                // overload; passing any of them to the B overload reaches its default and throws.
                case E_Type_Etude_Sensibilite.Impact_Ventilation_Classe_B:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Ventilation_Classe_B_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Ventilation_Amelio_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Ventilation_Penal:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Ventilation_Pena_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                // The warm and cold variants of the next four cases each write their own field, so
                // one call fills only one side.
                case E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Chaud:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Classe_Varia_Spa_Chaud_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Chauff:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Reseau_Distrib_Chauff_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Froid:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Classe_Varia_Spa_Froid_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Froid:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Reseau_Distrib_Froid_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                // Same building-level copy of O_Cep_annuel; the value replaces the field's
                // previous content.
                case E_Type_Etude_Sensibilite.Impact_Eclairage_Locaux:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Eclairage_Locaux_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).ECS_Perte_UAs_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Reseau_ECS:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Reseau_ECS_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                // The increased and decreased collector-surface studies are separate types with
                // separate fields, each filled by its own call.
                case E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Aug:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Surf_Capteur_Sol_Aug_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Dim:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Surf_Capteur_Sol_Dim_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                // The pessimistic and optimistic scenario studies each keep their own Cep value,
                // so both can be compared once both calls have run.
                case E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Scenario_Pessimiste_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                case E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste:
                    foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                    {
                        aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index).Scenario_Optimiste_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                    }
                    break;
                // Any study type not listed in this overload, including every Impact_E_* type,
                // throws before anything is written.
                default:
                    throw new InputDataException("Cette étude sensibilité n'existe pas lorsque le moteur tourne en mode Th-C");
                // Follows default, which is legal in C#; a conventional study matches here and
                // leaves every field unchanged.
                case E_Type_Etude_Sensibilite.Etude_Conventionnelle:
                    break;
            }
        }

        /// <summary>
        /// Remplir la data sortie des études de sensibilités pour le moteur RT-E
        /// </summary>
        internal void Run(List<RT_Data_Sortie_Sensibilite_Batiment> aData_Sortie_Sensibilite_Batiment_Collection, List<RT_Data_Sortie_Batiment_E> aRT_Data_Sortie_Batiment_E_Collection, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Collects every engine group of every building and zone into one flat list, so a
            // result group can be found by Index alone without first matching its building and
            // zone. Example: building A with groups of Index 1 and 2 and building B with a group
            // of Index 3 flatten to [1, 2, 3]; a result group with Index 3 reads the third entry.
            // If two groups in different zones shared an Index, Find would return whichever comes
            // first in building, zone, group order.
            List<RT_Data_Sortie_Groupe_E> lRT_Data_Sortie_Groupe_E_Collection = new List<RT_Data_Sortie_Groupe_E>();
            foreach (RT_Data_Sortie_Batiment_E lRT_Data_Sortie_Batiment_E in aRT_Data_Sortie_Batiment_E_Collection)
            {
                foreach (RT_Data_Sortie_Zone_E lRT_Data_Sortie_Zone_E in lRT_Data_Sortie_Batiment_E.Data_Sortie_Zone_E_Collection)
                {
                    foreach (RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E in lRT_Data_Sortie_Zone_E.Data_Sortie_Groupe_E_Collection)
                    {
                        lRT_Data_Sortie_Groupe_E_Collection.Add(lRT_Data_Sortie_Groupe_E);
                    }
                }
            }

            // The flattening above runs even for a conventional study; only the copy is skipped.
            // Unlike the B and C overloads, the conventional case is screened out here, before the
            // switch, rather than inside it.
            if (aType_Etude_Sensibilite != E_Type_Etude_Sensibilite.Etude_Conventionnelle)
            {
                switch (aType_Etude_Sensibilite)
                {
                    // The loops walk the result tree, not the engine output, which is the reverse
                    // of the B and C overloads. Every result group must therefore have an engine
                    // group with the same Index, or Find returns null and reading O_Tic throws
                    // NullReferenceException. Engine groups with no result counterpart are simply
                    // ignored.
                    case E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Aug:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    // Each Find is a linear scan of the flattened list, so one
                                    // case costs up to result groups times engine groups
                                    // comparisons; with 50 groups on each side, that is at most
                                    // 2500 comparisons.
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    // Example: a flattened engine group with Index 4 and O_Tic
                                    // 29.1 sets Sw_Baies_Aug_Tic to 29.1 on the result group with
                                    // Index 4, whatever building or zone either one sits in.
                                    lRT_Data_Sortie_Sensibilite_Groupe.Sw_Baies_Aug_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;
                    // Same group-level copy; the decreased variant has its own field, separate
                    // from the increased one above.
                    case E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Dim:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Sw_Baies_Dim_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;
                    // Each case from here on repeats the same three nested loops and the same
                    // Index lookup; only the destination _Tic field changes.
                    case E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Transm_Lum_Global_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;
                    // Impact_E_Valeurs_U is a different study type from the building-level
                    // Impact_Valeurs_U handled by the B and C overloads, and this overload accepts
                    // only the Impact_E_ form.
                    case E_Type_Etude_Sensibilite.Impact_E_Valeurs_U:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Valeurs_U_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;
                    // As above, the group-level Usp/Uap study stores O_Tic in its own field,
                    // distinct from the building-level Valeur_Usp_Uap fields.
                    case E_Type_Etude_Sensibilite.Impact_E_Valeurs_Usp_Uap:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Valeurs_Usp_Uap_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;
                    // The very light and very heavy inertia studies write separate _Tic fields, so
                    // both can be held on one group.
                    case E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Legere:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Inertie_Tres_Legere_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;
                                
                                }
                            }
                        }
                        break;
                    // Same lookup; a missing engine group for any result group aborts the whole
                    // case partway, leaving the groups visited before it already updated.
                    case E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Lourde:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Inertie_Tres_Lourde_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;
                                
                                }
                            }
                        }
                        break;
                    // Last handled type for this overload; like the others, it copies only O_Tic.
                    case E_Type_Etude_Sensibilite.Impact_E_Puiss_Eclair_Locaux:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Puiss_Eclair_Locaux_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;
                                }
                            }
                        }
                        break;
                    // Only the eight Impact_E_* types above are accepted here. A building-level
                    // type such as Impact_Permea_MI throws, even though the B and C overloads
                    // accept it.
                    default:
                        throw new InputDataException("Cette étude sensibilité n'existe pas lorsque le moteur tourne en mode Th-E");
                }
            }
            lRT_Data_Sortie_Groupe_E_Collection = null;
        }

        /// <summary>
        /// Remplir la data sortie des études de sensibilités pour le moteur RT-D
        /// </summary>
        internal void Run(List<RT_Data_Sortie_Sensibilite_Batiment> aData_Sortie_Sensibilite_Batiment_Collection, List<RT_Data_Sortie_Batiment_D> aRT_Data_Sortie_Batiment_D_Collection, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Uses the same flattening and Index matching as the E overload, but reads
            // O_NbDegresHeures into fields ending in _DH. As a result, E and D results for one
            // study type land in separate fields of the same result group.
            List<RT_Data_Sortie_Groupe_D> lRT_Data_Sortie_Groupe_D_Collection = new List<RT_Data_Sortie_Groupe_D>();
            foreach (RT_Data_Sortie_Batiment_D lRT_Data_Sortie_Batiment_D in aRT_Data_Sortie_Batiment_D_Collection)
            {
                foreach (RT_Data_Sortie_Zone_D lRT_Data_Sortie_Zone_D in lRT_Data_Sortie_Batiment_D.Data_Sortie_Zone_D_Collection)
                {
                    foreach (RT_Data_Sortie_Groupe_D lRT_Data_Sortie_Groupe_D in lRT_Data_Sortie_Zone_D.Data_Sortie_Groupe_D_Collection)
                    {
                        lRT_Data_Sortie_Groupe_D_Collection.Add(lRT_Data_Sortie_Groupe_D);
                    }
                }
            }

            // As in the E overload, a conventional study skips the copy here but still pays for
            // the flattening above.
            if (aType_Etude_Sensibilite != E_Type_Etude_Sensibilite.Etude_Conventionnelle)
            {
                switch (aType_Etude_Sensibilite)
                {
                    // The result tree drives the loops, so every result group Index must be
                    // present among the flattened engine groups. Otherwise Find returns null and
                    // reading O_NbDegresHeures throws.
                    case E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Aug:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_D lRT_Data_Sortie_Groupe_D = lRT_Data_Sortie_Groupe_D_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    // Example: an engine group with Index 4 and O_NbDegresHeures
                                    // 120 sets Sw_Baies_Aug_DH to 120 on the result group with
                                    // Index 4. Its Sw_Baies_Aug_Tic, filled by the E overload,
                                    // stays as it was.
                                    lRT_Data_Sortie_Sensibilite_Groupe.Sw_Baies_Aug_DH = lRT_Data_Sortie_Groupe_D.O_NbDegresHeures;
                                }
                            }
                        }
                        break;
                    // The decreased variant writes its own _DH field, independent of the increased
                    // one.
                    case E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Dim:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_D lRT_Data_Sortie_Groupe_D = lRT_Data_Sortie_Groupe_D_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Sw_Baies_Dim_DH = lRT_Data_Sortie_Groupe_D.O_NbDegresHeures;
                                }
                            }
                        }
                        break;
                    // Same group-level copy for the light-transmission study; each case from here
                    // on differs only in its destination field.
                    case E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_D lRT_Data_Sortie_Groupe_D = lRT_Data_Sortie_Groupe_D_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Transm_Lum_Global_DH = lRT_Data_Sortie_Groupe_D.O_NbDegresHeures;
                                }
                            }
                        }
                        break;
                    // Accepts the group-level Impact_E_Valeurs_U, not the building-level
                    // Impact_Valeurs_U, matching the study types of the E overload.
                    case E_Type_Etude_Sensibilite.Impact_E_Valeurs_U:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_D lRT_Data_Sortie_Groupe_D = lRT_Data_Sortie_Groupe_D_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Valeurs_U_DH = lRT_Data_Sortie_Groupe_D.O_NbDegresHeures;
                                }
                            }
                        }
                        break;
                    // Usp/Uap degree-hours go to a field separate from both the _Tic value and the
                    // building-level fields.
                    case E_Type_Etude_Sensibilite.Impact_E_Valeurs_Usp_Uap:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_D lRT_Data_Sortie_Groupe_D = lRT_Data_Sortie_Groupe_D_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Valeurs_Usp_Uap_DH = lRT_Data_Sortie_Groupe_D.O_NbDegresHeures;
                                }
                            }
                        }
                        break;
                    // The very light and very heavy inertia studies keep separate _DH fields on
                    // each group.
                    case E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Legere:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_D lRT_Data_Sortie_Groupe_D = lRT_Data_Sortie_Groupe_D_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Inertie_Tres_Legere_DH = lRT_Data_Sortie_Groupe_D.O_NbDegresHeures;

                                }
                            }
                        }
                        break;
                    // If any result group has no engine counterpart, the groups already visited
                    // keep their new values while the rest of the tree is left unchanged.
                    case E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Lourde:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_D lRT_Data_Sortie_Groupe_D = lRT_Data_Sortie_Groupe_D_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Inertie_Tres_Lourde_DH = lRT_Data_Sortie_Groupe_D.O_NbDegresHeures;
                                   
                                }
                            }
                        }
                        break;
                    // Last handled type; it copies only O_NbDegresHeures, as every case in this
                    // overload does.
                    case E_Type_Etude_Sensibilite.Impact_E_Puiss_Eclair_Locaux:
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lRT_Data_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lRT_Data_Sortie_Sensibilite_Zone in lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    RT_Data_Sortie_Groupe_D lRT_Data_Sortie_Groupe_D = lRT_Data_Sortie_Groupe_D_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index);
                                    lRT_Data_Sortie_Sensibilite_Groupe.Puiss_Eclair_Locaux_DH = lRT_Data_Sortie_Groupe_D.O_NbDegresHeures;
                                }
                            }
                        }
                        break;
                    // Accepts exactly the eight study types that the E overload accepts; any other
                    // type throws InputDataException, while a conventional study never reaches
                    // this switch.
                    default:
                        throw new InputDataException("Cette étude sensibilité n'existe pas lorsque le moteur tourne en mode Th-E");
                }
            }
            lRT_Data_Sortie_Groupe_D_Collection = null;
        }

    }
}
