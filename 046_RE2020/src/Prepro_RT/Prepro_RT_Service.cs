/*
 * Turns one RT bay input record into the engine's COMETH bay data, as one method of a partial
 * preprocessing service class. It first rejects bad inputs, such as a near mask on a non-vertical
 * bay, a bay type that does not fit its volume type, or an unknown opening type, by throwing
 * InputDataException. It then works out the orientation and mask ids, picks the solar factors from
 * the calculation mode and whether the zone is air-conditioned, swaps in reference values in
 * Uniformatage mode, and applies the sensitivity-study scaling. Next it builds the per-season
 * opening management with its temperature thresholds and non-derogation probabilities, the
 * per-zone Cpr series and the air passage rate. Finally it returns the filled object.
 */
using System;
using System.Collections.Generic;
using RE2020.Extensions;
using COMETH.Extensions.Enums.Bat;
using RE2020.Extensions.Enums;
using RE2020.Entree.Bat;
using RE2020.Entree.Eex;
using COMETH.Prepro.Bat.PrepaCofrac;

namespace RE2020.Prepro_RT
{
    /// <summary>
    /// Service de la prépro des RT du moteur.
    /// </summary>
    internal partial class Prepro_RT_Service : COMETH.Moteur.COMETH_Objet
    {
        /// <summary>
        /// Conversion data baie--Source
        /// </summary>
        internal COMETH.Data.Entree.Bat.Data_Baie.COMETH_Data_Baie Convert_Data_Baie(RT_Data_Zone aDataZone, RT_Data_Baie aData_Baie, COMETH.Data.Entree.Eex.Data_Masque.COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aPocc, RE2020.Typologie.Typologie_Base aTypologie_Base, RT_Data_Simu aSimu, int aDepartement, E_Classe_Altitude aAltitude, bool aIs_Climatise, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Filled step by step and returned at the end. Id_Mas stays null unless a far-mask
            // collection is supplied.
            COMETH.Data.Entree.Bat.Data_Baie.COMETH_Data_Baie lClass_Convert = new COMETH.Data.Entree.Bat.Data_Baie.COMETH_Data_Baie();
            int[] lId_Mas = null;

            #region -Détermination id_ori S1 -----
            // Every mask of the bay is checked. A single near mask (vertical right, vertical left
            // or horizontal) on a bay whose Beta is not exactly 90 stops the whole conversion.
            foreach (RT_Data_Masque lMasque in aData_Baie.Masque_Collection)
            {
                if (lMasque is RT_Data_Masque_Vert_Droite || lMasque is RT_Data_Masque_Vert_Gauche || lMasque is RT_Data_Masque_Horizontal)
                {
                    if (aData_Baie.Beta != 90d)
                        throw new InputDataException("Une baie non verticale (Beta!=90) ne peut pas être cachée par un masque proche.", aData_Baie);

                }
            }

            #endregion
            // Mask ids are only resolved when the caller passes a mask collection. Otherwise
            // Id_Mas is set to null further down. The conversion uses the bay's own Alpha and Beta
            // together with the orientation lists, so the ids match the same orientation grid used
            // for Id_Ori.
            if (aCollect_COMETH_Data_Masque_Collection != null)
                lId_Mas = new PreproRTServiceMasque().Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, aData_Baie.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aData_Baie.Alpha, aData_Baie.Beta, aSimu.Mode_Calcul_RT);

