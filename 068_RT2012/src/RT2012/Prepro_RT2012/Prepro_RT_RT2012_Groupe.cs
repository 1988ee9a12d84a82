/*
 * Converts one RT2012 input group into a COMETH engine group, with helpers for its inertia and its
 * thermal bridges. The group conversion picks SHAB for residential usages and SURT otherwise, and
 * scales the zone typology by the group's share of the zone. It then converts walls, windows,
 * linears, inertia, emitters, lighting, season, hot water, vents and aeration in turn, and rejects
 * bad input with RT_Data_Exception. Walls, windows and linears all index into one mask collection
 * and one pair of orientation lists passed in by the caller. The calculation mode and the
 * sensitivity study from the simulation data steer many of the branches.
 */
using COMETH;
using RT2012.Extensions.Enums;
namespace RT2012.Prepro_RT2012
{
    using COMETH.Moteur.Cadenceur;
    using RT2012.Entree.Bat;
    using RT2012.Entree.Ecl;
    using RT2012.Entree.Eex;
    using RT2012.Entree.Emi;
    using RT2012.Entree.Ven;
    using RT2012.Extensions;
    using RT2012.Extensions.PlugOut;
    using RT2012.Typologie;
    using System;
    using System.Collections.Generic;

    internal static partial class Prepro_RT
    {
        /// <summary>
        /// Builds the group step by step on voici_cad_graou and returns it. Rejected input throws
        /// RT_Data_Exception and an unhandled calculation mode throws NotSupportedException, so on
        /// any failure no group is returned. aSurfaceUtileZone must be positive for the ratio
        /// computed below to be meaningful.
        /// </summary>
        internal static COMETH_Data_Groupe Convert_Data(RT_Data_Groupe a_RT_Data_Groupe, RT_Data_Simu aRT_Data_Simu, Typologie_Base aTypologie, double aSurfaceUtileZone, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, double aPocc, RT_Usage aUsage, E_Classe_Altitude aAltitude, bool aIsCTADAV)
        {
            COMETH_Data_Groupe voici_cad_graou = new COMETH_Data_Groupe();
            double nb_surf;

            // Mode and sensitivity type are read once here and reused by the later branches and by
            // the sub-conversions.
            E_Mode_de_calcul Mode_Calcul_RT = aRT_Data_Simu.Mode_Calcul_RT;
            E_Type_Etude_Sensibilite Type_Etude_Sensibilite = aRT_Data_Simu.Type_Etude_Sensibilite;

            // SHAB or SURT ?
            if (aUsage == RT_Usage.Residentiel_collectif | aUsage == RT_Usage.Maison_individuelle)
            {
                // Residential usages need a strictly positive SHAB, so zero or negative values are
                // rejected before the division uses them.
                if (a_RT_Data_Groupe.SHAB <= 0)
                    throw new RT_Data_Exception("La SHAB doit être strictement supérieure à 0", a_RT_Data_Groupe, "SHAB");
                nb_surf = a_RT_Data_Groupe.SHAB;
            }
            else
            {
                // All other usages take SURT, under the same strictly positive rule.
                if (a_RT_Data_Groupe.SURT <= 0)
                    throw new RT_Data_Exception("La SURT doit être strictement supérieure à 0", a_RT_Data_Groupe, "SURT");
                nb_surf = a_RT_Data_Groupe.SURT;
            }
            // Calcule du ratio
            double Rat = nb_surf / aSurfaceUtileZone;
            // Rat is the group's area over the zone's area: for example, SHAB 50 in a zone of 200
            // gives Rat 0.25.
            voici_cad_graou.RatGr = Rat;

            //Typologie
            // Multiplie chaque nbOcc par Rat
            voici_cad_graou.NbOcc = new double[aTypologie.NbOccZone.Length];

            // Each zone occupancy value is scaled by Rat, so with Rat 0.25 an entry of 4 becomes
            // 1. The new array has the same length as NbOccZone.
            for (int i = 0; i < aTypologie.NbOccZone.Length; ++i)
            {
                voici_cad_graou.NbOcc[i] = aTypologie.NbOccZone[i] * Rat;
            }

            voici_cad_graou.Temp_Cons_Ch = Convert_Double(aTypologie.Theta_iich);
            voici_cad_graou.Temp_Cons_Fr = Convert_Double(aTypologie.Theta_iifr);

            voici_cad_graou.Ind_vac = Convert_Double(aTypologie.Ind_vac);
            voici_cad_graou.IndChaud = aTypologie.IndChaud;
            voici_cad_graou.IndFroid = aTypologie.IndFroid;
            voici_cad_graou.Ind_Ecl = Convert_Double(aTypologie.IndEclairageZone);
            voici_cad_graou.Ind_occ = Convert_Double(aTypologie.IndOccZone);

            // Travers/surv
            voici_cad_graou.Delta_trav_surv = aTypologie.getDelta_trav_surv(a_RT_Data_Groupe.Delta_trav_surv == E_Caractere_Traversant.Traversant);

            //programmation
            if (a_RT_Data_Groupe.Type_Pgrm_Ch == RT2012.Extensions.Interfaces_Extension.Enums.E_Type_Pgrm_Ch.Aucun)
            {
                // A heating programme type is required, while Type_Pgrm_Fr is copied below without
                // such a check.
                throw new RT_Data_Exception("Le champ Type_Pgrm_Ch dans le groupe ne peut pas être vide", a_RT_Data_Groupe, "Type_Pgrm_Ch");
            }
            else
            {
                // The boost settings take the programme types from the group and the raised
                // setpoints from the typology.
                voici_cad_graou.IRelance.Type_Pgrm_Ch = a_RT_Data_Groupe.Type_Pgrm_Ch;
                voici_cad_graou.IRelance.Theta_iich = aTypologie.theta_iich_Plus;
                voici_cad_graou.IRelance.Type_Pgrm_Fr = a_RT_Data_Groupe.Type_Pgrm_Fr;
                voici_cad_graou.IRelance.Theta_iifr = aTypologie.theta_iifr_Plus;

            }
            // Agr keeps the reference area chosen above (SHAB or SURT). The inertia and lighting
            // conversions later multiply by it.
            voici_cad_graou.Agr = nb_surf;
            voici_cad_graou.R = 0.5;
            voici_cad_graou.V = a_RT_Data_Groupe.V;
            voici_cad_graou.Is_Hall = a_RT_Data_Groupe.Is_Hall == RT_Oui_Non.Oui;

            // In Th_BCE_2005, Th_C and Th_EC a CE2 group is always treated as cooled, whatever its
            // Is_Climatise flag. Other categories follow the flag.
            if (Mode_Calcul_RT == E_Mode_de_calcul.Th_BCE_2005 ||
                Mode_Calcul_RT == E_Mode_de_calcul.Th_C ||
                Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
            {
                if (a_RT_Data_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                {

                    voici_cad_graou.Is_Climatise = true;
                }
                else
                    voici_cad_graou.Is_Climatise = a_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui;
            }
            else if (Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
            {
                // Th_EB and Tic_ref never treat the group as cooled. Any other mode, Th_B among
                // them, throws NotSupportedException at this point.
                voici_cad_graou.Is_Climatise = false;
            }
            else
                throw new NotSupportedException("Mode de calcul non supporté");


            // A detached house takes Httf as entered, with no range check.
            if (aUsage == RT_Usage.Maison_individuelle)
            {
                voici_cad_graou.Httf = a_RT_Data_Groupe.Httf;
            }
            else
            {
                // For other usages, Autre_cas replaces the entered height with 1.5. Otherwise the
                // entered value must be at least 4 m, so 3.5 is rejected and 4 is accepted.
                if (a_RT_Data_Groupe.Def_Httf == E_Def_Httf.Autre_cas)
                {
                    voici_cad_graou.Httf = 1.5;
                }
                else
                {
                    if (a_RT_Data_Groupe.Httf < 4)
                        throw new RT_Data_Exception("La différence entre les points bas et haut des ouvertures de ce local doit être supérieure ou égale à 4 m", a_RT_Data_Groupe, "Httf");
                    voici_cad_graou.Httf = a_RT_Data_Groupe.Httf;
                }

            }

            voici_cad_graou.Index = a_RT_Data_Groupe.Index;
            voici_cad_graou.Iheberge = GetIHeberg(aTypologie);

            // The tick window depends on the typology. Residential takes the last 24 ticks of the
            // simulation, and the others take a 24-tick span ending 48 before the end: with a
            // duration of 8760 that is 8736 to 8760 against 8688 to 8712. The cadencer returned by
            // get_Cadenceur must already hold the simulation duration when this runs.
            if (aTypologie is Typologie_Residentiel)
            {
                voici_cad_graou.Tic_Start = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur - 24;
                voici_cad_graou.Tic_End = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur;
            }
            else
            {
                voici_cad_graou.Tic_Start = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur - 72;
                voici_cad_graou.Tic_End = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur - 48;
            }

            voici_cad_graou.Fsa = 0.1;
            // Af and At start from zero and are summed from the walls and windows below. A group
            // with a null or empty wall and window collection keeps both at zero.
            voici_cad_graou.Af = 0;
            voici_cad_graou.At = 0;

            if (a_RT_Data_Groupe.Paroi_opaque_Collection != null)
            {
                foreach (IRT_Data_Paroi_Opaque rt_paroi in a_RT_Data_Groupe.Paroi_opaque_Collection)
                {
                    // Only RT_Data_Paroi_Opaque instances are converted and counted. Any other
                    // IRT_Data_Paroi_Opaque implementation in the collection is skipped without
                    // error.
                    if (rt_paroi is RT_Data_Paroi_Opaque)
                    {
                        voici_cad_graou.Paroi_Opaque_Collection.Add((NORBEMEX_Data_Paroi_Opaque)Convert_Data(rt_paroi as RT_Data_Paroi_Opaque, aRT_Data_Simu, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta));
                        if (rt_paroi.Beta >= 60 && rt_paroi.Beta <= 120)
                            voici_cad_graou.Af += rt_paroi.Ak;
                        else if (rt_paroi.Beta < 60)
                            voici_cad_graou.At += rt_paroi.Ak;
                    }
                }
            }

            // Windows are handled only when the collection is non-null. Existe_Baie_BR3 records
            // whether any of them has exposure BR3, for use once the loop ends.
            if (a_RT_Data_Groupe.Baie_Collection != null)
            {
                bool Existe_Baie_BR3 = false;
                foreach (RT_Data_Baie rt_baie in a_RT_Data_Groupe.Baie_Collection)
                {
                    // The window conversion receives the group's raw Is_Climatise input flag, not
                    // the Is_Climatise value set above, which CE2 or the mode may have changed.
                    voici_cad_graou.Baie_Collection.Add(Convert_Data(rt_baie,
                                                                    aCollect_COMETH_Data_Masque_Collection,
                                                                    aCollect_Ori_Alpha,
                                                                    aCollect_Ori_Beta,
                                                                    aPocc,
                                                                    aTypologie,
                                                                    Mode_Calcul_RT,
                                                                    (int)aRT_Data_Simu.Departement,
                                                                    aAltitude,
                                                                    a_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui,
                                                                    Type_Etude_Sensibilite));

                    // Windows count toward At when Beta is under 60, and toward Af otherwise.
                    // Opaque walls use the same At limit, with Af for 60 to 120 and nothing above
                    // 120.
                    if (rt_baie.Beta < 60)
                        voici_cad_graou.At += rt_baie.Ab;
                    else
                        voici_cad_graou.Af += rt_baie.Ab;

                    // Calcul de detection pour saturation
                    if (rt_baie.Exp_BR == E_Niveau_Exposition_Bruit.BR3)
                        Existe_Baie_BR3 = true;

                }

                // In Tic_ref, a single BR3 window is enough to set Delta_trav_surv to true for
                // residential usages. This overrides the value taken from the typology earlier, so
                // it must stay after that first assignment.
                if (Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
                {
                    if (Existe_Baie_BR3)
                    {
                        if (aUsage == RT_Usage.Residentiel_collectif | aUsage == RT_Usage.Maison_individuelle)
                        {
                            voici_cad_graou.Delta_trav_surv = true;
                        }
                    }
                }
            }


            // The linear collection, unlike the wall and window ones, is read without a null test,
            // so a group must supply one, even if it is empty.
            foreach (RT_Data_Lineaire rt_lin in a_RT_Data_Groupe.Lineaire_Collection)
            {
                // A linear without detailed calculation becomes one record with its own length,
                // Alpha and Beta.
                if (rt_lin.Is_Detail_Calcul == RT_Oui_Non.Non)
                {
                    COMETH_Data_Lineaire l = Convert_Data(rt_lin,
                                                          aRT_Data_Simu,
                                                          aCollect_COMETH_Data_Masque_Collection,
                                                          aCollect_Ori_Alpha,
                                                          aCollect_Ori_Beta,
                                                          rt_lin.Ll,
                                                          rt_lin.Alpha,
                                                          rt_lin.Beta);
                    voici_cad_graou.Lineaire_Collection.Add(l);
                }
                else
                {
                    // A detailed linear is split into four records, each a quarter of its length,
                    // facing Alpha 0, 90, 180 and 270 with Beta 0, so a length of 20 gives four
                    // records of 5. The conversion rejects close masks whenever Beta is not 90, so
                    // a detailed linear that carries a close mask throws here.
                    for (int i = 0; i < 4; ++i)
                    {
                        COMETH_Data_Lineaire l = Convert_Data(rt_lin,
                                                              aRT_Data_Simu,
                                                              aCollect_COMETH_Data_Masque_Collection,
                                                              aCollect_Ori_Alpha,
                                                              aCollect_Ori_Beta,
                                                              rt_lin.Ll / 4,
                                                              i * 90,
                                                              0);
                        voici_cad_graou.Lineaire_Collection.Add(l);
                    }
                }
            }

            // Each group gets exactly one internal-gain object, created with its defaults.
            COMETH_Data_Apport_Interne cddai = new COMETH_Data_Apport_Interne();

            voici_cad_graou.Apport_Collection.Add(cddai);

            // Inertie
            if (a_RT_Data_Groupe.Inertie == null)
            {
                throw new RT_Data_Exception("Un groupe doit contenir au moins un objet inertie.", a_RT_Data_Groupe);
            }
            else
            {
                // Inertia is converted against Agr, so its capacities scale with the group's
                // reference area.
                voici_cad_graou.Inertie = Convert_Data(a_RT_Data_Groupe.Inertie, voici_cad_graou.Agr, Mode_Calcul_RT, Type_Etude_Sensibilite);
            }

            //emetteur
            if (a_RT_Data_Groupe.Emetteur_Collection != null)
            {
                // In Th_C and Th_EC each entered emitter may give a heating emitter, a cooling
                // emitter and a local fan. An emitter flagged for both heating and cooling gives
                // one of each, and a Gest_vcv value other than Non adds the fan.
                if (Mode_Calcul_RT == E_Mode_de_calcul.Th_C || Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
                {
                    foreach (RT_Data_Emetteur rt_Data_Emetteur in a_RT_Data_Groupe.Emetteur_Collection)
                    {
                        if (rt_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                        {
                            COMETH_Data_Emetteur_Chaud cde_chaud = Prepro_Emetteur.Convert_Data_Emetteur_Chaud(rt_Data_Emetteur, Mode_Calcul_RT, Type_Etude_Sensibilite);
                            voici_cad_graou.Emetteur_Chaud_Collection.Add(cde_chaud);
                        }
                        if (rt_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                        {
                            COMETH_Data_Emetteur_Froid cde_froid = Prepro_Emetteur.Convert_Data_Emetteur_Froid(rt_Data_Emetteur, Mode_Calcul_RT, Type_Etude_Sensibilite);
                            voici_cad_graou.Emetteur_Froid_Collection.Add(cde_froid);
                        }
                        if (rt_Data_Emetteur.Gest_vcv != RT_Oui_Non.Non)
                        {
                            voici_cad_graou.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(rt_Data_Emetteur));
                        }
                    }
                }
                else if (Mode_Calcul_RT == E_Mode_de_calcul.Th_B || Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
                {
                    // In Th_B, Th_EB and Tic_ref the entered emitters are not read. One default
                    // heating emitter and one default cooling emitter are built from null input
                    // under the conventional study, whatever the number of entries. A null
                    // Emetteur_Collection leaves the group with no emitters in any mode.
                    COMETH_Data_Emetteur_Chaud cde_chaud = Prepro_Emetteur.Convert_Data_Emetteur_Chaud(null, Mode_Calcul_RT, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                    voici_cad_graou.Emetteur_Chaud_Collection.Add(cde_chaud);
                    COMETH_Data_Emetteur_Froid cde_froid = Prepro_Emetteur.Convert_Data_Emetteur_Froid(null, Mode_Calcul_RT, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                    voici_cad_graou.Emetteur_Froid_Collection.Add(cde_froid);

                }
                else
                    throw new NotSupportedException("Mode de calcul non supporté");

            }

            // These consistency checks run after the emitters were converted, so a mismatch still
            // throws before the group is returned. Each heating or cooling flag must match the
            // presence of the corresponding group distribution, in both directions.
            if (Mode_Calcul_RT == E_Mode_de_calcul.Th_C || Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
            {
                // Contrôle des champs distributions groupe
                if (a_RT_Data_Groupe.Emetteur_Collection != null)
                foreach (RT_Data_Emetteur rt_Data_Emetteur in a_RT_Data_Groupe.Emetteur_Collection)
                {
                    if (rt_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui && rt_Data_Emetteur.Distribution_Groupe_Chaud == null)
                        throw new RT_Data_Exception("Un émetteur a été déclaré comme émetteur de chaud mais une distribution de chaud n'a pas été ajoutée", rt_Data_Emetteur);
                    if (rt_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Non && rt_Data_Emetteur.Distribution_Groupe_Chaud != null)
                        throw new RT_Data_Exception("Un émetteur n'a pas été déclaré comme émetteur de chaud mais possède une distribution de chaud", rt_Data_Emetteur);

                    if (rt_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui && rt_Data_Emetteur.Distribution_Groupe_Froid == null)
                        throw new RT_Data_Exception("Un émetteur a été déclaré comme émetteur de froid mais une distribution de froid n'a pas été ajoutée", rt_Data_Emetteur);
                    if (rt_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Non && rt_Data_Emetteur.Distribution_Groupe_Froid != null)
                        throw new RT_Data_Exception("Un émetteur n'a pas été déclaré comme émetteur de froid mais possède une distribution de froid", rt_Data_Emetteur);
                }

                foreach (RT_Data_Bouche_Conduit rt_Data_Bouche_Conduit in a_RT_Data_Groupe.Bouche_Conduit_Collection)
                {
                    foreach (RT_Data_Emetteur rt_Data_Emetteur in rt_Data_Bouche_Conduit.Emetteur_Collection)
                    {
                        if (rt_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui && rt_Data_Emetteur.Distribution_Groupe_Chaud == null)
                            throw new RT_Data_Exception("Une batterie terminale de chaud a été déclaré comme émetteur de chaud mais une distribution de chaud n'a pas été ajoutée", rt_Data_Emetteur);
                        if (rt_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Non && rt_Data_Emetteur.Distribution_Groupe_Chaud != null)
                            throw new RT_Data_Exception("Une batterie terminale de chaud n'a pas été déclaré comme émetteur de chaud mais possède distribution de chaud", rt_Data_Emetteur);

                        // For terminal batteries the cooling rule depends on aIsCTADAV. Without
                        // it, a cooling battery needs a group cooling distribution; with it, the
                        // battery must have none.
                        if (rt_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui && rt_Data_Emetteur.Distribution_Groupe_Froid == null && aIsCTADAV == false)
                            throw new RT_Data_Exception("Une batterie terminale de froid a été déclaré comme émetteur de froid mais une distribution de froid n'a pas été ajoutée", rt_Data_Emetteur);

                        if (rt_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui && rt_Data_Emetteur.Distribution_Groupe_Froid != null && aIsCTADAV == true)
                            throw new RT_Data_Exception("En DAV, ne pas créer de réseau de distirbution de refroidissement (groupe et intergroupe) au niveau de la batterie terminale", rt_Data_Emetteur);

                        if (rt_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Non && rt_Data_Emetteur.Distribution_Groupe_Froid != null)
                            throw new RT_Data_Exception("Une batterie terminale de froid n'a pas été déclaré comme émetteur de froid mais possède distribution de froid", rt_Data_Emetteur);
                    }
                }
            }

            // Eclairage
            if (a_RT_Data_Groupe.Eclairage_Collection != null)
            {
                foreach (RT_Data_Eclairage rt_data_eclairage in a_RT_Data_Groupe.Eclairage_Collection)
                {
                    // Each lighting item becomes one record, converted with the typology and Agr.
                    COMETH_Data_Eclairage rt_Data_Eclairage = Convert_Data(rt_data_eclairage, aTypologie, voici_cad_graou.Agr, Mode_Calcul_RT, Type_Etude_Sensibilite);
                    voici_cad_graou.Eclairage_Collection.Add(rt_Data_Eclairage);
                }
            }


            //saison
            voici_cad_graou.Saison = Convert_Data(a_RT_Data_Groupe, aTypologie, aAltitude);


            if (Mode_Calcul_RT == E_Mode_de_calcul.Th_C || Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
            {

                //ECS
                if (a_RT_Data_Groupe.Emetteur_ECS_Collection.Count != 0)
                {
                    // Somme_Rat_em_e collects the emission-area ratios of all hot-water emitters
                    // so that their total can be limited to 1 after the loop.
                    double Somme_Rat_em_e = 0;
                    foreach (RT_Data_Emetteur_ECS rt_Data_Emetteur_ecs in a_RT_Data_Groupe.Emetteur_ECS_Collection)
                    {
                        if (rt_Data_Emetteur_ecs.Distribution_Groupe_ECS == null)
                            throw new RT_Data_Exception("Attention : il manque une distribution groupe d'ECS", rt_Data_Emetteur_ecs);
                        // Only an exact zero ratio is rejected here.
                        if (rt_Data_Emetteur_ecs.Rat_em_e == 0d)
                            throw new RT_Data_Exception("Un émetteur ECS ne peut pas posséder un ratio de surface d'émission nul !", rt_Data_Emetteur_ecs, "Rat_em_e");

                        // somme des ratios de surface
                        Somme_Rat_em_e += rt_Data_Emetteur_ecs.Rat_em_e;
                        // Each hot-water emitter receives its share of the reference area,
                        // Rat_em_e times nb_surf, so a ratio of 0.6 with a SHAB of 80 gives 48.
                        COMETH_Data_Emetteur_ECS rt_Data_Emetteur = Prepro_Emetteur_ECS.Convert_Data(rt_Data_Emetteur_ecs, aTypologie, aUsage, Convert_Double(aTypologie.Ind_vac_ECS), rt_Data_Emetteur_ecs.Rat_em_e * nb_surf, Type_Etude_Sensibilite);
                        voici_cad_graou.Emetteur_ECS_Collection.Add(rt_Data_Emetteur);
                    }

                    // The total is checked only after every emitter has been converted and added.
                    // Ratios 0.6 and 0.5 sum to 1.1 and throw, while 0.5 and 0.5 pass. This
                    // exception carries no group or field.
                    if (Somme_Rat_em_e > 1)
                        throw new RT_Data_Exception("La somme des ratios de surface d'émission des émetteurs ECS d'un groupe ne peut pas être supérieure à 1 !");

                }
            }

            // Bouche conduit
            Convert_Data_Bouche_Conduit(a_RT_Data_Groupe, voici_cad_graou, aVentilation_Mecanique_Collection, aTypologie, Mode_Calcul_RT, Type_Etude_Sensibilite);

            // Aeration
            Convert_Data_Aeration(a_RT_Data_Groupe, ref voici_cad_graou, aTypologie, Mode_Calcul_RT);

            // The returned object is voici_cad_graou as it stands after Convert_Data_Aeration,
            // which receives it by ref and could therefore replace it.
            return voici_cad_graou;
        }

        /// <summary>
        /// Computes the daily capacity Cm, the exchange area Am and the sequential capacity Cms,
        /// each as a per-area value times a_Agr. The class used comes first from the calculation
        /// mode, then from the sensitivity study, then from the input.
        /// </summary>
        internal static COMETH_Data_Inertie Convert_Data(RT_Data_Inertie a_RT_Data_Inertie, double a_Agr, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Inertie voici_cad_graou = new COMETH_Data_Inertie();
            E_Inertie Type_Inertie;
            E_Inertie_Sequentielle Type_Inertie_Sequentielle;

            // Tic_ref ignores both input classes and the sensitivity study, and fixes Moyenne with
            // an Indeterminee sequential class.
            if (aMode == E_Mode_de_calcul.Tic_ref)
            {
                Type_Inertie = E_Inertie.Moyenne;
                Type_Inertie_Sequentielle = E_Inertie_Sequentielle.Indeterminee;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Legere || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Legere)
            {
                // The very light and very heavy sensitivity studies override only the daily class.
                // The sequential class is still taken from the input.
                Type_Inertie = E_Inertie.Tres_Legere;
                Type_Inertie_Sequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Lourde || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Lourde)
            {
                Type_Inertie = E_Inertie.Tres_Lourde;
                Type_Inertie_Sequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
            }
            else
            {
                Type_Inertie = a_RT_Data_Inertie.Type_Inertie;
                Type_Inertie_Sequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
            }

            // Each daily class maps to fixed per-area values: with a_Agr 100, Lourde gives Cm
            // 26000 and Am 300, and Moyenne gives Cm 16500 and Am 250.
            if (Type_Inertie == E_Inertie.Tres_Legere)
            {
                voici_cad_graou.Cm = 80 * a_Agr;
                voici_cad_graou.Am = 2.5 * a_Agr;
            }
            else if (Type_Inertie == E_Inertie.Legere)
            {
                voici_cad_graou.Cm = 110 * a_Agr;
                voici_cad_graou.Am = 2.5 * a_Agr;
            }
            else if (Type_Inertie == E_Inertie.Moyenne)
            {
                voici_cad_graou.Cm = 165 * a_Agr;
                voici_cad_graou.Am = 2.5 * a_Agr;
            }
            else if (Type_Inertie == E_Inertie.Lourde)
            {
                voici_cad_graou.Cm = 260 * a_Agr;
                voici_cad_graou.Am = 3 * a_Agr;
            }
            else if (Type_Inertie == E_Inertie.Tres_Lourde)
            {
                voici_cad_graou.Cm = 370 * a_Agr;
                voici_cad_graou.Am = 3.5 * a_Agr;
            }
            else if (Type_Inertie == E_Inertie.Saisie)
            {
                // Saisie multiplies the entered per-area values by a_Agr instead of using the
                // table.
                voici_cad_graou.Cm = a_RT_Data_Inertie.Cm_surf * a_Agr;
                voici_cad_graou.Am = a_RT_Data_Inertie.Am_surf * a_Agr;
            }
            else
                throw new RT_Data_Exception("La classe d'inertie quotidienne saisie n'est pas supportée par le moteur", a_RT_Data_Inertie, "Type_Inertie");



            // Indeterminee and Tres_Legere reuse Cm as Cms, so this step must follow the daily
            // class. With a_Agr 100, Legere gives Cms 25000 and Lourde gives 85000.
            if (Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Indeterminee)
            {
                voici_cad_graou.Cms = voici_cad_graou.Cm;
            }
            else if (Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Tres_Legere)
            {
                voici_cad_graou.Cms = voici_cad_graou.Cm;
            }
            else if (Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Legere)
            {
                voici_cad_graou.Cms = 250 * a_Agr;
            }
            else if (Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Moyenne)
            {
                voici_cad_graou.Cms = 500 * a_Agr;
            }
            else if (Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Lourde)
            {
                voici_cad_graou.Cms = 850 * a_Agr;
            }
            else if (Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Saisie)
            {
                voici_cad_graou.Cms = a_RT_Data_Inertie.Cms_surf * a_Agr;
            }
            else
                throw new RT_Data_Exception("La classe d'inertie séquentielle saisie n'est pas supportée par le moteur", a_RT_Data_Inertie, "Type_Inertie_Sequentielle");

            return voici_cad_graou;
        }

        /// <summary>
        /// Builds one thermal-bridge record for the length and orientation the caller supplies.
        /// These may differ from the linear's own fields when a detailed linear is split into four
        /// parts.
        /// </summary>
        internal static COMETH_Data_Lineaire Convert_Data(RT_Data_Lineaire a_RT_Data_Lineaire, RT_Data_Simu a_RT_Data_Simu, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aLl, double aAlpha, double aBeta)
        {
            COMETH_Data_Lineaire dl = new COMETH_Data_Lineaire();

            int[] tab_Id_Mask = null;

            foreach (RT_Data_Masque rt_mask in a_RT_Data_Lineaire.Masque_Collection)
            {
                // Close masks (right, left or horizontal) are allowed only when aBeta is exactly
                // 90. With any other value, a single such mask throws.
                if (rt_mask is RT_Data_Masque_Vert_Droite || rt_mask is RT_Data_Masque_Vert_Gauche || rt_mask is RT_Data_Masque_Horizontal)
                {
                    if (aBeta != 90)
                        throw new RT_Data_Exception("Un linéaire non vertical (Beta!=90) ne peut pas être caché par un masque proche.\nSi vous utilisez un linéaire simplifié, l'utilisation des masques n'est pas autorisé.", a_RT_Data_Lineaire);
                }
            }

            // Mask ids are resolved against the shared collection only when that collection
            // exists; otherwise Id_Mas stays null.
            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                tab_Id_Mask = Convert_Data(aCollect_COMETH_Data_Masque_Collection,
                                           a_RT_Data_Lineaire.Masque_Collection,
                                           aCollect_Ori_Alpha,
                                           aCollect_Ori_Beta,
                                           aAlpha,
                                           aBeta, a_RT_Data_Simu.Mode_Calcul_RT);
            }

            // The orientation is looked up from aAlpha and aBeta in the shared orientation lists,
            // the same pair used for the mask lookup.
            dl.Id_Ori = Find_Orientation(aAlpha, aBeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            dl.Id_Et = a_RT_Data_Lineaire.Id_Et;
            dl.bl = 1;
            dl.Id_Mas = tab_Id_Mask;
            dl.Ll = aLl;

            // The thermal-bridge sensitivity study scales Psil by 0.8, so 0.5 becomes 0.4. Every
            // other case copies Psil unchanged.
            if (a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Valeurs_Ponts_Th)
            {
                dl.Psil = 0.8 * a_RT_Data_Lineaire.Psil;
            }
            else
            {
                dl.Psil = a_RT_Data_Lineaire.Psil;
            }

            dl.Is_Detail_Calcul = false;
            dl.Is_Vegetalise = false;

            dl.T_Simul_Deb_V = 0;
            dl.T_Simul_Fin_V = 0;


            // Sfl depends on the mode. Th_BCE_2005 and Th_C use Sf_cl, Th_EB and Th_EC use Sf_el,
            // and Tic_ref uses a fixed 0.02. Any other mode, Th_B included, throws.
            if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_BCE_2005 || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
            {
                dl.Sfl = a_RT_Data_Lineaire.Sf_cl;
            }
            else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
            {
                dl.Sfl = a_RT_Data_Lineaire.Sf_el;
            }
            else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
            {
                // Valeur fixe, d'après K312-1.91
                dl.Sfl = 0.02;
            }
            else
                throw new RT_Data_Exception("Mode de calcul non supporté");

            dl.Sf_Vl = 0.01;
            return dl;
        }
    }
}
