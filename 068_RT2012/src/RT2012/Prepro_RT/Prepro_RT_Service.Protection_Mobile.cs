/*
 * Turns one window's movable-protection inputs (RT_Data_Baie) into the engine objects that
 * Convert_Data_Protection_Mobile_Collection returns. A switch on Type_PM builds one of two
 * objects. A COMETH_Data_Protection_Mobile_Autre gets scalar Sw/Tl values and usage-dependent
 * manual tables. A COMETH_Data_Protection_Mobile_Venitien gets Sw/Tl arrays copied from the
 * window's BC or E tables, chosen by Mode_Calcul_RT and Type_GPM_SV. Each object is filled and
 * adjusted for the sensitivity study before it is added. A COMETH_Data_Second_Protection_Mobile
 * follows when PM2 is Oui and Type_PM is not Pas_PM, so the collection holds zero, one or two
 * entries, main protection first.
 */
using COMETH.Data;
using COMETH.Extensions;
using System;
using COMETH.Data.Entree.Bat;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Data.Entree;
using COMETH.Moteur;
using COMETH.Extensions.Enums.Bat;
using COMETH.Moteur.Bat.Protection_Solaire;
using COMETH;

namespace RT2012.Prepro_RT
{
    partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// Builds the engine's movable-protection collection for one window. It holds at most two
        /// entries: the main protection picked by Type_PM, and a second protection when PM2 is OUI.
        /// The collection comes back empty when Type_PM is SANS, or is a value the switch below
        /// does not list, and no second protection applies. Several branches throw instead of
        /// returning, so callers must be ready for InputDataException and NotSupportedException.
        /// </summary>
        internal COMETH_Data_Protection_Mobile_Collection Convert_Data_Protection_Mobile_Collection(
            RT_Data_Zone aDataZone, RT_Data_Baie a_RT_Data_Baie, RT_Data_Simu aSimu, RT_Usage aUsage, 
            int aDepartement, E_Classe_Altitude aAltitude,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite
            )
        {
            // A new collection is created on every call, and it is the only value returned. It
            // comes back empty when Type_PM is Pas_PM. It is also empty when Type_PM matches no
            // case of the switch and PM2 is not Oui. An exception thrown further down leaves the
            // method before the return, so callers never receive a partly built collection from a
            // failing call.
            COMETH_Data_Protection_Mobile_Collection aRes = new COMETH_Data_Protection_Mobile_Collection();

            // Fixed manual-operation limits shared by every protection type. They are never read
            // from the window data, so user input cannot change them. Only the shutter/awning
            // object gets the temperature limit. Both objects get the wind limit.
            double aTemp_Op_Lim_Manu = 26.5;
            double aVvent_Lim_Manu = 10;

            // Computed once because modes 5 and 6 override specific cells in every usage table
            // below. Each override must run after the base values of its table are written, or the
            // base values would overwrite it.
            bool aIsMode5Ou6 = aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD
                || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD_CE1;

            #region VOLET, AUVENT,...

            // There is no default branch. A Type_PM value not listed here adds no main protection,
            // but the second-protection block further down can still run for it.
            switch (a_RT_Data_Baie.Type_PM)
            {
                // Pas_PM only leaves the switch. The second-protection test at the end also
                // requires Type_PM to differ from Pas_PM. So a window in this case always produces
                // an empty collection, whatever PM2, the mode, the usage or the sensitivity study
                // hold.
                case E_Type_PM.Pas_PM:
                    break;

                // All three kinds share one object type. Only VOLET and AUVENT get their
                // manual-operation tables filled further down. For MIXTE_VOLET_AUVENT_MOBILE,
                // M_Rprot1_Man_Occ and M_Rprot1_Man_Inocc keep whatever the constructor put in
                // them.
                case E_Type_PM.Volet:
                case E_Type_PM.Resille_Venitienne:
                case E_Type_PM.Resille_Store_Volet:
                    // A single COMETH_Data_Protection_Mobile_Autre serves all three Type_PM values
                    // of this case. The later table regions test a_RT_Data_Baie.Type_PM again, not
                    // aVolet.Type_PM. Volet selects the first region and Resille_Venitienne the
                    // second. Resille_Store_Volet matches neither, so its manual tables are never
                    // written in this method.
                    COMETH_Data_Protection_Mobile_Autre aVolet = new COMETH_Data_Protection_Mobile_Autre();
                    // Type_PM is copied unchanged, and it is the field that tells the three kinds
                    // apart once they share one class.
                    aVolet.Type_PM = a_RT_Data_Baie.Type_PM;

                    // Every mode except 4 copies the window's own Sw and Tl values. Mode 4 swaps
                    // in reference values that depend on orientation, location, department and
                    // altitude. The sensitivity factors below apply to either source in the same
                    // way.
                    if (aSimu.Mode_Calcul_RT != E_Mode_de_calcul.CalculE_CE1)
                    {
                        // Each _ap input goes to the field with the same index, and no value is
                        // derived from another. Worked example: Sw1_ap 0.45, Sw2_ap 0.30 and
                        // Sw3_ap 0.10 give Sw1 0.45, Sw2 0.30 and Sw3 0.10 before any sensitivity
                        // factor is applied.
                        aVolet.Sw1 = a_RT_Data_Baie.Sw1_ap;
                        aVolet.Sw2 = a_RT_Data_Baie.Sw2_ap;
                        aVolet.Sw3 = a_RT_Data_Baie.Sw3_ap;

                        // Tli and Tlid are stored without comparing them. The check that Tlid_ap
                        // does not exceed Tli_ap runs later and reads these same inputs. It
                        // applies only when Option_Sensibilite is Sans_Etude_Sensibilite.
                        aVolet.Tli = a_RT_Data_Baie.Tli_ap;
                        aVolet.Tlid = a_RT_Data_Baie.Tlid_ap;
                    }
                    else
                    {
                        // Only CalculE_CE1 reaches this branch. The window's Sw*_ap and Tl*_ap
                        // inputs are not stored on aVolet here, though the Tlid/Tli check further
                        // down still reads Tli_ap and Tlid_ap.
                        double aSW1_r = 0;
                        double aSW2_r = 0;
                        double aSW3_r = 0;

                        double aTli_r = 0;
                        // The five locals start at 0 because C# requires ref arguments to be
                        // definitely assigned before the call. The lookup receives them by
                        // reference, and whatever it leaves in them is what aVolet gets. The enum
                        // arguments are cast to int, so the lookup sees their underlying integer
                        // values, not the enum types.
                        double aTlid_r = 0;

                        // The reference lookup fills five outputs through ref. They start at 0, so
                        // any output the lookup leaves untouched stays 0.
                        Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(a_RT_Data_Baie.Alpha, a_RT_Data_Baie.Beta, (int)a_RT_Data_Baie.Loc_Occ_Pass, (int)a_RT_Data_Baie.Exp_BR,
                            aDepartement, aAltitude,
                            ref aSW1_r, ref aSW2_r, ref aSW3_r, ref aTli_r, ref aTlid_r);

                        // The values move from the locals to aVolet only after the lookup has
                        // returned. If the lookup throws, the method exits at the call and aVolet
                        // never reaches aRes.
                        aVolet.Sw1 = aSW1_r;
                        aVolet.Sw2 = aSW2_r;
                        aVolet.Sw3 = aSW3_r;

                        aVolet.Tli = aTli_r;
                        aVolet.Tlid = aTlid_r;
                    }

                    // Cases that cancel solar gains set all three Sw to 0. ENVELOPPE5_CAS_3 also
                    // zeroes Tli/Tlid next. Because ENVELOPPE5_CAS_3 is the first test in the
                    // chain below, the 1.2/0.8 factors never apply to it.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol
                        || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        // Worked example: Sw1 0.45, Sw2 0.30 and Sw3 0.10 all become 0. This block
                        // does not touch Tli or Tlid. For Impact_Ss_Apports_Sol they keep their
                        // values, and only Impact_Ss_Apports_Sol_Lum reaches the Tl zeroing of the
                        // next test.
                        aVolet.Sw1 = 0;
                        aVolet.Sw2 = 0;
                        aVolet.Sw3 = 0;
                    }

                    // These branches are exclusive: a study case gets at most one of zeroing Tl,
                    // raising Sw, lowering Sw, or raising Tl. ENVELOPPE4_CAS_1_CAS_2 is not in
                    // this chain, so its only effect is the Sw zeroing above.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        // Only Impact_Ss_Apports_Sol_Lum gets here, and its Sw values were already
                        // zeroed. This study therefore leaves all five of Sw1, Sw2, Sw3, Tli and
                        // Tlid at 0.
                        aVolet.Tli = 0;
                        aVolet.Tlid = 0;
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug
                        || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Aug)
                    {
                        // Worked example: Sw1 of 0.50 becomes 0.60. Nothing clamps the result, so
                        // a value above about 0.83 passes 1 after scaling.
                        aVolet.Sw1 *= 1.2;
                        // Worked example continued: Sw2 0.30 becomes 0.36 and Sw3 0.10 becomes
                        // 0.12. Tli and Tlid are not scaled in this branch.
                        aVolet.Sw2 *= 1.2;
                        aVolet.Sw3 *= 1.2;
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim
                      || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Dim)
                    {
                        // Worked example: Sw1 of 0.50 becomes 0.40.
                        aVolet.Sw1 *= 0.8;
                        // Worked example continued: Sw2 0.30 becomes 0.24 and Sw3 0.10 becomes
                        // 0.08. As with the increase, the light values are left as they were.
                        aVolet.Sw2 *= 0.8;
                        aVolet.Sw3 *= 0.8;
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum
                      || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global)
                    {
                        // Only light transmission is scaled here. Worked example: Tli 0.70 becomes
                        // 0.84, with no clamp to 1.
                        aVolet.Tli *= 1.2;
                        // Tlid is scaled by the same 1.2 as Tli, so their order is kept: Tli 0.60
                        // and Tlid 0.50 become 0.72 and 0.60. The Sw values keep whatever the
                        // earlier steps gave them.
                        aVolet.Tlid *= 1.2;
                    }

                    // This check reads the raw input fields Tli_ap/Tlid_ap, not the values stored
                    // on aVolet. So it runs even in mode 4, where those inputs are replaced by
                    // reference values, and it ignores any sensitivity scaling. It only runs with
                    // option STANDART. Equal values pass; only Tlid_ap greater than Tli_ap throws.
                    if (aSimu.Option_Sensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite)
                    {
                        // Worked example: Tli_ap 0.60 with Tlid_ap 0.65 throws, naming Tli_ap as
                        // the field, while 0.60 with 0.60 passes. The exception leaves before
                        // aRes.Add, so no entry for this window is added and no collection is
                        // returned.
                        if (a_RT_Data_Baie.Tli_ap < a_RT_Data_Baie.Tlid_ap)
                            throw new InputDataException("Dans la protection mobile de la baie, Tlid_ap ne peut pas être supérieur a Tli_ap.", a_RT_Data_Baie, "Tli_ap");
                    }