            // The bay's Alpha and Beta are looked up in the parallel orientation lists
            // aCollect_Ori_Alpha and aCollect_Ori_Beta to get the orientation index the engine
            // will use.
            lClass_Convert.Id_Ori = new Outils_Data().FindOrientation(aData_Baie.Alpha, aData_Baie.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            lClass_Convert.Index = aData_Baie.Index;
            lClass_Convert.Ab = aData_Baie.Ab;
            // Bb is fixed at 1 and Flf at 0 whatever the input holds.
            lClass_Convert.Bb = 1d;

            lClass_Convert.Flf = 0d; // Défini en C#
            lClass_Convert.Id_Mas = lId_Mas;
            lClass_Convert.Id_Et = aData_Baie.Id_Et;

            //Type volume et type baie doivent être cohérents
            //Un PT peut éclairer des grands volumes
            if (aData_Baie.Type_volume == E_Type_volume.GrdVolume)
            {
                // A bay in a large volume keeps that volume type but is always forced to type VN,
                // whatever Type_Baie was entered.
                lClass_Convert.Type_volume = aData_Baie.Type_volume;
                lClass_Convert.Type_Baie = E_Type_Baie.VN;
            }
            else
            {
                // For a classic volume, type VN is refused. Type GVU is refused too once Beta is
                // above 30 degrees, so Beta 45 with GVU throws while Beta 20 with GVU passes.
                // Other volume types are copied as entered without these checks.
                if (aData_Baie.Type_volume == E_Type_volume.volClassic && aData_Baie.Type_Baie == E_Type_Baie.VN)
                {
                    throw new InputDataException("Une baie appartenant à un grand volume ne peut être affectée à un volume classic, elle ne peut être de type VN", aData_Baie, "Type_Baie");
                }
                if (aData_Baie.Type_volume == E_Type_volume.volClassic && aData_Baie.Beta > 30 && aData_Baie.Type_Baie == E_Type_Baie.GVU)
                {
                    throw new InputDataException("Une baie verticale éclairant un grand volume, ne peut contribuer à un éclairement zénital uniforme, elle ne peut être de type GVU", aData_Baie, "Type_Baie");
                }
                lClass_Convert.Type_volume = aData_Baie.Type_volume;
                lClass_Convert.Type_Baie = aData_Baie.Type_Baie;
            }

            // Any value other than Oui, including unset, gives false.
            lClass_Convert.PM2 = aData_Baie.PM2 == RT_Oui_Non.Oui ? true : false;

            // An entered Rouv_Max is used as is. Otherwise the opening type gives a fixed maximum
            // opening ratio: 0.8 for open-when-needed, 0.4 for small awning and tilt-and-turn, and
            // 0.2 for large awning.
            if (aData_Baie.Valeur_Saisie_Defaut_Rouvmax == RT_Valeur_Saisie_Defaut.Saisie)
            {
                lClass_Convert.Rouv_Max = aData_Baie.Rouv_Max;
            }
            else
            {
                switch (aData_Baie.Type_Ouvrant)
                {
                    case E_Type_Ouvrant.ouverture_si_besoin:
                        {
                            lClass_Convert.Rouv_Max = 0.8;
                            break;
                        }
                    case E_Type_Ouvrant.Petit_auvent:
                        {
                            lClass_Convert.Rouv_Max = 0.4;
                            break;
                        }
                    case E_Type_Ouvrant.Grand_auvent:
                        {
                            lClass_Convert.Rouv_Max = 0.2;
                            break;
                        }
                    case E_Type_Ouvrant.Oscilo_battant:
                        {
                            lClass_Convert.Rouv_Max = 0.4;
                            break;
                        }
                    default:
                        {
                            // Any opening type outside the four handled cases is a data error, but
                            // only when the default value was requested.
                            throw new InputDataException("Le type d'ouvrant choisi pour l'ouverture de la baie n'est pas connu", aData_Baie, "Type_Ouvrant");
                        }
                }
            }

            // Les paramètres de sensibilité pour ce mode de calcul sont initialisés.
            lClass_Convert.Sw1_sp_annee = aData_Baie.Sw1_sp_c;
            lClass_Convert.Sw2_sp_annee = aData_Baie.Sw2_sp_c;
            lClass_Convert.Sw3_sp_annee = aData_Baie.Sw3_sp_c;
            // Light transmission values are copied from the input here. Only the Uniformatage
            // reference override and the sensitivity cases below change them afterwards.
            lClass_Convert.Tli_sp = aData_Baie.Tli_sp;
            lClass_Convert.Tlid_sp = aData_Baie.Tlid_sp;

            // on spécifie aux gains solaires l'utilisation du facteur solaire dit "chauffage" si le calcul se fait pour le mode chauffé
            if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.RT_Batiment_chauffe || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.RT_Batiment_NConv)
            {
                // In heated and NConv modes the yearly solar factors come from the _e set. In
                // every other mode they come from the _c set, so the yearly values always end up
                // decided by this branch.
                lClass_Convert.Sw1_sp_annee = aData_Baie.Sw1_sp_e;
                lClass_Convert.Sw2_sp_annee = aData_Baie.Sw2_sp_e;
                lClass_Convert.Sw3_sp_annee = aData_Baie.Sw3_sp_e;
            }
            else
            {
                lClass_Convert.Sw1_sp_annee = aData_Baie.Sw1_sp_c;
                lClass_Convert.Sw2_sp_annee = aData_Baie.Sw2_sp_c;
                lClass_Convert.Sw3_sp_annee = aData_Baie.Sw3_sp_c;
            }

