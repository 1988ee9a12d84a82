
/*
 * Turns one RT group into a COMETH engine group. It first checks the reference surface: SHAB for
 * residential usages, SURT for the others. That surface gives the group's share of the zone, and
 * it copies the schedules from the typology. It then fills the result's collections from walls,
 * bays, linear bridges, inertia, emitters, lighting, season, hot-water emitters, ventilation and
 * direct cooling. The calculation mode read from the simulation picks many branches: Th_C and
 * Th_EC use the declared emitters and run coherence checks, while the other modes get placeholder
 * emitters. The inertia and linear-bridge converters below are called from the group converter,
 * and the inertia converter reads the group area set earlier, so that area must be set first.
 */
using System;
using System.Collections.Generic;
using COMETH_Data = COMETH.Data.Entree;
using COMETH_Moteur = COMETH.Moteur.Cadenceur;
using System.Xml.Linq;
using RT2012.Entree.Eex;
using RT2012.Entree.Bat;
using RT2012.Extensions;
using RT2012.Entree.Emi;
using RT2012.Typologie;
using RT2012.Entree.Ecl;
using RT2012.Entree.Ven;
using COMETH;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT
{
    /// <summary>
    /// Classe de préprocessing traditionnel
    /// </summary>
    /// <remarks>Cette classe est utilisée en préprocessing traditionnel.
    /// Elle est donc accessible par le processeur "IProcesseurRT", et ne doit pas
    /// être utilisé directement dans un processeur.</remarks>
    internal partial class Prepro_RT
    {
        ///<summary>
        ///Préprocessing d'un groupe
        ///</summary>
        internal  COMETH_Data_Groupe Convert_Data(RT_Data_Groupe a_RT_Data_Groupe, RT_Data_Simu aRT_Data_Simu, Typologie_Base aTypologie, double aSurfaceUtileZone, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, double aPocc, RT_Usage aUsage, E_Classe_Altitude aAltitude, bool aIsCTADAV)
        {
            COMETH_Data_Groupe Result = new COMETH_Data_Groupe();

            //Index cohérent MOTEUR=>Autre
            Result.Index = a_RT_Data_Groupe.Index;

            //SURT ou SHAB à prendre suivant l'usage de la typo uniquement
            double SURT_ou_SHAB_utilise;
            // Both values are read once here and drive most of the branches below; the same mode
            // and study type are passed on to every sub-converter so that they all agree.
            E_Mode_de_calcul modeCalcul = aRT_Data_Simu.Mode_Calcul_RT;
            E_Type_Etude_Sensibilite typeEtude = aRT_Data_Simu.Type_Etude_Sensibilite;
            // Only these two usages take SHAB; every other usage falls to SURT, and a zero or
            // negative value of the chosen surface stops the conversion.
            if (aUsage == RT_Usage.Residentiel_collectif || aUsage == RT_Usage.Maison_individuelle)
            {
                //Residentiel
                if (a_RT_Data_Groupe.SHAB <= 0)
                {
                    throw new RT_Data_Exception("La SHAB doit être strictement supérieure à 0", a_RT_Data_Groupe, "SHAB");
                }
                SURT_ou_SHAB_utilise = a_RT_Data_Groupe.SHAB;
            }
            else
            {
                //Non résidentiel
                if (a_RT_Data_Groupe.SURT <= 0)
                {
                    throw new RT_Data_Exception("La SURT doit être strictement supérieure à 0", a_RT_Data_Groupe, "SURT");
                }
                SURT_ou_SHAB_utilise = a_RT_Data_Groupe.SURT;
            }

            //Calcul du ratio surface groupe
            double surface_RT_Data_Groupe = SURT_ou_SHAB_utilise;
            double surfaceZoneSupport = aSurfaceUtileZone;
            // The group's share of its zone. For example, SHAB 50 in a zone of useful surface 200
            // gives 0.25; the zone surface itself is not checked here.
            double ratioSurfaceGroupe = surface_RT_Data_Groupe / surfaceZoneSupport;
            Result.RatGr = ratioSurfaceGroupe;

            // The array takes its length from the typology, so each zone-level occupancy value
            // maps to one group-level value.
            Result.NbOcc = new double[aTypologie.NbOccZone.Length];
            for (int i = 0; i < aTypologie.NbOccZone.Length; i++)
            {


                // Occupancy is scaled by the surface share: with ratio 0.25, a zone value of 4
                // becomes 1 for this group.
                Result.NbOcc[i] = aTypologie.NbOccZone[i] * ratioSurfaceGroupe;
            }

            //intervalles ConsignesChaud
            Result.Temp_Cons_Ch = Convert_Double(aTypologie.Theta_iich);

            //intervalles Consignes refroidissement
            Result.Temp_Cons_Fr = Convert_Double(aTypologie.Theta_iifr);

            Result.Ind_vac = Convert_Double(aTypologie.Ind_vac);

            //ConvertDataScheduler
            Result.IndChaud = aTypologie.IndChaud;
            // The heating and cooling indicators are copied as they are, while the neighbouring
            // schedules go through Convert_Double.
            Result.IndFroid = aTypologie.IndFroid;
            Result.Ind_Ecl = Convert_Double(aTypologie.IndEclairageZone);
            Result.Ind_occ = Convert_Double(aTypologie.IndOccZone);

            //Conversion delta_trav_surv
            Result.Delta_trav_surv = aTypologie.getDelta_trav_surv(a_RT_Data_Groupe.Delta_trav_surv == E_Caractere_Traversant.Traversant);

            // The relaunch settings take the programme types from the group and the boosted
            // setpoints from the typology.
            Result.IRelance.Type_Pgrm_Ch = a_RT_Data_Groupe.Type_Pgrm_Ch;
            Result.IRelance.Type_Pgrm_Fr = a_RT_Data_Groupe.Type_Pgrm_Fr;
            Result.IRelance.Theta_iich = aTypologie.theta_iich_Plus;
            Result.IRelance.Theta_iifr = aTypologie.theta_iifr_Plus;

            // Agr holds the reference surface chosen above. The inertia and lighting conversions
            // further down read it from Result, so it must be assigned before them.
            Result.Agr = surface_RT_Data_Groupe;

            // R, S_H2O_eq, Fsa, bl and Sf_Vl are fixed in this file, not taken from the input.
            Result.R = 0.5;
            Result.V = a_RT_Data_Groupe.V;

            Result.S_H2O_eq = 0;

            Result.Is_Hall = a_RT_Data_Groupe.Is_Hall == RT_Oui_Non.Oui;

            //En mode_calcul TH_EB, il faut ignorer Is_Climatise car la machine tournera en libre-évolution
            if (modeCalcul == E_Mode_de_calcul.Th_C || modeCalcul == E_Mode_de_calcul.Th_EC)
            {
                // In Th_C and Th_EC a CE2 group counts as air-conditioned whatever its own flag
                // says; other categories follow the input flag.
                if (a_RT_Data_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                {
                    Result.Is_Climatise = true;
                }
                else
                {
                    Result.Is_Climatise = a_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui;
                }
            }
            else if (modeCalcul == E_Mode_de_calcul.Th_EB || modeCalcul == E_Mode_de_calcul.Tic_ref)
            {
                Result.Is_Climatise = false;
            }
            else
            {
                throw new NotSupportedException("Mode de calcul non supporté");
            }




            // Detached houses keep their Httf as entered. Other usages take 1.5 for Autre_cas, or
            // else need at least 4: an Httf of 3.5 throws, while 4.0 passes unchanged.
            if (aUsage == RT_Usage.Maison_individuelle)
            {
                Result.Httf = a_RT_Data_Groupe.Httf;
            }
            else
            {
                if (a_RT_Data_Groupe.Def_Httf == E_Def_Httf.Autre_cas)
                {
                    Result.Httf = 1.5;
                }
                else
                {
                    if (a_RT_Data_Groupe.Httf < 4.0)
                    {
                        throw new RT_Data_Exception("La différence entre les points bas et haut des ouvertures de ce local doit être supérieure ou égale à 4 m", a_RT_Data_Groupe, "Httf");
                    }
                    else
                    {
                        Result.Httf = a_RT_Data_Groupe.Httf;
                    }
                }
            }

            //Index cohérent SIG aux frontières
            Result.Index = a_RT_Data_Groupe.Index;

            // The hosting indicator comes from the typology alone, not from the group.
            Result.Iheberge = GetIHeberg(aTypologie);

            // The tick window depends on the typology kind, and it is read from the shared
            // scheduler, which must already hold the simulation length. With a length of 8760,
            // residential gives 8736 to 8760, and the others give 8688 to 8712.
            if (aTypologie is Typologie_Residentiel)
            {
                Result.Tic_Start = COMETH_Moteur.COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur - 24;
                Result.Tic_End = COMETH_Moteur.COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur;
            }
            else
            {
                Result.Tic_Start = COMETH_Moteur.COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur - 72;
                Result.Tic_End = COMETH_Moteur.COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur - 48;
            }

            Result.Fsa = 0.1;
            // Af and At start at zero and are summed over the walls and bays converted below.
            Result.Af = 0;
            Result.At = 0;

            if (a_RT_Data_Groupe.Paroi_opaque_Collection != null)
            {
                foreach (IRT_Data_Paroi_Opaque aData_Paroi_opaque in a_RT_Data_Groupe.Paroi_opaque_Collection)
                {
                    // Only the concrete RT_Data_Paroi_Opaque type is converted. Any other
                    // implementation of the interface is skipped, and its area goes into neither
                    // sum.
                    if (aData_Paroi_opaque is RT_Data_Paroi_Opaque)
                    {

                        Result.Paroi_Opaque_Collection.Add((NORBEMEX_Data_Paroi_Opaque)Convert_Data(aData_Paroi_opaque as RT_Data_Paroi_Opaque, aRT_Data_Simu, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta));


                        // For walls, a tilt of 60 to 120 adds Ak to Af, and a tilt under 60 adds
                        // it to At. A wall at 90 counts in Af, one at 30 in At, and one at 180 in
                        // neither.
                        if (aData_Paroi_opaque.Beta >= 60 && aData_Paroi_opaque.Beta <= 120)
                        {
                            Result.Af += aData_Paroi_opaque.Ak;
                        }
                        else if (aData_Paroi_opaque.Beta < 60)
                        {
                            Result.At += aData_Paroi_opaque.Ak;
                        }
                    }
                }
            }


            //Conversions des baies
            if (a_RT_Data_Groupe.Baie_Collection != null)
            {
                // Set when at least one bay has strong noise exposure. It is used only by the
                // Tic_ref override after the loop.
                bool lBaieExterne = false;

                foreach (RT_Data_Baie aData_Baie in a_RT_Data_Groupe.Baie_Collection)
                {
                    // The climatised argument comes from the raw input flag, not from
                    // Result.Is_Climatise, so the CE2 and Th_EB/Tic_ref overrides above do not
                    // reach the bay conversion.
                    Result.Baie_Collection.Add(Convert_Data(aData_Baie, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aPocc, aTypologie, aRT_Data_Simu, (int)aRT_Data_Simu.Departement, aAltitude, a_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui, typeEtude));


                    // Unlike walls, every bay is counted: a tilt under 60 counts in At and
                    // anything else counts in Af.
                    if (aData_Baie.Beta < 60)
                    {
                        Result.At += aData_Baie.Ab;
                    }
                    else
                    {
                        Result.Af += aData_Baie.Ab;
                    }

                    if (aData_Baie.Exp_BR == RT_Niveau_Exposition_Bruit.Fort)
                    {
                        lBaieExterne = true;
                    }
                }

                //conversions du delta_trav_surv en fonction du mode de calcul
                if (modeCalcul == E_Mode_de_calcul.Tic_ref)
                {
                    // In Tic_ref, a residential group with a strongly noise-exposed bay gets
                    // Delta_trav_surv set to true, which replaces the typology value set earlier.
                    // If the group has no bay collection, this check never runs.
                    if (lBaieExterne)
                    {
                        if (aUsage == RT_Usage.Residentiel_collectif || aUsage == RT_Usage.Maison_individuelle)
                        {
                            Result.Delta_trav_surv = true;
                        }

                    }
                }



            }





            //Conversions des linéaires
            COMETH_Data.Bat.Data_Lineaire.COMETH_Data_Lineaire aCurrentLineaire;
            // Unlike walls and bays, the linear collection is enumerated without a null check, so
            // it must be present, even if empty.
            foreach (RT_Data_Lineaire aRT_Data_Lineaire in a_RT_Data_Groupe.Lineaire_Collection)
            {
                //Calcul traditionnel ou simplifié (à diviser)
                if (aRT_Data_Lineaire.Is_Detail_Calcul == 0)
                {
                    //Calcul traditionnel
                    aCurrentLineaire = Convert_Data(aRT_Data_Lineaire, aRT_Data_Simu, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aRT_Data_Lineaire.Ll, aRT_Data_Lineaire.Alpha, aRT_Data_Lineaire.Beta);
                    Result.Lineaire_Collection.Add(aCurrentLineaire);

                }
                else
                {
                    // Split bridges cannot carry masks at all, because their four pieces have no
                    // real orientation to attach a mask to.
                    if (aRT_Data_Lineaire.Masque_Collection.Count != 0)
                    {
                        throw new RT_Data_Exception("Les masques des ponts thermiques simplifiés ne sont pas pris en compte", aRT_Data_Lineaire);
                    }

                    //Calcul simplifié
                    //Atttention !!! lambdaLN non pris en compte
                    int i;
                    // Four pieces, each a quarter of the length, at alpha 0, 90, 180 and 270 with
                    // beta 0. A 20 m bridge becomes four 5 m pieces.
                    for (i = 0; i < 4; i++)
                    {
                        aCurrentLineaire = Convert_Data(aRT_Data_Lineaire, aRT_Data_Simu, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aRT_Data_Lineaire.Ll / 4, i * 90, 0);

                        Result.Lineaire_Collection.Add(aCurrentLineaire);
                    }
                }


            }


            // conversion des apports internes
            COMETH_Data.Ein.Data_Apport_Interne.COMETH_Data_Apport_Interne aApport;
            // One default internal-gain object is added to every group, whatever the input holds.
            aApport = new COMETH_Data.Ein.Data_Apport_Interne.COMETH_Data_Apport_Interne();
            Result.Apport_Collection.Add(aApport);

            //conversions des inertie
            if (a_RT_Data_Groupe.Inertie == null)
            {
                throw new RT_Data_Exception("Un groupe doit contenir au moins un objet inertie.", a_RT_Data_Groupe);
            }

            // This uses Result.Agr, the reference surface, to scale the per-area inertia values.
            Result.Inertie = Convert_Data(a_RT_Data_Groupe.Inertie, Result.Agr, modeCalcul, typeEtude);

            //Conversion emetteur Chauffage
            if (a_RT_Data_Groupe.Emetteur_Collection != null)
            {
                // With declared emitters, each one can give a heating object, a cooling object,
                // both or neither, according to its two flags. A local fan is added whenever its
                // variation management is not Inactif.
                if (modeCalcul == E_Mode_de_calcul.Th_C || modeCalcul == E_Mode_de_calcul.Th_EC)
                {
                    foreach (RT_Data_Emetteur aRT_Data_Emetteur in a_RT_Data_Groupe.Emetteur_Collection)
                    {
                        if (aRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                        {
                            COMETH_Data.Emi.Data_Emetteur.COMETH_Data_Emetteur_Chaud lEmetteur_Chaud = Prepro_Emetteur.InstancePartagee.Convert_Data_Emetteur_Chaud(aRT_Data_Emetteur, modeCalcul, typeEtude);

                            Result.Emetteur_Chaud_Collection.Add(lEmetteur_Chaud);

                        }

                        if (aRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                        {
                            COMETH_Data.Emi.Data_Emetteur.COMETH_Data_Emetteur_Froid lEmetteur_Froid = Prepro_Emetteur.InstancePartagee.Convert_Data_Emetteur_Froid(aRT_Data_Emetteur, modeCalcul, typeEtude);

                            Result.Emetteur_Froid_Collection.Add(lEmetteur_Froid);
                        }
                        //Conversion Ventilation des locaux
                        if (aRT_Data_Emetteur.Gest_vcv != E_Gestion_Variation.Inactif)
                        {
                            Result.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(aRT_Data_Emetteur));
                        }
                    }
                }
                else if (modeCalcul == E_Mode_de_calcul.Th_B || modeCalcul == E_Mode_de_calcul.Th_EB || modeCalcul == E_Mode_de_calcul.Tic_ref)
                {
                    //ajout d'un émetteur chaud fictif
                    COMETH_Data.Emi.Data_Emetteur.COMETH_Data_Emetteur_Chaud lEmetteur_Chaud = Prepro_Emetteur.InstancePartagee.Convert_Data_Emetteur_Chaud(null, modeCalcul, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                    Result.Emetteur_Chaud_Collection.Add(lEmetteur_Chaud);

                    //ajout d'un émetteur froid fictif
                    COMETH_Data.Emi.Data_Emetteur.COMETH_Data_Emetteur_Froid lEmetteur_Froid = Prepro_Emetteur.InstancePartagee.Convert_Data_Emetteur_Froid(null, modeCalcul, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                    Result.Emetteur_Froid_Collection.Add(lEmetteur_Froid);
                }
                else
                {
                    throw new NotSupportedException("Mode de calcul non supporté");
                }

            }

            //Générer les exceptions de cohérence entre les groupes, les émetteurs, les distributions chaud et les distribution froid
            if (modeCalcul == E_Mode_de_calcul.Th_C || modeCalcul == E_Mode_de_calcul.Th_EC)
            {
                //Générer les exceptions pour les émetteurs
                if (a_RT_Data_Groupe.Emetteur_Collection != null)
                foreach (RT_Data_Emetteur emetteur in a_RT_Data_Groupe.Emetteur_Collection)
                {
                    if ((emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui) && (emetteur.Distribution_Groupe_Chaud == null))
                    {
                        throw new RT_Data_Exception("Un émetteur a été déclaré comme émetteur de chaud mais une distribution de chaud n'a pas été ajoutée", emetteur);
                    }

                    if ((emetteur.Is_emetteur_chaud == RT_Oui_Non.Non) && (emetteur.Distribution_Groupe_Chaud != null))
                    {
                        throw new RT_Data_Exception("Un émetteur n'a pas été déclaré comme émetteur de chaud mais possède une distribution de chaud", emetteur);
                    }

                    if ((emetteur.Is_emetteur_froid == RT_Oui_Non.Oui) && (emetteur.Distribution_Groupe_Froid == null))
                    {
                        throw new RT_Data_Exception("Un émetteur a été déclaré comme émetteur de froid mais une distribution de froid n'a pas été ajoutée", emetteur);
                    }


                    if (emetteur.Is_emetteur_froid == RT_Oui_Non.Non && emetteur.Distribution_Groupe_Froid != null)
                    {
                        throw new RT_Data_Exception("Un émetteur n'a pas été déclaré comme émetteur de froid mais possède une distribution de froid", emetteur);
                    }
                }

                //emetteur dans les batteries terminales
                foreach (RT_Data_Bouche_Conduit bouche in a_RT_Data_Groupe.Bouche_Conduit_Collection)
                {
                    foreach (RT_Data_Emetteur emetteur in bouche.Emetteur_Collection)
                    {
                        if ((emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui) && (emetteur.Distribution_Groupe_Chaud == null))
                        {
                            throw new RT_Data_Exception("Une batterie terminale de chaud a été déclaré comme émetteur de chaud mais une distribution de chaud n'a pas été ajoutée", emetteur);
                        }

                        if ((emetteur.Is_emetteur_chaud == RT_Oui_Non.Non) && (emetteur.Distribution_Groupe_Chaud != null))
                        {
                            throw new RT_Data_Exception("Une batterie terminale de chaud n'a pas été déclaré comme émetteur de chaud mais possède distribution de chaud", emetteur);
                        }

                        // For the cooling side of a terminal coil, the rule flips with aIsCTADAV.
                        // Without it, a cooling coil needs a cooling distribution; with it, the
                        // coil must have none.
                        if ((emetteur.Is_emetteur_froid == RT_Oui_Non.Oui) && (emetteur.Distribution_Groupe_Froid == null) && !aIsCTADAV)
                        {
                            throw new RT_Data_Exception("Une batterie terminale de froid a été déclaré comme émetteur de froid mais une distribution de froid n'a pas été ajoutée", emetteur);
                        }

                        if ((emetteur.Is_emetteur_froid == RT_Oui_Non.Oui) && (emetteur.Distribution_Groupe_Froid != null) && aIsCTADAV)
                        {
                            throw new RT_Data_Exception("En DAV, ne pas créer de réseau de distirbution de refroidissement (groupe et intergroupe) au niveau de la batterie terminale", emetteur);
                        }

                        if (emetteur.Is_emetteur_froid == RT_Oui_Non.Non && emetteur.Distribution_Groupe_Froid != null)
                        {
                            throw new RT_Data_Exception("Une batterie terminale de froid n'a pas été déclaré comme émetteur de froid mais possède distribution de froid", emetteur);
                        }
                    }
                }
            }


            //Conversion Eclairages
            if (a_RT_Data_Groupe.Eclairage_Collection != null)
            {
                COMETH_Data.Ecl.Data_Eclairage.COMETH_Data_Eclairage aCOMETH_Data_Eclairage;
                foreach (RT_Data_Eclairage aRT_Data_Eclairage in a_RT_Data_Groupe.Eclairage_Collection)
                {
                    // Each lighting object is converted against the group area and the typology,
                    // so Agr must already be set.
                    aCOMETH_Data_Eclairage = Convert_Data(aRT_Data_Eclairage, aTypologie, Result.Agr, modeCalcul, typeEtude);
                    Result.Eclairage_Collection.Add(aCOMETH_Data_Eclairage);
                }



            }

            Result.Saison = Convert_Data(a_RT_Data_Groupe, aTypologie, aAltitude);

            //Emetteurs ECS
            if (modeCalcul == E_Mode_de_calcul.Th_C || modeCalcul == E_Mode_de_calcul.Th_EC)
            {
                // The ECS emitter collection is read without a null check. Each emitter must have
                // a group distribution and a non-zero ratio, and the emission surface passed on is
                // the ratio times the reference surface, for example 0.4 × 80 = 32.
                if (a_RT_Data_Groupe.Emetteur_ECS_Collection.Count != 0)
                {
                    double sum_Rat_em_e = 0;
                    foreach (RT_Data_Emetteur_ECS data_Em_ECS in a_RT_Data_Groupe.Emetteur_ECS_Collection)
                    {
                        if (data_Em_ECS.Distribution_Groupe_ECS == null)
                        {

                            throw new RT_Data_Exception("Attention : il manque une distribution groupe d'ECS", data_Em_ECS);
                        }

                        if (data_Em_ECS.Rat_em_e == 0)
                        {
                            throw new RT_Data_Exception("Un émetteur ECS ne peut pas posséder un ratio de surface d'émission nul !", data_Em_ECS, "Rat_em_e");
                        }

                        sum_Rat_em_e += data_Em_ECS.Rat_em_e;

                        COMETH_Data.Emi.Data_Emetteur_ECS.COMETH_Data_Emetteur_ECS aEmetteurECS = Prepro_Emetteur_ECS.InstancePartagee.Convert_Data(data_Em_ECS, aTypologie, aUsage, Convert_Double(aTypologie.Ind_vac_ECS), data_Em_ECS.Rat_em_e * SURT_ou_SHAB_utilise, typeEtude, RT_Oui_Non.Non);
                        Result.Emetteur_ECS_Collection.Add(aEmetteurECS);
                    }


                    // The sum is checked only after every emitter has been converted. Ratios of
                    // 0.6 and 0.5 make 1.1 and throw, while 0.5 and 0.5 pass.
                    if (sum_Rat_em_e > 1)
                    {
                        throw new RT_Data_Exception("La somme des ratios de surface d'émission des émetteurs ECS d'un groupe ne peut pas être supérieure à 1 !", a_RT_Data_Groupe);
                    }


                }
            }

            //Conversion ventilation mécanique et bouches conduit
            Convert_Data_Bouche_Conduit(a_RT_Data_Groupe, Result, aVentilation_Mecanique_Collection, aTypologie, modeCalcul, typeEtude);


            //Conversion ventilation naturelle
            Convert_Data_Aeration(a_RT_Data_Groupe, ref Result, aTypologie, modeCalcul);


            //Conversion des émetteurs de rafraichissement direct
            if (a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection.Count != 0)
            {
                // At most one direct-cooling emission is allowed per group.
                if (a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection.Count > 1)
                {
                    throw new RT_Data_Exception("Une seule emission de rafraichissement direct est autorisée par groupe");
                }


                IRT_Data_Emission_Rafraichissement_Direct aEmis_raf_direct = a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection[0];
                Type emissionType = aEmis_raf_direct.GetType();

                // The runtime type must be registered by the extensions manager, or
                // NotAKnownExtension is thrown. A registered object that is not a
                // NORBEMEX_Data_Emission_Rafraichissement_Direct leaves Em_Raf_Direct null after
                // the as cast.
                if (Extensions.ExtensionsManager.ExtensionsManager.InstancePartagee.ObtientTypesDataEmissionRafraichissementDirect().ContainsKey(emissionType))
                {
                    Result.Em_Raf_Direct = aEmis_raf_direct as NORBEMEX_Data_Emission_Rafraichissement_Direct;
                }
                else
                {
                    throw new NotAKnownExtension(emissionType);
                }
            }

            return Result;
        }

        ///<summary>
        ///Préprocessing de l'inertie
        ///</summary>
        internal COMETH_Data.Bat.Data_Inertie.COMETH_Data_Inertie Convert_Data(RT_Data_Inertie a_RT_Data_Inertie, double a_Agr, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data.Bat.Data_Inertie.COMETH_Data_Inertie Result = new COMETH_Data.Bat.Data_Inertie.COMETH_Data_Inertie();

            //Calcul du cms et du cmq
            E_Inertie_Quotidienne lInertieQuotidienne;
            E_Inertie_Sequentielle lInertieSequentielle;

            // Tic_ref always uses medium daily inertia and undetermined sequential inertia. The
            // two sensitivity pairs force very light or very heavy daily inertia but keep the
            // entered sequential class; any other case takes both classes from the input.
            if (aMode == E_Mode_de_calcul.Tic_ref)
            {
                lInertieQuotidienne = E_Inertie_Quotidienne.Moyenne;
                lInertieSequentielle = E_Inertie_Sequentielle.Indeterminee;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Legere || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Legere)
            {
                lInertieQuotidienne = E_Inertie_Quotidienne.Tres_Legere;
                lInertieSequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Lourde || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Lourde)
            {
                lInertieQuotidienne = E_Inertie_Quotidienne.Tres_Lourde;
                lInertieSequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
            }
            else
            {
                lInertieQuotidienne = a_RT_Data_Inertie.Type_Inertie_Quotidienne;
                lInertieSequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
            }

            // Each daily class sets Cmq and Amq per unit of area, multiplied by a_Agr. With
            // Moyenne and an area of 100, Cmq is 16500 and Amq is 250; Surfacique uses the entered
            // per-area values instead.
            if (lInertieQuotidienne == E_Inertie_Quotidienne.Tres_Legere)
            {
                Result.Cmq = 80 * a_Agr;
                Result.Amq = 2.5 * a_Agr;
            }
            else if (lInertieQuotidienne == E_Inertie_Quotidienne.Legere)
            {
                Result.Cmq = 110 * a_Agr;
                Result.Amq = 2.5 * a_Agr;
            }
            else if (lInertieQuotidienne == E_Inertie_Quotidienne.Moyenne)
            {
                Result.Cmq = 165 * a_Agr;
                Result.Amq = 2.5 * a_Agr;
            }
            else if (lInertieQuotidienne == E_Inertie_Quotidienne.Lourde)
            {
                Result.Cmq = 260 * a_Agr;
                Result.Amq = 3 * a_Agr;
            }
            else if (lInertieQuotidienne == E_Inertie_Quotidienne.Tres_Lourde)
            {
                Result.Cmq = 370 * a_Agr;
                Result.Amq = 3.5 * a_Agr;
            }
            else if (lInertieQuotidienne == E_Inertie_Quotidienne.Surfacique)
            {
                Result.Cmq = a_RT_Data_Inertie.Cmq_surf * a_Agr;
                Result.Amq = a_RT_Data_Inertie.Amq_surf * a_Agr;
            }
            else
            {
                throw new RT_Data_Exception("La classe d'inertie quotidienne saisie n'est pas supportée par le moteur", a_RT_Data_Inertie, "Type_Inertie_Sequentielle");
            }

            // The sequential capacity has to be worked out after the daily one, because
            // Indeterminee and Tres_Legere simply copy Cmq. The others scale by area: Lourde with
            // an area of 100 gives 85000.
            if (lInertieSequentielle == E_Inertie_Sequentielle.Indeterminee)
            {
                Result.Cms = Result.Cmq;
            }
            else if (lInertieSequentielle == E_Inertie_Sequentielle.Tres_Legere)
            {
                Result.Cms = Result.Cmq;
            }
            else if (lInertieSequentielle == E_Inertie_Sequentielle.Legere)
            {
                Result.Cms = 250 * a_Agr;
            }
            else if (lInertieSequentielle == E_Inertie_Sequentielle.Moyenne)
            {
                Result.Cms = 500 * a_Agr;
            }
            else if (lInertieSequentielle == E_Inertie_Sequentielle.Lourde)
            {
                Result.Cms = 850 * a_Agr;
            }
            else if (lInertieSequentielle == E_Inertie_Sequentielle.Surfacique)
            {
                Result.Cms = a_RT_Data_Inertie.Cms_surf * a_Agr;
            }
            else
            {
                throw new RT_Data_Exception("La classe d'inertie séquentielle saisie n'est pas supportée par le moteur", a_RT_Data_Inertie, "Type_Inertie");
            }

            return Result;
        }

        ///<summary>
        ///Prépo linéaire
        ///</summary>
        internal COMETH_Data.Bat.Data_Lineaire.COMETH_Data_Lineaire Convert_Data(RT_Data_Lineaire a_RT_Data_Lineaire, RT_Data_Simu a_RT_Data_Simu, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aLl, double aAlpha, double aBeta)
        {
            COMETH_Data.Bat.Data_Lineaire.COMETH_Data_Lineaire Result = new COMETH_Data.Bat.Data_Lineaire.COMETH_Data_Lineaire();
            int[] col_Masque = null;

            //si le linéaire possède un masque proche : erreur et arret du calcul
            //si le beta du linéaire est différent de 90 : masque proche non valable.

            foreach (RT_Data_Masque aMasque in a_RT_Data_Lineaire.Masque_Collection)
            {
                if (aMasque is RT_Data_Masque_Vert_Droite || aMasque is RT_Data_Masque_Vert_Gauche || aMasque is RT_Data_Masque_Horizontal)
                {
                    if (aBeta != 90)
                    {
                        throw new RT_Data_Exception("Un linéaire non vertical (Beta!=90) ne peut pas être caché par un masque proche.\nSi vous utilisez un linéaire simplifié, l'utilisation des masques n'est pas autorisé.", a_RT_Data_Lineaire);
                    }
                }
            }

            // Without an engine mask collection, no mask ids are built and Id_Mas stays null.
            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                col_Masque = Convert_Data(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Lineaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aAlpha, aBeta, a_RT_Data_Simu.Mode_Calcul_RT);
            }

            // The orientation id is looked up from the given angles, not from the bridge's own
            // ones, so that each split piece gets its own orientation.
            Result.Id_Ori = Find_Orientation(aAlpha, aBeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            //attribution des id des étages des linéaires du bilan quotidien et séquentiel
            Result.Id_Et = a_RT_Data_Lineaire.Id_Et;

            Result.bl = 1;
            Result.Id_Mas = col_Masque;
            // aLl is the length passed in by the caller: the full length for a whole bridge, or a
            // quarter of it for a split piece.
            Result.Ll = aLl;

            // In the thermal-bridge sensitivity study Psil is cut by 20%, so 0.5 becomes 0.4; in
            // every other study it is copied as entered.
            if (a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Valeurs_Ponts_Th)
            {
                //réduire les valeurs de Psil de 20% lors de l'étude de sensibilité aux valeurs des ponts thermiques.
                Result.Psil = 0.8 * (a_RT_Data_Lineaire.Psil);
            }
            else
            {
                Result.Psil = a_RT_Data_Lineaire.Psil;
            }

            // The bridge is always marked as not detailed and not planted, with a zero planting
            // window, whatever the input holds.
            Result.Is_Detail_Calcul = false;
            Result.Is_Vegetalise = false;
            Result.T_Simul_Deb_V = 0;
            Result.T_Simul_Fin_V = 0;


            // The factor Sfl follows the mode: Sf_cl for Th_BCE and Th_C, Sf_el for Th_EB and
            // Th_EC, and a fixed 0.02 for Tic_ref. Any other mode, Th_B included, throws.
            if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_BCE || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
            {
                Result.Sfl = a_RT_Data_Lineaire.Sf_cl;
            }
            else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
            {
                Result.Sfl = a_RT_Data_Lineaire.Sf_el;
            }
            else if ((a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref))
            {
                Result.Sfl = 0.02;
            }
            else
            {
                throw new RT_Data_Exception("Mode de calcul non supporté");
            }

            Result.Sf_Vl = 0.01;

            return Result;
        }
    }
}