                    // Mode 4 always uses the exterior horizontal spacer type and ignores the
                    // window's Type_GPM. Other modes map Type_GPM through GetTypeGPM_SE_V.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_CE1)
                        aVolet.Type_GPM_SE_V = E_Type_GPM_SE_V.Manuel_Non_Motorisee;
                    else
                    {
                        // GetTypeGPM_SE_V converts the window's Type_GPM for this object class.
                        // The venetian case reads the same Type_GPM field through GetTypeGPM_SV
                        // instead. So one input is mapped by two different functions into two
                        // different enum types, depending on the object class.
                        aVolet.Type_GPM_SE_V = GetTypeGPM_SE_V(a_RT_Data_Baie.Type_GPM);
                    }

                    // Automatic-control settings are copied from the input as they are. Presence
                    // detection becomes a bool: only OUI gives true, and every other RT_Oui_Non
                    // value gives false.
                    aVolet.M_Rprot1_Auto = a_RT_Data_Baie.M_Rprot1_Auto;
                    // M_Rprot1_Auto, M_Horl_Jour and Type_Horl pass through unchanged. None of
                    // them is checked against Type_GPM_SE_V or the mode, so an automatic setting
                    // is stored even when Type_GPM_SE_V is Manuel_Non_Motorisee.
                    aVolet.M_Horl_Jour = a_RT_Data_Baie.M_Horl_Jour;
                    aVolet.Type_Horl = a_RT_Data_Baie.Type_Horl;
                    aVolet.Detec_Pres = a_RT_Data_Baie.Detec_Pres == RT_Oui_Non.Oui;
                    // Temp_Op_Limb and Temp_Op_Limh come from the window's _Auto fields, and
                    // nothing checks that one is below the other. The venetian case copies the
                    // same pair in the same way.
                    aVolet.Temp_Op_Limb = a_RT_Data_Baie.Temp_Op_Limb_Auto;
                    aVolet.Temp_Op_Limh = a_RT_Data_Baie.Temp_Op_Limh_Auto;
                    // The manual temperature limit is the local 26.5. Only this object class
                    // receives it in this method; the venetian object gets no Temp_Op_Lim_Manu.
                    aVolet.Temp_Op_Lim_Manu = aTemp_Op_Lim_Manu;
                    // Eclim_Auto and Vvent_Lim_Auto come from the window. Vvent_Lim_Manu receives
                    // the local 10, the same value given to the venetian object.
                    aVolet.Eclim_Auto = a_RT_Data_Baie.Eclim_Auto;
                    aVolet.Vvent_Lim_Auto = a_RT_Data_Baie.Vvent_Lim_Auto;
                    aVolet.Vvent_Lim_Manu = aVvent_Lim_Manu;