            // The summer factors use the _c set only when both conditions hold: the mode is clim
            // or NClim, and the zone is air-conditioned. For example, an air-conditioned zone
            // computed in heated mode still gets the _e set.
            if ((aSimu.Mode_Calcul_RT == E_Mode_de_calcul.RT_Batiment_clim || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.RT_Batiment_NClim) & aIs_Climatise)
            {
                lClass_Convert.Sw1_sp_ete = aData_Baie.Sw1_sp_c;
                lClass_Convert.Sw2_sp_ete = aData_Baie.Sw2_sp_c;
                lClass_Convert.Sw3_sp_ete = aData_Baie.Sw3_sp_c;
            }
            else
            {
                lClass_Convert.Sw1_sp_ete = aData_Baie.Sw1_sp_e;
                lClass_Convert.Sw2_sp_ete = aData_Baie.Sw2_sp_e;
                lClass_Convert.Sw3_sp_ete = aData_Baie.Sw3_sp_e;
            }

            lClass_Convert.Tli_sp = aData_Baie.Tli_sp;
            lClass_Convert.Tlid_sp = aData_Baie.Tlid_sp;

            //dans le mode Uniformatage, on écrase et on prend les valeurs Sw et Tli de références définies dans la table FacteurSolaire_TabLumineux dans le fichier Référence RE2020.mdb
            if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.RT_Batiment_Uniformatage && aData_Baie.Type_PM == E_Type_PM.Fermeture)
            {
                // Reference values start at 0 and are filled through the ref parameters of
                // Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference, using the bay
                // orientation, the pass-through occupancy and noise-exposure codes cast to int,
                // the department and the altitude class.
                Double lSw1 = 0;
                Double lSw2 = 0;
                Double lSw3 = 0;
                Double lTli = 0;
                Double lTlid = 0;
                Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(aData_Baie.Alpha, aData_Baie.Beta,
                    (int)aData_Baie.Loc_Occ_Pass,
                    (int)aData_Baie.Exp_BR,
                    aDepartement,
                    aAltitude,
                    ref lSw1, ref lSw2, ref lSw3, ref lTli, ref lTlid);
                // The same reference values overwrite both the yearly and the summer factors, and
                // also Tli and Tlid. This replaces the mode-based choice made above, but only for
                // bays whose Type_PM is Fermeture.
                lClass_Convert.Sw1_sp_annee = lSw1;
                lClass_Convert.Sw2_sp_annee = lSw2;
                lClass_Convert.Sw3_sp_annee = lSw3;

                lClass_Convert.Sw1_sp_ete = lSw1;
                lClass_Convert.Sw2_sp_ete = lSw2;
                lClass_Convert.Sw3_sp_ete = lSw3;

                lClass_Convert.Tli_sp = lTli;
                lClass_Convert.Tlid_sp = lTlid;
            }

            // The U values are copied before the sensitivity block, because two of its cases scale
            // these fields in place.
            lClass_Convert.Uap_Horiz = aData_Baie.Uap_Horiz;
            lClass_Convert.Uap_Vert = aData_Baie.Uap_Vert;
            lClass_Convert.Usp_Horiz = aData_Baie.Usp_Horiz;
            lClass_Convert.Usp_Vert = aData_Baie.Usp_Vert;

            // Both of these study types zero all six solar factors, after any Uniformatage
            // override. The else-if chain below then applies at most one further change.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.sensi_RT_Upb0 || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.PFSolaire_0)
            {
                lClass_Convert.Sw1_sp_annee = 0;
                lClass_Convert.Sw2_sp_annee = 0;
                lClass_Convert.Sw3_sp_annee = 0;
                lClass_Convert.Sw1_sp_ete = 0;
                lClass_Convert.Sw2_sp_ete = 0;
                lClass_Convert.Sw3_sp_ete = 0;
            }

