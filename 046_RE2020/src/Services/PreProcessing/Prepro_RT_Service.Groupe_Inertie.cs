/*
 * Builds the simulation group object (COMETH_Data_Groupe) from one input group of an RT zone, and
 * derives its inertia parameters. Convert_Data_Groupe first sets the group's area, occupancy
 * ratio, setpoints and climatised flag. It then converts walls, windows, linear bridges, inertia,
 * emitters, lighting, season, ECS emitters, vents, aeration, direct cooling and air stirrers,
 * throwing InputDataException on the first inconsistent input. Many steps branch on the
 * calculation mode, so the same input group gives different objects in Th_B, Th_C, Th_E* and Th_D*
 * runs. Convert_Data_Inertie turns daily, sequential and annual inertia classes into capacities
 * and exchange areas scaled by the group area, and checks that they are ordered from daily to
 * annual; three Verifie_Masque_Lointain methods require a distant mask on a wall, window or linear
 * element.
 */
using System;
using System.Collections.Generic;
using RE2020.Core;
using System.Xml.Serialization;
using RE2020;
using RE2020.Core.Engine;
using RE2020.ObjectManager;
using RE2020.Services.Typologie;
    


namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Convert de RT project data to a list of "groupes"
    /// </summary>
    partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// Returns a new group filled from a_RT_Data_Groupe. The steps run in a fixed order because
        /// later conversions read fields set earlier: Is_Climatise is used for walls, windows and
        /// bridges, and Agr is used for inertia and lighting. A failed check throws, and the partly
        /// built group is dropped. Besides building the output, the method writes
        /// Nb_total_douches_bains back onto the input ECS emitters.
        /// </summary>
        internal COMETH_Data_Groupe Convert_Data_Groupe(RT_Data_Sortie_Projet aRT_Data_Projet_Sortie, RT_Data_Zone aDataZone, RT_Data_Groupe a_RT_Data_Groupe,
            RT_Data_Simu aRT_Data_Simu, Typologie_Base aTypologie, double aSurfaceUtileZone, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
            List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, double aPocc, RT_Usage aUsage, E_Classe_Altitude aAltitude, bool aIsCTADAV)
        {
            COMETH_Data_Groupe lCOMETH_Data_Groupe = new COMETH_Data_Groupe();

            lCOMETH_Data_Groupe.Index = a_RT_Data_Groupe.Index;
            // Mode and sensitivity study type are read once here and passed to most of the
            // sub-conversions below.
            E_Mode_de_calcul lMode_Calcul = aRT_Data_Simu.Mode_Calcul_RT;
            E_Type_Etude_Sensibilite lType_Etude_Sensibilite = aRT_Data_Simu.Type_Etude_Sensibilite;

            double lSU;

            // Residential usages take their area from SHAB and all other usages from SU. Either
            // value must be strictly positive, so zero or a negative value throws, naming the
            // property at fault. The chosen value, lSU, becomes Agr and scales inertia, lighting
            // and ECS areas further down.
            if (aUsage == RT_Usage.Residentiel_collectif || aUsage == RT_Usage.Maison_individuelle)
            {
                if (a_RT_Data_Groupe.SHAB <= 0)
                {
                    throw new InputDataException("La SHAB doit être strictement supérieure à 0", a_RT_Data_Groupe, nameof(a_RT_Data_Groupe.SHAB));
                }
                else
                    lSU = a_RT_Data_Groupe.SHAB;
            }
            else
            {
                if (a_RT_Data_Groupe.SU <= 0)
                {
                    throw new InputDataException("La SU doit être strictement supérieure à 0", a_RT_Data_Groupe, nameof(a_RT_Data_Groupe.SU));
                }
                else
                    lSU = a_RT_Data_Groupe.SU;
            }

            // Share of the zone area held by this group: lSU = 50 with aSurfaceUtileZone = 200
            // gives RatGr = 0.25. aSurfaceUtileZone is not checked here, and as a double division
            // a zero would give infinity rather than an exception.
            double lRatio = lSU / aSurfaceUtileZone;
            lCOMETH_Data_Groupe.RatGr = lRatio;

            // Sized to match the zone occupancy profile so that each step has a matching entry.
            lCOMETH_Data_Groupe.NbOcc = new double[aTypologie.NbOccZone.Length];

            for (int i = 0; i < aTypologie.NbOccZone.Length; i++)
            {
            
                // Each zone occupancy value is scaled by the group's share: with RatGr = 0.25,
                // zone values [4, 2] become [1, 0.5].
                lCOMETH_Data_Groupe.NbOcc[i] = aTypologie.NbOccZone[i] * lRatio;
            }

            // Setpoints, vacancy, lighting and occupancy indicators all come from the typology,
            // not from the group input.
            lCOMETH_Data_Groupe.Temp_Cons_Ch = Convert_Double(aTypologie.Theta_iich);
            lCOMETH_Data_Groupe.Temp_Cons_Fr = Convert_Double(aTypologie.Theta_iifr);
            lCOMETH_Data_Groupe.Ind_vac = Convert_Double(aTypologie.Ind_vac);
            lCOMETH_Data_Groupe.IndChaud = aTypologie.IndChaud;
            lCOMETH_Data_Groupe.IndFroid = aTypologie.IndFroid;
            lCOMETH_Data_Groupe.Ind_Ecl = Convert_Double(aTypologie.IndEclairageZone);
            lCOMETH_Data_Groupe.Ind_occ = Convert_Double(aTypologie.IndOccZone);
            lCOMETH_Data_Groupe.Ind_occ_gpm = Convert_Double(aTypologie.IndOccGpm);

            // Only the Traversant value counts as true, and the typology then picks the value for
            // that case. In ERef runs with a BR3 window this result can be replaced by true after
            // the windows are read.
            bool lTraversant = (a_RT_Data_Groupe.Delta_trav_surv == E_Caractere_Traversant.Traversant);

            lCOMETH_Data_Groupe.Delta_trav_surv = aTypologie.getDelta_trav_surv(lTraversant);

            // Sans_Horloge is rejected for heating programming, while the cooling programming type
            // below is copied without such a check.
            if (a_RT_Data_Groupe.Type_Pgrm_Ch == RT_Type_Pgrm_Ch.Sans_Horloge)
            {
                throw new InputDataException("Le paramètre Type_Pgrm_Ch au niveau du groupe d'index " + a_RT_Data_Groupe.Index + " ne peut pas prendre la valeur 0 (Sans_Horloge)");
            }
            lCOMETH_Data_Groupe.IRelance.Type_Pgrm_Ch = a_RT_Data_Groupe.Type_Pgrm_Ch;
            // IRelance takes its programming types from the group but its temperatures from the
            // typology's _Plus values.
            lCOMETH_Data_Groupe.IRelance.Theta_iich = aTypologie.theta_iich_Plus;

            lCOMETH_Data_Groupe.IRelance.Type_Pgrm_Fr = a_RT_Data_Groupe.Type_Pgrm_Fr;
            lCOMETH_Data_Groupe.IRelance.Theta_iifr = aTypologie.theta_iifr_Plus;

            // Agr holds the same area used for the ratio; R and S_H2O_eq are fixed values here
            // rather than inputs.
            lCOMETH_Data_Groupe.Agr = lSU; 
            lCOMETH_Data_Groupe.R = 0.5;
            lCOMETH_Data_Groupe.V = a_RT_Data_Groupe.V;
            lCOMETH_Data_Groupe.S_H2O_eq = 0;
            // Both flags are true only for Oui; any other value gives false.
            lCOMETH_Data_Groupe.Is_Hall = (a_RT_Data_Groupe.Is_Hall == RT_Oui_Non.Oui);

            lCOMETH_Data_Groupe.Is_ClimFictive = (a_RT_Data_Groupe.Is_ClimFictive == RT_Oui_Non.Oui);

            // Is_Climatise must be settled here because walls, windows and bridges are converted
            // with it below. Th_B forces true, Th_DB, Th_DC and the three Th_E* modes force false,
            // and only Th_C reads the input. A mode not listed leaves the value the new object
            // started with.
            switch (lMode_Calcul)
            {
                case E_Mode_de_calcul.Th_B:
                    {
                        lCOMETH_Data_Groupe.Is_Climatise = true;
                        break;
                    }
                case E_Mode_de_calcul.Th_DB:
                case E_Mode_de_calcul.Th_DC:
                    {
                        lCOMETH_Data_Groupe.Is_Climatise = false;
                        break;
                    }
                case E_Mode_de_calcul.Th_C:
                    {
                        // Projet en catégorie 2 --> Clim forcée !
                        if (a_RT_Data_Groupe.Categorie_CE == E_Categorie_CE.Categorie_2)
                        {
                            // In Th_C, Categorie_2 overrides the input and forces climatisation
                            // on.
                            lCOMETH_Data_Groupe.Is_Climatise = true;
                        }
                        else
                        {
                            lCOMETH_Data_Groupe.Is_Climatise = (a_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui);
                        }
                        break;
                    }
                case E_Mode_de_calcul.Th_EB:
                case E_Mode_de_calcul.Th_EC:
                case E_Mode_de_calcul.Th_ERef:
                    {
                        lCOMETH_Data_Groupe.Is_Climatise = false;
                        break;
                    }
               
            }

            // Detached houses copy Httf as given, with no range check.
            if (aUsage == RT_Usage.Maison_individuelle)
            {
                lCOMETH_Data_Groupe.Httf = a_RT_Data_Groupe.Httf;
            }
            else
            {
                // For other usages, Autre_cas replaces the input with 1.5. Any other Def_Httf
                // requires an input of at least 4: 3.5 throws, while 4 passes.
                if (a_RT_Data_Groupe.Def_Httf == E_Def_Httf.Autre_cas)
                {
                    lCOMETH_Data_Groupe.Httf = 1.5;
                }
                else
                {
                    if (a_RT_Data_Groupe.Httf < 4)
                        throw new InputDataException(@"La différence entre les points bas et haut des ouvertures de ce local doit être supérieure ou égale à 4 m", a_RT_Data_Groupe, "Httf");

                    lCOMETH_Data_Groupe.Httf = a_RT_Data_Groupe.Httf;
                }
            }

            lCOMETH_Data_Groupe.Index = a_RT_Data_Groupe.Index;
            lCOMETH_Data_Groupe.Iheberge = GetIHeberg(aTypologie);

            // Default air temperature bounds are 55 and -20.
            lCOMETH_Data_Groupe.TempAirMax = 55;
            lCOMETH_Data_Groupe.TempAirMin = -20;

            // ERef runs, Th_EB runs in Categorie_2, and any run with a sensitivity study option
            // widen the bounds to -10000 and 10000.
            if ((aRT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_ERef) ||
                ((aRT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB) && (a_RT_Data_Groupe.Categorie_CE==E_Categorie_CE.Categorie_2))||(aRT_Data_Simu.Option_Sensibilite!=E_Option_Sensibilite.Sans_Etude_Sensibilite))
                {
                lCOMETH_Data_Groupe.TempAirMax = 10000;
                lCOMETH_Data_Groupe.TempAirMin = -10000;
            }


            // ATTENTION WIs et WId sont ajoutés plus loin ... 
            if (aTypologie is Typologie_Residentiel)
            {
                // Both tics count back from the end of the simulation. Residential typologies take
                // the last 24 tics and others the span from 72 to 48 tics before the end. With a
                // duration of 1000 that is 976 to 1000, or 928 to 952.
                lCOMETH_Data_Groupe.Tic_Start = Cadenceur.Duree_Simul.Valeur - 24; // 1er janvier, dimanche, 0h 
                lCOMETH_Data_Groupe.Tic_End = Cadenceur.Duree_Simul.Valeur;
            }
            else
            {
                lCOMETH_Data_Groupe.Tic_Start = Cadenceur.Duree_Simul.Valeur - 72; // 2eme vendredi de janvier, 0h 
                lCOMETH_Data_Groupe.Tic_End = Cadenceur.Duree_Simul.Valeur - 48;   // 3ème dimanche de janvier, 0h 
            }

            // Fsa is a fixed value, not an input.
            lCOMETH_Data_Groupe.Fsa = 0.1;

            // Af and At start at zero because both are accumulated from walls and windows below.
            lCOMETH_Data_Groupe.Af = 0;
            lCOMETH_Data_Groupe.At = 0;
            
            /////////////// read Paroi opaque ! ///////////
            if (a_RT_Data_Groupe.Paroi_opaque_Collection != null)
            {
                // Only entries whose runtime type is RT_Data_Paroi_Opaque are converted and
                // counted; other implementations of the interface are skipped without error.
                foreach (IRT_Data_Paroi_Opaque lRT_Data_Paroi_Opaque in a_RT_Data_Groupe.Paroi_opaque_Collection)
                {
                    if (lRT_Data_Paroi_Opaque is RT_Data_Paroi_Opaque)
                    {
                        // Masks and orientation lists are shared across all elements of the zone,
                        // and each wall is converted with the climatised flag set above.
                        lCOMETH_Data_Groupe.Paroi_Opaque_Collection.Add(Convert_Data_Paroi_Opaque(lRT_Data_Paroi_Opaque as RT_Data_Paroi_Opaque, aRT_Data_Simu, aCollect_COMETH_Data_Masque_Collection,
                            aCollect_Ori_Alpha,
                            aCollect_Ori_Beta,
                            lCOMETH_Data_Groupe.Is_Climatise));

                        // Walls with Beta from 60 to 120 inclusive add Ak to Af, and walls with
                        // Beta under 60 add to At. Walls above 120 add to neither: Beta 90 goes to
                        // Af, 30 to At, and 180 to none.
                        if (lRT_Data_Paroi_Opaque.Beta >= 60 && lRT_Data_Paroi_Opaque.Beta <= 120)
                        {
                            lCOMETH_Data_Groupe.Af += lRT_Data_Paroi_Opaque.Ak;
                        }
                        else if (lRT_Data_Paroi_Opaque.Beta < 60)
                        {
                            lCOMETH_Data_Groupe.At += lRT_Data_Paroi_Opaque.Ak;
                        }
                    }
                }
            }

            /////////////// read Baie ! ///////////
            if (a_RT_Data_Groupe.Baie_Collection != null)
            {
                // Becomes true when at least one window has noise exposure BR3. It is read after
                // the loop, and only in ERef.
                bool lIs_Theta_Baies_Non_Res_1_8v = false;

                foreach (RT_Data_Baie lRT_Data_Baie in a_RT_Data_Groupe.Baie_Collection)
                {
                    // Each window conversion receives the zone, the occupancy value aPocc, the
                    // departement cast to int, the altitude class and the climatised flag.
                    lCOMETH_Data_Groupe.Baie_Collection.Add(
                        Convert_Data_Baie(aDataZone,lRT_Data_Baie, aCollect_COMETH_Data_Masque_Collection,
                        aCollect_Ori_Alpha,
                        aCollect_Ori_Beta,
                        aPocc,
                        aTypologie,
                        aRT_Data_Simu,
                        (int)aRT_Data_Simu.Departement,
                        aAltitude,
                        lCOMETH_Data_Groupe.Is_Climatise, 
                        lType_Etude_Sensibilite));

                    // Unlike walls, every window is counted: Beta under 60 counts toward At, and
                    // everything else counts toward Af.
                    if (lRT_Data_Baie.Beta < 60)
                    {
                        lCOMETH_Data_Groupe.At += lRT_Data_Baie.Ab;
                    }
                    else
                    {
                        lCOMETH_Data_Groupe.Af += lRT_Data_Baie.Ab;
                    }

                    // Impact => ATBAIE;
                    if (lRT_Data_Baie.Exp_BR == RT_Niveau_Exposition_Bruit.BR3)
                    {
                        // A single BR3 window is enough; later windows cannot reset the flag.
                        lIs_Theta_Baies_Non_Res_1_8v = true; 
                    }
                }

                // The override applies only in ERef, only when a BR3 window exists, and only for
                // the three listed usages. It replaces the Delta_trav_surv value chosen from the
                // typology earlier.
                if (lMode_Calcul == E_Mode_de_calcul.Th_ERef)
                {
                    if (lIs_Theta_Baies_Non_Res_1_8v)
                    {
                        // Calcul des usages ERef
                        // Use Th-BCE 2012 § 6.6.1.1
                        // exposition au bruit BR3.
                        // En ERef, présence d'une baie / plusieurs baies avec exposition au bruit BR3.
                        // Uniquement pour ces usages : Logements (collectif + MI), vestiaires
                        if (aUsage == RT_Usage.Residentiel_collectif|| aUsage == RT_Usage.Maison_individuelle || aUsage == RT_Usage.Vestiaires)
                        {
                            lCOMETH_Data_Groupe.Delta_trav_surv = true;
                        }
                    }
                }
                
            }

            /////////////// read Lineaire ! ///////////
            foreach (RT_Data_Lineaire lRT_Data_Lineaire in a_RT_Data_Groupe.Lineaire_Collection)
            {
                // A simplified bridge is converted once, using its own length and angles.
                if (lRT_Data_Lineaire.Is_Detail_Calcul == E_Simplifiee_Detaillee.Simplifiee) // detail de calcul pas pris en compte
                {
                    COMETH_Data_Lineaire lCOMETH_Data_Lineaire = Convert_Data_Lineaire(lRT_Data_Lineaire, aRT_Data_Simu, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta,
                        lRT_Data_Lineaire.Ll, lRT_Data_Lineaire.Alpha, lRT_Data_Lineaire.Beta, lCOMETH_Data_Groupe.Is_Climatise);
                    
                    lCOMETH_Data_Groupe.Lineaire_Collection.Add(lCOMETH_Data_Lineaire);
                }
                else
                {
                    // A non-simplified bridge must have no masks; if it has any, it throws before
                    // any piece is converted.
                    if (lRT_Data_Lineaire.Masque_Collection.Count != 0)
                    {
                        throw new InputDataException("Les masques des ponts thermiques simplifiés ne sont pas pris en compte", lRT_Data_Lineaire);
                    }
                    else
                    {
                        // Si flag ON, dupliquer 4 fois le lineaire en : - 25 (Bas) - 50 (G) - 75 (Haut) - 100 (D)
                        for (int i = 0; i < 4; i++)
                        {
                            // i * 90 gives Alpha 0, 90, 180 and 270 with Beta 0, and each piece
                            // gets a quarter of Ll. Ll = 8 yields four elements of length 2, so
                            // the total length is kept.
                            COMETH_Data_Lineaire lCOMETH_Data_Lineaire = Convert_Data_Lineaire(lRT_Data_Lineaire, aRT_Data_Simu, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta,
                                                                            lRT_Data_Lineaire.Ll / 4, i * 90, 0, lCOMETH_Data_Groupe.Is_Climatise);

                            lCOMETH_Data_Groupe.Lineaire_Collection.Add(lCOMETH_Data_Lineaire);
                        }
                    }
                }
            }

            // One internal gain object, with no values set here, is added to every group.
            COMETH_Data_Apport_Interne lCOMETH_Data_Apport_Interne = new COMETH_Data_Apport_Interne();
            lCOMETH_Data_Groupe.Apport_Collection.Add(lCOMETH_Data_Apport_Interne);


            /////////////// read Inertie ///////////
            // Only one
            if (a_RT_Data_Groupe.Inertie == null)
            {
                throw new InputDataException("Un groupe doit contenir au moins un objet inertie.", a_RT_Data_Groupe);
            }
            else
            {
                // Inertia is scaled by Agr, so this step must follow the area assignment above; a
                // missing inertia object throws before this point.
                lCOMETH_Data_Groupe.Inertie = Convert_Data_Inertie(a_RT_Data_Groupe.Inertie, lCOMETH_Data_Groupe.Agr, lMode_Calcul, lType_Etude_Sensibilite);
            }


            // emetteur chaud et froid ... 
            if (a_RT_Data_Groupe.Emetteur_Collection != null)
            {
                // Emitter conversion runs only when an emitter collection exists. In Th_C, Th_EC
                // and Th_DC, each input emitter can yield a heating emitter, a cooling emitter and
                // a local fan, independently of one another. Any mode outside the seven listed
                // throws NotSupportedException.
                switch (lMode_Calcul)
                {
                    case E_Mode_de_calcul.Th_C:
                    case E_Mode_de_calcul.Th_EC:
                    case E_Mode_de_calcul.Th_DC:
                        {
                            #region Climatise C
                            foreach (RT_Data_Emetteur lRT_Data_Emetteur in a_RT_Data_Groupe.Emetteur_Collection)
                            {
                                if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                                {
                                    // A new converter is created for each emitter and each role;
                                    // no converter state is shared between emitters.
                                    Prepro_Emetteur_Service lConverter = new Prepro_Emetteur_Service();
                                    COMETH_Data_Emetteur_Chaud lEmetteur_chaud = lConverter.Convert_Data_Emetteur_Chaud(lRT_Data_Emetteur, lMode_Calcul, lType_Etude_Sensibilite);
                                    lCOMETH_Data_Groupe.Emetteur_Chaud_Collection.Add(lEmetteur_chaud);
                                }

                                if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                                {
                                    Prepro_Emetteur_Service lConverter = new Prepro_Emetteur_Service();
                                    COMETH_Data_Emetteur_Froid lEmetteur_froid = lConverter.Convert_Data_Emetteur_Froid(lRT_Data_Emetteur, lMode_Calcul, lType_Etude_Sensibilite);
                                    lCOMETH_Data_Groupe.Emetteur_Froid_Collection.Add(lEmetteur_froid);
                                }

                                // ventilateur local uniquement en clim
                                if (lRT_Data_Emetteur.Gest_vcv != E_Gestion_Ventilation.Pas_De_Ventilateur)
                                {
                                    // A local fan is added whenever Gest_vcv is anything but
                                    // Pas_De_Ventilateur, whether or not the emitter heats or
                                    // cools.
                                    lCOMETH_Data_Groupe.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(lRT_Data_Emetteur));
                                }
                            }
                            #endregion   
                        }
                        break;
                    case E_Mode_de_calcul.Th_B:
                    case E_Mode_de_calcul.Th_EB:
                    case E_Mode_de_calcul.Th_ERef:
                    case E_Mode_de_calcul.Th_DB:
                        {
                            #region Non Climatise B
                            // In these modes the input emitters are not read. Exactly one default
                            // heating emitter and one default cooling emitter are built from null.
                            Prepro_Emetteur_Service lConverter = new Prepro_Emetteur_Service();
                            // même en Th_B il faut émetteur chaud + froid, car simulation ... 
                            // idem pour Th_EB et Th_ERef
                            COMETH_Data_Emetteur_Chaud lEmetteur_chaud = lConverter.Convert_Data_Emetteur_Chaud(null, lMode_Calcul, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                            lCOMETH_Data_Groupe.Emetteur_Chaud_Collection.Add(lEmetteur_chaud);

                            COMETH_Data_Emetteur_Froid lEmetteur_froid = lConverter.Convert_Data_Emetteur_Froid(null, lMode_Calcul, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                            lCOMETH_Data_Groupe.Emetteur_Froid_Collection.Add(lEmetteur_froid);
                            #endregion

                        }
                        break;
                    default:
                        throw new NotSupportedException("Mode de calcul non supporté");
                }
            }

            // Distribution consistency is checked only in the three C modes, and only after the
            // conversions above.
            switch (lMode_Calcul)
            {
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                case E_Mode_de_calcul.Th_DC:
                    {

            // emetteur ou distribution chaud/froid
            if (a_RT_Data_Groupe.Emetteur_Collection != null)
            foreach (RT_Data_Emetteur lRT_Data_Emetteur in a_RT_Data_Groupe.Emetteur_Collection)
            {
                // A heating flag of Oui requires a heating distribution, and Non forbids one; the
                // cooling flag and distribution follow the same pairing.
                if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui && lRT_Data_Emetteur.Distribution_Groupe_Chaud == null)
                {
                    throw new InputDataException(@"Un émetteur a été déclaré comme émetteur de chaud mais une distribution de chaud n'a pas été ajoutée", lRT_Data_Emetteur);
                }

                if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Non && lRT_Data_Emetteur.Distribution_Groupe_Chaud != null)
                {
                    throw new InputDataException(@"Un émetteur n'a pas été déclaré comme émetteur de chaud mais possède une distribution de chaud", lRT_Data_Emetteur);
                }

                if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui && lRT_Data_Emetteur.Distribution_Groupe_Froid == null)
                {
                    throw new InputDataException(@"Un émetteur a été déclaré comme émetteur de froid mais une distribution de froid n'a pas été ajoutée", lRT_Data_Emetteur);
                }

                if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Non && lRT_Data_Emetteur.Distribution_Groupe_Froid != null)
                {
                    throw new InputDataException(@"Un émetteur n'a pas été déclaré comme émetteur de froid mais possède une distribution de froid", lRT_Data_Emetteur);
                }
            }

            // idem pour les bouches ...
            foreach (object lRT_Data_Objet_Bouche in a_RT_Data_Groupe.Bouche_Conduit_Collection)
            {
                // Each item is cast to RT_Data_Bouche_Conduit, so another type throws
                // InvalidCastException. Terminal coils follow the emitter rules with one
                // difference, set by aIsCTADAV.
                foreach (RT_Data_Emetteur lRT_Data_Emetteur in ((RT_Data_Bouche_Conduit)lRT_Data_Objet_Bouche).Emetteur_Collection)
                {
                    // Without aIsCTADAV, a coil declared as heating needs a heating distribution.
                    if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui && lRT_Data_Emetteur.Distribution_Groupe_Chaud == null && !aIsCTADAV)
                    {
                        throw new InputDataException(@"Une batterie terminale de chaud a été déclaré comme émetteur de chaud mais une distribution de chaud n'a pas été ajoutée", lRT_Data_Emetteur);
                    }

                    // With aIsCTADAV, it is the reverse: a declared heating coil must carry no
                    // distribution.
                    if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui && lRT_Data_Emetteur.Distribution_Groupe_Chaud != null && aIsCTADAV)
                    {
                        throw new InputDataException(@"En DAV, ne pas créer de réseau de distirbution de chauffage (groupe et intergroupe) au niveau de la batterie terminale", lRT_Data_Emetteur);
                    }

                    // A coil not declared as heating may never carry a heating distribution,
                    // whatever aIsCTADAV holds.
                    if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Non && lRT_Data_Emetteur.Distribution_Groupe_Chaud != null)
                    {
                        throw new InputDataException(@"Une batterie terminale de chaud n'a pas été déclaré comme émetteur de chaud mais possède distribution de chaud", lRT_Data_Emetteur);
                    }


                    // The same three rules apply to cooling coils and cooling distributions.
                    if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui && lRT_Data_Emetteur.Distribution_Groupe_Froid == null && !aIsCTADAV)
                    {
                        throw new InputDataException(@"Une batterie terminale de froid a été déclaré comme émetteur de froid mais une distribution de froid n'a pas été ajoutée", lRT_Data_Emetteur);
                    }

                    if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui && lRT_Data_Emetteur.Distribution_Groupe_Froid != null && aIsCTADAV)
                    {
                        throw new InputDataException(@"En DAV, ne pas créer de réseau de distirbution de refroidissement (groupe et intergroupe) au niveau de la batterie terminale", lRT_Data_Emetteur);
                    }

                    if (lRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Non && lRT_Data_Emetteur.Distribution_Groupe_Froid != null)
                    {
                        throw new InputDataException(@"Une batterie terminale de froid n'a pas été déclaré comme émetteur de froid mais possède distribution de froid", lRT_Data_Emetteur);
                    }
                }
            }

                    }
                    break;
            }

            /////////////// read Eclairage ///////////
            if (a_RT_Data_Groupe.Eclairage_Collection != null)
            {
                foreach (RT_Data_Eclairage lRT_Data_Eclairage in a_RT_Data_Groupe.Eclairage_Collection)
                    {

                        // Every lighting element is converted in every mode, using the zone, the
                        // typology and the group area.
                        COMETH_Data_Eclairage lCOMETH_Data_Eclair = Convert_Data_Eclairage(aDataZone, lRT_Data_Eclairage, aTypologie, lCOMETH_Data_Groupe.Agr, lMode_Calcul, lType_Etude_Sensibilite);
                        lCOMETH_Data_Groupe.Eclairage_Collection.Add(lCOMETH_Data_Eclair);
                    }
            }


            // The season object is derived from the group, the typology and the altitude class.
            lCOMETH_Data_Groupe.Saison = Convert_Data_Saison(a_RT_Data_Groupe, aTypologie, aAltitude);


            // ECS emitters are converted only in Th_C, Th_EC and Th_DC; in other modes the input
            // ECS collection is ignored.
            switch (lMode_Calcul)
            {
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                case E_Mode_de_calcul.Th_DC:
                    {
                        ///////////////// Emetteur de Chaud ECS ! ///////////////////

                        if (a_RT_Data_Groupe.Emetteur_ECS_Collection.Count != 0)
                        {
                            Double lSumEm_ECS = 0;
                            int lNb_total_douches_bains = 0;

                            // The first pass totals the shower and bath count over the whole
                            // collection, so that every emitter sees the group total in the second
                            // pass.
                            foreach (RT_Data_Emetteur_ECS lRT_Data_Emetteur_ECS in a_RT_Data_Groupe.Emetteur_ECS_Collection)
                            {
                                lNb_total_douches_bains += a_RT_Data_Groupe.Emetteur_ECS_Collection.Compte_nombre_douches_bains(lRT_Data_Emetteur_ECS);
                            }

                            foreach (RT_Data_Emetteur_ECS lRT_Data_Emetteur_ECS in a_RT_Data_Groupe.Emetteur_ECS_Collection)
                            {
                                // The total is written onto the input objects, not only onto the
                                // converted ones.
                                lRT_Data_Emetteur_ECS.Nb_total_douches_bains = lNb_total_douches_bains;
                                if (lRT_Data_Emetteur_ECS.Distribution_Groupe_ECS == null)
                                {
                                    throw new InputDataException(@"Attention : il manque une distribution groupe d'ECS", lRT_Data_Emetteur_ECS);
                                }
                                // A zero ratio throws. A ratio multiplied by lSU gives the
                                // emitter's area: 0.4 with lSU = 50 gives 20.
                                if (lRT_Data_Emetteur_ECS.Rat_em_e == 0)
                                {
                                    throw new InputDataException(@"Un émetteur ECS ne peut pas posséder un ratio de surface d'émission nul !", lRT_Data_Emetteur_ECS, "Rat_em_e");
                                }
                                lSumEm_ECS += lRT_Data_Emetteur_ECS.Rat_em_e;

                                // A new ECS converter is built for each emitter, from the
                                // simulation duration.
                                COMETH_Data_Emetteur_ECS lCOMETH_Data_Emetteur_ECS = new Prepro_Emetteur_ECS_Service(Cadenceur.Duree_Simul.Valeur).Convert_Data_Emetteur_ECS(lRT_Data_Emetteur_ECS, aTypologie, aUsage, Convert_Double(aTypologie.Ind_vac_ECS), lRT_Data_Emetteur_ECS.Rat_em_e * lSU, lType_Etude_Sensibilite);
                                lCOMETH_Data_Groupe.Emetteur_ECS_Collection.Add(lCOMETH_Data_Emetteur_ECS);
                            }

                            // Ratios must sum to a value from 0.99 to 1.000000000001: 0.6 + 0.4
                            // passes, and 0.5 + 0.45 = 0.95 throws. The check runs after all
                            // emitters have been converted and added.
                            if (lSumEm_ECS < 0.99 || lSumEm_ECS > 1.000000000001)
                            {
                                throw new InputDataException(@"La somme des ratios de surface d'émission des émetteurs ECS d'un groupe doit être égale à 1 !", a_RT_Data_Groupe);
                            }
                        }

                    }
                    break;
            }
            // Vents and aeration are converted in every mode, after the emitters. Aeration
            // receives the group by reference.
            Convert_Data_Bouche_Conduit(aDataZone, a_RT_Data_Groupe, lCOMETH_Data_Groupe, aVentilation_Mecanique_Collection, aTypologie, lMode_Calcul, lType_Etude_Sensibilite);
            Convert_Data_Aeration(aDataZone, a_RT_Data_Groupe, ref lCOMETH_Data_Groupe, aTypologie, lMode_Calcul);


            ///////////////// Emission Rafraichissement Direct ! ///////////////////
            if (a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection.Count != 0)
            {
                // A group may have at most one direct cooling emission; two or more throw.
                if (a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection.Count > 1)
                    throw new InputDataException("Une seule emission de rafraichissement direct est autorisée par groupe");

                IRT_Data_Emission_Rafraichissement_Direct aRT_Data_Emission_Rafraichissement_Direct = a_RT_Data_Groupe.Emission_Rafraichissement_Direct_Collection[0];

                // The object's runtime type must be a key in the extension manager's registry, or
                // NotAKnownObject is thrown.
                if (Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataEmissionRafraichissementDirect().ContainsKey(aRT_Data_Emission_Rafraichissement_Direct.GetType()))
                {
                    // The input object is attached as it is rather than converted.
                    lCOMETH_Data_Groupe.Em_Raf_Direct = aRT_Data_Emission_Rafraichissement_Direct as NORBEMEX_Data_Emission_Rafraichissement_Direct;
                }
                else
                {
                    throw new NotAKnownObject(aRT_Data_Emission_Rafraichissement_Direct.GetType());
                }
            }

            ///////////////// Brasseur d air ! sans distribution ! ///////////////////
            switch (lMode_Calcul)
            {
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_DC:
            // Air stirrers are converted only in Th_C and Th_DC, not in Th_EC. Each conversion
            // also receives the project output's Groupe_Inconf_Collection and the input group.
            foreach (RT_Data_Brasseur_Air lRT_Data_Brasseur_Air in a_RT_Data_Groupe.Brasseur_Air_Collection)
            {
                        lCOMETH_Data_Groupe.Brasseur_Air_Collection.Add(Convert_Data_Brasseur_Air(aRT_Data_Projet_Sortie.Groupe_Inconf_Collection, lRT_Data_Brasseur_Air, a_RT_Data_Groupe));
                    }
                    break;
            }

            // The group returns with all collections filled for its mode.
            return lCOMETH_Data_Groupe;
        }

        /////////////////////////////// Outils de Vérif ... /////////////////////////////
        private void Verifie_Masque_Lointain_Paroi_Opaque(IRT_Data_Paroi_Opaque aRT_Data_Paroi)
        {
            // An empty mask collection throws at once. Otherwise the loop looks for any distant
            // azimuthal or vertical mask, and a wall with only other mask types throws the same
            // message.
            if (aRT_Data_Paroi.Masque_Collection.Size <= 0) { throw new InputDataException(@"Une paroi opaque doit avoir au moins un masque lointain (vertical ou azimutal)"); }


            
                    bool HasMasqueLointain = false;
            foreach (RT_Data_Masque lMasque in aRT_Data_Paroi.Masque_Collection)
                {
                if (lMasque is RT_Data_Masque_Lointain_Azimutal || lMasque is RT_Data_Masque_Lointain_Vertical)
                    {
                    HasMasqueLointain = true;
                }
            }
            if (!HasMasqueLointain)
            {
                throw new InputDataException(@"Une paroi opaque doit avoir au moins un masque lointain (vertical ou azimutal)");
                }
            }

        private void Verifie_Masque_Lointain_Baie(RT_Data_Baie aRT_Data_Baie)
        {

            // Same rule for a window: the collection must be non-empty and hold at least one
            // distant azimuthal or vertical mask.
            if (aRT_Data_Baie.Masque_Collection.Size <= 0) { throw new InputDataException(@"Une baie doit avoir au moins un masque lointain (vertical ou azimutal)"); }

                
                    bool HasMasqueLointain = false;
                foreach (RT_Data_Masque lMasque in aRT_Data_Baie.Masque_Collection)
                    {
                    if (lMasque is RT_Data_Masque_Lointain_Azimutal || lMasque is RT_Data_Masque_Lointain_Vertical)
                        {
                        HasMasqueLointain = true;
                }
            }
            if (!HasMasqueLointain)
                {
                throw new InputDataException(@"Une baie doit avoir au moins un masque lointain (vertical ou azimutal)");
            }
        }

        private void Verifie_Masque_Lointain_Lineaire(RT_Data_Lineaire aRT_Data_Lineaire)
        {


            // Same rule for a linear element, with its own message.
            if (aRT_Data_Lineaire.Masque_Collection.Size <= 0) { throw new InputDataException(@"Un Lineaire doit avoir au moins un masque lointain (vertical ou azimutal)"); }


                bool HasMasqueLointain = false;
            foreach (RT_Data_Masque lMasque in aRT_Data_Lineaire.Masque_Collection)
                {
                if (lMasque is RT_Data_Masque_Lointain_Azimutal || lMasque is RT_Data_Masque_Lointain_Vertical)
                    {
                    HasMasqueLointain = true;
                }
            }
            if (!HasMasqueLointain)
            {
                throw new InputDataException(@"Un Lineaire doit avoir au moins un masque lointain (vertical ou azimutal)");
            }

        }

        /////////////////////////////// Métier /////////////////////////////

        internal COMETH_Data_Inertie Convert_Data_Inertie(RT_Data_Inertie a_RT_Data_Inertie, double a_Agr, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds capacities Cmq, Cms and Cma and exchange areas Amq, Ams and Ama for the
            // daily, sequential and annual levels. Each value is a per-area figure multiplied by
            // a_Agr.
            COMETH_Data_Inertie lCOMETH_Data_Inertie = new COMETH_Data_Inertie();
            E_Inertie_Quotidienne lInertie_Quotidienne;
            E_Inertie_Sequentielle lInertie_Sequentielle;
            E_Inertie_Annuelle lInertie_Annuelle;

            // The mode decides which classes the input may choose. ERef fixes Moyenne daily with
            // default sequential and annual; Th_EB and Th_EC take daily and sequential from the
            // input; Th_B and Th_C take only daily.
            if (aMode == E_Mode_de_calcul.Th_ERef)
            {
                lInertie_Quotidienne = E_Inertie_Quotidienne.Moyenne;
                lInertie_Sequentielle = E_Inertie_Sequentielle.ParDefaut;
                lInertie_Annuelle = E_Inertie_Annuelle.ParDefaut;
            }
            else if (aMode == E_Mode_de_calcul.Th_EB || aMode == E_Mode_de_calcul.Th_EC)
            {
                lInertie_Quotidienne = a_RT_Data_Inertie.Type_Inertie_Quotidienne;
                lInertie_Sequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
                lInertie_Annuelle = E_Inertie_Annuelle.ParDefaut;
            }
            else if (aMode == E_Mode_de_calcul.Th_B || aMode == E_Mode_de_calcul.Th_C)
            {
                lInertie_Quotidienne = a_RT_Data_Inertie.Type_Inertie_Quotidienne;
                lInertie_Sequentielle = E_Inertie_Sequentielle.ParDefaut;
                lInertie_Annuelle = E_Inertie_Annuelle.ParDefaut;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Legere || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Legere)
            {
                lInertie_Quotidienne = E_Inertie_Quotidienne.Tres_Legere;
                lInertie_Sequentielle = E_Inertie_Sequentielle.ParDefaut;
                lInertie_Annuelle = E_Inertie_Annuelle.ParDefaut;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Lourde || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Lourde)
            {
                lInertie_Quotidienne = E_Inertie_Quotidienne.Tres_Lourde;
                lInertie_Sequentielle = E_Inertie_Sequentielle.Moyenne;
                lInertie_Annuelle = E_Inertie_Annuelle.ParDefaut;
            }
            else
            {
                // Any other study type takes all three classes from the input.
                lInertie_Quotidienne = a_RT_Data_Inertie.Type_Inertie_Quotidienne;
                lInertie_Sequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
                lInertie_Annuelle = a_RT_Data_Inertie.Type_Inertie_Annuelle;
            }

            

            if (lInertie_Quotidienne == E_Inertie_Quotidienne.Tres_Legere)
            {
                // The fixed classes use per-area values multiplied by a_Agr: Lourde with a_Agr =
                // 100 gives Cmq = 26000 and Amq = 300.
                lCOMETH_Data_Inertie.Cmq = 80 * a_Agr;
                lCOMETH_Data_Inertie.Amq = 2.5 * a_Agr;
            }
            else if (lInertie_Quotidienne == E_Inertie_Quotidienne.Legere)
            {
                lCOMETH_Data_Inertie.Cmq = 110 * a_Agr;
                lCOMETH_Data_Inertie.Amq = 2.5 * a_Agr;
            }
            else if (lInertie_Quotidienne == E_Inertie_Quotidienne.Moyenne)
            {
                lCOMETH_Data_Inertie.Cmq = 165 * a_Agr;
                lCOMETH_Data_Inertie.Amq = 2.5 * a_Agr;
            }
            else if (lInertie_Quotidienne == E_Inertie_Quotidienne.Lourde)
            {
                lCOMETH_Data_Inertie.Cmq = 260 * a_Agr;
                lCOMETH_Data_Inertie.Amq = 3 * a_Agr;
            }
            else if (lInertie_Quotidienne == E_Inertie_Quotidienne.Tres_Lourde)
            {
                lCOMETH_Data_Inertie.Cmq = 370 * a_Agr;
                lCOMETH_Data_Inertie.Amq = 3.5 * a_Agr;
            }
            else if (lInertie_Quotidienne == E_Inertie_Quotidienne.ParDefaut)
            {
                // ParDefaut uses the input's Cmq_surf and Amq_surf, which may be zero; the zero
                // checks just below catch that case.
                lCOMETH_Data_Inertie.Cmq = a_RT_Data_Inertie.Cmq_surf * a_Agr;
                lCOMETH_Data_Inertie.Amq = a_RT_Data_Inertie.Amq_surf * a_Agr;
            }

            if (lCOMETH_Data_Inertie.Amq == 0)
            {
                throw new InputDataException("Inertie: Amq (Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe) est nulle");
            }

            if (lCOMETH_Data_Inertie.Cmq == 0)
            {
                throw new InputDataException("Inertie: Cmq (Capacité thermique quotidienne du groupe ramenée à la surface utile du groupe) est nulle");
            }

            // Sequentielle
            if (lInertie_Sequentielle == E_Inertie_Sequentielle.ParDefaut)
            {
                // ParDefaut and Tres_Legere sequential classes reuse the daily values, so the
                // ordering checks below hold for them with equality.
                lCOMETH_Data_Inertie.Cms = lCOMETH_Data_Inertie.Cmq;
                lCOMETH_Data_Inertie.Ams = lCOMETH_Data_Inertie.Amq;
            }
            else if (lInertie_Sequentielle == E_Inertie_Sequentielle.Tres_Legere)
            {
                lCOMETH_Data_Inertie.Cms = lCOMETH_Data_Inertie.Cmq;
                lCOMETH_Data_Inertie.Ams = lCOMETH_Data_Inertie.Amq;
            }
            else if (lInertie_Sequentielle == E_Inertie_Sequentielle.Legere)
            {
                // The fixed sequential classes use their own per-area table, independent of the
                // daily class.
                lCOMETH_Data_Inertie.Cms = 260 * a_Agr;
                lCOMETH_Data_Inertie.Ams = 2 * a_Agr;
            }
            else if (lInertie_Sequentielle == E_Inertie_Sequentielle.Moyenne)
            {
                lCOMETH_Data_Inertie.Cms = 500 * a_Agr;
                lCOMETH_Data_Inertie.Ams = 2.5 * a_Agr;
            }
            else if (lInertie_Sequentielle == E_Inertie_Sequentielle.Lourde)
            {
                lCOMETH_Data_Inertie.Cms = 850 * a_Agr;
                lCOMETH_Data_Inertie.Ams = 3 * a_Agr;
            }
            else if (lInertie_Sequentielle == E_Inertie_Sequentielle.Custom)
            {
                // Custom uses the input's per-area sequential values.
                lCOMETH_Data_Inertie.Cms = a_RT_Data_Inertie.Cms_surf * a_Agr;
                lCOMETH_Data_Inertie.Ams = a_RT_Data_Inertie.Ams_surf * a_Agr;
            }

            // In the E modes, the sequential exchange area is set back to the daily one after the
            // table, so only Cms follows the sequential class.
            if (aMode == E_Mode_de_calcul.Th_EB || aMode == E_Mode_de_calcul.Th_EC || aMode == E_Mode_de_calcul.Th_ERef)
            {
                lCOMETH_Data_Inertie.Ams = lCOMETH_Data_Inertie.Amq;
            }

            // Annuelle
            if (lInertie_Annuelle == E_Inertie_Annuelle.ParDefaut || lInertie_Annuelle == E_Inertie_Annuelle.Tres_Legere)
            {
                // ParDefaut and Tres_Legere annual classes copy the sequential values, including
                // the E-mode adjustment above.
                lCOMETH_Data_Inertie.Cma = lCOMETH_Data_Inertie.Cms;
                lCOMETH_Data_Inertie.Ama = lCOMETH_Data_Inertie.Ams;
            }
            else if (lInertie_Annuelle == E_Inertie_Annuelle.Legere)
            {
                // Legere and Moyenne annual classes use 2000 and 6000 per area, with Ama equal to
                // a_Agr.
                lCOMETH_Data_Inertie.Cma = 2000 * a_Agr;
                lCOMETH_Data_Inertie.Ama = 1 * a_Agr;
            }
            else if (lInertie_Annuelle == E_Inertie_Annuelle.Moyenne)
            {
                lCOMETH_Data_Inertie.Cma = 6000 * a_Agr;
                lCOMETH_Data_Inertie.Ama = 1 * a_Agr;
            }
            else if (lInertie_Annuelle == E_Inertie_Annuelle.Custom)
            {
                lCOMETH_Data_Inertie.Cma = a_RT_Data_Inertie.Cma_surf * a_Agr;
                lCOMETH_Data_Inertie.Ama = a_RT_Data_Inertie.Ama_surf * a_Agr;
            }

            // The number of sequence days is the conventional constant, not an input.
            lCOMETH_Data_Inertie.Nbj_seq = COMETH_Constantes.Nbj_seq_conventionnel;

            #region Verif inertie
            if (lInertie_Sequentielle != E_Inertie_Sequentielle.ParDefaut)
            {
                // Capacities must not decrease, and exchange areas must not increase, from daily
                // to sequential. With a_Agr = 1, Tres_Lourde daily (Cmq 370, Amq 3.5) with Moyenne
                // sequential (Cms 500, Ams 2.5) passes. Tres_Lourde daily with Legere sequential
                // (Cms 260) throws on Cmq > Cms.
                if (lCOMETH_Data_Inertie.Amq < lCOMETH_Data_Inertie.Ams)
                {
                    throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "): la surface d'échange au sens de l'inertie quotidienne est inférieure à celle de l'inertie séquentielle. Modifier la valeur de Type_Inertie_Sequentielle ou de Ams_surf.", a_RT_Data_Inertie, nameof(a_RT_Data_Inertie.Ams_surf));
                }
                if (lCOMETH_Data_Inertie.Cmq > lCOMETH_Data_Inertie.Cms)
                {
                    throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "): la capacité thermique quotidienne est supérieure à la capacité thermique séquentielle. Modifier la valeur de Type_Inertie_Sequentielle ou de Cms_surf.", a_RT_Data_Inertie, nameof(a_RT_Data_Inertie.Cms_surf));
                }
            }

            if (lInertie_Annuelle != E_Inertie_Annuelle.ParDefaut)
            {
                // The same ordering applies from sequential to annual, checked only when the
                // annual class is not ParDefaut. With a_Agr = 1, Lourde sequential (Cms 850, Ams
                // 3) with Legere annual (Cma 2000, Ama 1) passes.
                if (lCOMETH_Data_Inertie.Ams < lCOMETH_Data_Inertie.Ama)
                {
                    throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "): la surface d'échange au sens de l'inertie séquentielle est inférieure à celle de l'inertie annuelle. Modifier la valeur de Type_Inertie_Anuelle ou de Ama_surf.", a_RT_Data_Inertie, nameof(a_RT_Data_Inertie.Ama_surf));
                }
                if (lCOMETH_Data_Inertie.Cms > lCOMETH_Data_Inertie.Cma)
                {
                    throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "): la capacité thermique séquentielle est supérieure à la capacité thermique annuelle. Modifier la valeur de Type_Inertie_Sequentielle ou de Ams_surf.", a_RT_Data_Inertie, nameof(a_RT_Data_Inertie.Ams_surf));
                }
            }

            if (lCOMETH_Data_Inertie.Amq == 0)
            {
                throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "): l'inertie quotidienne est nulle. Modifier la valeur de Type_Inertie_Quotidienne ou de Amq_surf.");
            }
            // Sequential and annual zero checks apply only to non-default classes, because the
            // default classes copy values already checked.
            if (lCOMETH_Data_Inertie.Ams == 0 && lInertie_Sequentielle != E_Inertie_Sequentielle.ParDefaut)
            {
                throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "): l'inertie séquentielle est nulle. Modifier la valeur de Type_Inertie_Sequentielle ou de Ams_surf.");
            }
            if (lCOMETH_Data_Inertie.Ama == 0 && lInertie_Annuelle != E_Inertie_Annuelle.ParDefaut)
            {
                throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "):l'inertie annuelle est nulle.Modifier la valeur de Type_Inertie_Annuelle ou de Ama_surf.");
            }
            #endregion
            return lCOMETH_Data_Inertie;
        }
    }
}
