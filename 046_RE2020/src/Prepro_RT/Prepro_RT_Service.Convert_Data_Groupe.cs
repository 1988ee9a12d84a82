/*
 * Builds the calculation engine's group object from one input group and checks the input on the
 * way, throwing InputDataException when a rule is broken. The conversion first picks a reference
 * area and a ratio to the zone area. It then copies occupancy and setpoint schedules from the
 * typology and decides the air-conditioned flag from the calculation mode. Walls, windows and
 * thermal bridges are converted next, and the flag is passed into them, so it must be set before
 * they run. Inertia, emitters, lighting, season, hot-water emitters, air terminals, aeration,
 * direct cooling and air movers follow. Three further methods require each wall, window or bridge
 * to carry at least one far mask.
 */
using System;
using System.Collections.Generic;
using GARTARA.Tools;
using COMETH.Moteur;
using COMETH.Resultat;
using RE2020.Extensions;
using COMETH.Data;
using COMETH;
using RE2020.Preprocess;
using System.ComponentModel.Composition;
using RE2020.Extensions;

using System.ComponentModel.Composition.Hosting;

using RE2020.Extensions.ExtensionsManager;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Interfaces_Extension.Enums;
using COMETH.Data.Entree;
using COMETH.Data.Entree.Ein.Data_Apport_Interne;