            // PFSolaire_0 also zeroes light transmission. The other cases scale the values already
            // chosen, so in Uniformatage they scale the reference values.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.PFSolaire_0)
            {
                lClass_Convert.Tli_sp = 0;
                lClass_Convert.Tlid_sp = 0;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.PFSolaire_plus)
            {
                // A 20% increase of every solar factor, for example Sw1 0.5 becomes 0.6.
                lClass_Convert.Sw1_sp_annee *= 1.2;
                lClass_Convert.Sw2_sp_annee *= 1.2;
                lClass_Convert.Sw3_sp_annee *= 1.2;

                lClass_Convert.Sw1_sp_ete *= 1.2;
                lClass_Convert.Sw2_sp_ete *= 1.2;
                lClass_Convert.Sw3_sp_ete *= 1.2;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.PFSolaire_moins)
            {
                // A 20% decrease, for example Sw1 0.5 becomes 0.4.
                lClass_Convert.Sw1_sp_annee *= 0.8;
                lClass_Convert.Sw2_sp_annee *= 0.8;
                lClass_Convert.Sw3_sp_annee *= 0.8;

                lClass_Convert.Sw1_sp_ete *= 0.8;
                lClass_Convert.Sw2_sp_ete *= 0.8;
                lClass_Convert.Sw3_sp_ete *= 0.8;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.FLumliere || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.sensi_RT_Tli)
            {
                // Only Tli and Tlid are scaled here. The solar factors are left untouched.
                lClass_Convert.Tli_sp *= 1.2;
                lClass_Convert.Tlid_sp *= 1.2;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.sensi_RT_Up)
            {
                // All four U values are reduced by 20%, for example 1.5 becomes 1.2.
                lClass_Convert.Uap_Horiz = lClass_Convert.Uap_Horiz * 0.8;
                lClass_Convert.Uap_Vert = lClass_Convert.Uap_Vert * 0.8;
                lClass_Convert.Usp_Horiz = lClass_Convert.Usp_Horiz * 0.8;
                lClass_Convert.Usp_Vert = lClass_Convert.Usp_Vert * 0.8;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.sensi_RT_Usp)
            {
                // All four U values are reduced by 30%, for example 1.5 becomes 1.05.
                lClass_Convert.Uap_Horiz = lClass_Convert.Uap_Horiz * 0.7;
                lClass_Convert.Uap_Vert = lClass_Convert.Uap_Vert * 0.7;
                lClass_Convert.Usp_Horiz = lClass_Convert.Usp_Horiz * 0.7;
                lClass_Convert.Usp_Vert = lClass_Convert.Usp_Vert * 0.7;
            }
            if (aSimu.Option_Sensibilite == E_Option_Sensibilite.Non)
            {
                // The check reads the raw input Tli_sp and Tlid_sp, not the possibly scaled or
                // reference values set above. It is skipped entirely when a sensitivity option is
                // active.
                if (aData_Baie.Tli_sp < aData_Baie.Tlid_sp)
                    throw new InputDataException("Dans la baie, Tlid ne peut pas être supérieur a Tli.", aData_Baie, "Tli_sp_interpole");
            }

            // Mobile protections are converted by a separate method of this service, with the same
            // zone, simulation, usage, location and sensitivity context.
            lClass_Convert.Protection_Mobile_Collection = Convert_Data_Protection_Mobile_Collection(aDataZone, aData_Baie, aSimu, aTypologie_Base.Usage, aDepartement, aAltitude, aType_Etude_Sensibilite);

            #region -Gestion asservie ouverture-----
            // Mode_Gestion is indexed by slots 0 to 2. The seasonal blocks further down read it
            // back through RT_saison_ouverture_baie, so these slots must be set before those
            // blocks run.
            COMETH.Data.Entree.Bat.Data_Gestion_Ouverture.COMETH_Data_Gestion_Ouverture lClass_COMETH_Data_Gestion_Ouverture = new COMETH.Data.Entree.Bat.Data_Gestion_Ouverture.COMETH_Data_Gestion_Ouverture();

