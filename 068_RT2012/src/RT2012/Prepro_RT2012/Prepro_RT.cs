/*
 * Converts one RT2012 window bay (baie) into the COMETH_HEAT bay object the simulation engine
 * uses. It first rejects near masks on non-vertical bays and converts the bay's masks and
 * orientation. It then copies the glazing and thermal properties, replacing solar and light values
 * in the reference-consumption mode and scaling them for sensitivity studies. It finishes by
 * building the opening-management object per season: manual or automatic mode, thresholds for
 * automatic opening, the probability of automatic non-derogation per occupancy zone, and a
 * switching-noise profile per zone. The cadenceur's simulation duration must be set before the
 * call, because it sizes the Cpr array.
 */
using System;
using System.Collections.Generic;
using COMETH.Data.Sortie;
using COMETH.Moteur.Cadenceur;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;
using COMETH;

namespace RT2012.Prepro_RT2012
{
    /// <summary>
    /// Classe statique de passage des données d'entrée du calcul RT2012 vers COMETH_HEAT
    /// </summary>
    internal static partial class Prepro_RT
    {
        /// <summary>
        /// Passage d'une Baie d'une entrée RT2012 à une entrée COMETH_HEAT
        /// </summary>
        /// <param name="a_RT_Data_Baie">description RT_Data_Baie au format RT2012</param>
        /// <param name="aCollect_COMETH_Data_Masque_Collection">COMETH_Data_Masque_Collection (accessoire) de la description du bâtiment au format COMETH_HEAT</param>
        /// <param name="aCollect_Ori_Alpha">Liste des orientations alpha de la description du bâtiment au format COMETH_HEAT(Passer null si aCollect_COMETH_Data_Masque_Collection est null)</param>
        /// <param name="aCollect_Ori_Beta">Liste des orientations beta de la description du bâtiment au format COMETH_HEAT(Passer null si aCollect_COMETH_Data_Masque_Collection est null)</param>
        /// <param name="aPocc">% d'occupation de la période</param>
        /// <param name="aTypologie_Base">typologie de la description du bâtiment(Niveau base) au format RT2012</param>
        /// <param name="aMode">Mode d'étude</param>
        /// <param name="aDepartement">département de l'étude</param>
        /// <param name="aAltitude">classe d'altitude de l'étude</param>
        /// <param name="aIs_Climatise">Indique si le Batiment est climatisé</param>
        /// <param name="aType_Etude_Sensibilite">Sensibilité à préalyser</param>
        /// <returns>Donnée Baie description du bâtiment au format COMETH_HEAT</returns>
        internal static COMETH_Data_Baie Convert_Data(RT2012.Entree.Bat.RT_Data_Baie a_RT_Data_Baie,
                                                      COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
                                                      List<double> aCollect_Ori_Alpha,
                                                      List<double> aCollect_Ori_Beta,
                                                      Double aPocc,
                                                      RT2012.Typologie.Typologie_Base aTypologie_Base,
                                                      RT2012.Extensions.Enums.E_Mode_de_calcul aMode,
                                                      Int32 aDepartement,
                                                      RT2012.Entree.Eex.E_Classe_Altitude aAltitude,
                                                      Boolean aIs_Climatise,
                                                      RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The output bay is filled field by field and returned at the end. Each validation
            // throws RT_Data_Exception with the input bay attached, so no partial result is ever
            // returned.
            COMETH_Data_Baie l_Donnee_Out = new COMETH_Data_Baie();
            // Stays null when no mask collection is passed, so Id_Mas is then null on the output.
            int[] l_Masques = null;

            // Near masks (vertical right, vertical left and horizontal) are only allowed on
            // vertical bays. Any one of them on a bay whose Beta is not exactly 90 aborts the
            // conversion before anything else is done.
            foreach (RT2012.Entree.Eex.RT_Data_Masque l_Data_Masque in a_RT_Data_Baie.Masque_Collection)
            {
                if (l_Data_Masque is RT2012.Entree.Eex.RT_Data_Masque_Vert_Droite || l_Data_Masque is RT2012.Entree.Eex.RT_Data_Masque_Vert_Gauche || l_Data_Masque is RT2012.Entree.Eex.RT_Data_Masque_Horizontal)
                {
                    if (a_RT_Data_Baie.Beta != 90)
                        throw new RT_Data_Exception("Une baie non verticale (Beta!=90) ne peut pas être cachée par un masque proche.", a_RT_Data_Baie);
                }
            }

            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                // The mask overload returns the indices of the bay's masks in the building
                // collection. The explicit cast means a collection of another runtime type throws
                // InvalidCastException.
                l_Masques = Convert_Data((NORBEMEX_Data_Masque_Collection)aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Baie.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Baie.Alpha, a_RT_Data_Baie.Beta, aMode);
            }