using COMETH.Data.Entree.Bat.Data_Groupe;
using COMETH.Data.Entree.Bat.Data_Inertie;
using COMETH.Data.Entree.Eex.Data_Masque;
using COMETH.Data.Entree.Bat.Data_Baie;
using COMETH.Data.Entree.Bat.Data_Interg_Constituant;
using COMETH.Data.Entree.Bat.Data_Paroi_Opaque;
using COMETH.Data.Entree.Bat.Data_Lineaire;
using COMETH.Data.Entree.Ein.Data_Apport_Interne_Data_Generateur_Collection;
using COMETH.Data.Entree.Eex.Data_Meteo;
using COMETH.Data.Entree.Inf.Data_Infiltrometre;
using COMETH.Data.Entree.Ein.Data_Apport_Interne_Data_Generateur;
using COMETH.Data.Entree.Ecl.Data_Eclairage;
using COMETH.Data.Entree.Emi.Data_Emetteur;
using COMETH.Data.Entree.Emi.Data_Emetteur_ECS;
using RE2020.Extensions.Ecl;
using RE2020.Typologie;
using RE2020.Entree.Ven;
using RE2020.Entree.Bat;
using RE2020.Entree.Eex;
using RE2020.Entree.Ein;
using RE2020.Entree.Ecl;
using RE2020.Entree.Emi;
using RE2020.Entree.Ref;
using RE2020.Sortie;
namespace RE2020.Prepro_RT
{
    partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// Returns a new COMETH_Data_Groupe filled from a_RT_Data_Groupe. Any validation failure
        /// throws InputDataException (NotSupportedException or NotAKnownExtension in two cases)
        /// before the object is returned, so a caller never receives a half-built group. The input
        /// group is not treated as read-only: hot-water emitters get their shower and bath total
        /// written back into them. aSurfaceUtileZone is the denominator of the group ratio.
        /// </summary>
        internal COMETH_Data_Groupe Convert_Data_Groupe(RT_Data_Sortie_Projet aRT_Data_Projet_Sortie,
                                                        RT_Data_Zone aDataZone, 
                                                        RT_Data_Groupe a_RT_Data_Groupe,
                                                        RT_Data_Simu aRT_Data_Simu,
                                                        Typologie_Base aTypologie,
                                                        double aSurfaceUtileZone,
                                                        COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
                                                        List<double> aCollect_Ori_Alpha,
                                                        List<double> aCollect_Ori_Beta,
                                                        RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection,
                                                        double aPocc,
                                                        RT_Usage aUsage,
                                                        E_Classe_Altitude aAltitude,
                                                        bool aIsCTADAV)
        {
            COMETH_Data_Groupe a_COMETH_Data_Groupe = new COMETH_Data_Groupe();

            a_COMETH_Data_Groupe.Index = a_RT_Data_Groupe.Index;

            double a_agr;
            E_Mode_de_calcul a_Mode_de_calcul = aRT_Data_Simu.Mode_Calcul_RT;
            E_Type_Etude_Sensibilite a_Type_Etude_Sensibilite = aRT_Data_Simu.Type_Etude_Sensibilite;
            // The reference area a_agr is the habitable area for residential and tertiary usage
            // and the useful area for every other usage. Zero or negative values are rejected, so
            // a_agr is strictly positive from here on.
            if ((aUsage == RT_Usage.Residentiel) || (aUsage == RT_Usage.Tertiaire))
            {
                if (a_RT_Data_Groupe.SHAB <= 0.0)
                {
                    throw new InputDataException("La SHAB doit être strictement supérieure à 0", a_RT_Data_Groupe, "SHAB");
                }
                a_agr = a_RT_Data_Groupe.SHAB;
            }
            else
            {
                if (a_RT_Data_Groupe.SU <= 0.0)
                {
                    throw new InputDataException("La SU doit être strictement supérieure à 0", a_RT_Data_Groupe, "SURT");
                }
                a_agr = a_RT_Data_Groupe.SU;
            }

            // Share of the zone taken by this group. For example, a_agr = 50 and aSurfaceUtileZone
            // = 200 give 0.25. This ratio scales the occupancy below.
            double a_RatGr = a_agr / aSurfaceUtileZone;

            a_COMETH_Data_Groupe.RatGr = a_RatGr;

            // Builds a fresh array with the typology's length and scales each entry by the group
            // ratio. For example, 10 occupants in the zone with a ratio of 0.25 give 2.5 for the
            // group.
            a_COMETH_Data_Groupe.NbOcc = new double[aTypologie.NbOccZone.Length];
            for (int i = 0; i < aTypologie.NbOccZone.Length; i++)
            {
                a_COMETH_Data_Groupe.NbOcc[i] = aTypologie.NbOccZone[i] * a_RatGr;
            }

            a_COMETH_Data_Groupe.Temp_Cons_Ch = Convert_Double(aTypologie.Theta_iich);

            a_COMETH_Data_Groupe.Temp_Cons_Fr = Convert_Double(aTypologie.Theta_iifr);

            a_COMETH_Data_Groupe.Ind_vac = Convert_Double(aTypologie.Ind_vac);

            a_COMETH_Data_Groupe.IndChaud = aTypologie.IndChaud;
            a_COMETH_Data_Groupe.IndFroid = aTypologie.IndFroid;

            a_COMETH_Data_Groupe.Ind_Ecl = Convert_Double(aTypologie.IndEclairageZone);

            a_COMETH_Data_Groupe.Ind_occ = Convert_Double(aTypologie.IndOccZone);
            a_COMETH_Data_Groupe.Ind_occ_gpm = Convert_Double(aTypologie.IndOccGpm);
            // Typology value for the group's through-or-single-sided character. In RT_Collectif it
            // can still be forced to true further down when a window has noise exposure level 3.
            a_COMETH_Data_Groupe.Delta_trav_surv = aTypologie.getDelta_trav_surv(a_RT_Data_Groupe.Delta_trav_surv == E_Caractere_Traversant.Traversant);
            // Only the heating programme rejects Sans_Horloge. The cooling programme type is
            // copied without any check.
            if (a_RT_Data_Groupe.Type_Pgrm_Ch == RT_Type_Pgrm_Ch.Sans_Horloge)
            {
                throw new InputDataException("Le paramètre Type_Pgrm_Ch au niveau du groupe d'index " + a_RT_Data_Groupe.Index.ToString() + " ne peut pas prendre la valeur 0 (Sans_Horloge)");
            }
            else
            {
                a_COMETH_Data_Groupe.IRelance.Type_Pgrm_Ch = a_RT_Data_Groupe.Type_Pgrm_Ch;
                a_COMETH_Data_Groupe.IRelance.Theta_iich = aTypologie.theta_iich_Plus;
            }
            a_COMETH_Data_Groupe.IRelance.Type_Pgrm_Fr = a_RT_Data_Groupe.Type_Pgrm_Fr;
            a_COMETH_Data_Groupe.IRelance.Theta_iifr = aTypologie.theta_iifr_Plus;

            a_COMETH_Data_Groupe.Agr = a_agr;

            // Fixed values that do not depend on the input: R is 0.5 and S_H2O_eq is 0.
            a_COMETH_Data_Groupe.R = 0.5;

            a_COMETH_Data_Groupe.V = a_RT_Data_Groupe.V;

            a_COMETH_Data_Groupe.S_H2O_eq = 0;

            // Only the value Oui gives true, and any other value gives false. The same holds for
            // the fictive air-conditioning flag.
            a_COMETH_Data_Groupe.Is_Hall = (a_RT_Data_Groupe.Is_Hall == RT_Oui_Non.Oui);

            a_COMETH_Data_Groupe.Is_ClimFictive = (a_RT_Data_Groupe.Is_ClimFictive == RT_Oui_Non.Oui);

            // This switch has no default branch, so a mode not listed leaves Is_Climatise at its
            // initial value. In Peldeno_ACTIVE, the collective sanitary category is always
            // treated as air-conditioned, whatever the input says.
            switch (a_Mode_de_calcul)
            {
                case E_Mode_de_calcul.Peldeno_PassiveV1:
                    {
                        a_COMETH_Data_Groupe.Is_Climatise = true;
                        break;
                    }
                case E_Mode_de_calcul.Cout_heat_of_dissipation_Nominal:
                case E_Mode_de_calcul.Cout_heat_of_dissipation_DJU_hiver:
                    {
                        a_COMETH_Data_Groupe.Is_Climatise = false;
                        break;
                    }
                case E_Mode_de_calcul.Peldeno_ACTIVE:
                    if (a_RT_Data_Groupe.Categorie_CE == E_Categorie_CE.Groupe_5_Categorie_CE2_Collectif_Sanitaire)
                        a_COMETH_Data_Groupe.Is_Climatise = true;
                    else
                        a_COMETH_Data_Groupe.Is_Climatise = (a_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui);
                    break;
                case E_Mode_de_calcul.RT_2012:
                case E_Mode_de_calcul.RT_Collectif:
                case E_Mode_de_calcul.Cout_Chauffage_Simplifie:
                    {
                        a_COMETH_Data_Groupe.Is_Climatise = false;
                        break;
                    }
            }

            // Tertiary groups take Httf exactly as given. For other usages, the
            // Exterieur_mur_exterieur definition forces 1.5. Otherwise the input must be at least
            // 4.0, so 3.9 throws and 4.0 is accepted.
            if (aUsage == RT_Usage.Tertiaire)
                a_COMETH_Data_Groupe.Httf = a_RT_Data_Groupe.Httf;
            else
            {
                if (a_RT_Data_Groupe.Def_Httf == E_Def_Httf.Exterieur_mur_exterieur)
                    a_COMETH_Data_Groupe.Httf = 1.5;
                else
                {
                    if (a_RT_Data_Groupe.Httf < 4.0)
                        throw new InputDataException("La différence entre les points bas et haut des ouvertures de ce local doit être supérieure ou égale à 4 m", a_RT_Data_Groupe, "Httf");
                    else
                        a_COMETH_Data_Groupe.Httf = a_RT_Data_Groupe.Httf;
                }
            }


            a_COMETH_Data_Groupe.Index = a_RT_Data_Groupe.Index;

            a_COMETH_Data_Groupe.Iheberge = GetIHeberg(aTypologie);
            
            // Default bounds on the group air temperature. The next condition replaces them with
            // ±10000, which leaves the temperature practically unbounded.
            a_COMETH_Data_Groupe.TempAirMax = 55.0;
            a_COMETH_Data_Groupe.TempAirMin = -20.0;            

            // The bounds are widened in three cases: RT_Collectif, RT_2012 with the collective
            // sanitary category, or any non-zero sensitivity option, whatever the mode.
            if ((aRT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.RT_Collectif) || ((aRT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.RT_2012) &&
                                                                                    (a_RT_Data_Groupe.Categorie_CE == E_Categorie_CE.Groupe_5_Categorie_CE2_Collectif_Sanitaire)) ||
                                                              (aRT_Data_Simu.Option_Sensibilite != 0))
            {
                a_COMETH_Data_Groupe.TempAirMax = 10000.0;
                a_COMETH_Data_Groupe.TempAirMin = -10000.0;
            }

            // Window of time steps taken from the end of the simulation. With Duree_Simul = 8760,
            // a residential typology gets 8736 to 8760 and any other typology gets 8688 to 8712.
            if (aTypologie is Typologie_Residentiel)
            {
                a_COMETH_Data_Groupe.Tic_Start = Cadenceur.Duree_Simul.Valeur - 24;
                a_COMETH_Data_Groupe.Tic_End = Cadenceur.Duree_Simul.Valeur;
            }
            else
            {
                a_COMETH_Data_Groupe.Tic_Start = Cadenceur.Duree_Simul.Valeur - 72;
                a_COMETH_Data_Groupe.Tic_End = Cadenceur.Duree_Simul.Valeur-48;
            }

            // Fixed value, not read from the input.
            a_COMETH_Data_Groupe.Fsa = 0.1;

            // Af and At start at zero and collect the areas of walls and windows according to
            // their tilt Beta.
            a_COMETH_Data_Groupe.Af = 0;
            a_COMETH_Data_Groupe.At = 0;

            // Only elements whose runtime type is RT_Data_Paroi_Opaque are converted and counted,
            // and other implementations of the interface are skipped. A wall with Beta from 60 to
            // 120 adds its Ak to Af, and one under 60 adds to At. Beta 90 goes to Af and 30 goes
            // to At, but 150 goes to neither sum.
            if (a_RT_Data_Groupe.Paroi_opaque_Collection != null)
            {
                foreach (IRT_Data_Paroi_Opaque a_IRT_Data_Paroi_Opaque in a_RT_Data_Groupe.Paroi_opaque_Collection)
                {
                    if (a_IRT_Data_Paroi_Opaque is RT_Data_Paroi_Opaque)
                    {
                        // Is_Climatise was fixed by the switch above and is passed into every wall
                        // conversion. That is why the switch must run before this loop.
                        a_COMETH_Data_Groupe.Paroi_Opaque_Collection.Add(Convert_Data_Paroi_Opaque(a_IRT_Data_Paroi_Opaque as RT_Data_Paroi_Opaque,
                                                                                                    aRT_Data_Simu,
                                                                                                    aCollect_COMETH_Data_Masque_Collection,
                                                                                                    aCollect_Ori_Alpha,
                                                                                                    aCollect_Ori_Beta,a_COMETH_Data_Groupe.Is_Climatise));

                        if ((a_IRT_Data_Paroi_Opaque.Beta >= 60.0) && (a_IRT_Data_Paroi_Opaque.Beta <= 120.0))
                            a_COMETH_Data_Groupe.Af += a_IRT_Data_Paroi_Opaque.Ak;
                        else
                        {
                            if (a_IRT_Data_Paroi_Opaque.Beta < 60.0)
                                a_COMETH_Data_Groupe.At += a_IRT_Data_Paroi_Opaque.Ak;                            
                        }
                    }
                }
            }

            if (a_RT_Data_Groupe.Baie_Collection != null)
            {
                // Set when any window of the group has noise exposure level 3. It is read only
                // after the loop, in RT_Collectif mode.
                Boolean a_IsExposeBruitG3 = false;
                foreach (RT_Data_Baie a_RT_Data_Baie in a_RT_Data_Groupe.Baie_Collection)
                {
                    // The window conversion receives the department as an integer, the altitude
                    // class and the already chosen air-conditioned flag.
                    a_COMETH_Data_Groupe.Baie_Collection.Add(Convert_Data_Baie(aDataZone,
                                                                               a_RT_Data_Baie,
                                                                               aCollect_COMETH_Data_Masque_Collection,
                                                                               aCollect_Ori_Alpha,
                                                                               aCollect_Ori_Beta,
                                                                               aPocc,
                                                                               aTypologie,
                                                                               aRT_Data_Simu,
                                                                               (int)aRT_Data_Simu.Departement,
                                                                               aAltitude, a_COMETH_Data_Groupe.Is_Climatise,
                                                                               a_Type_Etude_Sensibilite));
                    // Unlike walls, every window is counted. Beta under 60 goes to At, and
                    // everything else goes to Af.
                    if (a_RT_Data_Baie.Beta < 60.0)
                    {
                        a_COMETH_Data_Groupe.At += a_RT_Data_Baie.Ab;
                    }
                    else
                    {
                        a_COMETH_Data_Groupe.Af += a_RT_Data_Baie.Ab;
                    }

                    if (a_RT_Data_Baie.Exp_BR == RT_Niveau_Exposition_Bruit.Exposition_bruit_3)
                    {
                        a_IsExposeBruitG3 = true;
                    }
                }

                // In RT_Collectif, one window with noise exposure level 3 overrides the typology
                // value of Delta_trav_surv with true. This applies to residential, tertiary and
                // collective office usage only.
                if (a_Mode_de_calcul == E_Mode_de_calcul.RT_Collectif)
                {
                    if ((a_IsExposeBruitG3) && ((aUsage == RT_Usage.Residentiel) || (aUsage == RT_Usage.Tertiaire) || (aUsage == RT_Usage.Bureau_en_mode_collectif)))
                    {
                        a_COMETH_Data_Groupe.Delta_trav_surv = true;
                    }
                }
            }

            // Unlike walls and windows, this collection is not checked for null, so it must exist
            // even when it is empty.
            foreach (RT_Data_Lineaire a_RT_Data_Lineaire in a_RT_Data_Groupe.Lineaire_Collection)
            {
                // A simplified bridge is converted once with its own length, azimuth Alpha and
                // tilt Beta.
                if (a_RT_Data_Lineaire.Is_Detail_Calcul == E_Simplifiee_Detaillee.Simplifiee)
                {

                    COMETH_Data_Lineaire a_Lineaire = Convert_Data_Lineaire(a_RT_Data_Lineaire,
                                                                            aRT_Data_Simu,
                                                                            aCollect_COMETH_Data_Masque_Collection,
                                                                            aCollect_Ori_Alpha,
                                                                            aCollect_Ori_Beta,
                                                                            a_RT_Data_Lineaire.Ll,
                                                                            a_RT_Data_Lineaire.Alpha,
                                                                            a_RT_Data_Lineaire.Beta,
                                                                            a_COMETH_Data_Groupe.Is_Climatise);

                    a_COMETH_Data_Groupe.Lineaire_Collection.Add(a_Lineaire);
                }
                else
                {
                    // Any other bridge must come without masks. It is then split into four equal
                    // pieces facing 0, 90, 180 and 270 degrees with a tilt of 0. For example, Ll =
                    // 20 gives four bridges of 5 each.
                    if (a_RT_Data_Lineaire.Masque_Collection.Count != 0)
                        throw new InputDataException("Les masques des ponts thermiques simplifiés ne sont pas pris en compte", a_RT_Data_Lineaire);

                    for (int i = 0; i < 4; i++)
                    {
                        COMETH_Data_Lineaire a_Lineaire = Convert_Data_Lineaire(a_RT_Data_Lineaire,
                                                                                aRT_Data_Simu,
                                                                                aCollect_COMETH_Data_Masque_Collection,
                                                                                aCollect_Ori_Alpha,
                                                                                aCollect_Ori_Beta,
                                                                                a_RT_Data_Lineaire.Ll / 4.0,
                                                                                i * 90,
                                                                                0.0,
                                                                                a_COMETH_Data_Groupe.Is_Climatise);

                        a_COMETH_Data_Groupe.Lineaire_Collection.Add(a_Lineaire);
                    }
                }

            }

            // Each group gets exactly one internal gains object, created empty here.
            COMETH_Data_Apport_Interne a_COMETH_Data_Apport_Interne = new COMETH_Data_Apport_Interne();
            a_COMETH_Data_Groupe.Apport_Collection.Add(a_COMETH_Data_Apport_Interne);

            // Inertia is required. It is converted using the group's reference area Agr.
            if (a_RT_Data_Groupe.Inertie == null)
                throw new InputDataException("Un groupe doit contenir au moins un objet inertie.", a_RT_Data_Groupe);

            a_COMETH_Data_Groupe.Inertie = Convert_Data_Inertie(a_RT_Data_Groupe.Inertie, a_COMETH_Data_Groupe.Agr, a_Mode_de_calcul, a_Type_Etude_Sensibilite);


            // Emitters are handled only when the collection exists. In DJU_hiver, Peldeno_ACTIVE
            // and Cout_Chauffage_Simplifie, each declared emitter is converted according to its
            // hot and cold flags. In the four other listed modes, one default hot emitter and one
            // default cold emitter are built instead, however many emitters are declared. Any
            // other mode throws NotSupportedException.
            if (a_RT_Data_Groupe.Emetteur_Collection != null)
            {
                if ((a_Mode_de_calcul == E_Mode_de_calcul.Cout_heat_of_dissipation_DJU_hiver) || (a_Mode_de_calcul == E_Mode_de_calcul.Peldeno_ACTIVE) || (a_Mode_de_calcul == E_Mode_de_calcul.Cout_Chauffage_Simplifie))
                {
                    foreach (RT_Data_Emetteur a_RT_Data_Emetteur in a_RT_Data_Groupe.Emetteur_Collection)
                    {
                        if (a_RT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                        {
                            COMETH_Data_Emetteur_Chaud a_COMETH_Data_Emetteur_Chaud = (new Prepro_Emetteur_Service()).Convert_Data_Emetteur_Chaud(a_RT_Data_Emetteur, a_Mode_de_calcul, a_Type_Etude_Sensibilite);
                            a_COMETH_Data_Groupe.Emetteur_Chaud_Collection.Add(a_COMETH_Data_Emetteur_Chaud);
                        }

                        if (a_RT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                        {
                            COMETH_Data_Emetteur_Froid a_COMETH_Data_Emetteur_Froid = (new Prepro_Emetteur_Service()).Convert_Data_Emetteur_Froid(a_RT_Data_Emetteur, a_Mode_de_calcul, a_Type_Etude_Sensibilite);
                            a_COMETH_Data_Groupe.Emetteur_Froid_Collection.Add(a_COMETH_Data_Emetteur_Froid);
                        }

                        // Any value other than Non, not only Oui, adds a local fan built from the
                        // emitter.
                        if (a_RT_Data_Emetteur.Gest_vcv != RT_Oui_Non.Non)
                        {
                            a_COMETH_Data_Groupe.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(a_RT_Data_Emetteur));
                        }
                    }
                }
                else if ((a_Mode_de_calcul == E_Mode_de_calcul.RT_2012) || (a_Mode_de_calcul == E_Mode_de_calcul.Peldeno_PassiveV1)
                        || (a_Mode_de_calcul == E_Mode_de_calcul.Cout_heat_of_dissipation_Nominal) || (a_Mode_de_calcul == E_Mode_de_calcul.RT_Collectif))
                {
                    // The default emitters are built from null input, and the sensitivity study is
                    // forced to Aucune whatever the simulation requests.
                    COMETH_Data_Emetteur_Chaud a_COMETH_Data_Emetteur_Chaud = (new Prepro_Emetteur_Service()).Convert_Data_Emetteur_Chaud(null, a_Mode_de_calcul, E_Type_Etude_Sensibilite.Aucune);
                    a_COMETH_Data_Groupe.Emetteur_Chaud_Collection.Add(a_COMETH_Data_Emetteur_Chaud);

                    COMETH_Data_Emetteur_Froid a_COMETH_Data_Emetteur_Froid = (new Prepro_Emetteur_Service()).Convert_Data_Emetteur_Froid(null, a_Mode_de_calcul, E_Type_Etude_Sensibilite.Aucune);
                    a_COMETH_Data_Groupe.Emetteur_Froid_Collection.Add(a_COMETH_Data_Emetteur_Froid);
                }
                else
                {
                    throw new NotSupportedException("Mode de calcul non supporté");
                }
            }

            // Consistency checks for the three detailed modes. Each emitter's hot and cold flags
            // must match the presence of a group distribution: a flag set to Oui needs a
            // distribution, and Non forbids one. These checks run after conversion, so a failure
            // still discards the whole group.
            if ((a_Mode_de_calcul == E_Mode_de_calcul.Cout_heat_of_dissipation_DJU_hiver) || 
                (a_Mode_de_calcul == E_Mode_de_calcul.Peldeno_ACTIVE) ||
                (a_Mode_de_calcul == E_Mode_de_calcul.Cout_Chauffage_Simplifie))
            {
                if (a_RT_Data_Groupe.Emetteur_Collection != null)
                foreach (RT_Data_Emetteur item in a_RT_Data_Groupe.Emetteur_Collection)
                {
                    if (item.Is_emetteur_chaud == RT_Oui_Non.Oui && item.Distribution_Groupe_Chaud == null)
                        throw new InputDataException("Un émetteur a été déclaré comme émetteur de chaud mais une distribution de chaud n'a pas été ajoutée", item);

                    if (item.Is_emetteur_chaud == RT_Oui_Non.Non && item.Distribution_Groupe_Chaud != null)
                        throw new InputDataException("Un émetteur n'a pas été déclaré comme émetteur de chaud mais possède une distribution de chaud", item);

                    if (item.Is_emetteur_froid == RT_Oui_Non.Oui && item.Distribution_Groupe_Froid == null)
                        throw new InputDataException("Un émetteur a été déclaré comme émetteur de froid mais une distribution de froid n'a pas été ajoutée", item);

                    if (item.Is_emetteur_froid == RT_Oui_Non.Non && item.Distribution_Groupe_Froid != null)
                        throw new InputDataException("Un émetteur n'a pas été déclaré comme émetteur de froid mais possède une distribution de froid", item);
                }

                // This collection is iterated without a null check, so in these modes it must
                // exist. For terminal coils, aIsCTADAV reverses the rule for a flagged coil.
                // Without DAV, the coil needs a distribution. With DAV, it must not have one. A
                // coil flagged Non may never have a distribution.
                foreach (RT_Data_Bouche_Conduit item in a_RT_Data_Groupe.Bouche_Conduit_Collection)
                {
                    foreach (RT_Data_Emetteur item_BT in item.Emetteur_Collection)
                    {
                        if (item_BT.Is_emetteur_chaud == RT_Oui_Non.Oui && item_BT.Distribution_Groupe_Chaud == null && !aIsCTADAV)
                            throw new InputDataException("Une batterie terminale de chaud a été déclaré comme émetteur de chaud mais une distribution de chaud n'a pas été ajoutée", item_BT);

                        //En DAV, la batterire terminale ne doit pas avoir de distribution
                        if(item_BT.Is_emetteur_chaud == RT_Oui_Non.Oui && item_BT.Distribution_Groupe_Chaud != null && aIsCTADAV)
                            throw new InputDataException("En DAV, ne pas créer de réseau de distirbution de chauffage (groupe et intergroupe) au niveau de la batterie terminale", item_BT);


                        if (item_BT.Is_emetteur_chaud == RT_Oui_Non.Non && item_BT.Distribution_Groupe_Chaud != null)
                            throw new InputDataException("Une batterie terminale de chaud n'a pas été déclaré comme émetteur de chaud mais possède distribution de chaud", item_BT);

                        if (item_BT.Is_emetteur_froid == RT_Oui_Non.Oui && item_BT.Distribution_Groupe_Froid == null && !aIsCTADAV)
                            throw new InputDataException("Une batterie terminale de froid a été déclaré comme émetteur de froid mais une distribution de froid n'a pas été ajoutée", item_BT);

                        //En DAV, la batterire terminale ne doit pas avoir de distribution
                        if (item_BT.Is_emetteur_froid == RT_Oui_Non.Oui && item_BT.Distribution_Groupe_Froid != null && aIsCTADAV)
                            throw new InputDataException("En DAV, ne pas créer de réseau de distirbution de refroidissement (groupe et intergroupe) au niveau de la batterie terminale", item_BT);

                        if (item_BT.Is_emetteur_froid == RT_Oui_Non.Non && item_BT.Distribution_Groupe_Froid != null)
                            throw new InputDataException("Une batterie terminale de froid n'a pas été déclaré comme émetteur de froid mais possède distribution de froid", item_BT);
                    }
                }
            }

            if (a_RT_Data_Groupe.Eclairage_Collection != null)
            {
                foreach (RT_Data_Eclairage a_RT_Data_Eclairage in a_RT_Data_Groupe.Eclairage_Collection)
                {
                    COMETH_Data_Eclairage a_COMETH_Data_Eclairage = Convert_Data_Eclairage(aDataZone
                                                                                 , a_RT_Data_Eclairage
                                                                                 , aTypologie
                                                                                 , a_COMETH_Data_Groupe.Agr, a_Mode_de_calcul, a_Type_Etude_Sensibilite);

                    a_COMETH_Data_Groupe.Eclairage_Collection.Add(a_COMETH_Data_Eclairage);
                }
            }

            // The season is derived from the group, its typology and the altitude class.
            a_COMETH_Data_Groupe.Saison = Convert_Data_Saison(a_RT_Data_Groupe, aTypologie, aAltitude);
            
            // Hot-water emitters are converted only in these three modes. In the other modes they
            // are ignored without an error.
            if (a_Mode_de_calcul == E_Mode_de_calcul.Peldeno_ACTIVE || a_Mode_de_calcul == E_Mode_de_calcul.Cout_Chauffage_Simplifie || a_Mode_de_calcul == E_Mode_de_calcul.Cout_heat_of_dissipation_DJU_hiver)
            {
                if (a_RT_Data_Groupe.Emetteur_ECS_Collection.Count != 0)
                {
                    double a_somme_Rat_em_e = 0.0;
                    int a_Nb_douches_bains = 0;
                    // First pass: the collection's own counting method is applied to each emitter
                    // and the results are summed. The total is needed before any conversion,
                    // because the second pass writes it into every emitter.
                    foreach (RT_Data_Emetteur_ECS a_RT_Data_Emetteur_ECS in a_RT_Data_Groupe.Emetteur_ECS_Collection)
                    {
                        a_Nb_douches_bains += a_RT_Data_Groupe.Emetteur_ECS_Collection.Compte_nombre_douches_bains(a_RT_Data_Emetteur_ECS);
                    }
                    foreach (RT_Data_Emetteur_ECS a_RT_Data_Emetteur_ECS in a_RT_Data_Groupe.Emetteur_ECS_Collection)
                    {
                        a_RT_Data_Emetteur_ECS.Nb_total_douches_bains = a_Nb_douches_bains;

                        if (a_RT_Data_Emetteur_ECS.Distribution_Groupe_ECS == null)
                            throw new InputDataException("Attention : il manque une distribution groupe d'ECS", a_RT_Data_Emetteur_ECS);

                        // A zero emission ratio is rejected. Each emitter's emission area is its
                        // ratio times a_agr, for example 0.4 × 80 = 32.
                        if (a_RT_Data_Emetteur_ECS.Rat_em_e == 0)
                            throw new InputDataException("Un émetteur ECS ne peut pas posséder un ratio de surface d'émission nul !", a_RT_Data_Emetteur_ECS, "Rat_em_e");

                        a_somme_Rat_em_e += a_RT_Data_Emetteur_ECS.Rat_em_e;

                        // A new service is built for each emitter with the simulation length. The
                        // hot-water vacancy schedule comes from the typology rather than from the
                        // group.
                        COMETH_Data_Emetteur_ECS a_COMETH_Data_Emetteur_ECS = (new Prepro_Emetteur_ECS_Service(Cadenceur.Duree_Simul.Valeur)).Convert_Data_Emetteur_ECS(a_RT_Data_Emetteur_ECS, 
                                                                                                                                                                  aTypologie,
                                                                                                                                                                  aUsage,
                                                                                                                                                                  Convert_Double(aTypologie.Ind_vac_ECS), 
                                                                                                                                                                  a_RT_Data_Emetteur_ECS.Rat_em_e * a_agr, a_Type_Etude_Sensibilite);
                        a_COMETH_Data_Groupe.Emetteur_ECS_Collection.Add(a_COMETH_Data_Emetteur_ECS);
                    }

                    // The sum is checked only after every emitter has been converted and added.
                    // For example, 0.6 and 0.5 give 1.1 and throw, while 0.5 and 0.5 give exactly
                    // 1 and pass.
                    if (a_somme_Rat_em_e > 1)
                        throw new InputDataException("La somme des ratios de surface d'émission des émetteurs ECS d'un groupe ne peut pas être supérieure à 1 !", a_RT_Data_Groupe);
                }
            }

            // Air terminals write straight into the group being built, using the zone's mechanical
            // ventilation systems. Aeration then receives the group by reference.
            Convert_Data_Bouche_Conduit(aDataZone
                                       , a_RT_Data_Groupe
                                       , a_COMETH_Data_Groupe
                                       , aVentilation_Mecanique_Collection
                                       , aTypologie
                                       , a_Mode_de_calcul
                                       , a_Type_Etude_Sensibilite);

            Convert_Data_Aeration(aDataZone, a_RT_Data_Groupe, ref a_COMETH_Data_Groupe, aTypologie, a_Mode_de_calcul);

            // At most one direct cooling emission is allowed. Its runtime type must be registered
            // with the extensions manager, or NotAKnownExtension is thrown.
            if (a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection.Count != 0)
            {
                if (a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection.Count > 1)
                {
                    throw new InputDataException("Une seule emission de rafraichissement direct est autorisée par groupe");
                }
                IRT_Data_Emission_Rafraichissement_Direct a_IRT_Data_Emission_Rafraichissement_Direct = a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection[0];

                if (Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataEmissionRafraichissementDirect().ContainsKey(a_IRT_Data_Emission_Rafraichissement_Direct.GetType()))
                    a_COMETH_Data_Groupe.Em_Raf_Direct = a_IRT_Data_Emission_Rafraichissement_Direct as NORBEMEX_Data_Emission_Rafraichissement_Direct;
                else
                    throw new NotAKnownExtension(a_IRT_Data_Emission_Rafraichissement_Direct.GetType());
            }


            #region 'Brasseurs'

            // Air movers are converted only in Peldeno_ACTIVE and DJU_hiver. In other modes they
            // are ignored without any error.
            if ((a_Mode_de_calcul == E_Mode_de_calcul.Peldeno_ACTIVE) || (a_Mode_de_calcul == E_Mode_de_calcul.Cout_heat_of_dissipation_DJU_hiver))
            {
                // Each air mover is converted with the project output's comfort-group collection
                // and the input group.
                foreach (RT_Data_Brasseur_Air a_RT_Data_Brasseur_Air in a_RT_Data_Groupe.Brasseur_Air_Collection)
                {
                    a_COMETH_Data_Groupe.Brasseur_Air_Collection.Add(Convert_Data_Brasseur_Air(aRT_Data_Projet_Sortie.Groupe_Inconf_Collection, a_RT_Data_Brasseur_Air, a_RT_Data_Groupe));
                }
            }

            #endregion

            // Every collection and setting has been filled and every check has passed at this
            // point.
            return a_COMETH_Data_Groupe;
        }

        /// <summary>
        /// The mask collection must be non-empty, and at least one mask must be a far azimuthal or
        /// far vertical mask. Other mask kinds are allowed next to one of these, but they never
        /// satisfy the rule on their own. The loop checks every mask and does not stop at the first
        /// match.
        /// </summary>
        private void Verifie_Masque_Lointain_Paroi_Opaque(IRT_Data_Paroi_Opaque aRT_Data_Paroi)
        {
            if (!(aRT_Data_Paroi.Masque_Collection.Size > 0))
            {
                throw new InputDataException("Une paroi opaque doit avoir au moins un masque lointain (vertical ou azimutal)");
            }
            //Si les masques ne sont pas de type lointain on renvoie une erreur de coherence de calcul
            bool a_IsTypeMasqueLointain = false;
            foreach (RT_Data_Masque a_RT_Data_Masque in aRT_Data_Paroi.Masque_Collection)
            {
                if (a_RT_Data_Masque is RT_Data_Masque_Lointain_Azimutal || a_RT_Data_Masque is RT_Data_Masque_Lointain_Vertical)
                {
                    a_IsTypeMasqueLointain = true;
                }
            }
            //Si pas de masque lointain
            if (!a_IsTypeMasqueLointain)
            {
                throw new InputDataException("Une paroi opaque doit avoir au moins un masque lointain (vertical ou azimutal)");
            }
        }

        /// <summary>
        /// Same rule as for opaque walls, applied to a window's masks, with its own message.
        /// </summary>
        private void Verifie_Masque_Lointain_Baie(RT_Data_Baie aRT_Data_Baie)
        {
            if (!(aRT_Data_Baie.Masque_Collection.Size > 0))
            {
                throw new InputDataException("Une baie doit avoir au moins un masque lointain (vertical ou azimutal)");
            }
            //Si les masques ne sont pas de type lointain on renvoie une erreur de coherence de calcul
            bool a_IsTypeMasqueLointain = false;
            foreach (RT_Data_Masque a_RT_Data_Masque in aRT_Data_Baie.Masque_Collection)
            {
                if (a_RT_Data_Masque is RT_Data_Masque_Lointain_Azimutal || a_RT_Data_Masque is RT_Data_Masque_Lointain_Vertical)
                {
                    a_IsTypeMasqueLointain = true;
                }
            }
            //Si pas de masque lointain
            if (!a_IsTypeMasqueLointain)
            {
                throw new InputDataException("Une baie doit avoir au moins un masque lointain (vertical ou azimutal)");
            }
        }

        /// <summary>
        /// Same rule as for opaque walls, applied to a thermal bridge's masks, with its own
        /// message.
        /// </summary>
        private void Verifie_Masque_Lointain_Lineaire(RT_Data_Lineaire aRT_Data_Lineaire)
        {
            if (!(aRT_Data_Lineaire.Masque_Collection.Size > 0))
            {
                throw new InputDataException("Un Lineaire doit avoir au moins un masque lointain (vertical ou azimutal)");
            }
            //Si les masques ne sont pas de type lointain on renvoie une erreur de coherence de calcul
            bool a_IsTypeMasqueLointain = false;
            foreach (RT_Data_Masque a_RT_Data_Masque in aRT_Data_Lineaire.Masque_Collection)
            {
                if (a_RT_Data_Masque is RT_Data_Masque_Lointain_Azimutal || a_RT_Data_Masque is RT_Data_Masque_Lointain_Vertical)
                {
                    a_IsTypeMasqueLointain = true;
                }
            }
            //Si pas de masque lointain
            if (!a_IsTypeMasqueLointain)
            {
                throw new InputDataException("Un Lineaire doit avoir au moins un masque lointain (vertical ou azimutal)");
            }
        }
    }
}
