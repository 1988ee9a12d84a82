/*
 * Converts one RT bay input record (RT_Data_Baie) into a COMETH_Data_Baie and throws
 * InputDataException when the bay's geometry, volume type, sash type or declared opening parameter
 * arrays don't fit together. Convert_Data_Baie checks near masks first, then passes mask
 * conversion to PreproRTServiceMasque and orientation lookup to Outils_Data. It then copies or
 * derives solar factors, light transmission and U values from the calculation mode, air
 * conditioning and sensitivity study. Finally it builds seasonal opening management from
 * conventional defaults or declared parameters, per-zone Cpr arrays from
 * Prepro_Bruit_Conventionnel, and an air passage rate from the mobile protection typology.
 * Sensitivity scaling runs after the mode-dependent and reference values are chosen, so it scales
 * whichever values were kept.
 */
using RE2020.Core.Enums;
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.Services.Typologie;
using System;
using System.Collections.Generic;

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// Returns a new COMETH_Data_Baie built from aData_Baie; aSimu.Mode_Calcul_RT,
        /// aIs_Climatise and aType_Etude_Sensibilite pick which input values are kept, and
        /// aTypologie_Base and aPocc drive the per-zone arrays. Nothing is returned on invalid
        /// input, because each consistency check throws InputDataException carrying the bay and,
        /// where given, the offending property name.
        /// </summary>
        internal COMETH_Data_Baie Convert_Data_Baie(RT_Data_Zone aDataZone,
                                                    RT_Data_Baie aData_Baie,
                                                    COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
                                                    List<double> aCollect_Ori_Alpha,
                                                    List<double> aCollect_Ori_Beta,
                                                    double aPocc,
                                                    Typologie_Base aTypologie_Base,
                                                    RT_Data_Simu aSimu,
                                                    int aDepartement,
                                                    E_Classe_Altitude aAltitude,
                                                    bool aIs_Climatise,
                                                    E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Near masks (vertical right, vertical left or horizontal) are accepted only on a bay
            // whose Beta is exactly 90.0. The test is an exact double comparison, so a bay with
            // Beta 89.9 and one near mask is rejected.
            foreach (var lCollect_Masque in aData_Baie.Masque_Collection)
            {
                if (lCollect_Masque is RT_Data_Masque_Vert_Droite
                    || lCollect_Masque is RT_Data_Masque_Vert_Gauche
                    || lCollect_Masque is RT_Data_Masque_Horizontal
                )
                {
                    if (aData_Baie.Beta != 90.0)
                    {
                        throw new InputDataException("Une baie non verticale (Beta!=90) ne peut pas être cachée par un masque proche.", aData_Baie);
                    }
                }
            }

            var lData_COMETH_Data_Baie = new COMETH_Data_Baie();

            // Stays null when no COMETH mask collection is supplied, so Id_Mas is then null rather
            // than an empty array.
            int[] lId_Masque = null;

            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                PreproRTServiceMasque lPrepro_RT_Service_Masque = new PreproRTServiceMasque();
                // Converts the bay's own masks against the shared COMETH mask collection, using
                // the orientation lists, the bay's Alpha/Beta and the calculation mode, and
                // returns the mask ids stored in Id_Mas below.
                lId_Masque = lPrepro_RT_Service_Masque.Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection,
                                                    aData_Baie.Masque_Collection,
                                                    aCollect_Ori_Alpha,
                                                    aCollect_Ori_Beta,
                                                    aData_Baie.Alpha,
                                                    aData_Baie.Beta,
                                                    aSimu.Mode_Calcul_RT);
            }

            // Looks the bay's Alpha/Beta pair up in the parallel orientation lists
            // aCollect_Ori_Alpha/aCollect_Ori_Beta to get the orientation id.
            lData_COMETH_Data_Baie.Id_Ori = new Outils_Data().FindOrientation(aData_Baie.Alpha, aData_Baie.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            lData_COMETH_Data_Baie.Index = aData_Baie.Index;
            lData_COMETH_Data_Baie.Ab = aData_Baie.Ab;
            // Bb and Flf are fixed here for every bay and do not depend on any input.
            lData_COMETH_Data_Baie.Bb = 1.0;
            lData_COMETH_Data_Baie.Flf = 0.0;
            lData_COMETH_Data_Baie.Id_Mas = lId_Masque;
            lData_COMETH_Data_Baie.Id_Et = aData_Baie.Id_Et;

            // A classic-volume bay is always forced to type VN, whatever Type_Baie was entered. A
            // large-volume bay may not be VN, and may not be GVU when Beta is above 30. Beta
            // exactly 30 is still accepted as GVU. Every other combination is copied as entered.
            if (aData_Baie.Type_volume == E_Type_volume.VolumeClassic)
            {
                lData_COMETH_Data_Baie.Type_volume = aData_Baie.Type_volume;
                lData_COMETH_Data_Baie.Type_Baie = E_Type_Baie.VN;
            }
            else if (aData_Baie.Type_volume == E_Type_volume.GrandVolume
                   && aData_Baie.Type_Baie == E_Type_Baie.VN)
            {
                throw new InputDataException("Une baie appartenant à un grand volume ne peut être affectée à un volume classic, elle ne peut être de type VN", aData_Baie, nameof(aData_Baie.Type_Baie));
            }
            else if (aData_Baie.Type_volume == E_Type_volume.GrandVolume
                  && aData_Baie.Beta > 30.0
                  && aData_Baie.Type_Baie == E_Type_Baie.GVU)
            {
                throw new InputDataException("Une baie verticale éclairant un grand volume, ne peut contribuer à un éclairement zénital uniforme, elle ne peut être de type GVU", aData_Baie, nameof(aData_Baie.Type_Baie));
            }
            else
            {
                lData_COMETH_Data_Baie.Type_volume = aData_Baie.Type_volume;
                lData_COMETH_Data_Baie.Type_Baie = aData_Baie.Type_Baie;
            }

            // PM2 is true only when the input says Oui; any other value gives false.
            lData_COMETH_Data_Baie.PM2 = aData_Baie.PM2 == RT_Oui_Non.Oui;

            // A declared Rouv_Max is used as entered; otherwise a default is chosen from the sash
            // type.
            if (aData_Baie.Valeur_Saisie_Defaut_Rouvmax == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                lData_COMETH_Data_Baie.Rouv_Max = aData_Baie.Rouv_Max;
            }
            else
            {
                // Defaults per sash type: Francaise_Anglaise 0.8, Italienne_Soufflet and
                // Coulissant 0.4, Soufflet_Auto_Oscillant 0.2.
                switch (aData_Baie.Type_Ouvrant)
                {
                    case E_Type_Ouvrant.Francaise_Anglaise:
                        lData_COMETH_Data_Baie.Rouv_Max = 0.8;
                        break;
                    case E_Type_Ouvrant.Italienne_Soufflet:
                        lData_COMETH_Data_Baie.Rouv_Max = 0.4;
                        break;
                    case E_Type_Ouvrant.Soufflet_Auto_Oscillant:
                        lData_COMETH_Data_Baie.Rouv_Max = 0.2;
                        break;
                    case E_Type_Ouvrant.Coulissant:
                        lData_COMETH_Data_Baie.Rouv_Max = 0.4;
                        break;
                    // A sash type outside the four handled cases makes the bay invalid instead of
                    // receiving a default.
                    default:
                        throw new InputDataException("Le type d'ouvrant choisi pour l'ouverture de la baie n'est pas connu", aData_Baie, nameof(aData_Baie.Type_Ouvrant));
                }
            }

            lData_COMETH_Data_Baie.Sw1_sp_annee = aData_Baie.Sw1_sp_c;
            lData_COMETH_Data_Baie.Sw2_sp_annee = aData_Baie.Sw2_sp_c;
            lData_COMETH_Data_Baie.Sw3_sp_annee = aData_Baie.Sw3_sp_c;

            lData_COMETH_Data_Baie.Tli_sp = aData_Baie.Tli_sp;
            lData_COMETH_Data_Baie.Tlid_sp = aData_Baie.Tlid_sp;

            // Annual solar factors use the _e inputs in Th_EB and Th_EC and the _c inputs in every
            // other mode.
            if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
            {
                lData_COMETH_Data_Baie.Sw1_sp_annee = aData_Baie.Sw1_sp_e;
                lData_COMETH_Data_Baie.Sw2_sp_annee = aData_Baie.Sw2_sp_e;
                lData_COMETH_Data_Baie.Sw3_sp_annee = aData_Baie.Sw3_sp_e;
            }
            else
            {
                lData_COMETH_Data_Baie.Sw1_sp_annee = aData_Baie.Sw1_sp_c;
                lData_COMETH_Data_Baie.Sw2_sp_annee = aData_Baie.Sw2_sp_c;
                lData_COMETH_Data_Baie.Sw3_sp_annee = aData_Baie.Sw3_sp_c;
            }

            // Summer solar factors use the _c inputs only in Th_DB or Th_DC for an air-conditioned
            // zone; all other cases use the _e inputs. For example, Th_EB with air conditioning
            // takes _e for both the annual and the summer sets.
            if ((aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC) && aIs_Climatise)
            {
                lData_COMETH_Data_Baie.Sw1_sp_ete = aData_Baie.Sw1_sp_c;
                lData_COMETH_Data_Baie.Sw2_sp_ete = aData_Baie.Sw2_sp_c;
                lData_COMETH_Data_Baie.Sw3_sp_ete = aData_Baie.Sw3_sp_c;
            }
            else
            {
                lData_COMETH_Data_Baie.Sw1_sp_ete = aData_Baie.Sw1_sp_e;
                lData_COMETH_Data_Baie.Sw2_sp_ete = aData_Baie.Sw2_sp_e;
                lData_COMETH_Data_Baie.Sw3_sp_ete = aData_Baie.Sw3_sp_e;
            }

            lData_COMETH_Data_Baie.Tli_sp = aData_Baie.Tli_sp;
            lData_COMETH_Data_Baie.Tlid_sp = aData_Baie.Tlid_sp;
            // In Th_ERef, a bay declared with no mobile protection (Pas_PM) has its entered solar
            // factors and light transmissions replaced by reference values, and the same three Sw
            // values fill both the annual and the summer sets.
            if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_ERef && aData_Baie.Type_PM == E_Type_PM.Pas_PM)
            {
                double lSw1 = 0.0;
                double lSw2 = 0.0;
                double lTli = 0.0;
                double lTlid = 0.0;
                double lSw3 = 0.0;

                // Computes the reference Sw1–Sw3, Tli and Tlid through ref parameters from
                // orientation, the integer codes of Loc_Occ_Pass and Exp_BR, the department and
                // the altitude class. The locals start at 0.0, so any value the call leaves unset
                // stays 0.0.
                Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(aData_Baie.Alpha, aData_Baie.Beta, (int)aData_Baie.Loc_Occ_Pass, (int)aData_Baie.Exp_BR, aDepartement, aAltitude,
                                                                         ref lSw1, ref lSw2, ref lSw3, ref lTli, ref lTlid);

                lData_COMETH_Data_Baie.Sw1_sp_annee = lSw1;
                lData_COMETH_Data_Baie.Sw2_sp_annee = lSw2;
                lData_COMETH_Data_Baie.Sw3_sp_annee = lSw3;
                lData_COMETH_Data_Baie.Sw1_sp_ete = lSw1;
                lData_COMETH_Data_Baie.Sw2_sp_ete = lSw2;
                lData_COMETH_Data_Baie.Sw3_sp_ete = lSw3;
                lData_COMETH_Data_Baie.Tli_sp = lTli;
                lData_COMETH_Data_Baie.Tlid_sp = lTlid;
            }
            // U values are copied unchanged here and may only be scaled by the sensitivity cases
            // further down.
            lData_COMETH_Data_Baie.Uap_Horiz = aData_Baie.Uap_Horiz;
            lData_COMETH_Data_Baie.Uap_Vert = aData_Baie.Uap_Vert;
            lData_COMETH_Data_Baie.Usp_Horiz = aData_Baie.Usp_Horiz;
            lData_COMETH_Data_Baie.Usp_Vert = aData_Baie.Usp_Vert;

            // Both "without solar gains" studies zero all six Sw values. Impact_Ss_Apports_Sol_Lum
            // also matches the next test, which zeroes Tli/Tlid as well.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol
               || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
            {
                lData_COMETH_Data_Baie.Sw1_sp_annee = 0.0;
                lData_COMETH_Data_Baie.Sw2_sp_annee = 0.0;
                lData_COMETH_Data_Baie.Sw3_sp_annee = 0.0;
                lData_COMETH_Data_Baie.Sw1_sp_ete = 0.0;
                lData_COMETH_Data_Baie.Sw2_sp_ete = 0.0;
                lData_COMETH_Data_Baie.Sw3_sp_ete = 0.0;
            }
            // Only one of the following adjustments can apply per call, since they form a single
            // else-if chain on the study type.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
            {
                lData_COMETH_Data_Baie.Tli_sp = 0.0;
                lData_COMETH_Data_Baie.Tlid_sp = 0.0;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Aug)
            {
                // Raises all solar factors by 20 %; for example, Sw1 0.50 becomes 0.60 in both the
                // annual and the summer sets.
                lData_COMETH_Data_Baie.Sw1_sp_annee *= 1.2;
                lData_COMETH_Data_Baie.Sw2_sp_annee *= 1.2;
                lData_COMETH_Data_Baie.Sw3_sp_annee *= 1.2;
                lData_COMETH_Data_Baie.Sw1_sp_ete *= 1.2;
                lData_COMETH_Data_Baie.Sw2_sp_ete *= 1.2;
                lData_COMETH_Data_Baie.Sw3_sp_ete *= 1.2;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Sp_Dim)
            {
                // Lowers all solar factors by 20 %; for example, Sw2 0.50 becomes 0.40.
                lData_COMETH_Data_Baie.Sw1_sp_annee *= 0.8;
                lData_COMETH_Data_Baie.Sw2_sp_annee *= 0.8;
                lData_COMETH_Data_Baie.Sw3_sp_annee *= 0.8;
                lData_COMETH_Data_Baie.Sw1_sp_ete *= 0.8;
                lData_COMETH_Data_Baie.Sw2_sp_ete *= 0.8;
                lData_COMETH_Data_Baie.Sw3_sp_ete *= 0.8;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum
                     || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global)
            {
                // Both light-transmission studies raise Tli and Tlid by 20 %; for example, 0.70
                // becomes 0.84.
                lData_COMETH_Data_Baie.Tli_sp *= 1.2;
                lData_COMETH_Data_Baie.Tlid_sp *= 1.2;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Valeur_Usp_Uap)
            {
                // Lowers the four U values by 20 %; for example, 1.5 becomes 1.2.
                lData_COMETH_Data_Baie.Uap_Horiz *= 0.8;
                lData_COMETH_Data_Baie.Uap_Vert *= 0.8;
                lData_COMETH_Data_Baie.Usp_Horiz *= 0.8;
                lData_COMETH_Data_Baie.Usp_Vert *= 0.8;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Valeurs_Usp_Uap)
            {
                // Lowers the four U values by 30 %; for example, 1.5 becomes 1.05.
                lData_COMETH_Data_Baie.Uap_Horiz *= 0.7;
                lData_COMETH_Data_Baie.Uap_Vert *= 0.7;
                lData_COMETH_Data_Baie.Usp_Horiz *= 0.7;
                lData_COMETH_Data_Baie.Usp_Vert *= 0.7;
            }

            // Without a sensitivity study, Tlid must not exceed Tli; equal values pass. The test
            // reads the values entered on aData_Baie, not the reference or scaled values written
            // above.
            if (aSimu.Option_Sensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite
                && aData_Baie.Tli_sp < aData_Baie.Tlid_sp)
            {
                throw new InputDataException("Dans la baie, Tlid ne peut pas être supérieur a Tli.", aData_Baie, nameof(aData_Baie.Tli_sp_interpole));
            }

            // The mobile protection collection is built from the zone, the bay, the simulation,
            // the typology's usage, the climate location and the sensitivity study type.
            lData_COMETH_Data_Baie.Protection_Mobile_Collection = Convert_Data_Protection_Mobile_Collection(aDataZone,
                                                                         aData_Baie,
                                                                         aSimu,
                                                                         aTypologie_Base.Usage,
                                                                         aDepartement,
                                                                         aAltitude,
                                                                         aType_Etude_Sensibilite);

            // Mode_Gestion has three slots. The code below reads slot 0 as summer, slot 1 as
            // mid-season and slot 2 as winter.
            var lData_COMETH_Data_Gestion_Ouverture = new COMETH_Data_Gestion_Ouverture();

            if (aData_Baie.Baie_ouvrable == RT_Ouvrable.Ouvrable)
            {
                // In Th_ERef, an openable bay gets manual management written to the summer slot
                // only; the other two slots are not assigned here.
                if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_ERef)
                {
                    lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Gestion_Manuelle;
                }
                else if (aData_Baie.Has_Gestion_Auto_Ouverture == RT_Oui_Non.Non)
                {
                    // Without automatic opening, mid-season and winter are manual. Summer is "no
                    // opening" for an air-conditioned zone outside Th_EB/Th_DB/Th_DC, and manual
                    // otherwise.
                    lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[1] = RT_Type_Gestion_Ouverture_Baie.Gestion_Manuelle;
                    lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[2] = RT_Type_Gestion_Ouverture_Baie.Gestion_Manuelle;
                    lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
                    if ((aSimu.Mode_Calcul_RT != E_Mode_de_calcul.Th_EB && aSimu.Mode_Calcul_RT != E_Mode_de_calcul.Th_DB && aSimu.Mode_Calcul_RT != E_Mode_de_calcul.Th_DC) && aIs_Climatise)
                    {
                        lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
                    }
                    else
                    {
                        lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Gestion_Manuelle;
                    }
                }
                else
                {
                    // With automatic opening, all three seasons are automatic, except that summer
                    // falls back to manual in Th_EB, Th_DB and Th_DC.
                    lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[1] = RT_Type_Gestion_Ouverture_Baie.Gestion_Auto;
                    lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[2] = RT_Type_Gestion_Ouverture_Baie.Gestion_Auto;
                    lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Gestion_Auto;

                    if (aSimu.Mode_Calcul_RT != E_Mode_de_calcul.Th_EB && aSimu.Mode_Calcul_RT != E_Mode_de_calcul.Th_DB && aSimu.Mode_Calcul_RT != E_Mode_de_calcul.Th_DC)
                    {
                        lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Gestion_Auto;
                    }
                    else
                    {
                        lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Gestion_Manuelle;
                    }
                }
            }
            else
            {
                // A bay that cannot be opened gets "no opening" in all three seasons. The
                // parameter block below is then skipped, so Pderog_Ouv, the threshold arrays and
                // P_auto_nonderog keep the values COMETH_Data_Gestion_Ouverture starts with.
                lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[2] = RT_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
                lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[1] = RT_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
                lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0] = RT_Type_Gestion_Ouverture_Baie.Pas_Ouverture;
            }

            if (aData_Baie.Baie_ouvrable == RT_Ouvrable.Ouvrable)
            {
                // Pderog_Ouv is fixed at 0.5 for every openable bay and feeds P_auto_nonderog
                // below.
                lData_COMETH_Data_Gestion_Ouverture.Pderog_Ouv = 0.5;

                // The seasons are read back from Mode_Gestion after the mode logic above, so each
                // automatic-parameter block below follows the final choice for its season.
                var lGestion_Ouv_Hiver = lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[2];
                var lGestion_Ouv_MiSaison = lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[1];
                var lGestion_Ouv_Ete = lData_COMETH_Data_Gestion_Ouverture.Mode_Gestion[0];

                Prepro_Ouverture_Baie_Manuel_Conventionnelle lPrepro = new Prepro_Ouverture_Baie_Manuel_Conventionnelle();
                // Row 0 of each 2D parameter array holds the conventional manual values for all
                // three seasons, indexed as Mode_Gestion is. Delta_Theta_op_1 and Delta_Theta_op_2
                // take no season argument, so they are the same in every column.
                for (int i = 0; i < 3; i++)
                {
                    lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[0, i] = lPrepro.Delta_Theta_op_1();
                    lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[0, i] = lPrepro.Delta_Theta_op_2();
                    lData_COMETH_Data_Gestion_Ouverture.Theta_op_base[0, i] = lPrepro.Theta_op_base(i);
                    lData_COMETH_Data_Gestion_Ouverture.Delta_Theta[0, i] = lPrepro.Delta_Theta(i);
                    lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[0, i] = lPrepro.Theta_ei_seuil_bas(i);
                    lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[0, i] = lPrepro.Theta_ei_seuil_haut(i);
                }

                // Row 1 holds automatic-opening parameters and is filled only for the seasons
                // under automatic management. Defaults reuse the manual conventional values of
                // that season, except that Delta_Theta is fixed at 2.
                if (lGestion_Ouv_Hiver == RT_Type_Gestion_Ouverture_Baie.Gestion_Auto)
                {
                    if (aData_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                    {
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, 2] = lPrepro.Delta_Theta_op_1();
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, 2] = lPrepro.Delta_Theta_op_2();
                        lData_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, 2] = lPrepro.Theta_op_base(2);
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, 2] = 2;
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 2] = lPrepro.Theta_ei_seuil_bas(2);
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 2] = lPrepro.Theta_ei_seuil_haut(2);
                    }
                    else
                    {
                        // A declared winter array must have exactly six values, in this order:
                        // Delta_Theta_op_1, Delta_Theta_op_2, Theta_op_base, Delta_Theta, low
                        // threshold, high threshold.
                        if (aData_Baie.Param_OuvBaie_Hiver.Length != 6)
                        {
                            throw new InputDataException("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en hiver n'est pas dimensionné correctement", aData_Baie, nameof(aData_Baie.Param_OuvBaie_Hiver));
                        }
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, 2] = aData_Baie.Param_OuvBaie_Hiver[0];
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, 2] = aData_Baie.Param_OuvBaie_Hiver[1];
                        lData_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, 2] = aData_Baie.Param_OuvBaie_Hiver[2];
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, 2] = aData_Baie.Param_OuvBaie_Hiver[3];
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 2] = aData_Baie.Param_OuvBaie_Hiver[4];
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 2] = aData_Baie.Param_OuvBaie_Hiver[5];
                    }
                }

                // Same filling as for winter, written to column 1 and using the declared
                // mid-season array when values are not defaulted.
                if (lGestion_Ouv_MiSaison == RT_Type_Gestion_Ouverture_Baie.Gestion_Auto)
                {
                    if (aData_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                    {
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, 1] = lPrepro.Delta_Theta_op_1();
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, 1] = lPrepro.Delta_Theta_op_2();
                        lData_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, 1] = lPrepro.Theta_op_base(1);
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, 1] = 2;
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 1] = lPrepro.Theta_ei_seuil_bas(1);
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 1] = lPrepro.Theta_ei_seuil_haut(1);
                    }
                    else
                    {
                        if (aData_Baie.Param_OuvBaie_MiSaison.Length != 6)
                        {
                            throw new InputDataException("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en mi-saison n'est pas dimensionné correctement", aData_Baie, nameof(aData_Baie.Param_OuvBaie_MiSaison));
                        }
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, 1] = aData_Baie.Param_OuvBaie_MiSaison[0];
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, 1] = aData_Baie.Param_OuvBaie_MiSaison[1];
                        lData_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, 1] = aData_Baie.Param_OuvBaie_MiSaison[2];
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, 1] = aData_Baie.Param_OuvBaie_MiSaison[3];
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 1] = aData_Baie.Param_OuvBaie_MiSaison[4];
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 1] = aData_Baie.Param_OuvBaie_MiSaison[5];
                    }
                }

                // Same filling as for winter, written to column 0 and using the declared summer
                // array when values are not defaulted.
                if (lGestion_Ouv_Ete == RT_Type_Gestion_Ouverture_Baie.Gestion_Auto)
                {
                    if (aData_Baie.Valeur_Declaree_Defaut_Ouverture_Baie_Auto == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                    {
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, 0] = lPrepro.Delta_Theta_op_1();
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, 0] = lPrepro.Delta_Theta_op_2();
                        lData_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, 0] = lPrepro.Theta_op_base(0);
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, 0] = 2;
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 0] = lPrepro.Theta_ei_seuil_bas(0);
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 0] = lPrepro.Theta_ei_seuil_haut(0);
                    }
                    else
                    {
                        if (aData_Baie.Param_OuvBaie_Ete.Length != 6)
                        {
                            throw new InputDataException("Le tableau de paramètres pour la gestion automatique de l'ouverture des baies en été n'est pas dimensionné correctement", aData_Baie, nameof(aData_Baie.Param_OuvBaie_Ete));
                        }
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_1[1, 0] = aData_Baie.Param_OuvBaie_Ete[0];
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta_op_2[1, 0] = aData_Baie.Param_OuvBaie_Ete[1];
                        lData_COMETH_Data_Gestion_Ouverture.Theta_op_base[1, 0] = aData_Baie.Param_OuvBaie_Ete[2];
                        lData_COMETH_Data_Gestion_Ouverture.Delta_Theta[1, 0] = aData_Baie.Param_OuvBaie_Ete[3];
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Bas[1, 0] = aData_Baie.Param_OuvBaie_Ete[4];
                        lData_COMETH_Data_Gestion_Ouverture.Theta_ei_Seuil_Haut[1, 0] = aData_Baie.Param_OuvBaie_Ete[5];
                    }
                }

                // One probability per zone. It is sized from IndOccZone while the loop runs over
                // IndVentZone, so both typology arrays are expected to have the same length.
                lData_COMETH_Data_Gestion_Ouverture.P_auto_nonderog = new double[aTypologie_Base.IndOccZone.Length];

                for (int lZone = 0; lZone < aTypologie_Base.IndVentZone.Length; lZone++)
                {
                    if (aTypologie_Base.IndOccZone[lZone] == 1)
                    {
                        // For an occupied zone, the probability is 1 − Pocc + Pocc × (1 −
                        // Pderog_Ouv), which is 1 − 0.5 × Pocc here. For example, Pocc 0.6 gives 1
                        // − 0.6 + 0.6 × 0.5 = 0.7. Unoccupied zones get 1.0.
                        lData_COMETH_Data_Gestion_Ouverture.P_auto_nonderog[lZone] = 1.0 - aPocc + aPocc * (1.0 - lData_COMETH_Data_Gestion_Ouverture.Pderog_Ouv);
                    }
                    else
                    {
                        lData_COMETH_Data_Gestion_Ouverture.P_auto_nonderog[lZone] = 1.0;
                    }
                }
            }

            // The outer Cpr array is sized from Cadenceur.Duree_Simul.Valeur. One row per zone
            // index of IndVentZone is then filled; any further rows stay null.
            lData_COMETH_Data_Baie.Cpr = new double[Cadenceur.Duree_Simul.Valeur][];

            for (int lZone = 0; lZone < aTypologie_Base.IndVentZone.Length; lZone++)
            {
                // Each zone's Cpr row is computed from the integer code of Exp_BR, the zone's
                // occupancy indicator from IndOccZone, and Pocc.
                lData_COMETH_Data_Baie.Cpr[lZone] = new Prepro_Bruit_Conventionnel().Get_Cpr((int)aData_Baie.Exp_BR, aTypologie_Base.IndOccZone[lZone], aPocc);
            }

            // Gestion_Ouverture is attached whether or not the bay can be opened.
            lData_COMETH_Data_Baie.Gestion_Ouverture = lData_COMETH_Data_Gestion_Ouverture;

            // The air passage rate rises with the protection typology: Volets_Ajoures 0.0,
            // Volets_Roulants 0.1, Lames_Verticales 0.25, Volets_Persiennes 0.5,
            // Brises_Soleil_Horizontaux 0.75, PM_Permeable 1.0.
            switch (aData_Baie.Typo_Permea_PM)
            {
                case E_Typologie_PM.Volets_Ajoures:
                    lData_COMETH_Data_Baie.Taux_Pass_Air_P = 0.0;
                    break;
                case E_Typologie_PM.Volets_Roulants:
                    lData_COMETH_Data_Baie.Taux_Pass_Air_P = 0.1;
                    break;
                case E_Typologie_PM.Lames_Verticales:
                    lData_COMETH_Data_Baie.Taux_Pass_Air_P = 0.25;
                    break;
                case E_Typologie_PM.Volets_Persiennes:
                    lData_COMETH_Data_Baie.Taux_Pass_Air_P = 0.5;
                    break;
                case E_Typologie_PM.Brises_Soleil_Horizontaux:
                    lData_COMETH_Data_Baie.Taux_Pass_Air_P = 0.75;
                    break;
                case E_Typologie_PM.PM_Permeable:
                    lData_COMETH_Data_Baie.Taux_Pass_Air_P = 1.0;
                    break;
                // Any other typology gets 0.0, the same value as Volets_Ajoures, instead of
                // raising an error as the unknown sash type does.
                default:
                    lData_COMETH_Data_Baie.Taux_Pass_Air_P = 0.0;
                    break;
            }

            return lData_COMETH_Data_Baie;
        }
    }
}