            // Orientation index found from the bay's Alpha and Beta against the building's two
            // orientation lists, which are the same lists passed to the mask conversion.
            l_Donnee_Out.Id_Ori = Find_Orientation(a_RT_Data_Baie.Alpha, a_RT_Data_Baie.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            l_Donnee_Out.Index = a_RT_Data_Baie.Index;
            // Enum cast by numeric value, so both enums must keep the same underlying values.
            l_Donnee_Out.Type_PM = (COMETH.Moteur.Bat.Baie.E_Type_PM)a_RT_Data_Baie.Type_PM;
            l_Donnee_Out.Ab = a_RT_Data_Baie.Ab;
            // Bb is fixed at 1.0 for every RT bay rather than read from the input.
            l_Donnee_Out.Bb = 1.0;
            l_Donnee_Out.Flf = 0.0; //Il n'y a pas de fuites dans la baie RT
            l_Donnee_Out.Id_Mas = l_Masques;
            l_Donnee_Out.Id_Et = a_RT_Data_Baie.Id_Et;
            // The RT yes/no value becomes a boolean: only OUI gives true.
            l_Donnee_Out.PM2 = a_RT_Data_Baie.PM2 == RT_Oui_Non.OUI;

            #region BaieOuvrable

            //Contrôle des ouvrants dans la baie
            if (a_RT_Data_Baie.Valeur_Saisie_Defaut_Rouvmax == RT_Valeur_Saisie_Defaut.OUI)
            {
                // OUI means the user entered an opening ratio, which is used as given. Otherwise a
                // conventional ratio is chosen from the opening type.
                l_Donnee_Out.Rouv_Max = a_RT_Data_Baie.Rouv_Max;
            }
            else
            {
                switch (a_RT_Data_Baie.Type_Ouvrant)
                {
                    // Conventional maximum opening ratios: 0.8 for French or English casements,
                    // 0.4 for Italian bottom-hung sashes and for sliding windows, 0.2 for
                    // tilt-and-turn. Any other opening type throws.
                    case E_Type_Ouvrant.Francaise_Anglaise: l_Donnee_Out.Rouv_Max = 0.8; break;
                    case E_Type_Ouvrant.Italienne_Soufflet: l_Donnee_Out.Rouv_Max = 0.4; break;
                    case E_Type_Ouvrant.Soufflet_Auto_Oscillant: l_Donnee_Out.Rouv_Max = 0.2; break;
                    case E_Type_Ouvrant.Coulissant: l_Donnee_Out.Rouv_Max = 0.4; break;
                    default: throw new RT_Data_Exception("Le type d'ouvrant choisi pour l'ouverture de la baie n'est pas connu", a_RT_Data_Baie, "Type_Ouvrant");
                }
            }

            #endregion

            #region Param Baie pour preprocessing de la consommation de reference

            // preprocessing RT 2012 : pour la consommation de référence (TIC), il faut recalculer les facteurs solaires et les transmissions lumineuses.
            l_Donnee_Out.Sw1_sp = a_RT_Data_Baie.Sw1_sp;
            l_Donnee_Out.Sw2_sp = a_RT_Data_Baie.Sw2_sp;
            l_Donnee_Out.Sw3_sp = a_RT_Data_Baie.Sw3_sp;
            l_Donnee_Out.Tli_sp = a_RT_Data_Baie.Tli_sp;
            l_Donnee_Out.Tlid_sp = a_RT_Data_Baie.Tlid_sp;

            // Only in the Tic_ref mode and only for bays whose converted Type_PM is PM are the
            // values just copied replaced; every other mode keeps the entered Sw*_sp, Tli_sp and
            // Tlid_sp.
            if (aMode == E_Mode_de_calcul.Tic_ref && l_Donnee_Out.Type_PM == COMETH.Moteur.Bat.Baie.E_Type_PM.PM)
            {
                //Préprocessing - Avec des options Baies
                //début du traitement du cas le plus complet

                Double l_Facteur_Solaire_Global_Valeur_Calcul = 0.0;
                Double l_Facteur_Solaire_Diffus_Valeur_Calcul = 0.0;
                Double l_Fs_Diffus_TT = 0.0;
                Double l_Transmission_Lumineuse_Valeur_Calcul = 0.0;
                Double l_Transmission_Lumineuse_Diffuse = 0.0;

                // The reference routine takes orientation, the occupied/passage location, the
                // noise exposure class, the department and the altitude class, and writes its five
                // results through the ref locals, which start at 0.0.
                Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(a_RT_Data_Baie.Alpha, a_RT_Data_Baie.Beta, (Int32)a_RT_Data_Baie.Loc_Occ_Pass, (Int32)a_RT_Data_Baie.Exp_BR, aDepartement, aAltitude, ref l_Facteur_Solaire_Global_Valeur_Calcul, ref l_Facteur_Solaire_Diffus_Valeur_Calcul, ref l_Fs_Diffus_TT, ref l_Transmission_Lumineuse_Valeur_Calcul, ref l_Transmission_Lumineuse_Diffuse);

                // In the reference case the solar factors come from the bay's _e fields, while
                // Tli_sp and Tlid_sp take the light transmissions computed by the reference
                // routine.
                l_Donnee_Out.Sw1_sp = a_RT_Data_Baie.Sw1_sp_e;
                l_Donnee_Out.Sw2_sp = a_RT_Data_Baie.Sw2_sp_e;
                l_Donnee_Out.Sw3_sp = a_RT_Data_Baie.Sw3_sp_e;
                l_Donnee_Out.Tli_sp = l_Transmission_Lumineuse_Valeur_Calcul;
                l_Donnee_Out.Tlid_sp = l_Transmission_Lumineuse_Diffuse;
            }
            //fin du traitement du cas le plus complet

            l_Donnee_Out.Uap_Horiz = a_RT_Data_Baie.Uap_Horiz;
            // U values are copied unchanged here so that the sensitivity cases below can scale
            // them.
            l_Donnee_Out.Uap_Vert = a_RT_Data_Baie.Uap_Vert;
            l_Donnee_Out.Usp_Horiz = a_RT_Data_Baie.Usp_Horiz;
            l_Donnee_Out.Usp_Vert = a_RT_Data_Baie.Usp_Vert;

            //Etude de sensibilité ===
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
            {
                // Sensitivity cases run after the Tic_ref replacement, so they act on whichever
                // values were kept. Both "no solar gains" cases zero the three solar factors, and
                // the _Lum case also zeroes the light transmissions.
                l_Donnee_Out.Sw1_sp = 0;
                l_Donnee_Out.Sw2_sp = 0;
                l_Donnee_Out.Sw3_sp = 0;
            }
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
            {
                l_Donnee_Out.Tli_sp = 0;
                l_Donnee_Out.Tlid_sp = 0;
            }

            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Aug)
            {
                // Plus 20 percent on the solar factors: for example, an Sw1_sp of 0.5 becomes 0.6.
                l_Donnee_Out.Sw1_sp *= 1.2;
                l_Donnee_Out.Sw2_sp *= 1.2;
                l_Donnee_Out.Sw3_sp *= 1.2;
            }
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Dim)
            {
                // Minus 20 percent on the solar factors: 0.5 becomes 0.4.
                l_Donnee_Out.Sw1_sp *= 0.8;
                l_Donnee_Out.Sw2_sp *= 0.8;
                l_Donnee_Out.Sw3_sp *= 0.8;
            }

            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global)
            {
                // Both light-transmission sensitivity cases raise Tli_sp and Tlid_sp by 20
                // percent.
                l_Donnee_Out.Tli_sp *= 1.2;
                l_Donnee_Out.Tlid_sp *= 1.2;
            }

            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Valeur_Usp_Uap)
            {
                // The two U-value cases multiply all four coefficients by 0.8 or 0.7. Only one
                // sensitivity type is passed, so at most one of them applies.
                l_Donnee_Out.Uap_Horiz *= 0.8;
                l_Donnee_Out.Uap_Vert *= 0.8;
                l_Donnee_Out.Usp_Horiz *= 0.8;
                l_Donnee_Out.Usp_Vert *= 0.8;
            }
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Valeurs_Usp_Uap)
            {
                l_Donnee_Out.Uap_Horiz *= 0.7;
                l_Donnee_Out.Uap_Vert *= 0.7;
                l_Donnee_Out.Usp_Horiz *= 0.7;
                l_Donnee_Out.Usp_Vert *= 0.7;
            }

            //==============================
            if (a_RT_Data_Baie.Tli_sp < a_RT_Data_Baie.Tlid_sp)
            {
                // The check reads the input bay's own Tli_sp and Tlid_sp, not the output values,
                // so the Tic_ref substitution and the scaling above do not affect it. Equal values
                // pass.
                throw new RT_Data_Exception("Dans la baie, Tlid ne peut pas être supérieur a Tli.", a_RT_Data_Baie, "Tli_sp");
            }


            #endregion


            //Convert dla Gestion Auto Solaire BSO
            l_Donnee_Out.Protection_Mobile_Collection = Convert_Data_Protection_Mobile_Collection(a_RT_Data_Baie, aMode, aTypologie_Base.Usage, aDepartement, aAltitude, aType_Etude_Sensibilite);

            #region Gestion Ouvertures Baie

            //=============================================
            // GESTION OUVERTURES DES BAIES
            //=============================================
            //Mode de gestion - D'abord on les passes le spécifié (tout a fait possible puisque la Méthode Convert_Data travail pour passer de RT à COMETH)
            COMETH.COMETH_Data_Gestion_Ouverture l_Dla_Gestion_Ouverture = new COMETH.COMETH_Data_Gestion_Ouverture();

            // Supplies the conventional manual-opening parameters per season, which the loop
            // further down writes into row 0 of each parameter table.
            Prepro_Ouverture_Baie_Manuel_Conventionnelle l_Prepro = new Prepro_Ouverture_Baie_Manuel_Conventionnelle();

            //Ete

            RT2012.Entree.Bat.E_Type_Gestion_Ouverture_Baie l_Mode_Gestion_Ete;

            // A climatised building takes its summer mode from the climatised-summer field. This
            // choice feeds the summer mode of Eb_C/Th_C and of non-climatised Th_EB/Th_EC, and the
            // summer automatic block further down.
            if (aIs_Climatise)
                l_Mode_Gestion_Ete = a_RT_Data_Baie.Mode_Gestion_Ete_Climatise;
            else
                l_Mode_Gestion_Ete = a_RT_Data_Baie.Mode_Gestion_Ete;

            // Mode_Gestion holds one entry per season: index 0 is summer, 1 is mid-season, 2 is
            // winter.
            if (a_RT_Data_Baie.Baie_ouvrable == RT2012.Entree.Bat.E_Ouvrable.Ouvrable)
            {
                // Only in the Eb_C and Th_C modes is manual summer opening rejected for a
                // climatised group. The other modes accept it.
                if (aMode == E_Mode_de_calcul.Eb_C || aMode == E_Mode_de_calcul.Th_C)
                {
                    if (aIs_Climatise && l_Mode_Gestion_Ete == E_Type_Gestion_Ouverture_Baie.Gestion_Manuelle)
                        throw new RT_Data_Exception("L'ouverture manuelle des baies en été est interdite lorsque le groupe est climatisé.", a_RT_Data_Baie, "Mode_Gestion_Ete");
                }

                // Winter and mid-season modes are cast by numeric value from the RT enum to the
                // engine enum, in every calculation mode.
                l_Dla_Gestion_Ouverture.Mode_Gestion[2] = (COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie)(a_RT_Data_Baie.Mode_Gestion_Hiver);
                l_Dla_Gestion_Ouverture.Mode_Gestion[1] = (COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie)(a_RT_Data_Baie.Mode_Gestion_MiSaison);

                if (aMode == E_Mode_de_calcul.Tic_ref)
                {
                    // Tic_ref always uses manual summer opening, whatever the input says.
                    l_Dla_Gestion_Ouverture.Mode_Gestion[0] = COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie.Gestion_Manuelle;
                }
                else
                {
                    // In Th_EB and Th_EC with a climatised building, summer uses the separate
                    // Mode_Gestion_E field. The non-short-circuit & gives the same result here
                    // because both sides are plain booleans.
                    if ((aMode == E_Mode_de_calcul.Th_EB || aMode == E_Mode_de_calcul.Th_EC) & aIs_Climatise)
                        l_Dla_Gestion_Ouverture.Mode_Gestion[0] = (COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie)(a_RT_Data_Baie.Mode_Gestion_E);
                    else
                        l_Dla_Gestion_Ouverture.Mode_Gestion[0] = (COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie)(l_Mode_Gestion_Ete);
                }
            }
            else
            {
                // A non-openable bay gets Pas_Ouverture in all three seasons. The
                // automatic-parameter blocks below still run on the input modes and fill their
                // tables.
                l_Dla_Gestion_Ouverture.Mode_Gestion[2] = COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
                l_Dla_Gestion_Ouverture.Mode_Gestion[1] = COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
                l_Dla_Gestion_Ouverture.Mode_Gestion[0] = COMETH.Moteur.Bat.Gestion_Ouverture.E_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
            }



            // A derogation probability of 0.5 is used both for Pderog_Ouv and in the
            // non-derogation formula of the zone loop.
            Double l_Prob_Derog = 0.5;
            l_Dla_Gestion_Ouverture.Pderog_Ouv = l_Prob_Derog;

            //Par défaut (normalisé)
            if (a_RT_Data_Baie.Mode_Gestion_Hiver == E_Type_Gestion_Ouverture_Baie.Gestion_Auto)
            {
                // The parameter tables are indexed [manual 0 / automatic 1, season]. One shared
                // flag decides, for every season, whether the automatic thresholds are the
                // defaults or the declared ones.
                if (a_RT_Data_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.DEFAUT)
                {
                    // Winter automatic defaults: base operative temperature 24, deltas 3, 1 and 2,
                    // outdoor thresholds from 10 to 18.
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_1[1, 2] = 3;
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_2[1, 2] = 1;
                    l_Dla_Gestion_Ouverture.Theta_op_base[1, 2] = 24;
                    l_Dla_Gestion_Ouverture.Delta_Theta[1, 2] = 2;
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 2] = 10;
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 2] = 18;
                }
                else
                {
                    // Declared parameters must be exactly six values, in this order:
                    // Delta_Theta_op_1, Delta_Theta_op_2, Theta_op_base, Delta_Theta, low outdoor
                    // threshold, high outdoor threshold.
                    if (a_RT_Data_Baie.Param_OuvBaie_Hiver.Length != 6)
                        throw new RT_Data_Exception("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en hiver n'est pas dimensionné correctement", a_RT_Data_Baie, "Param_OuvBaie_Hiver");
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_1[1, 2] = a_RT_Data_Baie.Param_OuvBaie_Hiver[0];
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_2[1, 2] = a_RT_Data_Baie.Param_OuvBaie_Hiver[1];
                    l_Dla_Gestion_Ouverture.Theta_op_base[1, 2] = a_RT_Data_Baie.Param_OuvBaie_Hiver[2];
                    l_Dla_Gestion_Ouverture.Delta_Theta[1, 2] = a_RT_Data_Baie.Param_OuvBaie_Hiver[3];
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 2] = a_RT_Data_Baie.Param_OuvBaie_Hiver[4];
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 2] = a_RT_Data_Baie.Param_OuvBaie_Hiver[5];
                }
            }
            //MiSaison
            if (a_RT_Data_Baie.Mode_Gestion_MiSaison == E_Type_Gestion_Ouverture_Baie.Gestion_Auto)
            {
                if (a_RT_Data_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.DEFAUT)
                {
                    // Mid-season automatic defaults are the same as the winter ones and go into
                    // column 1.
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_1[1, 1] = 3;
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_2[1, 1] = 1;
                    l_Dla_Gestion_Ouverture.Theta_op_base[1, 1] = 24;
                    l_Dla_Gestion_Ouverture.Delta_Theta[1, 1] = 2;
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 1] = 10;
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 1] = 18;
                }
                else
                {
                    // Same six-value layout as the winter parameters.
                    if (a_RT_Data_Baie.Param_OuvBaie_MiSaison.Length != 6)
                        throw new RT_Data_Exception("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en mi-saison n'est pas dimensionné correctement", a_RT_Data_Baie, "Param_OuvBaie_MiSaison");
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_1[1, 1] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[0];
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_2[1, 1] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[1];
                    l_Dla_Gestion_Ouverture.Theta_op_base[1, 1] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[2];
                    l_Dla_Gestion_Ouverture.Delta_Theta[1, 1] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[3];
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 1] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[4];
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 1] = a_RT_Data_Baie.Param_OuvBaie_MiSaison[5];
                }
            }
            //Ete
            if (((aMode == E_Mode_de_calcul.Eb_C) || (aMode == E_Mode_de_calcul.Th_C)) && (l_Mode_Gestion_Ete == E_Type_Gestion_Ouverture_Baie.Gestion_Auto) ||
                 ((aMode == E_Mode_de_calcul.Th_EB || aMode == E_Mode_de_calcul.Th_EC) && (a_RT_Data_Baie.Mode_Gestion_E == E_Type_Gestion_Ouverture_Baie.Gestion_Auto) && aIs_Climatise == false))
            {
                // The && groups bind tighter than ||, so this runs for Eb_C/Th_C with automatic
                // summer mode, or for Th_EB/Th_EC with automatic Mode_Gestion_E on a
                // non-climatised building. Summer defaults are lower: base 22, outdoor thresholds
                // from 8 to 16.
                if (a_RT_Data_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.DEFAUT)
                {
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_1[1, 0] = 3;
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_2[1, 0] = 1;
                    l_Dla_Gestion_Ouverture.Theta_op_base[1, 0] = 22;
                    l_Dla_Gestion_Ouverture.Delta_Theta[1, 0] = 2;
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 0] = 8;
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 0] = 16;
                }
                else
                {
                    // Declared summer parameters use the same six-value order.
                    if (a_RT_Data_Baie.Param_OuvBaie_Ete.Length != 6)
                        throw new RT_Data_Exception("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en été n'est pas dimensionné correctement", a_RT_Data_Baie, "Param_OuvBaie_Ete");
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_1[1, 0] = a_RT_Data_Baie.Param_OuvBaie_Ete[0];
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_2[1, 0] = a_RT_Data_Baie.Param_OuvBaie_Ete[1];
                    l_Dla_Gestion_Ouverture.Theta_op_base[1, 0] = a_RT_Data_Baie.Param_OuvBaie_Ete[2];
                    l_Dla_Gestion_Ouverture.Delta_Theta[1, 0] = a_RT_Data_Baie.Param_OuvBaie_Ete[3];
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 0] = a_RT_Data_Baie.Param_OuvBaie_Ete[4];
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 0] = a_RT_Data_Baie.Param_OuvBaie_Ete[5];
                }
            }
            //Ete climatise climatisation de référence
            if ((((aMode == E_Mode_de_calcul.Th_EB || aMode == E_Mode_de_calcul.Th_EC) & a_RT_Data_Baie.Mode_Gestion_E == E_Type_Gestion_Ouverture_Baie.Gestion_Auto)) & aIs_Climatise)
            {
                // The climatised counterpart of the previous block, reading Param_OuvBaie_E
                // instead. Both blocks write column 0, and their conditions cannot both hold for
                // one call.
                if (a_RT_Data_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.DEFAUT)
                {
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_1[1, 0] = 3;
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_2[1, 0] = 1;
                    l_Dla_Gestion_Ouverture.Theta_op_base[1, 0] = 22;
                    l_Dla_Gestion_Ouverture.Delta_Theta[1, 0] = 2;
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 0] = 8;
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 0] = 16;
                }
                else
                {
                    // Same six-value layout, checked on the E array.
                    if (a_RT_Data_Baie.Param_OuvBaie_E.Length != 6)
                        throw new RT_Data_Exception("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en calcul de la TIC n'est pas dimensionné correctement", a_RT_Data_Baie, "Param_OuvBaie_E");
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_1[1, 0] = a_RT_Data_Baie.Param_OuvBaie_E[0];
                    l_Dla_Gestion_Ouverture.Delta_Theta_op_2[1, 0] = a_RT_Data_Baie.Param_OuvBaie_E[1];
                    l_Dla_Gestion_Ouverture.Theta_op_base[1, 0] = a_RT_Data_Baie.Param_OuvBaie_E[2];
                    l_Dla_Gestion_Ouverture.Delta_Theta[1, 0] = a_RT_Data_Baie.Param_OuvBaie_E[3];
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 0] = a_RT_Data_Baie.Param_OuvBaie_E[4];
                    l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 0] = a_RT_Data_Baie.Param_OuvBaie_E[5];
                }
            }

            //On rempli les cases non spécifié en Manu
            for (Int32 l_Ind_Saison = 0; l_Ind_Saison < 3; l_Ind_Saison++)
            {
                // Row 0 (manual) is always filled for all three seasons from the conventional
                // manual preprocessor, whatever modes were chosen above. Delta_Theta_op_1 and
                // Delta_Theta_op_2 take no season.
                l_Dla_Gestion_Ouverture.Delta_Theta_op_1[0, l_Ind_Saison] = l_Prepro.Delta_Theta_op_1();
                l_Dla_Gestion_Ouverture.Delta_Theta_op_2[0, l_Ind_Saison] = l_Prepro.Delta_Theta_op_2();
                l_Dla_Gestion_Ouverture.Theta_op_base[0, l_Ind_Saison] = l_Prepro.Theta_op_base(l_Ind_Saison);
                l_Dla_Gestion_Ouverture.Delta_Theta[0, l_Ind_Saison] = l_Prepro.Delta_Theta(l_Ind_Saison);
                l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Bas[0, l_Ind_Saison] = l_Prepro.Theta_ei_seuil_bas(l_Ind_Saison);
                l_Dla_Gestion_Ouverture.Theta_ei_Seuil_Haut[0, l_Ind_Saison] = l_Prepro.Theta_ei_seuil_haut(l_Ind_Saison);
            }

            // One probability per occupancy-zone entry.
            l_Dla_Gestion_Ouverture.P_auto_nonderog = new double[aTypologie_Base.IndOccZone.Length];

            //On applique un coefficient pour la sur ouverture en absence de l'occupant
            //Et on calcul le Bruit de commutation ( ventilation hygienische )
            l_Donnee_Out.Cpr = new double[COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur][];
            // Cpr's outer length comes from the cadenceur's simulation duration, and the loop
            // fills entries up to the length of IndVentZone. An occupied zone (flag 1) gets the
            // probability of no derogation: with aPocc 0.6, (1 − 0.6) + 0.6 × (1 − 0.5) = 0.7. Any
            // other flag gives 1.
            for (Int32 i = 0; i < aTypologie_Base.IndVentZone.Length; i++)
            {
                if (aTypologie_Base.IndOccZone[i] == 1)
                    l_Dla_Gestion_Ouverture.P_auto_nonderog[i] = (1 - aPocc) + aPocc * (1 - l_Prob_Derog);
                else
                    l_Dla_Gestion_Ouverture.P_auto_nonderog[i] = 1;

                // Each row is a fresh conventional noise profile built from the bay's noise
                // exposure class, the zone's occupancy flag and the occupancy rate.
                l_Donnee_Out.Cpr[i] = new Prepro_Bruit_Conventionnel().Get_Cpr((Int32)a_RT_Data_Baie.Exp_BR, aTypologie_Base.IndOccZone[i], aPocc);
            }

            #endregion

            // The opening-management object is attached only once every season and zone value has
            // been filled.
            l_Donnee_Out.Gestion_Ouverture = l_Dla_Gestion_Ouverture;

            return l_Donnee_Out;
        }
    }
}