            if (aData_Baie.Baie_ouvrable == RT_Ouvrable.Ouvrable)
            {
                // In Uniformatage only slot 0 is set, to Forcee. Slots 1 and 2 keep whatever the
                // new object starts with.
                if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.RT_Batiment_Uniformatage)
                {
                    lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Forcee;
                }
                else
                {
                    // Without automatic control, the mid-season and winter slots are forced. Slot
                    // 0 is first set to Ferme and then settled by the test below.
                    if (aData_Baie.Has_Gestion_Auto_Ouverture == RT_Oui_Non.Non)
                    {
                        //Le mode de gestion est le meme en mi saison et hiver, il y a deux choix possibles : Gestion auto ou forcé.

                        //Mi-saison et hiver
                        lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[1] = RT_Type_Gestion_Ouverture_Baie.Forcee;
                        lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[2] = RT_Type_Gestion_Ouverture_Baie.Forcee;

                        //Eté
                        lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Ferme;
                        // Slot 0 stays closed only when the mode is none of heated, clim or Light
                        // and the zone is air-conditioned. For example, an air-conditioned zone in
                        // heated mode gets Forcee.
                        if (
                            ((aSimu.Mode_Calcul_RT != E_Mode_de_calcul.RT_Batiment_chauffe)
                            && (aSimu.Mode_Calcul_RT != E_Mode_de_calcul.RT_Batiment_clim)
                            && (aSimu.Mode_Calcul_RT != E_Mode_de_calcul.Light_RT_Batiment))
                            & aIs_Climatise
                            )
                        {
                            lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Ferme;
                        }
                        else
                        {
                            lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Forcee;
                        }
                    }
                    else
                    {
                        //Saison médiane
                        lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[1] = RT_Type_Gestion_Ouverture_Baie.Auto;

                        //Hiver
                        lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[2] = RT_Type_Gestion_Ouverture_Baie.Auto;

                        //Eté
                        lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Auto;
                        // With automatic control, all three slots are Auto. Slot 0 then drops to
                        // Forcee in heated, clim and Light modes, whatever the air-conditioning.
                        if (
                            (aSimu.Mode_Calcul_RT != E_Mode_de_calcul.RT_Batiment_chauffe)
                            && (aSimu.Mode_Calcul_RT != E_Mode_de_calcul.RT_Batiment_clim)
                            && (aSimu.Mode_Calcul_RT != E_Mode_de_calcul.Light_RT_Batiment)
                            )
                        {
                            lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Auto;
                        }
                        else
                        {
                            lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Forcee;
                        }

                    }
                }
            }
            else
            {
                // A bay that cannot be opened is closed in all three slots. The threshold and
                // probability setup below is skipped, so those fields are not filled here.
                lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[2] = RT_Type_Gestion_Ouverture_Baie.Ferme;
                lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[1] = RT_Type_Gestion_Ouverture_Baie.Ferme;
                lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Ferme;
            }

            if (aData_Baie.Baie_ouvrable == RT_Ouvrable.Ouvrable)
            {
                // Derogation probability of 0.5 for openable bays, used below in P_auto_nonderog.
                lClass_COMETH_Data_Gestion_Ouverture.Pderog_Ouv = 0.5d;

                int i;

                // The three season modes are read after the switch above has set them. They decide
                // which seasons get a row-1 parameter set below.
                RT_Type_Gestion_Ouverture_Baie Hiver = lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT_saison_ouverture_baie.Hiver];
                RT_Type_Gestion_Ouverture_Baie MiSaison = lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT_saison_ouverture_baie.MiSaison];
                RT_Type_Gestion_Ouverture_Baie Ete = lClass_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT_saison_ouverture_baie.Ete];

                // Valeurs par défaut pour l'ouverture des baies.
                COMETH.Prepro.Bat.PrepaCofrac.Prepro_Ouverture_Baie_Manuel_Conventionnelle prepro = new Prepro_Ouverture_Baie_Manuel_Conventionnelle();
                // Row 0 of every threshold array is always filled for the three seasons with the
                // conventional manual-opening defaults. Row 1 is only filled for seasons in Auto
                // mode.
                for (i = 0; i < 3; i++)
                {
                    lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[0, i] = prepro.Delta_Theta_op_1();
                    lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[0, i] = prepro.Delta_Theta_op_2();
                    lClass_COMETH_Data_Gestion_Ouverture.Theta_op_base[0, i] = prepro.Theta_op_base(i);
                    lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta[0, i] = prepro.Delta_Theta(i);
                    lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[0, i] = prepro.Theta_ei_seuil_bas(i);
                    lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[0, i] = prepro.Theta_ei_seuil_haut(i);
                }

                // Si l'ouverture est auto, on remplace is lecture des paramètres saisissable.
                if (Hiver == RT_Type_Gestion_Ouverture_Baie.Auto)
                {
                    if (aData_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.Declaree)
                    {
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT_saison_ouverture_baie.Hiver] = prepro.Delta_Theta_op_1();
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT_saison_ouverture_baie.Hiver] = prepro.Delta_Theta_op_2();
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT_saison_ouverture_baie.Hiver] = prepro.Theta_op_base((int)RT_saison_ouverture_baie.Hiver);
                        // When Valeur_Declaree_Defaut_Ouverture_Baie_Auto is Declaree, row 1 takes
                        // the conventional values except Delta_Theta, which is fixed at 2 instead
                        // of the seasonal default.
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT_saison_ouverture_baie.Hiver] = 2;
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT_saison_ouverture_baie.Hiver] = prepro.Theta_ei_seuil_bas((int)RT_saison_ouverture_baie.Hiver);
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT_saison_ouverture_baie.Hiver] = prepro.Theta_ei_seuil_haut((int)RT_saison_ouverture_baie.Hiver);
                    }
                    else
                    {
                        // Otherwise six input values are required in this order: Delta_Theta_op_1,
                        // Delta_Theta_op_2, Theta_op_base, Delta_Theta, low outside threshold,
                        // high outside threshold. Any other length throws.
                        if (aData_Baie.Param_OuvBaie_Hiver.Length != 6)
                            throw new InputDataException("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en hiver n'est pas dimensionné correctement", aData_Baie, "Param_OuvBaie_Hiver");

                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT_saison_ouverture_baie.Hiver] = aData_Baie.Param_OuvBaie_Hiver[0];
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT_saison_ouverture_baie.Hiver] = aData_Baie.Param_OuvBaie_Hiver[1];
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT_saison_ouverture_baie.Hiver] = aData_Baie.Param_OuvBaie_Hiver[2];
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT_saison_ouverture_baie.Hiver] = aData_Baie.Param_OuvBaie_Hiver[3];
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT_saison_ouverture_baie.Hiver] = aData_Baie.Param_OuvBaie_Hiver[4];
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT_saison_ouverture_baie.Hiver] = aData_Baie.Param_OuvBaie_Hiver[5];
                    }
                }
                if (MiSaison == RT_Type_Gestion_Ouverture_Baie.Auto)
                {
                    // Same rule as winter: conventional values with Delta_Theta fixed at 2, or six
                    // entered mid-season values.
                    if (aData_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.Declaree)
                    {
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT_saison_ouverture_baie.MiSaison] = prepro.Delta_Theta_op_1();
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT_saison_ouverture_baie.MiSaison] = prepro.Delta_Theta_op_2();
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT_saison_ouverture_baie.MiSaison] = prepro.Theta_op_base((int)RT_saison_ouverture_baie.MiSaison);
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT_saison_ouverture_baie.MiSaison] = 2;
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT_saison_ouverture_baie.MiSaison] = prepro.Theta_ei_seuil_bas((int)RT_saison_ouverture_baie.MiSaison);
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT_saison_ouverture_baie.MiSaison] = prepro.Theta_ei_seuil_haut((int)RT_saison_ouverture_baie.MiSaison);

                    }
                    else
                    {
                        if (aData_Baie.Param_OuvBaie_MiSaison.Length != 6)
                            throw new InputDataException("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en mi-saison n'est pas dimensionné correctement", aData_Baie, "Param_OuvBaie_MiSaison");

                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT_saison_ouverture_baie.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[0];
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT_saison_ouverture_baie.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[1];
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT_saison_ouverture_baie.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[2];
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT_saison_ouverture_baie.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[3];
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT_saison_ouverture_baie.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[4];
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT_saison_ouverture_baie.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[5];
                    }
                }
                if (Ete == RT_Type_Gestion_Ouverture_Baie.Auto)
                {
                    // Same rule as winter: conventional values with Delta_Theta fixed at 2, or six
                    // entered summer values.
                    if (aData_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.Declaree)
                    {
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT_saison_ouverture_baie.Ete] = prepro.Delta_Theta_op_1();
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT_saison_ouverture_baie.Ete] = prepro.Delta_Theta_op_2();
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT_saison_ouverture_baie.Ete] = prepro.Theta_op_base((int)RT_saison_ouverture_baie.Ete);
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT_saison_ouverture_baie.Ete] = 2;
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT_saison_ouverture_baie.Ete] = prepro.Theta_ei_seuil_bas((int)RT_saison_ouverture_baie.Ete);
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT_saison_ouverture_baie.Ete] = prepro.Theta_ei_seuil_haut((int)RT_saison_ouverture_baie.Ete);
                    }
                    else
                    {
                        if (aData_Baie.Param_OuvBaie_Ete.Length != 6)
                            throw new InputDataException("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en été n'est pas dimensionné correctement", aData_Baie, "Param_OuvBaie_Ete");

                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT_saison_ouverture_baie.Ete] = aData_Baie.Param_OuvBaie_Ete[0];
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT_saison_ouverture_baie.Ete] = aData_Baie.Param_OuvBaie_Ete[1];
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT_saison_ouverture_baie.Ete] = aData_Baie.Param_OuvBaie_Ete[2];
                        lClass_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT_saison_ouverture_baie.Ete] = aData_Baie.Param_OuvBaie_Ete[3];
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT_saison_ouverture_baie.Ete] = aData_Baie.Param_OuvBaie_Ete[4];
                        lClass_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT_saison_ouverture_baie.Ete] = aData_Baie.Param_OuvBaie_Ete[5];
                    }
                }

                // Calcul de l'effet non dérogatoire de la fenetre provenant de la non-asservisement des systemes de gestion
                lClass_COMETH_Data_Gestion_Ouverture.P_auto_nonderog = new Double[aTypologie_Base.IndOccZone.Length];
                // An occupied entry (IndOccZone equal to 1) gets 1 - Pocc + Pocc * (1 -
                // Pderog_Ouv), which simplifies to 1 - Pocc * Pderog_Ouv. With Pocc 0.6 and Pderog
                // 0.5 this gives 0.7. Unoccupied entries get 1.
                for (int i2 = 0; i2 < aTypologie_Base.IndVentZone.Length; i2++)
                {
                    if (aTypologie_Base.IndOccZone[i2] == 1)
                        lClass_COMETH_Data_Gestion_Ouverture.P_auto_nonderog[i2] = 1 - aPocc + aPocc * (1 - lClass_COMETH_Data_Gestion_Ouverture.Pderog_Ouv);
                    else
                        lClass_COMETH_Data_Gestion_Ouverture.P_auto_nonderog[i2] = 1;
                }
            }
            #endregion

            #region -C-Pr-----
            // The outer array length is Cadenceur.Duree_Simul.Valeur. Only the first
            // IndVentZone.Length entries are filled by the loop below.
            lClass_Convert.Cpr = new double[Cadenceur.Duree_Simul.Valeur][];

            for (int id_zone = 0; id_zone < aTypologie_Base.IndVentZone.Length; id_zone++)
            {
                // Each entry gets its Cpr series from the bay's noise exposure code, that entry's
                // occupancy flag and Pocc.
                lClass_Convert.Cpr[id_zone] = new Prepro_Bruit_Conventionnel().Get_Cpr((int)aData_Baie.Exp_BR, aTypologie_Base.IndOccZone[id_zone], aPocc);
            }
            #endregion

            // The opening management object is attached even for non-openable bays, where only the
            // three Ferme slots were set.
            lClass_Convert.Gestion_Ouverture = lClass_COMETH_Data_Gestion_Ouverture;

            // Permeability classes A to F map to air passage rates of 0, 0.1, 0.25, 0.5, 0.75 and
            // 1.
            switch (aData_Baie.Typo_Permea_PM)
            {
                case E_Typologie_PM.A:
                    lClass_Convert.Taux_Pass_Air_P = 0;
                    break;
                case E_Typologie_PM.B:
                    lClass_Convert.Taux_Pass_Air_P = 0.1;
                    break;
                case E_Typologie_PM.C:
                    lClass_Convert.Taux_Pass_Air_P = 0.25;
                    break;
                case E_Typologie_PM.D:
                    lClass_Convert.Taux_Pass_Air_P = 0.5;
                    break;
                case E_Typologie_PM.E:
                    lClass_Convert.Taux_Pass_Air_P = 0.75;
                    break;
                case E_Typologie_PM.F:
                    lClass_Convert.Taux_Pass_Air_P = 1;
                    break;
                // Any class outside A to F is treated like A, with no air passage, instead of
                // throwing.
                default:
                    lClass_Convert.Taux_Pass_Air_P = 0;
                    break;
            }

            return lClass_Convert;
        }
    }
}
