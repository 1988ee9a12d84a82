/*
 * Converts one bay (baie) of a zone from the RT input model into the COMETH engine's bay record,
 * which is built step by step and then returned. It first rejects near masks on tilted bays, then
 * resolves mask indices and the orientation index against the shared orientation lists. Next it
 * copies geometry and the maximum opening ratio. It then picks the solar factors and light
 * transmission by calculation mode, air conditioning and protection type, and applies any
 * sensitivity-study multiplier. After that it attaches the converted mobile protections and builds
 * the per-season opening management, with its manual and automatic temperature thresholds and
 * per-zone probabilities. It finishes with the noise coefficients and the air passage rate;
 * invalid input raises InputDataException naming the offending field.
 */
using System;
using System.Collections.Generic;
using COMETH.Extensions;

using ENUMS = RT2012.Extensions.Enums;
using RT2012.Extensions;
using RT2012.Typologie;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using COMETH.Moteur;
using COMETH;

namespace RT2012.Prepro_RT
{
    partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// Takes the bay plus its zone and simulation context. The orientation lists are the shared
        /// alpha/beta tables that the mask and orientation lookups index into. aPocc is the
        /// occupancy probability used in the opening and noise calculations, and aIs_Climatise
        /// switches several summer rules.
        /// </summary>
        internal COMETH_Data_Baie Convert_Data_Baie(RT_Data_Zone aDataZone, RT_Data_Baie aData_Baie,
            COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
            List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aPocc,
            Typologie_Base aTypologie_Base, RT_Data_Simu aSimu,
             int aDepartement,
            E_Classe_Altitude aAltitude,
            bool aIs_Climatise, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The result record is filled in place by each step below; later steps overwrite
            // fields set by earlier ones, so the order of the blocks decides the final values.
            COMETH_Data_Baie l_COMETH_Data_Baie = new COMETH_Data_Baie();
            // Stays null when no mask collection is passed, in which case Id_Mas is set to null.
            int[] l_id_mask = null;

            //--- Vérification de la gestion des masques proches
            foreach (RT_Data_Masque a_mask_el in aData_Baie.Masque_Collection)
            {
                // Only the two vertical side masks and the horizontal mask count as near masks.
                // The tilt test is an exact comparison with 90, so a bay at 89.9 with such a mask
                // is rejected, while other mask types are never checked here.
                if (a_mask_el is RT_Data_Masque_Vert_Droite || a_mask_el is RT_Data_Masque_Vert_Gauche || a_mask_el is RT_Data_Masque_Horizontal)
                    if (aData_Baie.Beta != 90)
                        throw new InputDataException("Une baie non verticale (Beta!=90) ne peut pas être cachée par un masque proche.", aData_Baie);
            }


            //Traitement du masque

            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                // Converts the bay's own masks into an index array that refers into the shared
                // COMETH mask collection, using the bay orientation and the orientation tables for
                // matching.
                l_id_mask = new PreproRTServiceMasque().Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, aData_Baie.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aData_Baie.Alpha, aData_Baie.Beta, aSimu.Mode_Calcul_RT);
            }

            // The orientation is stored as an index into the alpha/beta lists rather than as
            // angles.
            l_COMETH_Data_Baie.Id_Ori = new Outils_Data().FindOrientation(aData_Baie.Alpha, aData_Baie.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            l_COMETH_Data_Baie.Index = aData_Baie.Index;
            l_COMETH_Data_Baie.Ab = aData_Baie.Ab;
            // Bb and Flf are fixed constants here, not read from the input bay.
            l_COMETH_Data_Baie.Bb = 1;
            l_COMETH_Data_Baie.Flf = 0;
            l_COMETH_Data_Baie.Id_Mas = l_id_mask;
            l_COMETH_Data_Baie.Id_Et = aData_Baie.Id_Et;
            // PM2 becomes true only for RT_Oui_Non.Oui; any other value maps to false.
            l_COMETH_Data_Baie.PM2 = aData_Baie.PM2 == RT_Oui_Non.Oui;

            //règle Gartara par défaut
            if (aData_Baie.Valeur_Saisie_Defaut_Rouvmax == ENUMS.RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                // A declared opening ratio is copied as entered, with no range check.
                l_COMETH_Data_Baie.Rouv_Max = aData_Baie.Rouv_Max;
            }
            else
            {
                // Default maximum opening ratio by opening type: French/English sash 0.8,
                // Italian/bottom-hung and sliding 0.4, bottom-hung tilt-and-turn 0.2. Any other
                // type throws and names the Type_Ouvrant field.
                switch (aData_Baie.Type_Ouvrant)
                {
                    case (ENUMS.E_Type_Ouvrant.Francaise_Anglaise):
                        l_COMETH_Data_Baie.Rouv_Max = 0.8;
                        break;
                    case (ENUMS.E_Type_Ouvrant.Italienne_Soufflet):
                        l_COMETH_Data_Baie.Rouv_Max = 0.4;
                        break;
                    case (ENUMS.E_Type_Ouvrant.Soufflet_Auto_Oscillant):
                        l_COMETH_Data_Baie.Rouv_Max = 0.2;
                        break;
                    case (ENUMS.E_Type_Ouvrant.Coulissant):
                        l_COMETH_Data_Baie.Rouv_Max = 0.4;
                        break;
                    default:
                        throw new InputDataException("Le type d'ouvrant choisi pour l'ouverture de la baie n'est pas connu", aData_Baie, "Type_Ouvrant");
                }
            }

            //choix du mode de saisie (IPRUPAI0005)       

            //par defaut...
            l_COMETH_Data_Baie.Sw1_sp_annee = aData_Baie.Sw1_sp_c;
            l_COMETH_Data_Baie.Sw2_sp_annee = aData_Baie.Sw2_sp_c;
            l_COMETH_Data_Baie.Sw3_sp_annee = aData_Baie.Sw3_sp_c;
            l_COMETH_Data_Baie.Tli_sp = aData_Baie.Tli_sp;
            l_COMETH_Data_Baie.Tlid_sp = aData_Baie.Tlid_sp;

            // Year-round solar factors: the two CalculE summer/winter modes use the _e input
            // values, every other mode uses the _c values.
            if (aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculE_Ete || aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculE_Hiver)
            {
                l_COMETH_Data_Baie.Sw1_sp_annee = aData_Baie.Sw1_sp_e;
                l_COMETH_Data_Baie.Sw2_sp_annee = aData_Baie.Sw2_sp_e;
                l_COMETH_Data_Baie.Sw3_sp_annee = aData_Baie.Sw3_sp_e;
            }
            else
            {
                l_COMETH_Data_Baie.Sw1_sp_annee = aData_Baie.Sw1_sp_c;
                l_COMETH_Data_Baie.Sw2_sp_annee = aData_Baie.Sw2_sp_c;
                l_COMETH_Data_Baie.Sw3_sp_annee = aData_Baie.Sw3_sp_c;
            }
            // Summer solar factors take the opposite choice. They use _c only in CalculD or
            // CalculD_CE1 for an air-conditioned group, and _e in all other cases, including
            // non-air-conditioned groups in those modes.
            if (((aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculD) || (aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculD_CE1)) & (aIs_Climatise))
            {
                l_COMETH_Data_Baie.Sw1_sp_ete = aData_Baie.Sw1_sp_c;
                l_COMETH_Data_Baie.Sw2_sp_ete = aData_Baie.Sw2_sp_c;
                l_COMETH_Data_Baie.Sw3_sp_ete = aData_Baie.Sw3_sp_c;
            }
            else
            {
                l_COMETH_Data_Baie.Sw1_sp_ete = aData_Baie.Sw1_sp_e;
                l_COMETH_Data_Baie.Sw2_sp_ete = aData_Baie.Sw2_sp_e;
                l_COMETH_Data_Baie.Sw3_sp_ete = aData_Baie.Sw3_sp_e;
            }

            // Light transmission is taken from the input again. The reference-value branch and the
            // sensitivity multipliers below may still replace or scale it.
            l_COMETH_Data_Baie.Tli_sp = aData_Baie.Tli_sp;
            l_COMETH_Data_Baie.Tlid_sp = aData_Baie.Tlid_sp;

            // In CalculE_CE1, a bay without mobile protection has its declared values replaced by
            // reference ones. These are computed from orientation, occupancy-passage location,
            // noise exposure, department and altitude.
            if (aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculE_CE1 && aData_Baie.Type_PM == COMETH.Extensions.Enums.Bat.E_Type_PM.Pas_PM)
            {
                // The five locals start at zero and are filled through the ref parameters by the
                // reference lookup.
                double l_Fs1 = 0;
                double l_Fs2 = 0;
                double l_Fs3 = 0;
                double l_Tlc = 0;
                double l_Tlf = 0;

                Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(
                                    aData_Baie.Alpha, aData_Baie.Beta,
                                     (int)aData_Baie.Loc_Occ_Pass,
                                    (int)aData_Baie.Exp_BR,
                                    aDepartement,
                                    aAltitude,
                                    ref l_Fs1,
                                    ref l_Fs2,
                                    ref l_Fs3,
                                    ref l_Tlc,
                                    ref l_Tlf);
                // The same three reference solar factors go to both the year-round and the summer
                // slots, so the mode-dependent choice above has no effect in this case.
                l_COMETH_Data_Baie.Sw1_sp_annee = l_Fs1;
                l_COMETH_Data_Baie.Sw2_sp_annee = l_Fs2;
                l_COMETH_Data_Baie.Sw3_sp_annee = l_Fs3;
                l_COMETH_Data_Baie.Sw1_sp_ete = l_Fs1;
                l_COMETH_Data_Baie.Sw2_sp_ete = l_Fs2;
                l_COMETH_Data_Baie.Sw3_sp_ete = l_Fs3;
                l_COMETH_Data_Baie.Tli_sp = l_Tlc;
                l_COMETH_Data_Baie.Tlid_sp = l_Tlf;
            }

            // Thermal transmittances are copied before the sensitivity block so that block can
            // scale them.
            l_COMETH_Data_Baie.Uap_Horiz = aData_Baie.Uap_Horiz;
            l_COMETH_Data_Baie.Uap_Vert = aData_Baie.Uap_Vert;
            l_COMETH_Data_Baie.Usp_Horiz = aData_Baie.Usp_Horiz;
            l_COMETH_Data_Baie.Usp_Vert = aData_Baie.Usp_Vert;

            //Sensibilité 35 ou 36
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
            {
                // Both solar-gain studies zero every solar factor. Only the solar-and-light
                // variant also zeroes light transmission in the next test.
                l_COMETH_Data_Baie.Sw1_sp_annee = 0;
                l_COMETH_Data_Baie.Sw2_sp_annee = 0;
                l_COMETH_Data_Baie.Sw3_sp_annee = 0;
                l_COMETH_Data_Baie.Sw1_sp_ete = 0;
                l_COMETH_Data_Baie.Sw2_sp_ete = 0;
                l_COMETH_Data_Baie.Sw3_sp_ete = 0;
            }

            // From here a single if/else-if chain applies at most one further adjustment per call.
            // Impact_Ss_Apports_Sol matches none of its branches, so it only gets the zeroing
            // above.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
            {
                l_COMETH_Data_Baie.Tli_sp = 0;
                l_COMETH_Data_Baie.Tlid_sp = 0;
            }

            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Aug)
            {
                // Solar factors raised by 20 percent; for example 0.5 becomes 0.6.
                l_COMETH_Data_Baie.Sw1_sp_annee *= 1.2;
                l_COMETH_Data_Baie.Sw2_sp_annee *= 1.2;
                l_COMETH_Data_Baie.Sw3_sp_annee *= 1.2;
                l_COMETH_Data_Baie.Sw1_sp_ete *= 1.2;
                l_COMETH_Data_Baie.Sw2_sp_ete *= 1.2;
                l_COMETH_Data_Baie.Sw3_sp_ete *= 1.2;
            }

            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Dim)
            {
                // Solar factors lowered by 20 percent; for example 0.5 becomes 0.4.
                l_COMETH_Data_Baie.Sw1_sp_annee *= 0.8;
                l_COMETH_Data_Baie.Sw2_sp_annee *= 0.8;
                l_COMETH_Data_Baie.Sw3_sp_annee *= 0.8;
                l_COMETH_Data_Baie.Sw1_sp_ete *= 0.8;
                l_COMETH_Data_Baie.Sw2_sp_ete *= 0.8;
                l_COMETH_Data_Baie.Sw3_sp_ete *= 0.8;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global)
            {
                // Two study types share the same 20 percent increase of direct and diffuse light
                // transmission; for example 0.7 becomes 0.84.
                l_COMETH_Data_Baie.Tli_sp *= 1.2;
                l_COMETH_Data_Baie.Tlid_sp *= 1.2;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Valeur_Usp_Uap)
            {
                // Transmittances lowered by 20 percent; for example 1.5 becomes 1.2.
                l_COMETH_Data_Baie.Uap_Horiz *= 0.8;
                l_COMETH_Data_Baie.Uap_Vert *= 0.8;
                l_COMETH_Data_Baie.Usp_Horiz *= 0.8;
                l_COMETH_Data_Baie.Usp_Vert *= 0.8;
            }
             else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Valeurs_Usp_Uap)
            {
                // Transmittances lowered by 30 percent; for example 1.5 becomes 1.05.
                l_COMETH_Data_Baie.Uap_Horiz *= 0.7;
                l_COMETH_Data_Baie.Uap_Vert *= 0.7;
                l_COMETH_Data_Baie.Usp_Horiz *= 0.7;
                l_COMETH_Data_Baie.Usp_Vert *= 0.7;
            }

            //vérification que la trans lum diffuse n'est pas supérieure à la trans lum
            if (aSimu.Option_Sensibilite == ENUMS.E_Option_Sensibilite.Sans_Etude_Sensibilite)
            {
                // Runs only when no sensitivity study is selected and compares the input bay's
                // values, not the possibly replaced ones. Equal values pass; diffuse strictly
                // above direct throws.
                if (aData_Baie.Tli_sp < aData_Baie.Tlid_sp)
                    throw new InputDataException("Dans la baie, Tlid ne peut pas être supérieur a Tli.", aData_Baie, "Tli_sp_interpole");
            }

            // Mobile protections are converted separately, receiving the building usage,
            // department, altitude and study type so they can apply their own rules.
            l_COMETH_Data_Baie.Protection_Mobile_Collection = Convert_Data_Protection_Mobile_Collection(aDataZone, aData_Baie, aSimu,//IPRUPAI0006
                aTypologie_Base.Usage, aDepartement, aAltitude, aType_Etude_Sensibilite);

            //methode décentralisée Ti. mise à jour temp diff
            COMETH_Data_Gestion_Ouverture l_COMETH_Data_Gestion_Ouverture = new COMETH_Data_Gestion_Ouverture();

            // For an openable bay each season slot gets a management mode. Heating and mid-season
            // come straight from the input, while the cooling slot depends on the calculation
            // mode.
            if (aData_Baie.Baie_ouvrable == RT_Ouvrable.Ouvrable)//IFSOAR0002
            {
                //par défaut
                l_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = aData_Baie.Mode_Gestion_Hiver;
                // Slot 1 receives the mid-season mode; the other two slots are addressed through
                // E_Saison.
                l_COMETH_Data_Gestion_Ouverture.Mode_Gestion[1] = aData_Baie.Mode_Gestion_MiSaison;
                // In CalculB or CalculC an air-conditioned group may not declare manual summer
                // opening. Other modes accept it.
                if ((aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculB || aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculC) && (aIs_Climatise && aData_Baie.Mode_Gestion_Ete == RT_Type_Gestion_Ouverture_Baie.Gestion_Manuelle))
                    throw new InputDataException("L'ouverture manuelle des baies en été est interdite lorsque le groupe est climatisé.", aData_Baie, "Mode_Gestion_Ete");
                // Cooling-season mode: CalculE_CE1 forces manual opening whatever was declared.
                // CalculE_Ete and CalculD use Mode_Gestion_E, and all remaining modes use
                // Mode_Gestion_Ete.
                if (aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculE_CE1)
                    l_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT2012.Extensions.E_Saison.Refroidissement] = RT_Type_Gestion_Ouverture_Baie.Gestion_Manuelle;
                else if ((aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculE_Ete) || (aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculD))
                    l_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Mode_Gestion_E;
                else
                    l_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Mode_Gestion_Ete;
            }
            else
            {
                // A non-openable bay gets Pas_Ouverture in all three seasons. The threshold and
                // probability block below is then skipped, so Pderog_Ouv, the thresholds and
                // P_auto_nonderog are not assigned in this method.
                l_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = RT_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
                l_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT2012.Extensions.E_Saison.MiSaison] = RT_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
                l_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT2012.Extensions.E_Saison.Refroidissement] = RT_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
            }

            if (aData_Baie.Baie_ouvrable == RT_Ouvrable.Ouvrable)//IFSOAR0002
            {
                // Fixed derogation probability of 0.5, used in the per-zone non-derogation
                // probability at the end of this block.
                l_COMETH_Data_Gestion_Ouverture.Pderog_Ouv = 0.5;
                //cas ouverture auto
                RT_Type_Gestion_Ouverture_Baie l_Mode_Gestion_Hiver = l_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement];
                RT_Type_Gestion_Ouverture_Baie l_Mode_Gestion_MiSaison = l_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT2012.Extensions.E_Saison.MiSaison];
                RT_Type_Gestion_Ouverture_Baie l_Mode_Gestion_Ete = l_COMETH_Data_Gestion_Ouverture.Mode_Gestion[(int)RT2012.Extensions.E_Saison.Refroidissement];

                // Supplies the conventional thresholds used for manual opening.
                Prepro_Ouverture_Baie_Manuel_Conventionnelle l_Prepro_Baie = new Prepro_Ouverture_Baie_Manuel_Conventionnelle();

                // Row 0 of each two-dimensional threshold array holds the manual-opening values
                // for each of the three seasons, filled for every openable bay. Row 1 holds the
                // automatic-opening values and is filled only for seasons in automatic mode. The
                // two Delta_Theta_op values take no season argument, so they are the same for
                // every season.
                for (int i = 0; i < 3; i++)
                {
                    l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[0, i] = l_Prepro_Baie.Delta_Theta_op_1();
                    l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[0, i] = l_Prepro_Baie.Delta_Theta_op_2();
                    l_COMETH_Data_Gestion_Ouverture.Theta_op_base[0, i] = l_Prepro_Baie.Theta_op_base(i);
                    l_COMETH_Data_Gestion_Ouverture.Delta_Theta[0, i] = l_Prepro_Baie.Delta_Theta(i);
                    l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[0, i] = l_Prepro_Baie.Theta_ei_seuil_bas(i);
                    l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[0, i] = l_Prepro_Baie.Theta_ei_seuil_haut(i);
                }


                // Winter automatic opening uses either the default set or exactly six declared
                // values. These are read in a fixed order: Delta_Theta_op_1, Delta_Theta_op_2,
                // Theta_op_base, Delta_Theta, Theta_ei_Seuil_Bas, Theta_ei_Seuil_Haut.
                if (l_Mode_Gestion_Hiver == RT_Type_Gestion_Ouverture_Baie.Gestion_Auto)
                {
                    // Default set for the heating season: 3, 1, 24, 2, 10 and 18.
                    if (aData_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == ENUMS.RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                    {
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = 3.0;
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = 1.0;
                        l_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = 24.0;
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = 2.0;
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = 10.0;
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = 18.0;
                    }
                    else
                    {                       
                        // The declared array must have exactly six entries; a null array would
                        // throw NullReferenceException on Length instead of InputDataException.
                        if (aData_Baie.Param_OuvBaie_Hiver.Length != 6)
                            throw new InputDataException("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en hiver n'est pas dimensionné correctement", aData_Baie, "Param_OuvBaie_Hiver");
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = aData_Baie.Param_OuvBaie_Hiver[0];
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = aData_Baie.Param_OuvBaie_Hiver[1];
                        l_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = aData_Baie.Param_OuvBaie_Hiver[2];
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = aData_Baie.Param_OuvBaie_Hiver[3];
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] = aData_Baie.Param_OuvBaie_Hiver[4];
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT2012.Extensions.E_Saison.Chauffage_Sans_Refroidissement] =aData_Baie.Param_OuvBaie_Hiver[5];                       
                    }
                }

                // Mid-season automatic opening follows the same rule and the same default values
                // as winter, reading Param_OuvBaie_MiSaison.
                if (l_Mode_Gestion_MiSaison == RT_Type_Gestion_Ouverture_Baie.Gestion_Auto)
                {
                    if (
                        aData_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == ENUMS.RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut
                        )
                    {
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT2012.Extensions.E_Saison.MiSaison] = 3.0;
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT2012.Extensions.E_Saison.MiSaison] = 1.0;
                        l_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT2012.Extensions.E_Saison.MiSaison] = 24.0;
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT2012.Extensions.E_Saison.MiSaison] = 2.0;
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT2012.Extensions.E_Saison.MiSaison] = 10.0;
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT2012.Extensions.E_Saison.MiSaison] = 18.0;
                    }
                    else
                    {

                        if (aData_Baie.Param_OuvBaie_MiSaison.Length != 6)
                            throw new InputDataException("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en mi-saison n'est pas dimensionné correctement", aData_Baie, "Param_OuvBaie_MiSaison");
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT2012.Extensions.E_Saison.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[0];
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT2012.Extensions.E_Saison.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[1];
                        l_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT2012.Extensions.E_Saison.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[2];
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT2012.Extensions.E_Saison.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[3];
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT2012.Extensions.E_Saison.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[4];
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT2012.Extensions.E_Saison.MiSaison] = aData_Baie.Param_OuvBaie_MiSaison[5];
                    }
                }

                // The cooling slot's automatic thresholds are set here only in CalculB, CalculC,
                // CalculE_Hiver and CalculD_CE1, and they use the Param_OuvBaie_Ete parameters.
                if (
                    (aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculB)
                    || (aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculC)
                    || (aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculE_Hiver)
                    || (aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculD_CE1)
                    )
                {
                    if (l_Mode_Gestion_Ete == RT_Type_Gestion_Ouverture_Baie.Gestion_Auto)
                    {
                        if (
                            (aData_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == ENUMS.RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                            )
                        {
                            // Cooling defaults are lower than the heating ones: base 22 instead of
                            // 24, thresholds 8 and 16 instead of 10 and 18, while the three
                            // offsets stay 3, 1 and 2.
                            l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 3.0;
                            l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 1.0;
                            l_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 22.0;
                            l_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 2.0;
                            l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 8.0;
                            l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 16.0;
                        }
                        else
                        {                           
                            if (aData_Baie.Param_OuvBaie_Ete.Length != 6)
                                throw new InputDataException("Baie: le tableau de paramètres pour la gestion automatique de l'ouverture des baies en été n'est pas dimensionné correctement", aData_Baie, "Param_OuvBaie_Ete");
                            l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_Ete[0];
                            l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_Ete[1];
                            l_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_Ete[2];
                            l_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_Ete[3];
                            l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_Ete[4];
                            l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_Ete[5];
                        }
                    }
                }

                // In CalculE_Ete and CalculD the cooling thresholds come from the Mode_Gestion_E
                // settings and Param_OuvBaie_E, and only for an air-conditioned group. A
                // non-air-conditioned group in these modes gets no automatic cooling thresholds
                // here.
                if (((aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculE_Ete) ||
                    (aSimu.Mode_Calcul_RT == ENUMS.E_Mode_de_calcul.CalculD)) && (aData_Baie.Mode_Gestion_E == RT_Type_Gestion_Ouverture_Baie.Gestion_Auto) && aIs_Climatise)
                {
                    if (aData_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == ENUMS.RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                    {
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 3.0;
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 1.0;
                        l_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 22.0;
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 2.0;
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 8.0;
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = 16.0;
                    }
                    else
                    {
                        if (aData_Baie.Param_OuvBaie_E.Length != 6)
                            throw new InputDataException("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en calcul de la TIC n'est pas dimensionné correctement", aData_Baie, "Param_OuvBaie_E");
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_E[0];
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_E[1];
                        l_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_E[2];
                        l_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_E[3];
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_E[4];
                        l_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, (int)RT2012.Extensions.E_Saison.Refroidissement] = aData_Baie.Param_OuvBaie_E[5];
                    }
                }

                // Non-derogation probability per zone. Occupied zones use (1 - Pocc) + Pocc * (1 -
                // Pderog_Ouv); with Pocc 0.6 that gives 0.4 + 0.6 * 0.5 = 0.7. Unoccupied zones
                // get 1. The array length follows IndOccZone while the loop runs over IndVentZone.
                l_COMETH_Data_Gestion_Ouverture.P_auto_nonderog = new double[aTypologie_Base.IndOccZone.Length];
                for (int ind_zone = 0; ind_zone < aTypologie_Base.IndVentZone.Length; ind_zone++)
                {
                    if (aTypologie_Base.IndOccZone[ind_zone] == 1)
                        l_COMETH_Data_Gestion_Ouverture.P_auto_nonderog[ind_zone] = (1 - aPocc) + (aPocc * (1 - l_COMETH_Data_Gestion_Ouverture.Pderog_Ouv));
                    else
                        l_COMETH_Data_Gestion_Ouverture.P_auto_nonderog[ind_zone] = 1;
                }

            }

            //Déterminer Cpr
            l_COMETH_Data_Baie.Cpr = new double[Cadenceur.Duree_Simul.Valeur][];
            // Each zone index receives the conventional noise coefficient series, computed from
            // the bay's noise exposure, that zone's occupancy flag and Pocc. The outer array is
            // allocated with the simulation duration as its length.
            for (int ind_zone = 0; ind_zone < aTypologie_Base.IndVentZone.Length; ind_zone++)
            {
                l_COMETH_Data_Baie.Cpr[ind_zone] = new Prepro_Bruit_Conventionnel().Get_Cpr((int)(aData_Baie.Exp_BR), aTypologie_Base.IndOccZone[ind_zone], aPocc);
            }

            // The management object is attached for every bay. For a non-openable one it carries
            // only the Pas_Ouverture modes set earlier.
            l_COMETH_Data_Baie.Gestion_Ouverture = l_COMETH_Data_Gestion_Ouverture;

            //2010.10.12 nouveau traitement passage d'air
            if (aSimu.Mode_Calcul_RT != ENUMS.E_Mode_de_calcul.CalculD && aSimu.Mode_Calcul_RT != ENUMS.E_Mode_de_calcul.CalculD_CE1)
            {
                // Outside the two CalculD modes the air passage rate is always 1, whatever
                // protection the bay has.
                l_COMETH_Data_Baie.Taux_Pass_Air_P = 1d;
            }
            else
            {
                // In CalculD and CalculD_CE1 the rate follows the protection's permeability
                // typology: openwork shutters 0, vertical slats 0.25, louvred shutters 0.5,
                // horizontal slats 0.75. Permeable protection and any unlisted type get 1.
                switch (aData_Baie.Typo_Permea_PM)
                {
                    case (ENUMS.E_Typologie_PM.Volets_Ajoures):
                        l_COMETH_Data_Baie.Taux_Pass_Air_P = 0d;
                        break;
                    case (ENUMS.E_Typologie_PM.Lames_Verticales):
                        l_COMETH_Data_Baie.Taux_Pass_Air_P = 0.25d;
                        break;
                    case (ENUMS.E_Typologie_PM.Volets_Persiennes):
                        l_COMETH_Data_Baie.Taux_Pass_Air_P = 0.5d;
                        break;
                    case (ENUMS.E_Typologie_PM.Lames_Horizontales):
                        l_COMETH_Data_Baie.Taux_Pass_Air_P = 0.75d;
                        break;
                    case (ENUMS.E_Typologie_PM.PM_Permeable):
                        l_COMETH_Data_Baie.Taux_Pass_Air_P = 1d;
                        break;
                    default:
                        l_COMETH_Data_Baie.Taux_Pass_Air_P = 1d;
                        break;
                }

            }            

            // The returned record is new on each call, but the threshold arrays it holds are
            // filled per bay, so callers convert one bay per call.
            return l_COMETH_Data_Baie;
        }
    }
}
