/*
 * Builds a tree of sensitivity results that copies the project's buildings, zones and groups, then
 * fills it from engine outputs one study variant at a time. Creation_Data_Sortie_Sensibilite
 * copies only Index and Name at each level. The three Run overloads take the Th-B, Th-C or Th-E
 * outputs of one run and copy one result into the field named after the study type. Th-B and Th-C
 * results go on buildings, matched by building Index; Th-E results go on groups, matched by group
 * Index. Run writes only into objects the creation step built, so that step must come first.
 */
using System;
using System.Collections.Generic;

using COMETH.Moteur;
using RT2012.Sortie.RT_Data_Sensibilite;
using RT2012.Extensions;
using RT2012.Sortie.RT_Data_Sortie_B;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_E;
using COMETH;

namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Classe de postraitement pour l'essai de sensibilite
    /// </summary>
    class Postpro_RT_Sensibilite : COMETH_Objet
    {
        /// <summary>
        /// Méthode qui instancie les DATA dédiées à l'essai de sensibilité à partir du projet.
        /// </summary>
        /// <param name="aRT_Data_Projet"><see cref="RT_Data_Projet"/> </param>
        /// <returns>Collection des DATA du résultat de sensibilité par bâtiment</returns>
        public List<RT_Data_Sortie_Sensibilite_Batiment> Creation_Data_Sortie_Sensibilite(RT_Data_Projet aRT_Data_Projet)
        {
            // Starts empty and gains exactly one entry per project building, in the order of
            // Batiment_Collection. A project with no buildings yields an empty list.
            var lData_Sortie_Sensibilite_Batiment_Collection = new List<RT_Data_Sortie_Sensibilite_Batiment>();

            // The loop variable uses the fully qualified input building type. The project is only
            // read here: no building, zone or group of the input is modified.
            foreach (RT2012.Entree.Bat.RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                // Création du Data par bâtiment
                var lRT_Data_Sortie_Sensibilite_Batiment = new RT_Data_Sortie_Sensibilite_Batiment();

                // Récupération des id
                lRT_Data_Sortie_Sensibilite_Batiment.Index = lRT_Data_Batiment.Index;
                // Index is the key that both the Th-B and the Th-C overloads of Run compare with
                // the output building's Index, so it must equal the Index the engine gives the
                // same building in its outputs. Name is copied as well, but no method here matches
                // on it.
                lRT_Data_Sortie_Sensibilite_Batiment.Name = lRT_Data_Batiment.Name;

                // Zones are visited in Zone_Collection order, so each sensitivity building ends up
                // with the same number and order of zones as its input building.
                foreach (RT2012.Entree.Bat.RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    // Création du Data par zone
                    var lRT_Data_Sortie_Sensibilite_Zone = new RT_Data_Sortie_Sensibilite_Zone();

                    // Récupération des id
                    lRT_Data_Sortie_Sensibilite_Zone.Index = lRT_Data_Zone.Index;
                    // Zone Index and Name are copied like the building's, but no Run overload
                    // looks a zone up by Index. The Th-E overload walks through zones only to
                    // reach their groups.
                    lRT_Data_Sortie_Sensibilite_Zone.Name = lRT_Data_Zone.Name;

                    // Each input group yields one new sensitivity group. A zone with no groups
                    // still produces a zone entry whose group list is empty.
                    foreach (RT2012.Entree.Bat.RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        // Création du Data par groupe
                        var lRT_Data_Sortie_Sensibilite_Groupe = new RT_Data_Sortie_Sensibilite_Groupe();

                        // Récupération des id
                        lRT_Data_Sortie_Sensibilite_Groupe.Index = lRT_Data_Groupe.Index;
                        // The group Index is the key the Th-E overload of Run compares with
                        // RT_Data_Sortie_Groupe_E.Index, so it must equal the Index the engine
                        // gives the same group in its Th-E outputs.
                        lRT_Data_Sortie_Sensibilite_Groupe.Name = lRT_Data_Groupe.Name;

                        // Ajout du groupe dans la liste de la zone
                        lRT_Data_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection.Add(lRT_Data_Sortie_Sensibilite_Groupe);
                    }

                    // Ajout de la zone dans la liste de la collection
                    lRT_Data_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection.Add(lRT_Data_Sortie_Sensibilite_Zone);
                }

                // Ajout du batiment dans la liste du batiment
                lData_Sortie_Sensibilite_Batiment_Collection.Add(lRT_Data_Sortie_Sensibilite_Batiment);
            }

            // The tree holds identifiers only. A project of 2 buildings, each with 3 zones of 2
            // groups, gives 2 building, 6 zone and 12 group objects, with every result field left
            // as their constructors set it.
            return lData_Sortie_Sensibilite_Batiment_Collection;
        }

        /// <summary>
        /// Méthode qui récupère les consommations sur les données concernées par l'étude sensibilité pour le mode Th-B
        /// </summary>
        /// <param name="aData_Sortie_Sensibilite_Batiment_Collection">Collection des DATA du résultat de sensibilité par bâtiment</param>
        /// <param name="aRT_Data_Sortie_Batiment_B_Collection">Collection des DATA de la sortie batiment Th-B</param>
        /// <param name="aType_Etude_Sensibilite"><see cref="E_Type_Etude_Sensibilite"/> Type de l'étude de sensibilité</param>
        internal void Run(List<RT_Data_Sortie_Sensibilite_Batiment> aData_Sortie_Sensibilite_Batiment_Collection, List<RT_Data_Sortie_Batiment_B> aRT_Data_Sortie_Batiment_B_Collection, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Chooses the one building field that receives this run's annual Bbio points. Every
            // case walks the Th-B output buildings rather than the sensitivity list, so a
            // sensitivity building with no Th-B output keeps whatever value it had.
            switch (aType_Etude_Sensibilite)
            {
                // The conventional study has no field in this overload. It leaves the tree
                // unchanged and never reads the outputs.
                case E_Type_Etude_Sensibilite.Etude_Conventionnelle:
                    break;
                // This case and those down to Impact_Inertie_Tres_Lourde share one pattern. Each
                // finds the building by Index, then assigns O_Bbio_pts_annuel, and they differ
                // only in the destination property.
                case E_Type_Etude_Sensibilite.Impact_Permea_MI:
                    {
                        // One pass per Th-B output building. An empty output list leaves the tree
                        // unchanged.
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            // List.Find scans linearly and returns the first sensitivity building
                            // whose Index equals the output's, or null if none does. With null,
                            // the next line throws NullReferenceException, so each output building
                            // needs a counterpart created by Creation_Data_Sortie_Sensibilite.
                            // With 3 outputs and 3 sensitivity buildings, at most 9 comparisons
                            // are made.
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            // This is a plain overwrite. If two output buildings share one Index,
                            // both reach the same sensitivity building, and the later one in the
                            // list replaces the earlier value.
                            lData_Sortie_Sensibilite_Batiment.Permea_MI_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Same lookup as the MI case, but the annual Bbio goes to Permea_LC_Bbio, so the
                // two permeability variants occupy separate fields and can both be filled by
                // successive runs.
                case E_Type_Etude_Sensibilite.Impact_Permea_LC:
                    {
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            // The lambda reads the current loop variable. Find evaluates the
                            // predicate at once, before the next iteration, so each lookup
                            // compares against the output building being processed.
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Permea_LC_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // The tertiary permeability variant fills only Permea_Tertiaire_Bbio. Its Cep
                // counterpart is written by the Th-C overload for the same enum member.
                case E_Type_Etude_Sensibilite.Impact_Permea_Tertiaire:
                    {
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Permea_Tertiaire_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Sw_Sp and Sw_Ap, each with Aug and Dim, are four separate study types writing
                // four separate fields. One Run call per type is needed to fill all of them.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Aug:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Apport_Sw_Sp_Aug_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Only Apport_Sw_Sp_Dim_Bbio is written. The Aug value stored by an earlier call
                // stays in place.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Dim:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Apport_Sw_Sp_Dim_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Same pattern; the Bbio total of this run is stored in Apport_Sw_Ap_Aug_Bbio.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Apport_Sw_Ap_Aug_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Same pattern; the Bbio total of this run is stored in Apport_Sw_Ap_Dim_Bbio.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Apport_Sw_Ap_Dim_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Stores the annual Bbio in Facteur_Tt_Lum_Bbio. The Th-E overload has its own,
                // differently named member, Impact_E_Transm_Lum_Global, which this switch does not
                // accept.
                case E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Facteur_Tt_Lum_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Impact_Valeurs_U is a different enum member from Impact_E_Valeurs_U. Passing the
                // E_ member to this overload falls through to the default branch and throws.
                case E_Type_Etude_Sensibilite.Impact_Valeurs_U:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Valeurs_U_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Likewise, Impact_Valeur_Usp_Uap is handled here, while Impact_E_Valeurs_Usp_Uap
                // is accepted only by the Th-E overload.
                case E_Type_Etude_Sensibilite.Impact_Valeur_Usp_Uap:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Valeur_Usp_Uap_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Same single-field pattern, writing Valeurs_Ponts_Th_Bbio. This study type has no
                // counterpart in the Th-E switch.
                case E_Type_Etude_Sensibilite.Impact_Valeurs_Ponts_Th:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Valeurs_Ponts_Th_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Impact_Inertie_Tres_Legere and Impact_E_Inertie_Tres_Legere are distinct
                // members. Only the former reaches this case.
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Legere:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Inertie_Tres_Legere_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Same single-field pattern for the very heavy inertia variant, writing
                // Inertie_Tres_Lourde_Bbio.
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Lourde:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Inertie_Tres_Lourde_Bbio = lRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel;
                         }
                    }
                    break;
                // Unlike the cases above, this one stores the three components O_B_Ch_pts_annuel,
                // O_B_Fr_pts_annuel and O_B_Ecl_pts_annuel. The total O_Bbio_pts_annuel of this
                // variant is not stored anywhere.
                case E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            // A failed lookup throws here, before any of the three components is
                            // set for that output building. Buildings processed earlier in the
                            // loop keep the values already written.
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Ch = lRT_Data_Sortie_Batiment_B.O_B_Ch_pts_annuel;
                            lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Fr = lRT_Data_Sortie_Batiment_B.O_B_Fr_pts_annuel;
                            lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Ecl = lRT_Data_Sortie_Batiment_B.O_B_Ecl_pts_annuel;
                         }
                    }
                    break;
                // Copies the same three components as Impact_Ss_Apports_Sol, but into the separate
                // _Lum fields, so results of both variants can sit in the tree together.
                case E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_B lRT_Data_Sortie_Batiment_B in aRT_Data_Sortie_Batiment_B_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_B.Index));
                            lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Ch = lRT_Data_Sortie_Batiment_B.O_B_Ch_pts_annuel;
                            lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Fr = lRT_Data_Sortie_Batiment_B.O_B_Fr_pts_annuel;
                            lData_Sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Ecl = lRT_Data_Sortie_Batiment_B.O_B_Ecl_pts_annuel;
                         }
                    }
                    break;
                // Any member not listed above ends here and throws InputDataException. That
                // includes the Th-C-only types, such as the ventilation and scenario cases, and
                // every Impact_E_ type, so callers must pair each study type with the overload
                // that handles it.
                default:
                    throw new InputDataException("Cette étude sensibilité n'existe pas lorsque le moteur tourne en mode Th-B");
            }
        }

        /// <summary>
        /// Méthode qui récupère les consommations sur les données concernées par l'étude sensibilité pour le mode Th-C
        /// </summary>
        /// <param name="aData_Sortie_Sensibilite_Batiment_Collection">Collection des DATA du résultat de sensibilité par bâtiment</param>
        /// <param name="aRT_Data_Sortie_Batiment_C_Collection">Collection des DATA de la sortie batiment Th-C</param>
        /// <param name="aType_Etude_Sensibilite"><see cref="E_Type_Etude_Sensibilite"/> Type de l'étude de sensibilité</param>
        internal void Run(List<RT_Data_Sortie_Sensibilite_Batiment> aData_Sortie_Sensibilite_Batiment_Collection, List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Mirrors the Th-B overload but copies O_Cep_annuel from each Th-C output building. A
            // type shared by both modes, such as Impact_Permea_MI, fills its _Bbio field in one
            // call and its _Cep field in the other, and neither call overwrites the other.
            switch (aType_Etude_Sensibilite)
            {
                // No Cep field exists for the conventional study, so the tree is left unchanged.
                case E_Type_Etude_Sensibilite.Etude_Conventionnelle:
                    break;
                // Every case here follows the Th-B pattern, so the same rules hold. A missing
                // Index makes Find return null and the assignment throw NullReferenceException. A
                // duplicated Index lets the later output building overwrite the earlier one.
                case E_Type_Etude_Sensibilite.Impact_Permea_MI:
                    {
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            // Linear lookup by building Index, evaluated once per output building.
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Permea_MI_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Stores the annual Cep in Permea_LC_Cep; the Bbio counterpart is written only by
                // the Th-B overload.
                case E_Type_Etude_Sensibilite.Impact_Permea_LC:
                    {
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Permea_LC_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Stores the annual Cep in Permea_Tertiaire_Cep, separate from the MI and LC
                // fields.
                case E_Type_Etude_Sensibilite.Impact_Permea_Tertiaire:
                    {
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Permea_Tertiaire_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // The four Apport_Sw types each write their own _Cep field. Calling Run with one
                // of them leaves the other three untouched.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Aug:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Apport_Sw_Sp_Aug_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Same pattern, writing Apport_Sw_Sp_Dim_Cep.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Dim:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Apport_Sw_Sp_Dim_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Same pattern, writing Apport_Sw_Ap_Aug_Cep.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Apport_Sw_Ap_Aug_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Same pattern, writing Apport_Sw_Ap_Dim_Cep.
                case E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Apport_Sw_Ap_Dim_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Stores the annual Cep in Facteur_Tt_Lum_Cep.
                case E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Facteur_Tt_Lum_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Stores the annual Cep in Valeurs_U_Cep. Impact_E_Valeurs_U is not accepted here
                // and would reach the default branch.
                case E_Type_Etude_Sensibilite.Impact_Valeurs_U:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Valeurs_U_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Stores the annual Cep in Valeur_Usp_Uap_Cep.
                case E_Type_Etude_Sensibilite.Impact_Valeur_Usp_Uap:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Valeur_Usp_Uap_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Stores the annual Cep in Valeurs_Ponts_Th_Cep.
                case E_Type_Etude_Sensibilite.Impact_Valeurs_Ponts_Th:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Valeurs_Ponts_Th_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Stores the annual Cep in Inertie_Tres_Legere_Cep.
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Legere:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Inertie_Tres_Legere_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Stores the annual Cep in Inertie_Tres_Lourde_Cep.
                case E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Lourde:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Inertie_Tres_Lourde_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // The three ventilation cases, like every case from here down to the scenarios,
                // exist only in this overload. The Th-B switch sends these types to its default
                // branch, which throws.
                case E_Type_Etude_Sensibilite.Impact_Ventilation_Penal:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            // The destination property is Ventilation_Pena_Cep, without the
                            // trailing letter of the enum member's name. Readers of this result
                            // must use the property name as written.
                            lData_Sortie_Sensibilite_Batiment.Ventilation_Pena_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Same single-field pattern, writing Ventilation_Classe_B_Cep.
                case E_Type_Etude_Sensibilite.Impact_Ventilation_Classe_B:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Ventilation_Classe_B_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Same single-field pattern, writing Ventilation_Amelio_Cep.
                case E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Ventilation_Amelio_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Classe_Varia_Spa has separate types and fields for Chaud and Froid, so each
                // needs its own run and call.
                case E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Chaud:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Classe_Varia_Spa_Chaud_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Same pattern, writing Classe_Varia_Spa_Froid_Cep.
                case E_Type_Etude_Sensibilite.Impact_Classe_Varia_Spa_Froid:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Classe_Varia_Spa_Froid_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // The two Reseau_Distrib types write separate fields for Chauff and Froid.
                case E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Chauff:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Reseau_Distrib_Chauff_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Same pattern, writing Reseau_Distrib_Froid_Cep.
                case E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Froid:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Reseau_Distrib_Froid_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Stores the annual Cep in Eclairage_Locaux_Cep. The Th-E overload has its own
                // member, Impact_E_Puiss_Eclair_Locaux, for a per-group value.
                case E_Type_Etude_Sensibilite.Impact_Eclairage_Locaux:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Eclairage_Locaux_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Stores the annual Cep in ECS_Perte_UAs_Cep.
                case E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.ECS_Perte_UAs_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Stores the annual Cep in Reseau_ECS_Cep.
                case E_Type_Etude_Sensibilite.Impact_Reseau_ECS:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Reseau_ECS_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Surf_Capteur_Sol has Aug and Dim variants with separate fields.
                case E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Aug:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Surf_Capteur_Sol_Aug_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Same pattern, writing Surf_Capteur_Sol_Dim_Cep.
                case E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Dim:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Surf_Capteur_Sol_Dim_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                         }
                    }
                    break;
                // Unlike the single-value cases, the scenario cases store the total O_Cep_annuel
                // plus six breakdown values from the same output building. That is seven
                // assignments per building.
                case E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                            lData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_Ch = lRT_Data_Sortie_Batiment_C.O_Cep_ch_annuel;
                            lData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_Fr = lRT_Data_Sortie_Batiment_C.O_Cep_fr_annuel;
                            lData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_ECS = lRT_Data_Sortie_Batiment_C.O_Cep_ecs_annuel;
                            lData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_Ecl = lRT_Data_Sortie_Batiment_C.O_Cep_ecl_annuel;
                            // AuxV takes O_Cep_aux_ventilateur_annuel and AuxS takes
                            // O_Cep_aux_distribution_annuel. The suffixes do not repeat the source
                            // names, so keep this pairing when adding or reordering fields.
                            lData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_AuxV = lRT_Data_Sortie_Batiment_C.O_Cep_aux_ventilateur_annuel;
                            lData_Sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_AuxS = lRT_Data_Sortie_Batiment_C.O_Cep_aux_distribution_annuel;
                         }
                    }
                    break;
                // Same seven copies as the pessimistic case, but into the Scenario_Optimiste_
                // fields, so both scenarios can be held at once.
                case E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste:
                    {                        
                        foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in aRT_Data_Sortie_Batiment_C_Collection)
                        {
                            RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment = (aData_Sortie_Sensibilite_Batiment_Collection.Find(e => e.Index == lRT_Data_Sortie_Batiment_C.Index));
                            lData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep = lRT_Data_Sortie_Batiment_C.O_Cep_annuel;
                            lData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_Ch = lRT_Data_Sortie_Batiment_C.O_Cep_ch_annuel;
                            lData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_Fr = lRT_Data_Sortie_Batiment_C.O_Cep_fr_annuel;
                            lData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_ECS = lRT_Data_Sortie_Batiment_C.O_Cep_ecs_annuel;
                            lData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_Ecl = lRT_Data_Sortie_Batiment_C.O_Cep_ecl_annuel;
                            lData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_AuxV = lRT_Data_Sortie_Batiment_C.O_Cep_aux_ventilateur_annuel;
                            lData_Sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_AuxS = lRT_Data_Sortie_Batiment_C.O_Cep_aux_distribution_annuel;
                         }
                    }
                    break;
                // Impact_Ss_Apports_Sol, Impact_Ss_Apports_Sol_Lum and every Impact_E_ type are
                // not listed in this switch. They, and any other unlisted member, throw
                // InputDataException.
                default:
                    throw new InputDataException("Cette étude sensibilité n'existe pas lorsque le moteur tourne en mode Th-C");
            }
        }

        /// <summary>
        /// Méthode qui récupère les consommations sur les données concernées par l'étude sensibilité pour le mode Th-E
        /// </summary>
        /// <param name="aData_Sortie_Sensibilite_Batiment_Collection">Collection des DATA du résultat de sensibilité par bâtiment</param>
        /// <param name="aRT_Data_Sortie_Batiment_E_Collection">Collection des DATA de la sortie batiment Th-E</param>
        /// <param name="aType_Etude_Sensibilite"><see cref="E_Type_Etude_Sensibilite"/> Type de l'étude de sensibilité</param>
        internal void Run(List<RT_Data_Sortie_Sensibilite_Batiment> aData_Sortie_Sensibilite_Batiment_Collection, List<RT_Data_Sortie_Batiment_E> aRT_Data_Sortie_Batiment_E_Collection, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // récupération de la liste des groupes de niveau E
            var lRT_Data_Sortie_Groupe_E_Collection = new List<RT_Data_Sortie_Groupe_E>();
            // Flattens all Th-E groups of all buildings and zones into one list, so the lookups
            // below ignore which building or zone a group belongs to and match on group Index
            // alone. If indices repeat across buildings, Find returns the first group in building,
            // zone, group order. This runs before the switch, even for types that do nothing or
            // throw.
            foreach (RT_Data_Sortie_Batiment_E lRT_Data_Sortie_Batiment_E in aRT_Data_Sortie_Batiment_E_Collection)
            {
                foreach (RT_Data_Sortie_Zone_E lRT_Data_Sortie_Zone_E in lRT_Data_Sortie_Batiment_E.Data_Sortie_Zone_E_Collection)
                {
                    // 2 buildings of 2 zones with 3 groups each give 12 entries in the flattened
                    // list, in the same nesting order.
                    foreach (RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E in lRT_Data_Sortie_Zone_E.Data_Sortie_Groupe_E_Collection)
                    {
                        lRT_Data_Sortie_Groupe_E_Collection.Add(lRT_Data_Sortie_Groupe_E);
                    }
                }
            }

            // Chooses the group field that receives O_Tic. Unlike the Th-B and Th-C overloads,
            // each case walks the sensitivity tree and looks up the Th-E output, so matching runs
            // in the opposite direction.
            switch (aType_Etude_Sensibilite)
            {
                // Nothing is written for the conventional study; the flattened list built above
                // goes unused.
                case E_Type_Etude_Sensibilite.Etude_Conventionnelle:
                    break;

                case E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Aug:
                    {
                        // Every sensitivity group must find a Th-E group with the same Index, or
                        // Find returns null and the assignment throws NullReferenceException. Th-E
                        // groups with no sensitivity counterpart are never read. With 12 groups on
                        // each side, up to 144 Index comparisons are made.
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lData_Sortie_Sensibilite_Zone in lData_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lData_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    // Récupération des résultats de consommations à partir de la collection des groupes Th-E
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = (lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index));
                                    // The matched group's O_Tic overwrites Sw_Baies_Aug_Tic.
                                    // Buildings and zones in the tree receive no Th-E result; only
                                    // their groups do.
                                    lRT_Data_Sortie_Sensibilite_Groupe.Sw_Baies_Aug_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;                                        
                                }
                            }
                        }
                    }
                    break;

                // Same traversal, writing Sw_Baies_Dim_Tic, so the Aug and Dim values stay side by
                // side on each group.
                case E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Dim:
                    {
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lData_Sortie_Sensibilite_Zone in lData_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lData_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    // Récupération des résultats de consommations à partir de la collection des groupes Th-E
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = (lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index));
                                    lRT_Data_Sortie_Sensibilite_Groupe.Sw_Baies_Dim_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;                                        
                                }
                            }
                        }
                    }
                    break;

                // Same traversal, writing Transm_Lum_Global_Tic.
                case E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global:
                    {
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lData_Sortie_Sensibilite_Zone in lData_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lData_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    // Récupération des résultats de consommations à partir de la collection des groupes Th-E
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = (lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index));
                                    lRT_Data_Sortie_Sensibilite_Groupe.Transm_Lum_Global_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;                                        
                                }
                            }
                        }
                    }
                    break;

                // Impact_E_Valeurs_U is accepted only here and writes a per-group value. The Th-B
                // and Th-C overloads reject it.
                case E_Type_Etude_Sensibilite.Impact_E_Valeurs_U:
                    {
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lData_Sortie_Sensibilite_Zone in lData_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lData_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    // Récupération des résultats de consommations à partir de la collection des groupes Th-E
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = (lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index));
                                    // Only Valeurs_U_Tic is written; the building-level
                                    // Valeurs_U_Bbio and Valeurs_U_Cep fields are left as they
                                    // were.
                                    lRT_Data_Sortie_Sensibilite_Groupe.Valeurs_U_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;                                        
                                }
                            }
                        }
                    }
                    break;

                // Same traversal, writing Valeurs_Usp_Uap_Tic.
                case E_Type_Etude_Sensibilite.Impact_E_Valeurs_Usp_Uap:
                    {
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lData_Sortie_Sensibilite_Zone in lData_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lData_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    // Récupération des résultats de consommations à partir de la collection des groupes Th-E
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = (lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index));
                                    lRT_Data_Sortie_Sensibilite_Groupe.Valeurs_Usp_Uap_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;                                        
                                }
                            }
                        }
                    }
                    break;

                // Same traversal for the very light inertia variant, writing
                // Inertie_Tres_Legere_Tic.
                case E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Legere:
                    {
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lData_Sortie_Sensibilite_Zone in lData_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lData_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    // Récupération des résultats de consommations à partir de la collection des groupes Th-E
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = (lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index));
                                    lRT_Data_Sortie_Sensibilite_Groupe.Inertie_Tres_Legere_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;                                        
                                }
                            }
                        }
                    }
                    break;

                // Same traversal for the very heavy inertia variant, writing
                // Inertie_Tres_Lourde_Tic.
                case E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Lourde:
                    {
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lData_Sortie_Sensibilite_Zone in lData_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lData_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    // Récupération des résultats de consommations à partir de la collection des groupes Th-E
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = (lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index));
                                    lRT_Data_Sortie_Sensibilite_Groupe.Inertie_Tres_Lourde_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;                                        
                                }
                            }
                        }
                    }
                    break;

                // Same traversal, writing Puiss_Eclair_Locaux_Tic on every group.
                case E_Type_Etude_Sensibilite.Impact_E_Puiss_Eclair_Locaux:
                    {
                        foreach (RT_Data_Sortie_Sensibilite_Batiment lData_Sortie_Sensibilite_Batiment in aData_Sortie_Sensibilite_Batiment_Collection)
                        {
                            foreach (RT_Data_Sortie_Sensibilite_Zone lData_Sortie_Sensibilite_Zone in lData_Sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
                            {
                                foreach (RT_Data_Sortie_Sensibilite_Groupe lRT_Data_Sortie_Sensibilite_Groupe in lData_Sortie_Sensibilite_Zone.Data_Sortie_Sensibilite_Groupe_Collection)
                                {
                                    // Récupération des résultats de consommations à partir de la collection des groupes Th-E
                                    RT_Data_Sortie_Groupe_E lRT_Data_Sortie_Groupe_E = (lRT_Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lRT_Data_Sortie_Sensibilite_Groupe.Index));
                                    lRT_Data_Sortie_Sensibilite_Groupe.Puiss_Eclair_Locaux_Tic = lRT_Data_Sortie_Groupe_E.O_Tic;                                        
                                }
                            }
                        }
                    }
                    break;

                // Any member not listed, including every type without the E_ prefix such as
                // Impact_Valeurs_U, throws InputDataException. The flattened group list built
                // above is not used in that case.
                default:
                    throw new InputDataException("Cette étude sensibilité n'existe pas lorsque le moteur tourne en mode Th-E");
            }

            // nettoyage
            lRT_Data_Sortie_Groupe_E_Collection = null;
        }

    }
}