                    #region Fill aVolet.M_Rprot1_Man_Occ Value VOLET
                    // The occupied-period table is indexed [row 0..15, column 0..3]; the
                    // unoccupied one is [row 0..7, column 0..2]. In M_Rprot1_Man_Occ, column 1
                    // holds values in the tens of thousands, while the other columns hold
                    // fractions between 0 and 1. Keep that scale difference when you edit a row.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Volet)
                    {
                        // The order of the case labels does not matter in C#. The MATERNELLE and
                        // SPORTIF cases after default still match their own usage, and default
                        // only catches usages that are not listed.
                        switch (aUsage)
                        {
                            // Residential, office, education and short-stay health usages share
                            // one table set.
                            case RT_Usage.Bureaux:
                            case RT_Usage.Ecole_Primaire:
                            case RT_Usage.Hopital_partie_jour:
                            case RT_Usage.Hotel_1_2_etoile_partie_jour:
                            case RT_Usage.Residence_Etudiante:
                            case RT_Usage.Occupation_Continue:
                            case RT_Usage.Residence_medicalisee:
                            case RT_Usage.Maison_individuelle:
                            case RT_Usage.Residentiel_collectif:
                                // Column 0 base for this group: rows 0–3 are 0.15, 0.15, 0.20,
                                // 0.25, and each later block of four repeats 0.10, 0.10, 0.20,
                                // 0.30. All sixteen base cells are written before the aIsMode5Ou6
                                // block. That block then replaces only the last row of each block
                                // of four.
                                aVolet.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 0] = 0.25;
                                aVolet.M_Rprot1_Man_Occ[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[6, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[7, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[9, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[10, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[11, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[13, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[14, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[15, 0] = 0.30;
                                // Modes 5/6 override only rows 3, 7, 11 and 15 of column 0. For
                                // this usage, row 15 is set back to 0.30, its base value, while
                                // the other three rows rise.
                                if (aIsMode5Ou6)
                                {
                                    // Worked example with aIsMode5Ou6 true: [3,0] goes from 0.25
                                    // to 0.70, [7,0] from 0.30 to 0.80, [11,0] from 0.30 to 0.70,
                                    // and [15,0] is rewritten with 0.30.
                                    aVolet.M_Rprot1_Man_Occ[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[7, 0] = 0.80;
                                    aVolet.M_Rprot1_Man_Occ[11, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[15, 0] = 0.30;
                                }

                                // Column 1 holds whole numbers in the tens of thousands. Rows 0–3
                                // are 100000, 100000, 80000, 60000. Rows 4–7 and 8–11 are 100000,
                                // 100000, 60000, 40000. Rows 12–15 are 100000, 100000, 50000,
                                // 30000. No usage case, for shutters or awnings, overrides this
                                // column under aIsMode5Ou6.
                                aVolet.M_Rprot1_Man_Occ[0, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[1, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[2, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[3, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[4, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[5, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[6, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[7, 1] = 40000;
                                aVolet.M_Rprot1_Man_Occ[8, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[9, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[10, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[11, 1] = 40000;
                                aVolet.M_Rprot1_Man_Occ[12, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[13, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[14, 1] = 50000;
                                aVolet.M_Rprot1_Man_Occ[15, 1] = 30000;

                                // Column 2 starts like column 0 (0.15, 0.15, 0.20), but its last
                                // row in each block is higher: 0.40 in rows 3 and 7, and 0.50 in
                                // rows 11 and 15. Column 2 of the occupied table has no
                                // aIsMode5Ou6 override in any usage case, for shutters or for
                                // awnings.
                                aVolet.M_Rprot1_Man_Occ[0, 2] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 2] = 0.40;
                                aVolet.M_Rprot1_Man_Occ[4, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[5, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[6, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[7, 2] = 0.40;
                                aVolet.M_Rprot1_Man_Occ[8, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[9, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[10, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[11, 2] = 0.50;
                                aVolet.M_Rprot1_Man_Occ[12, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[13, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[14, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[15, 2] = 0.50;

                                // Column 3 alternates by block of four: 0.8 for rows 0–3 and 8–11,
                                // and 0.9 for rows 4–7 and 12–15.
                                aVolet.M_Rprot1_Man_Occ[0, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[1, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[2, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[3, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[4, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[5, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[6, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[7, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[8, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[9, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[10, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[11, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[15, 3] = 0.9;
                                // In modes 5/6 only cell [3,3] changes, from 0.8 to 0.7. The other
                                // rows of column 3 keep their base values.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 3] = 0.7;
                                }


                                // The unoccupied table has eight rows. Here column 0 reads 0.20,
                                // 0.20, 0.20, 0.40, then 0.10, 0.10, 0.20, 0.50. Rows 3 and 7 hold
                                // the largest value of each half, and they are the two cells the
                                // override replaces.
                                aVolet.M_Rprot1_Man_Inocc[0, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[1, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.40;
                                aVolet.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.50;
                                // In the unoccupied table, modes 5/6 override only rows 3 and 7.
                                // Column 1 has no override at all.
                                if (aIsMode5Ou6)
                                {
                                    // Worked example: [3,0] 0.40 becomes 0.70 and [7,0] 0.50
                                    // becomes 0.80. The other six rows keep their base values.
                                    aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }

                                // Column 1 repeats column 0's base values cell for cell. It is
                                // written after column 0's override, which does not reach it.
                                // Worked example with aIsMode5Ou6 true: [3,0] is 0.70 while [3,1]
                                // stays 0.40. Every usage case in both the shutter and awning
                                // regions follows this same pattern.
                                aVolet.M_Rprot1_Man_Inocc[0, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[1, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 1] = 0.40;
                                aVolet.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[7, 1] = 0.50;

                                // Column 2 is 0.70 for rows 0–3 and 0.80 for rows 4–7. With the
                                // override applied, all eight rows hold 0.70 except rows 4, 5 and
                                // 6, which keep 0.80.
                                aVolet.M_Rprot1_Man_Inocc[0, 2] = 0.70;
                                aVolet.M_Rprot1_Man_Inocc[1, 2] = 0.70;
                                aVolet.M_Rprot1_Man_Inocc[2, 2] = 0.70;
                                aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.70;
                                aVolet.M_Rprot1_Man_Inocc[4, 2] = 0.80;
                                aVolet.M_Rprot1_Man_Inocc[5, 2] = 0.80;
                                aVolet.M_Rprot1_Man_Inocc[6, 2] = 0.80;
                                aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.80;
                                // This override writes 0.70 into cells whose base value is already
                                // 0.70 for row 3; only row 7 actually changes, from 0.80 to 0.70.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.70;
                                }
                                break;
                            // Intensive-use usages. Their shutter table matches the default case
                            // below except for column 2 of the unoccupied table, which is
                            // 0.30/0.70 here and 0.60/0.90 in default.
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Hopital_partie_nuit:
                            case RT_Usage.Industrie_8_18:
                                // Column 0 for this group starts lower than the residential one:
                                // 0.10, 0.10, 0.10, 0.15 in rows 0–3, then 0.05, 0.05, 0.15, 0.20
                                // in each later block. The default, Creche_garderie_pouponniere
                                // and Gymnase_Municipal_Privee cases write the same base values in
                                // their own copies. An edit here does not reach them.
                                aVolet.M_Rprot1_Man_Occ[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[3, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[7, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[11, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[15, 0] = 0.20;
                                // Unlike the residential group, this override sets row 15 of
                                // column 0 to 0.70, not 0.30.
                                if (aIsMode5Ou6)
                                {
                                    // Worked example with aIsMode5Ou6 true: rows 3, 7, 11 and 15
                                    // go from 0.15, 0.20, 0.20 and 0.20 to 0.70, 0.80, 0.70 and
                                    // 0.70.
                                    aVolet.M_Rprot1_Man_Occ[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[7, 0] = 0.80;
                                    aVolet.M_Rprot1_Man_Occ[11, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[15, 0] = 0.70;
                                }

                                // Column 1 repeats 80000, 100000, 80000, 60000 in rows 0–11 and
                                // ends with 80000, 100000, 70000, 50000. So rows 14 and 15 are the
                                // only cells that break the four-row pattern.
                                aVolet.M_Rprot1_Man_Occ[0, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[1, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[2, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[3, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[4, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[5, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[6, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[7, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[8, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[9, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[10, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[11, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[12, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[13, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[14, 1] = 70000;
                                aVolet.M_Rprot1_Man_Occ[15, 1] = 50000;

                                // Column 2 reads 0.10, 0.10, 0.20, 0.20 in rows 0–3, then 0.05,
                                // 0.05, 0.30, 0.30 in each of the three later blocks.
                                aVolet.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[7, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[11, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[15, 2] = 0.30;

                                // Column 3 base: 0.3 for rows 0–3, 0.7 for rows 4–7, and 0.9 for
                                // rows 8–15.
                                aVolet.M_Rprot1_Man_Occ[0, 3] = 0.3;
                                aVolet.M_Rprot1_Man_Occ[1, 3] = 0.3;
                                aVolet.M_Rprot1_Man_Occ[2, 3] = 0.3;
                                aVolet.M_Rprot1_Man_Occ[3, 3] = 0.3;
                                aVolet.M_Rprot1_Man_Occ[4, 3] = 0.7;
                                aVolet.M_Rprot1_Man_Occ[5, 3] = 0.7;
                                aVolet.M_Rprot1_Man_Occ[6, 3] = 0.7;
                                aVolet.M_Rprot1_Man_Occ[7, 3] = 0.7;
                                aVolet.M_Rprot1_Man_Occ[8, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[9, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[10, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[11, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[15, 3] = 0.9;
                                // Column 3 in modes 5/6 lowers rows 3, 7 and 11 to 0.5 and row 15
                                // to 0.7, down from 0.3/0.7/0.9/0.9. Row 3 actually goes up, from
                                // 0.3 to 0.5.
                                if (aIsMode5Ou6)
                                {
                                    // Resulting column 3 with aIsMode5Ou6 true, by block: 0.3,
                                    // 0.3, 0.3, 0.5; then 0.7, 0.7, 0.7, 0.5; then 0.9, 0.9, 0.9,
                                    // 0.5; then 0.9, 0.9, 0.9, 0.7. Among the shutter cases, this
                                    // is the only override that gives all four overridden rows of
                                    // column 3 a new value.
                                    aVolet.M_Rprot1_Man_Occ[3, 3] = 0.5;
                                    aVolet.M_Rprot1_Man_Occ[7, 3] = 0.5;
                                    aVolet.M_Rprot1_Man_Occ[11, 3] = 0.5;
                                    aVolet.M_Rprot1_Man_Occ[15, 3] = 0.7;
                                }


                                // Unoccupied column 0 here: 0.10, 0.10, 0.20, 0.30, 0.10, 0.10,
                                // 0.30, 0.40. The override below sets rows 3 and 7 to 0.70 and
                                // 0.80, the same pair the residential case uses.
                                aVolet.M_Rprot1_Man_Inocc[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.40;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                // Column 2 is 0.30 for rows 0–3 and 0.70 for rows 4–7. These are
                                // lower than the 0.60 and 0.90 that the default and
                                // Gymnase_Municipal_Privee shutter cases write into the same
                                // cells.
                                aVolet.M_Rprot1_Man_Inocc[0, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[1, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[2, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 2] = 0.70;
                                aVolet.M_Rprot1_Man_Inocc[5, 2] = 0.70;
                                aVolet.M_Rprot1_Man_Inocc[6, 2] = 0.70;
                                aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.70;
                                // Row 3 stays at 0.30, the same as its base value. Only row 7
                                // changes, from 0.70 to 0.50.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.30;
                                    aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.50;
                                }
                                break;
                            // Default covers every usage not listed above or after it, including
                            // values the enum may gain later. Those usages silently get this
                            // table, with no error.
                            default:
                                // The default case matches the intensive-use case above in
                                // occupied columns 0, 1 and 2, in their overrides, and in column
                                // 3's base values. The two cases differ in column 3's override and
                                // in the unoccupied column 2.
                                aVolet.M_Rprot1_Man_Occ[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[3, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[7, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[11, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[15, 0] = 0.20;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[7, 0] = 0.80;
                                    aVolet.M_Rprot1_Man_Occ[11, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[15, 0] = 0.70;
                                }

                                aVolet.M_Rprot1_Man_Occ[0, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[1, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[2, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[3, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[4, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[5, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[6, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[7, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[8, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[9, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[10, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[11, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[12, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[13, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[14, 1] = 70000;
                                aVolet.M_Rprot1_Man_Occ[15, 1] = 50000;

                                aVolet.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[7, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[11, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[15, 2] = 0.30;

                                aVolet.M_Rprot1_Man_Occ[0, 3] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[1, 3] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[2, 3] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[3, 3] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[4, 3] = 0.70;
                                aVolet.M_Rprot1_Man_Occ[5, 3] = 0.70;
                                aVolet.M_Rprot1_Man_Occ[6, 3] = 0.70;
                                aVolet.M_Rprot1_Man_Occ[7, 3] = 0.70;
                                aVolet.M_Rprot1_Man_Occ[8, 3] = 0.90;
                                aVolet.M_Rprot1_Man_Occ[9, 3] = 0.90;
                                aVolet.M_Rprot1_Man_Occ[10, 3] = 0.90;
                                aVolet.M_Rprot1_Man_Occ[11, 3] = 0.90;
                                aVolet.M_Rprot1_Man_Occ[12, 3] = 0.90;
                                aVolet.M_Rprot1_Man_Occ[13, 3] = 0.90;
                                aVolet.M_Rprot1_Man_Occ[14, 3] = 0.90;
                                aVolet.M_Rprot1_Man_Occ[15, 3] = 0.90;
                                // Only [3,3] changes in modes 5/6, from 0.30 to 0.70. That is the
                                // reverse direction of the intensive-use group, where it rises
                                // only to 0.5.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 3] = 0.70;
                                }


                                // Unoccupied columns 0 and 1 match the intensive-use case,
                                // including the 0.70 and 0.80 override on column 0.
                                aVolet.M_Rprot1_Man_Inocc[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.40;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                // Column 2 reads 0.60 for rows 0–3 and 0.90 for rows 4–7. After
                                // the override the column is 0.60, 0.60, 0.60, 0.50, 0.90, 0.90,
                                // 0.90, 0.50.
                                aVolet.M_Rprot1_Man_Inocc[0, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[1, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[2, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[4, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[5, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[6, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.90;
                                // Rows 3 and 7 drop from 0.60 and 0.90 to 0.50 in modes 5/6.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.50;
                                    aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.50;
                                }
                                break;
                            // Nursery schools use a flat 150000 in column 1 and 0.10 in column 3.
                            // The mode 5/6 override of column 3 rewrites the same 0.10, so it
                            // changes nothing there.
                            case RT_Usage.Creche_garderie_pouponniere:
                                // Column 0 base values equal the intensive-use case. The override
                                // below writes 0.60, 0.70, 0.60, 0.60 into rows 3, 7, 11 and 15.
                                // The intensive-use, default and Gymnase_Municipal_Privee cases
                                // write 0.70, 0.80, 0.70, 0.70 there instead.
                                aVolet.M_Rprot1_Man_Occ[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[3, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[7, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[11, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[15, 0] = 0.20;
                                if (aIsMode5Ou6)
                                {
                                    // Worked example: [3,0] 0.15 becomes 0.60, [7,0] 0.20 becomes
                                    // 0.70, and [11,0] and [15,0] go from 0.20 to 0.60.
                                    aVolet.M_Rprot1_Man_Occ[3, 0] = 0.60;
                                    aVolet.M_Rprot1_Man_Occ[7, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[11, 0] = 0.60;
                                    aVolet.M_Rprot1_Man_Occ[15, 0] = 0.60;
                                }

                                // This 150000 exceeds the largest column 1 value of any other
                                // shutter case, which is 100000.
                                aVolet.M_Rprot1_Man_Occ[0, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[1, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[2, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[3, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[4, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[5, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[6, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[7, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[8, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[9, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[10, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[11, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[12, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[13, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[14, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[15, 1] = 150000;

                                // Column 2 is cell for cell the same as in the intensive-use,
                                // default and sports shutter cases.
                                aVolet.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[7, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[11, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[15, 2] = 0.30;

                                aVolet.M_Rprot1_Man_Occ[0, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[3, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[4, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[5, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[6, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[7, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[8, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[9, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[10, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[11, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[12, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[13, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[14, 3] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[15, 3] = 0.10;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 3] = 0.10;
                                    aVolet.M_Rprot1_Man_Occ[7, 3] = 0.10;
                                    aVolet.M_Rprot1_Man_Occ[11, 3] = 0.10;
                                    aVolet.M_Rprot1_Man_Occ[15, 3] = 0.10;
                                }

                                // Nursery unoccupied column 0 starts at 0.05 and rises within each
                                // half: 0.05, 0.10, 0.20, 0.40, then 0.05, 0.10, 0.20, 0.50.
                                // Column 1 below repeats these values and has no override.
                                aVolet.M_Rprot1_Man_Inocc[0, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Inocc[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.40;
                                aVolet.M_Rprot1_Man_Inocc[4, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.50;
                                // Nursery overrides are lower than other usages: 0.60/0.70 instead
                                // of 0.70/0.80.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.60;
                                    aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.70;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 1] = 0.05;
                                aVolet.M_Rprot1_Man_Inocc[1, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 1] = 0.40;
                                aVolet.M_Rprot1_Man_Inocc[4, 1] = 0.05;
                                aVolet.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[7, 1] = 0.50;

                                // Column 2 is 0.90 in all eight rows. With aIsMode5Ou6 true, rows
                                // 3 and 7 drop to 0.70 and the rest stay 0.90.
                                aVolet.M_Rprot1_Man_Inocc[0, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[1, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[2, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[4, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[5, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[6, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.90;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.70;
                                }
                                break;
                            // Sports facilities split column 3 by row block: 0.2 for rows 0–7 and
                            // 0.9 for rows 8–15. The mode 5/6 override keeps rows 3 and 7 at 0.2
                            // and lowers rows 11 and 15 to 0.5.
                            case RT_Usage.Gymnase_Municipal_Privee:
                                // Sports facilities repeat the default case in every cell and
                                // every override except occupied column 3. Its base values and its
                                // mode override are specific to this case.
                                aVolet.M_Rprot1_Man_Occ[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[3, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[7, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[11, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[15, 0] = 0.20;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[7, 0] = 0.80;
                                    aVolet.M_Rprot1_Man_Occ[11, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[15, 0] = 0.70;
                                }

                                aVolet.M_Rprot1_Man_Occ[0, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[1, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[2, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[3, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[4, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[5, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[6, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[7, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[8, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[9, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[10, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[11, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[12, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[13, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[14, 1] = 70000;
                                aVolet.M_Rprot1_Man_Occ[15, 1] = 50000;

                                aVolet.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[7, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[11, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[15, 2] = 0.30;

                                aVolet.M_Rprot1_Man_Occ[0, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[1, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[2, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[4, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[5, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[6, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[7, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[8, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[9, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[10, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[11, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[15, 3] = 0.9;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                    aVolet.M_Rprot1_Man_Occ[7, 3] = 0.2;
                                    aVolet.M_Rprot1_Man_Occ[11, 3] = 0.5;
                                    aVolet.M_Rprot1_Man_Occ[15, 3] = 0.5;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.40;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                aVolet.M_Rprot1_Man_Inocc[0, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[1, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[2, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[4, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[5, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[6, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.90;
                                // Same override as the default case: rows 3 and 7 become 0.50.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.50;
                                    aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.50;
                                }


                                break;
                        }
                    }
                    #endregion
                    #region Fill aVolet.M_Rprot1_Man_Occ Value AUVENT
                    // Awnings have their own tables. The residential group matches the shutter
                    // tables, but the other usages differ, especially column 1 of the occupied
                    // table, which is 20000–80000 here against 50000–100000 for shutters.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Resille_Venitienne)
                    {
                        // Runs only for Resille_Venitienne. The shutter region above needs Volet,
                        // so at most one of the two regions writes the tables of a given aVolet.
                        switch (aUsage)
                        {
                            case RT_Usage.Bureaux:
                            case RT_Usage.Ecole_Primaire:
                            case RT_Usage.Hopital_partie_jour:
                            case RT_Usage.Hotel_1_2_etoile_partie_jour:
                            case RT_Usage.Residence_Etudiante:
                            case RT_Usage.Occupation_Continue:
                            case RT_Usage.Residence_medicalisee:
                            case RT_Usage.Maison_individuelle:
                            case RT_Usage.Residentiel_collectif:
                                aVolet.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 0] = 0.25;
                                aVolet.M_Rprot1_Man_Occ[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[6, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[7, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[9, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[10, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[11, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[13, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[14, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[15, 0] = 0.30;
                                // As with shutters, this usage group keeps row 15 of column 0 at
                                // 0.30 in modes 5/6.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[7, 0] = 0.80;
                                    aVolet.M_Rprot1_Man_Occ[11, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[15, 0] = 0.30;
                                }

                                aVolet.M_Rprot1_Man_Occ[0, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[1, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[2, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[3, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[4, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[5, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[6, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[7, 1] = 40000;
                                aVolet.M_Rprot1_Man_Occ[8, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[9, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[10, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[11, 1] = 40000;
                                aVolet.M_Rprot1_Man_Occ[12, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[13, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[14, 1] = 50000;
                                aVolet.M_Rprot1_Man_Occ[15, 1] = 30000;

                                aVolet.M_Rprot1_Man_Occ[0, 2] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 2] = 0.40;
                                aVolet.M_Rprot1_Man_Occ[4, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[5, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[6, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[7, 2] = 0.40;
                                aVolet.M_Rprot1_Man_Occ[8, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[9, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[10, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[11, 2] = 0.50;
                                aVolet.M_Rprot1_Man_Occ[12, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[13, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[14, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[15, 2] = 0.50;

                                aVolet.M_Rprot1_Man_Occ[0, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[1, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[2, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[3, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[4, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[5, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[6, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[7, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[8, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[9, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[10, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[11, 3] = 0.8;
                                aVolet.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[15, 3] = 0.9;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 3] = 0.7;
                                }


                                aVolet.M_Rprot1_Man_Inocc[0, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[1, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.40;
                                aVolet.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.50;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[1, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 1] = 0.40;
                                aVolet.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[7, 1] = 0.50;

                                // After the override, column 2 ends at 0.70 in rows 0–3 and row 7,
                                // and at 0.80 in rows 4–6, as in the residential shutter case.
                                aVolet.M_Rprot1_Man_Inocc[0, 2] = 0.70;
                                aVolet.M_Rprot1_Man_Inocc[1, 2] = 0.70;
                                aVolet.M_Rprot1_Man_Inocc[2, 2] = 0.70;
                                aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.70;
                                aVolet.M_Rprot1_Man_Inocc[4, 2] = 0.80;
                                aVolet.M_Rprot1_Man_Inocc[5, 2] = 0.80;
                                aVolet.M_Rprot1_Man_Inocc[6, 2] = 0.80;
                                aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.80;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.70;
                                }
                                break;
                            // Column 0 in modes 5/6 is set to 0.70 on all four override rows,
                            // including row 7, where the shutter table uses 0.80.
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Hopital_partie_nuit:
                            case RT_Usage.Industrie_8_18:
                                // Awning column 0 for this group differs from the shutter one:
                                // 0.15, 0.15, 0.20, 0.25 in rows 0–3, then 0.10, 0.10, 0.25, 0.30
                                // in each later block. The default awning case writes the same
                                // base values.
                                aVolet.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 0] = 0.25;
                                aVolet.M_Rprot1_Man_Occ[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[6, 0] = 0.25;
                                aVolet.M_Rprot1_Man_Occ[7, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[9, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[10, 0] = 0.25;
                                aVolet.M_Rprot1_Man_Occ[11, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[13, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[14, 0] = 0.25;
                                aVolet.M_Rprot1_Man_Occ[15, 0] = 0.30;
                                if (aIsMode5Ou6)
                                {
                                    // Worked example: [3,0] 0.25 becomes 0.70, and [7,0], [11,0]
                                    // and [15,0] go from 0.30 to 0.70.
                                    aVolet.M_Rprot1_Man_Occ[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[7, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[11, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[15, 0] = 0.70;
                                }

                                // Column 1 per block: 60000, 80000, 40000, 40000 in rows 0–3;
                                // 60000, 80000, 30000, 30000 in rows 4–11; 60000, 80000, 20000,
                                // 20000 in rows 12–15. The default awning case writes the same
                                // numbers.
                                aVolet.M_Rprot1_Man_Occ[0, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[1, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[2, 1] = 40000;
                                aVolet.M_Rprot1_Man_Occ[3, 1] = 40000;
                                aVolet.M_Rprot1_Man_Occ[4, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[5, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[6, 1] = 30000;
                                aVolet.M_Rprot1_Man_Occ[7, 1] = 30000;
                                aVolet.M_Rprot1_Man_Occ[8, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[9, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[10, 1] = 30000;
                                aVolet.M_Rprot1_Man_Occ[11, 1] = 30000;
                                aVolet.M_Rprot1_Man_Occ[12, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[13, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[14, 1] = 20000;
                                aVolet.M_Rprot1_Man_Occ[15, 1] = 20000;

                                // Column 2 is identical to column 2 of the intensive-use shutter
                                // case.
                                aVolet.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[7, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[11, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[15, 2] = 0.30;

                                // Column 3 uses the sports-shutter layout: 0.2 in rows 0–7 and 0.9
                                // in rows 8–15. It does not use the 0.3/0.7/0.9 layout of the
                                // intensive-use shutter case.
                                aVolet.M_Rprot1_Man_Occ[0, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[1, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[2, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[4, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[5, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[6, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[7, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[8, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[9, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[10, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[11, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[15, 3] = 0.9;
                                // Same pattern as shutters for sports facilities: rows 3 and 7
                                // stay at 0.2, and rows 11 and 15 become 0.5.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                    aVolet.M_Rprot1_Man_Occ[7, 3] = 0.2;
                                    aVolet.M_Rprot1_Man_Occ[11, 3] = 0.5;
                                    aVolet.M_Rprot1_Man_Occ[15, 3] = 0.5;
                                }

                                // Unoccupied columns 0 and 1, and column 0's 0.70/0.80 override,
                                // equal those of the intensive-use shutter case.
                                aVolet.M_Rprot1_Man_Inocc[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.40;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                // Column 2 starts at 0.60 and then 0.90, like the default shutter
                                // case. The override here sets rows 3 and 7 to 0.70, so row 3
                                // rises from 0.60 and row 7 falls from 0.90.
                                aVolet.M_Rprot1_Man_Inocc[0, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[1, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[2, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[4, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[5, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[6, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.90;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.70;
                                }
                                break;
                            // For awnings, the default unoccupied column 2 holds small fractions
                            // (0.05–0.30), unlike the intensive-use group just above (0.60/0.90).
                            // Do not merge the two cases on the strength of their matching
                            // occupied tables.
                            default:
                                // The default awning occupied table equals the intensive-use
                                // awning case in its base values and in its column 3 override. The
                                // one occupied difference is [7,0] under aIsMode5Ou6: 0.80 here,
                                // against 0.70 there.
                                aVolet.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 0] = 0.25;
                                aVolet.M_Rprot1_Man_Occ[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[6, 0] = 0.25;
                                aVolet.M_Rprot1_Man_Occ[7, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[9, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[10, 0] = 0.25;
                                aVolet.M_Rprot1_Man_Occ[11, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[13, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[14, 0] = 0.25;
                                aVolet.M_Rprot1_Man_Occ[15, 0] = 0.30;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[7, 0] = 0.80;
                                    aVolet.M_Rprot1_Man_Occ[11, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[15, 0] = 0.70;
                                }

                                aVolet.M_Rprot1_Man_Occ[0, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[1, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[2, 1] = 40000;
                                aVolet.M_Rprot1_Man_Occ[3, 1] = 40000;
                                aVolet.M_Rprot1_Man_Occ[4, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[5, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[6, 1] = 30000;
                                aVolet.M_Rprot1_Man_Occ[7, 1] = 30000;
                                aVolet.M_Rprot1_Man_Occ[8, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[9, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[10, 1] = 30000;
                                aVolet.M_Rprot1_Man_Occ[11, 1] = 30000;
                                aVolet.M_Rprot1_Man_Occ[12, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[13, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[14, 1] = 20000;
                                aVolet.M_Rprot1_Man_Occ[15, 1] = 20000;

                                aVolet.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[7, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[11, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[15, 2] = 0.30;

                                aVolet.M_Rprot1_Man_Occ[0, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[1, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[2, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[4, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[5, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[6, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[7, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[8, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[9, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[10, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[11, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[15, 3] = 0.9;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                    aVolet.M_Rprot1_Man_Occ[7, 3] = 0.2;
                                    aVolet.M_Rprot1_Man_Occ[11, 3] = 0.5;
                                    aVolet.M_Rprot1_Man_Occ[15, 3] = 0.5;
                                }

                                // Unoccupied columns 0 and 1 are 0.10, 0.10, 0.20, 0.30, 0.10,
                                // 0.10, 0.30, 0.40. Only column 0 gets the 0.70 and 0.80 override.
                                aVolet.M_Rprot1_Man_Inocc[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.40;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                // These eight values repeat rows 0–7 of the occupied column 2:
                                // 0.10, 0.10, 0.20, 0.20, 0.05, 0.05, 0.30, 0.30.
                                aVolet.M_Rprot1_Man_Inocc[0, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[4, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Inocc[5, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Inocc[6, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.30;
                                // Row 3 keeps its base value of 0.20; only row 7 rises, from 0.30
                                // to 0.50.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.20;
                                    aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.50;
                                }
                                break;
                            // Nursery awnings repeat the nursery shutter tables except in three
                            // override cells. [3,3] becomes 0.2, and unoccupied [3,2] and [7,2]
                            // become 0.60. In those cells the shutter case keeps 0.10 and writes
                            // 0.70.
                            case RT_Usage.Creche_garderie_pouponniere:
                                aVolet.M_Rprot1_Man_Occ[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[3, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[7, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[11, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[15, 0] = 0.20;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 0] = 0.60;
                                    aVolet.M_Rprot1_Man_Occ[7, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[11, 0] = 0.60;
                                    aVolet.M_Rprot1_Man_Occ[15, 0] = 0.60;
                                }

                                // This is the same flat 150000 as the nursery shutter case, well
                                // above the 20000–80000 of the default and intensive-use awning
                                // cases.
                                aVolet.M_Rprot1_Man_Occ[0, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[1, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[2, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[3, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[4, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[5, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[6, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[7, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[8, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[9, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[10, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[11, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[12, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[13, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[14, 1] = 150000;
                                aVolet.M_Rprot1_Man_Occ[15, 1] = 150000;

                                aVolet.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[7, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[11, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[15, 2] = 0.30;

                                aVolet.M_Rprot1_Man_Occ[0, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[1, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[2, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[3, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[4, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[5, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[6, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[7, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[8, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[9, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[10, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[11, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[12, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[13, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[14, 3] = 0.1;
                                aVolet.M_Rprot1_Man_Occ[15, 3] = 0.1;
                                // Here the override raises [3,3] from 0.1 to 0.2. Rows 7, 11 and
                                // 15 rewrite their existing 0.10.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                    aVolet.M_Rprot1_Man_Occ[7, 3] = 0.10;
                                    aVolet.M_Rprot1_Man_Occ[11, 3] = 0.10;
                                    aVolet.M_Rprot1_Man_Occ[15, 3] = 0.10;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Inocc[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.40;
                                aVolet.M_Rprot1_Man_Inocc[4, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.50;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.60;
                                    aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.70;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 1] = 0.05;
                                aVolet.M_Rprot1_Man_Inocc[1, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 1] = 0.40;
                                aVolet.M_Rprot1_Man_Inocc[4, 1] = 0.05;
                                aVolet.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[7, 1] = 0.50;

                                aVolet.M_Rprot1_Man_Inocc[0, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[1, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[2, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[4, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[5, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[6, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.90;
                                // Nursery awnings lower rows 3 and 7 of column 2 from 0.90 to 0.60
                                // in modes 5/6.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.60;
                                    aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.60;
                                }
                                break;
                            // Sports awnings use the shutter-style occupied columns 0 to 2, for
                            // example 80000 and 100000 in column 1. They do not use the
                            // 20000–80000 awning values of the default and intensive-use cases.
                            case RT_Usage.Gymnase_Municipal_Privee:
                                aVolet.M_Rprot1_Man_Occ[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[3, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[7, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[11, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                aVolet.M_Rprot1_Man_Occ[15, 0] = 0.20;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[7, 0] = 0.80;
                                    aVolet.M_Rprot1_Man_Occ[11, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Occ[15, 0] = 0.70;
                                }
                                
                                aVolet.M_Rprot1_Man_Occ[0, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[1, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[2, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[3, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[4, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[5, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[6, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[7, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[8, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[9, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[10, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[11, 1] = 60000;
                                aVolet.M_Rprot1_Man_Occ[12, 1] = 80000;
                                aVolet.M_Rprot1_Man_Occ[13, 1] = 100000;
                                aVolet.M_Rprot1_Man_Occ[14, 1] = 70000;
                                aVolet.M_Rprot1_Man_Occ[15, 1] = 50000;

                                aVolet.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aVolet.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[3, 2] = 0.20;
                                aVolet.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[6, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[7, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[10, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[11, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                aVolet.M_Rprot1_Man_Occ[14, 2] = 0.30;
                                aVolet.M_Rprot1_Man_Occ[15, 2] = 0.30;

                                aVolet.M_Rprot1_Man_Occ[0, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[1, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[2, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[4, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[5, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[6, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[7, 3] = 0.2;
                                aVolet.M_Rprot1_Man_Occ[8, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[9, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[10, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[11, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                aVolet.M_Rprot1_Man_Occ[15, 3] = 0.9;
                                // For sports awnings, the column 3 override differs from the
                                // shutter one: rows 3, 7 and 11 go to 0.5 and row 15 to 0.7.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Occ[3, 3] = 0.5;
                                    aVolet.M_Rprot1_Man_Occ[7, 3] = 0.5;
                                    aVolet.M_Rprot1_Man_Occ[11, 3] = 0.5;
                                    aVolet.M_Rprot1_Man_Occ[15, 3] = 0.7;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.40;
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aVolet.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }

                                aVolet.M_Rprot1_Man_Inocc[0, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[1, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aVolet.M_Rprot1_Man_Inocc[3, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aVolet.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aVolet.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                // Column 2 base is 0.60 for rows 0–3 and 0.90 for rows 4–7. After
                                // the override the column reads 0.60, 0.60, 0.60, 0.80, 0.90,
                                // 0.90, 0.90, 0.70.
                                aVolet.M_Rprot1_Man_Inocc[0, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[1, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[2, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.60;
                                aVolet.M_Rprot1_Man_Inocc[4, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[5, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[6, 2] = 0.90;
                                aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.90;
                                // Row 3 drops from 0.60 to 0.80? No: it rises from 0.60 to 0.80,
                                // while row 7 drops from 0.90 to 0.70.
                                if (aIsMode5Ou6)
                                {
                                    aVolet.M_Rprot1_Man_Inocc[3, 2] = 0.80;
                                    aVolet.M_Rprot1_Man_Inocc[7, 2] = 0.70;
                                }
                                break;
                        }
                    }
                    #endregion

                    // The object is added only after every table and sensitivity step has run.
                    // Because it is added by reference, later changes to aVolet would still show
                    // through the collection.
                    aRes.Add(aVolet);
                    // Ends the shutter-object case with exactly one entry in aRes. The
                    // second-protection block below can add one more.
                    break;
                // Venetian blinds and horary-only BSO shutters use the venetian object. Their
                // solar and light values come from directional tables, not from Sw1..3/Tli.
                case E_Type_PM.Store_Enroulable:
                case E_Type_PM.Store_Venitien:
                    // Unlike the shutter object, this one receives no Sw1..Sw3, Tli, Tlid,
                    // Detec_Pres or Temp_Op_Lim_Manu in this method. The Tlid/Tli input check of
                    // the shutter case does not run for these two Type_PM values.
                    COMETH_Data_Protection_Mobile_Venitien aStore = new COMETH_Data_Protection_Mobile_Venitien();

                    // As for shutters, mode 4 forces the exterior horizontal spacer. The angle
                    // block below therefore always sets Alpha_sv to 90 in mode 4, and the table
                    // copy takes the fixed-position "E" tables.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_CE1)
                        aStore.Type_GPM_SV = E_Type_GPM_SV.Manuel_Lame_Fixe;
                    else
                    {
                        // The Type_GPM_SV chosen here drives every later step of this case. It
                        // selects the Alpha_sv rule and, together with Mode_Calcul_RT, which
                        // window arrays are copied. It must be set before the angle checks below
                        // read it.
                        aStore.Type_GPM_SV = GetTypeGPM_SV(a_RT_Data_Baie.Type_GPM);
                    }

                    // M_Horl_Jour and Vvent_Lim_Auto come from the window. Vvent_Lim_Manu takes
                    // the same local 10 as the shutter object.
                    aStore.M_Horl_Jour = a_RT_Data_Baie.M_Horl_Jour;
                    aStore.Vvent_Lim_Auto = a_RT_Data_Baie.Vvent_Lim_Auto;
                    aStore.Vvent_Lim_Manu = aVvent_Lim_Manu;
                    // The venetian object reads M_Rprot1_Auto_SV, not the M_Rprot1_Auto field used
                    // by shutters.
                    aStore.M_Rprot1_Auto = a_RT_Data_Baie.M_Rprot1_Auto_SV;
                    aStore.Type_Horl = a_RT_Data_Baie.Type_Horl;
                    aStore.Eclim_Auto = a_RT_Data_Baie.Eclim_Auto;
                    // A fixed manual illuminance limit that is set only for venetian protections.
                    // The shutter object has no counterpart to it.
                    aStore.Eclim_Manu = 15000;
                    // The two temperature limits read the same _Auto fields as the shutter case,
                    // again without any check on their order.
                    aStore.Temp_Op_Limb = a_RT_Data_Baie.Temp_Op_Limb_Auto;
                    aStore.Temp_Op_Limh = a_RT_Data_Baie.Temp_Op_Limh_Auto;

                    #region Fill COMETH_Data_Protection_Mobile_Venitien.M_Rprot1_Manu
                    // The venetian manual table is [row 0..5][column 0..2]. Modes 5/6 change only
                    // row 5 in each column. Outside the residential group and default, all usages
                    // share identical values.
                    switch (aUsage)
                    {
                        // Columns 0 and 1 of M_Rprot1_Manu hold the same values in every usage
                        // case below, including the row-5 overrides 0.70 and 0.90. Only column 2
                        // and its row-5 override depend on usage.
                        case RT_Usage.Bureaux:
                        case RT_Usage.Ecole_Primaire:
                        case RT_Usage.Hopital_partie_jour:
                        case RT_Usage.Hotel_1_2_etoile_partie_jour:
                        case RT_Usage.Residence_Etudiante:
                        case RT_Usage.Occupation_Continue:
                        case RT_Usage.Residence_medicalisee:
                        case RT_Usage.Maison_individuelle:
                        case RT_Usage.Residentiel_collectif:
                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 0] = 0.2;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 0] = 0.1;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 0] = 0.2;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 0] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 0] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 0] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 0] = 0.70;
                            }

                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 1] = 0.6;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 1] = 0.4;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 1] = 0.7;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 1] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 1] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 1] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 1] = 0.90;
                            }

                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 2] = 0.8;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 2] = 0.8;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 2] = 0.8;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 2] = 0.7;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 2] = 0.7;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 2] = 0.7;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                // This must stay after the line that writes [2,2], because it
                                // copies that value. Here row 5 becomes 0.8.
                                aStore.M_Rprot1_Manu[5, 2] = aStore.M_Rprot1_Manu[2, 2];
                            }


                            break;
                        // For these three usages, column 2 mirrors column 0's base values: 0.2,
                        // 0.1, 0.2, 0.4, 0.2, 0.4. With aIsMode5Ou6 true, row 5 of column 2 copies
                        // [2,2] and ends at 0.2, while row 5 of column 0 becomes 0.70.
                        case RT_Usage.Restauration_continue:
                        case RT_Usage.Hopital_partie_nuit:
                        case RT_Usage.Industrie_8_18:
                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 0] = 0.2;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 0] = 0.1;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 0] = 0.2;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 0] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 0] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 0] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 0] = 0.70;
                            }


                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 1] = 0.6;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 1] = 0.4;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 1] = 0.7;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 1] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 1] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 1] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 1] = 0.90;
                            }


                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 2] = 0.2;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 2] = 0.1;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 2] = 0.2;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 2] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 2] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 2] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                // Copies [2,2], so row 5 becomes 0.2 here, not a fixed constant.
                                aStore.M_Rprot1_Manu[5, 2] = aStore.M_Rprot1_Manu[2, 2];
                            }
                            break;
                        // Default differs from the other non-residential usages only in rows 3 to
                        // 5 of column 2 (0.9 instead of 0.4/0.2/0.4).
                        default:
                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 0] = 0.2;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 0] = 0.1;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 0] = 0.2;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 0] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 0] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 0] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 0] = 0.70;
                            }


                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 1] = 0.6;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 1] = 0.4;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 1] = 0.7;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 1] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 1] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 1] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 1] = 0.90;
                            }


                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 2] = 0.2;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 2] = 0.1;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 2] = 0.2;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 2] = 0.9;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 2] = 0.9;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 2] = 0.9;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                // In modes 5/6 row 5 drops from 0.9 to the 0.2 held in [2,2].
                                aStore.M_Rprot1_Manu[5, 2] = aStore.M_Rprot1_Manu[2, 2];
                            }

                            break;
                        // Nursery and sports usages write exactly the values of the intensive-use
                        // case, including the copy of [2,2] into row 5 of column 2.
                        case RT_Usage.Creche_garderie_pouponniere:
                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 0] = 0.2;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 0] = 0.1;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 0] = 0.2;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 0] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 0] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 0] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 0] = 0.70;
                            }

                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 1] = 0.6;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 1] = 0.4;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 1] = 0.7;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 1] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 1] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 1] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 1] = 0.90;
                            }


                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 2] = 0.2;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 2] = 0.1;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 2] = 0.2;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 2] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 2] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 2] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 2] = aStore.M_Rprot1_Manu[2, 2];
                            }
                            break;
                        case RT_Usage.Gymnase_Municipal_Privee:
                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 0] = 0.2;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 0] = 0.1;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 0] = 0.2;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 0] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 0] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 0] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 0] = 0.70;
                            }


                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 1] = 0.6;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 1] = 0.4;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 1] = 0.7;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 1] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 1] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 1] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 1] = 0.90;
                            }

                            //[TYPE TEMP][TYPE ECL]
                            aStore.M_Rprot1_Manu[0, 2] = 0.2;   //Fixe basse T<19
                            aStore.M_Rprot1_Manu[1, 2] = 0.1;   //Fixe haute T>26
                            aStore.M_Rprot1_Manu[2, 2] = 0.2;   //Fixe intermédiaire T><  
                            aStore.M_Rprot1_Manu[3, 2] = 0.4;   //Fixe intermédiaire T><26 
                            aStore.M_Rprot1_Manu[4, 2] = 0.2;   //Intermédiaire ou haute Ecl>5000 
                            aStore.M_Rprot1_Manu[5, 2] = 0.4;   //Tout venitien 
                            if (aIsMode5Ou6)
                            {
                                aStore.M_Rprot1_Manu[5, 2] = aStore.M_Rprot1_Manu[2, 2];
                            }
                            break;
                    }
                    #endregion

                    //Verification des angles demandés
                    if (aStore.Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking)
                    {
                        // Interior vertical slats only accept modes 0 to 4. Modes 5 and 6 throw
                        // NotSupportedException here even though the tables above handle them.
                        // Modes 0/1 set the angle correction flag and leave Alpha_sv unchanged.
                        if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculB || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculC)
                            aStore.Is_Alpha_sv_Cor = true;
                        else if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Ete
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Hiver
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_CE1)
                            aStore.Alpha_sv = 90.0;
                        else
                            throw new NotSupportedException("Mode de calcul non supporté");
                    }

                    // Exterior spacers accept every mode from 0 to 6. Worked example: mode 5 gives
                    // 45°, mode 3 gives 90°. Any other spacer type leaves Alpha_sv and the
                    // correction flag untouched.
                    if (aStore.Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe
                        || aStore.Type_GPM_SV == E_Type_GPM_SV.Automatique_45)
                    {
                        // For the two fixed types, CalculD and CalculD_CE1 are accepted and get
                        // 45, like CalculB and CalculC, whereas Sun_Tracking rejects both. Worked
                        // example: CalculD_CE1 with Automatique_45 gives Alpha_sv 45 and leaves
                        // Is_Alpha_sv_Cor as constructed.
                        if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculB
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculC
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD_CE1)
                            aStore.Alpha_sv = 45.0;
                        else if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Ete
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Hiver
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_CE1)
                            aStore.Alpha_sv = 90.0;
                        else
                            throw new NotSupportedException("Mode de calcul non supporté");
                    }

                    // Modes 0 and 1 read the measured BC tables. In modes 5 and 6 no table is
                    // copied, so the Sw/Tl arrays keep their constructed contents. Any spacer type
                    // other than the three tested here also copies nothing.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculB
                        || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculC)
                    {
                        // Within CalculB and CalculC the source follows the spacer type.
                        // Sun_Tracking reads the M_suntracking_* arrays for all six rows. The
                        // fixed types read M_fixe_* for row 3 only.
                        if (aStore.Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking)
                        {
                            // Block-diagonal copy: output row i takes source columns 3i to 3i+2.
                            // Worked example: row 2 takes columns 6, 7 and 8. Cells outside those
                            // blocks are not written, so the source array needs at least 6 rows
                            // and 24 columns.
                            aStore.Sw_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 0];
                            aStore.Sw_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 1];
                            aStore.Sw_Dir[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 2];
                            aStore.Sw_Dir[1, 3] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 3];
                            aStore.Sw_Dir[1, 4] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 4];
                            aStore.Sw_Dir[1, 5] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 5];
                            aStore.Sw_Dir[2, 6] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 6];
                            aStore.Sw_Dir[2, 7] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 7];
                            aStore.Sw_Dir[2, 8] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 8];
                            aStore.Sw_Dir[3, 9] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 9];
                            aStore.Sw_Dir[3, 10] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 10];
                            aStore.Sw_Dir[3, 11] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 11];
                            aStore.Sw_Dir[4, 12] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 12];
                            aStore.Sw_Dir[4, 13] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 13];
                            aStore.Sw_Dir[4, 14] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 14];
                            // Worked example: output row 5 receives source row 5, columns 15, 16
                            // and 17. Column 17 is the highest direct column read.
                            aStore.Sw_Dir[5, 15] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 15];
                            aStore.Sw_Dir[5, 16] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 16];
                            aStore.Sw_Dir[5, 17] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 17];
                            // Diffuse values come from columns 18 to 20 of each source row.
                            aStore.Sw_Dif[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 18];
                            aStore.Sw_Dif[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 19];
                            aStore.Sw_Dif[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 20];
                            // Each Sw_Dif row i reads source row i, so the diffuse table gets one
                            // row per source row. Sw_Dir row i, by contrast, covers only its own
                            // three-column block.
                            aStore.Sw_Dif[1, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 18];
                            aStore.Sw_Dif[1, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 19];
                            aStore.Sw_Dif[1, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 20];
                            aStore.Sw_Dif[2, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 18];
                            aStore.Sw_Dif[2, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 19];
                            aStore.Sw_Dif[2, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 20];
                            aStore.Sw_Dif[3, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 18];
                            aStore.Sw_Dif[3, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 19];
                            aStore.Sw_Dif[3, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 20];
                            aStore.Sw_Dif[4, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 18];
                            aStore.Sw_Dif[4, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 19];
                            aStore.Sw_Dif[4, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 20];
                            aStore.Sw_Dif[5, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 18];
                            aStore.Sw_Dif[5, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 19];
                            aStore.Sw_Dif[5, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 20];
                            // The reflected table is filled from columns 21 to 23, as in the
                            // fixed-position branches below.
                            aStore.Sw_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 21];
                            aStore.Sw_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 22];
                            aStore.Sw_Ref[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 23];
                            aStore.Sw_Ref[1, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 21];
                            aStore.Sw_Ref[1, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 22];
                            aStore.Sw_Ref[1, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 23];
                            aStore.Sw_Ref[2, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 21];
                            aStore.Sw_Ref[2, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 22];
                            aStore.Sw_Ref[2, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 23];
                            aStore.Sw_Ref[3, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 21];
                            aStore.Sw_Ref[3, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 22];
                            aStore.Sw_Ref[3, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 23];
                            aStore.Sw_Ref[4, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 21];
                            aStore.Sw_Ref[4, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 22];
                            aStore.Sw_Ref[4, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 23];
                            aStore.Sw_Ref[5, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 21];
                            aStore.Sw_Ref[5, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 22];
                            aStore.Sw_Ref[5, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 23];

                            // This takes a reference to the input array. Only reads are made here,
                            // so the window data is not changed.
                            double[,] aTlBCi = a_RT_Data_Baie.M_suntracking_Tl_BCE;
                            // Light follows the same block-diagonal layout with two columns per
                            // row: row i takes columns 2i and 2i+1. Column 12 holds the diffuse
                            // value and columns 13 and 14 the reflected pair.
                            aStore.Tl_Dir[0, 0] = aTlBCi[0, 0];
                            aStore.Tl_Dir[0, 1] = aTlBCi[0, 1];
                            aStore.Tl_Dir[1, 2] = aTlBCi[1, 2];
                            aStore.Tl_Dir[1, 3] = aTlBCi[1, 3];
                            aStore.Tl_Dir[2, 4] = aTlBCi[2, 4];
                            aStore.Tl_Dir[2, 5] = aTlBCi[2, 5];
                            aStore.Tl_Dir[3, 6] = aTlBCi[3, 6];
                            aStore.Tl_Dir[3, 7] = aTlBCi[3, 7];
                            aStore.Tl_Dir[4, 8] = aTlBCi[4, 8];
                            aStore.Tl_Dir[4, 9] = aTlBCi[4, 9];
                            // Worked example: Tl_Dir row 5 receives source row 5, columns 10 and
                            // 11, the last pair before column 12.
                            aStore.Tl_Dir[5, 10] = aTlBCi[5, 10];
                            aStore.Tl_Dir[5, 11] = aTlBCi[5, 11];
                            aStore.Tl_Dif[0] = aTlBCi[0, 12];
                            aStore.Tl_Dif[1] = aTlBCi[1, 12];
                            aStore.Tl_Dif[2] = aTlBCi[2, 12];
                            aStore.Tl_Dif[3] = aTlBCi[3, 12];
                            aStore.Tl_Dif[4] = aTlBCi[4, 12];
                            aStore.Tl_Dif[5] = aTlBCi[5, 12];
                            aStore.Tl_Ref[0, 0] = aTlBCi[0, 13];
                            aStore.Tl_Ref[0, 1] = aTlBCi[0, 14];
                            aStore.Tl_Ref[1, 0] = aTlBCi[1, 13];
                            aStore.Tl_Ref[1, 1] = aTlBCi[1, 14];
                            aStore.Tl_Ref[2, 0] = aTlBCi[2, 13];
                            aStore.Tl_Ref[2, 1] = aTlBCi[2, 14];
                            aStore.Tl_Ref[3, 0] = aTlBCi[3, 13];
                            aStore.Tl_Ref[3, 1] = aTlBCi[3, 14];
                            aStore.Tl_Ref[4, 0] = aTlBCi[4, 13];
                            aStore.Tl_Ref[4, 1] = aTlBCi[4, 14];
                            aStore.Tl_Ref[5, 0] = aTlBCi[5, 13];
                            aStore.Tl_Ref[5, 1] = aTlBCi[5, 14];
                        }
                        else if (aStore.Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe
                            || aStore.Type_GPM_SV == E_Type_GPM_SV.Automatique_45)
                        {
                            // For exterior spacers in modes 0/1, only row 3 of each output table
                            // is filled, from row 3 of the fixed BC tables. The other rows keep
                            // their constructed contents.
                            aStore.Sw_Dir[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 0];
                            // Unlike the sun-tracking copy, Sw_Dir row 3 here receives all
                            // eighteen direct columns 0–17 of source row 3, not a three-column
                            // block.
                            aStore.Sw_Dir[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 1];
                            aStore.Sw_Dir[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 2];
                            aStore.Sw_Dir[3, 3] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 3];
                            aStore.Sw_Dir[3, 4] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 4];
                            aStore.Sw_Dir[3, 5] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 5];
                            aStore.Sw_Dir[3, 6] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 6];
                            aStore.Sw_Dir[3, 7] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 7];
                            aStore.Sw_Dir[3, 8] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 8];
                            aStore.Sw_Dir[3, 9] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 9];
                            aStore.Sw_Dir[3, 10] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 10];
                            aStore.Sw_Dir[3, 11] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 11];
                            aStore.Sw_Dir[3, 12] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 12];
                            aStore.Sw_Dir[3, 13] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 13];
                            aStore.Sw_Dir[3, 14] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 14];
                            aStore.Sw_Dir[3, 15] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 15];
                            aStore.Sw_Dir[3, 16] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 16];
                            aStore.Sw_Dir[3, 17] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 17];
                            aStore.Sw_Dif[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 18];
                            aStore.Sw_Dif[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 19];
                            aStore.Sw_Dif[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 20];
                            aStore.Sw_Ref[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 21];
                            aStore.Sw_Ref[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 22];
                            aStore.Sw_Ref[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 23];
                            // Tl_Dir row 3 likewise takes all twelve direct columns 0–11 of
                            // M_fixe_Tl_BC row 3. Tl_Dif[3] and the Tl_Ref pair then read columns
                            // 12, 13 and 14 of that row.
                            aStore.Tl_Dir[3, 0] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 0];
                            aStore.Tl_Dir[3, 1] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 1];
                            aStore.Tl_Dir[3, 2] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 2];
                            aStore.Tl_Dir[3, 3] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 3];
                            aStore.Tl_Dir[3, 4] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 4];
                            aStore.Tl_Dir[3, 5] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 5];
                            aStore.Tl_Dir[3, 6] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 6];
                            aStore.Tl_Dir[3, 7] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 7];
                            aStore.Tl_Dir[3, 8] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 8];
                            aStore.Tl_Dir[3, 9] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 9];
                            aStore.Tl_Dir[3, 10] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 10];
                            aStore.Tl_Dir[3, 11] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 11];
                            aStore.Tl_Dif[3] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 12];
                            aStore.Tl_Ref[3, 0] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 13];
                            aStore.Tl_Ref[3, 1] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 14];


                        }
                    }

                    // Modes 2, 3 and 4 read the "E" tables and fill only row 0 of each output.
                    // Only the first three direct Sw columns and the first two direct Tl columns
                    // are copied, with diffuse and reflected values taken from columns 18–23 and
                    // 12–14.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Ete
                        || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Hiver
                        || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_CE1)
                    {
                        // Sun_Tracking reads its Tl values from M_suntracking_Tl_BCE, the same
                        // array the CalculB/CalculC copy uses. Its Sw values come from the
                        // separate M_suntracking_Sw_E.
                        if (aStore.Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking)
                        {
                            aStore.Sw_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 0];
                            aStore.Sw_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 1];
                            aStore.Sw_Dir[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 2];
                            aStore.Sw_Dif[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 18];
                            aStore.Sw_Dif[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 19];
                            aStore.Sw_Dif[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 20];
                            aStore.Sw_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 21];
                            aStore.Sw_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 22];
                            aStore.Sw_Ref[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 23];
                            aStore.Tl_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 0];
                            aStore.Tl_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 1];
                            aStore.Tl_Dif[0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 12];
                            aStore.Tl_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 13];
                            aStore.Tl_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 14];
                        }
                        else if (aStore.Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe
                            || aStore.Type_GPM_SV == E_Type_GPM_SV.Automatique_45)
                        {
                            // The fixed types read separate E arrays for both Sw and Tl,
                            // M_fixe_Sw_E and M_fixe_Tl_E. Sun tracking, by contrast, shares one
                            // Tl array between the BC and E modes.
                            aStore.Sw_Dir[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 0];
                            aStore.Sw_Dir[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 1];
                            aStore.Sw_Dir[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 2];
                            aStore.Sw_Dif[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 18];
                            aStore.Sw_Dif[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 19];
                            aStore.Sw_Dif[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 20];
                            aStore.Sw_Ref[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 21];
                            aStore.Sw_Ref[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 22];
                            aStore.Sw_Ref[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 23];
                            aStore.Tl_Dir[0, 0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 0];
                            aStore.Tl_Dir[0, 1] = a_RT_Data_Baie.M_fixe_Tl_E[0, 1];
                            aStore.Tl_Dif[0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 12];
                            aStore.Tl_Ref[0, 0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 13];
                            aStore.Tl_Ref[0, 1] = a_RT_Data_Baie.M_fixe_Tl_E[0, 14];
                        }
                    }

                    #region Etude sensibilité
                    // This zeroes every cell of all three Sw tables, whichever rows the copy above
                    // filled. The loops take their bounds from the arrays themselves, so they
                    // follow any change in table size.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol
                        || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        // Runs after the copies, so the zeros replace copied values instead of
                        // being overwritten by them. Neither of these two study types matches a Sw
                        // scaling branch below, so the tables stay at 0.
                        int aSwDir0 = aStore.Sw_Dir.GetLength(0);
                        int aSwDir1 = aStore.Sw_Dir.GetLength(1);
                        for (int k = 0; k < aSwDir0; k++)
                        {
                            for (int l = 0; l < aSwDir1; l++)
                                aStore.Sw_Dir[k, l] = 0;
                        }
                        // The same two variables are reloaded from Sw_Dif's own dimensions. Each
                        // table is therefore cleared over its full size, even when the three
                        // tables differ in shape.
                        aSwDir0 = aStore.Sw_Dif.GetLength(0);
                        aSwDir1 = aStore.Sw_Dif.GetLength(1);
                        for (int k = 0; k < aSwDir0; k++)
                        {
                            for (int l = 0; l < aSwDir1; l++)
                                aStore.Sw_Dif[k, l] = 0;
                        }
                        aSwDir0 = aStore.Sw_Ref.GetLength(0);
                        aSwDir1 = aStore.Sw_Ref.GetLength(1);
                        for (int k = 0; k < aSwDir0; k++)
                        {
                            for (int l = 0; l < aSwDir1; l++)
                                aStore.Sw_Ref[k, l] = 0;
                        }
                    }

                    // As in the shutter branch, these branches are exclusive, and ENVELOPPE5_CAS_3
                    // zeroes the Tl tables instead of being scaled. Tl_Dif is one-dimensional, so
                    // it gets a single loop.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        // Reached only for Impact_Ss_Apports_Sol_Lum. Together with the Sw zeroing
                        // above, every Sw and Tl cell of the venetian object ends at 0.
                        int aTlDir0 = aStore.Tl_Dir.GetLength(0);
                        int aTlDir1 = aStore.Tl_Dir.GetLength(1);
                        for (int k = 0; k < aTlDir0; k++)
                        {
                            for (int l = 0; l < aTlDir1; l++)
                                aStore.Tl_Dir[k, l] = 0;
                        }
                        // Tl_Dif has one dimension, so only GetLength(0) is taken, held in aTlDir1
                        // for this loop.
                        aTlDir1 = aStore.Tl_Dif.GetLength(0);
                        for (int k = 0; k < aTlDir1; k++)
                        {
                            aStore.Tl_Dif[k] = 0;
                        }
                        aTlDir0 = aStore.Tl_Ref.GetLength(0);
                        aTlDir1 = aStore.Tl_Ref.GetLength(1);
                        for (int k = 0; k < aTlDir0; k++)
                        {
                            for (int l = 0; l < aTlDir1; l++)
                                aStore.Tl_Ref[k, l] = 0;
                        }
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug
                      || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Aug)
                    {
                        // Scales every cell, including ones never filled from the input. A cell
                        // holding 0 stays 0, and a cell at 0.5 becomes 0.6.
                        int aSwDir0 = aStore.Sw_Dir.GetLength(0);
                        int aSwDir1 = aStore.Sw_Dir.GetLength(1);
                        for (int k = 0; k < aSwDir0; k++)
                        {
                            for (int l = 0; l < aSwDir1; l++)
                                aStore.Sw_Dir[k, l] = aStore.Sw_Dir[k, l] * 1.2;
                        }
                        aSwDir0 = aStore.Sw_Dif.GetLength(0);
                        aSwDir1 = aStore.Sw_Dif.GetLength(1);
                        for (int k = 0; k < aSwDir0; k++)
                        {
                            for (int l = 0; l < aSwDir1; l++)
                                aStore.Sw_Dif[k, l] = aStore.Sw_Dif[k, l] * 1.2;
                        }
                        aSwDir0 = aStore.Sw_Ref.GetLength(0);
                        aSwDir1 = aStore.Sw_Ref.GetLength(1);
                        for (int k = 0; k < aSwDir0; k++)
                        {
                            for (int l = 0; l < aSwDir1; l++)
                                aStore.Sw_Ref[k, l] = aStore.Sw_Ref[k, l] * 1.2;
                        }
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim
                      || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Dim)
                    {
                        // Worked example: 0.5 becomes 0.4 in every Sw table.
                        int aSwDir0 = aStore.Sw_Dir.GetLength(0);
                        int aSwDir1 = aStore.Sw_Dir.GetLength(1);
                        for (int k = 0; k < aSwDir0; k++)
                        {
                            for (int l = 0; l < aSwDir1; l++)
                                aStore.Sw_Dir[k, l] = aStore.Sw_Dir[k, l] * 0.8;
                        }
                        aSwDir0 = aStore.Sw_Dif.GetLength(0);
                        aSwDir1 = aStore.Sw_Dif.GetLength(1);
                        for (int k = 0; k < aSwDir0; k++)
                        {
                            for (int l = 0; l < aSwDir1; l++)
                                aStore.Sw_Dif[k, l] = aStore.Sw_Dif[k, l] * 0.8;
                        }
                        aSwDir0 = aStore.Sw_Ref.GetLength(0);
                        aSwDir1 = aStore.Sw_Ref.GetLength(1);
                        for (int k = 0; k < aSwDir0; k++)
                        {
                            for (int l = 0; l < aSwDir1; l++)
                                aStore.Sw_Ref[k, l] = aStore.Sw_Ref[k, l] * 0.8;
                        }
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum
                      || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global)
                    {
                        // Only the light tables are scaled in this case. Worked example: 0.7
                        // becomes 0.84, with no upper bound.
                        int aTlDir0 = aStore.Tl_Dir.GetLength(0);
                        int aTlDir1 = aStore.Tl_Dir.GetLength(1);
                        for (int k = 0; k < aTlDir0; k++)
                        {
                            for (int l = 0; l < aTlDir1; l++)
                                aStore.Tl_Dir[k, l] = aStore.Tl_Dir[k, l] * 1.2;
                        }
                        // Tl_Dif is scaled with a single loop. Tl_Ref below uses its own second
                        // dimension, held in aTlDir2.
                        aTlDir0 = aStore.Tl_Dif.GetLength(0);
                        for (int k = 0; k < aTlDir0; k++)
                        {
                            aStore.Tl_Dif[k] = aStore.Tl_Dif[k] * 1.2;
                        }
                        aTlDir0 = aStore.Tl_Ref.GetLength(0);
                        int aTlDir2 = aStore.Tl_Ref.GetLength(1);
                        for (int k = 0; k < aTlDir0; k++)
                        {
                            for (int l = 0; l < aTlDir2; l++)
                                aStore.Tl_Ref[k, l] = aStore.Tl_Ref[k, l] * 1.2;
                        }
                    }
                    #endregion

                    // The object is added only after the copies and sensitivity steps. If an angle
                    // check above threw, this line is not reached and the method returns nothing.
                    // No other main protection could have been added before this point.
                    aRes.Add(aStore);
                    break;
            }

            #endregion
            #region SECOND PROTECTION MOBILE
            // A second protection is added only when a main protection type is declared; PM2 is
            // ignored when Type_PM is SANS. It is added even when Type_PM is a value the main
            // switch skipped.
            if (a_RT_Data_Baie.PM2 == RT_Oui_Non.Oui && a_RT_Data_Baie.Type_PM != E_Type_PM.Pas_PM)
            {

                // This is a separate object with its own light values and illuminance table.
                // Nothing from the main protection object is copied into it, so it is built the
                // same way whether aVolet or aStore exists.
                COMETH_Data_Second_Protection_Mobile aPM2 = new COMETH_Data_Second_Protection_Mobile();

                // Fixed light transmissions for the second protection. The sensitivity study
                // factors never apply to them.
                aPM2.Tli = 0.1;
                aPM2.Tlid = 0.1;

                // M_Ecl2_Occ is filled only for VOLET, AUVENT, TENTV and VOLET_BSO_SEUL_HORAIRE.
                // For MIXTE_VOLET_AUVENT_MOBILE it keeps its constructed contents.
                if (a_RT_Data_Baie.Type_PM == E_Type_PM.Volet)
                {
                    // Each usage case writes all nine indexes, 0 to 8. Once a case runs, no entry
                    // keeps its constructed value.
                    switch (aUsage)
                    {
                        case RT_Usage.Bureaux:
                        case RT_Usage.Ecole_Primaire:
                        case RT_Usage.Hopital_partie_jour:
                        case RT_Usage.Hotel_1_2_etoile_partie_jour:
                        case RT_Usage.Residence_Etudiante:
                        case RT_Usage.Occupation_Continue:
                        case RT_Usage.Residence_medicalisee:
                        case RT_Usage.Maison_individuelle:
                        case RT_Usage.Residentiel_collectif:
                            // Residential values, read in groups of three: 100000, 80000, 30000;
                            // 100000, 60000, 20000; 100000, 60000, 30000.
                            aPM2.M_Ecl2_Occ[0] = 100000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 30000;
                            aPM2.M_Ecl2_Occ[3] = 100000;
                            aPM2.M_Ecl2_Occ[4] = 60000;
                            aPM2.M_Ecl2_Occ[5] = 20000;
                            aPM2.M_Ecl2_Occ[6] = 100000;
                            aPM2.M_Ecl2_Occ[7] = 60000;
                            aPM2.M_Ecl2_Occ[8] = 30000;
                            break;
                        case RT_Usage.Restauration_continue:
                        case RT_Usage.Hopital_partie_nuit:
                        case RT_Usage.Industrie_8_18:
                            // Every non-residential case in all three switches writes 60000,
                            // 80000, 40000; 60000, 80000, 30000; 80000, 80000, 20000. Worked
                            // example: for Industrie_8_18, M_Ecl2_Occ[2] is 40000 where a
                            // residential usage gets 30000, and [6] is 80000 instead of 100000.
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                        // Default sits before the MATERNELLE and SPORTIF cases, but those still
                        // match their own usage. All non-residential usages currently share these
                        // nine values.
                        default:
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                        case RT_Usage.Creche_garderie_pouponniere:
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                        case RT_Usage.Gymnase_Municipal_Privee:
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                    }
                }

                // The values are identical to the VOLET branch. The branches are kept separate per
                // protection type, so each one can be changed on its own.
                if (a_RT_Data_Baie.Type_PM == E_Type_PM.Resille_Venitienne)
                {
                    // The three Type_PM tests are separate ifs on exclusive values, so only the
                    // one matching the window writes M_Ecl2_Occ.
                    switch (aUsage)
                    {
                        case RT_Usage.Bureaux:
                        case RT_Usage.Ecole_Primaire:
                        case RT_Usage.Hopital_partie_jour:
                        case RT_Usage.Hotel_1_2_etoile_partie_jour:
                        case RT_Usage.Residence_Etudiante:
                        case RT_Usage.Occupation_Continue:
                        case RT_Usage.Residence_medicalisee:
                        case RT_Usage.Maison_individuelle:
                        case RT_Usage.Residentiel_collectif:
                            aPM2.M_Ecl2_Occ[0] = 100000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 30000;
                            aPM2.M_Ecl2_Occ[3] = 100000;
                            aPM2.M_Ecl2_Occ[4] = 60000;
                            aPM2.M_Ecl2_Occ[5] = 20000;
                            aPM2.M_Ecl2_Occ[6] = 100000;
                            aPM2.M_Ecl2_Occ[7] = 60000;
                            aPM2.M_Ecl2_Occ[8] = 30000;
                            break;
                        case RT_Usage.Restauration_continue:
                        case RT_Usage.Hopital_partie_nuit:
                        case RT_Usage.Industrie_8_18:
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                        default:
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                        case RT_Usage.Creche_garderie_pouponniere:
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                        case RT_Usage.Gymnase_Municipal_Privee:
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                    }
                }

                // Venetian types use the same nine values as shutters and awnings.
                if (a_RT_Data_Baie.Type_PM == E_Type_PM.Store_Enroulable || a_RT_Data_Baie.Type_PM == E_Type_PM.Store_Venitien)
                {
                    // One test covers both venetian Type_PM values, while Volet and
                    // Resille_Venitienne are tested one at a time. Resille_Store_Volet matches
                    // none of the three tests, so its second protection keeps the constructed
                    // M_Ecl2_Occ.
                    switch (aUsage)
                    {
                        case RT_Usage.Bureaux:
                        case RT_Usage.Ecole_Primaire:
                        case RT_Usage.Hopital_partie_jour:
                        case RT_Usage.Hotel_1_2_etoile_partie_jour:
                        case RT_Usage.Residence_Etudiante:
                        case RT_Usage.Occupation_Continue:
                        case RT_Usage.Residence_medicalisee:
                        case RT_Usage.Maison_individuelle:
                        case RT_Usage.Residentiel_collectif:
                            aPM2.M_Ecl2_Occ[0] = 100000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 30000;
                            aPM2.M_Ecl2_Occ[3] = 100000;
                            aPM2.M_Ecl2_Occ[4] = 60000;
                            aPM2.M_Ecl2_Occ[5] = 20000;
                            aPM2.M_Ecl2_Occ[6] = 100000;
                            aPM2.M_Ecl2_Occ[7] = 60000;
                            aPM2.M_Ecl2_Occ[8] = 30000;
                            break;
                        case RT_Usage.Restauration_continue:
                        case RT_Usage.Hopital_partie_nuit:
                        case RT_Usage.Industrie_8_18:
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                        default:
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                        case RT_Usage.Creche_garderie_pouponniere:
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                        case RT_Usage.Gymnase_Municipal_Privee:
                            aPM2.M_Ecl2_Occ[0] = 60000;
                            aPM2.M_Ecl2_Occ[1] = 80000;
                            aPM2.M_Ecl2_Occ[2] = 40000;
                            aPM2.M_Ecl2_Occ[3] = 60000;
                            aPM2.M_Ecl2_Occ[4] = 80000;
                            aPM2.M_Ecl2_Occ[5] = 30000;
                            aPM2.M_Ecl2_Occ[6] = 80000;
                            aPM2.M_Ecl2_Occ[7] = 80000;
                            aPM2.M_Ecl2_Occ[8] = 20000;
                            break;
                    }
                }

                // Added after the main protection, so when both are present the second protection
                // is the second entry. When PM2 is Oui and Type_PM has no case in the main switch,
                // it is the only entry.
                aRes.Add(aPM2);
            }
            #endregion
            // The order of the entries is fixed: the main protection, if any, first, then the
            // second protection.
            return aRes;
        }
    }
}
