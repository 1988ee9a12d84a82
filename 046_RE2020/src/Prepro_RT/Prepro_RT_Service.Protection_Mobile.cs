/*
 * Converts one window's movable solar protection entries into the calculation engine's protection
 * items, and returns them in a collection created afresh on every call. A switch on the protection
 * type builds one of two item kinds. A general item takes its solar and light factors from the
 * entries or from a reference lookup. A screen item has its solar and light arrays copied from
 * window arrays chosen by calculation mode and screen type. Each kind then gets fixed limits,
 * usage-keyed coefficient tables and the sensitivity study's zeroing or its scaling by 1.2 or 0.8
 * before it is added; the general item is adjusted before its tables are written, the screen item
 * after its arrays are copied. When the window declares a second protection, a further item with
 * usage-keyed thresholds is appended.
 */
using COMETH.Moteur;
using COMETH.Extensions.Enums.Bat;
using COMETH.Data.Entree.Bat.Data_Protection_Solaire;
using System;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Entree.Bat;
using RE2020.Entree.Eex;
using E_Mode_de_calcul = RE2020.Extensions.Enums.E_Mode_de_calcul;

namespace RE2020.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// Builds the engine's movable solar protection items for one window. The collection is
        /// empty when Type_PM is Aucune. Otherwise it holds one item for the first protection and,
        /// when PM2 is OUI, a COMETH_Data_Second_Protection_Mobile appended after it. The first
        /// item is a COMETH_Data_Protection_Mobile_Autre for the classic, atypical and
        /// immediate-environment types, and a COMETH_Data_Protection_Mobile_Venitien for the two
        /// screen types. So there are at most two items, and the second protection is always last.
        /// Every table depends on aUsage through switches without a default, so a usage missing
        /// from a switch leaves that table as the item's constructor made it. InputDataException is
        /// thrown for the first group when the sensitivity option is on and Tlid_ap exceeds Tli_ap.
        /// NotSupportedException is thrown for screens when Type_GPM_SV is one of the three types
        /// that get an angle and the calculation mode belongs to neither the 10° nor the 90° group.
        /// </summary>
        internal COMETH_Data_Protection_Mobile_Collection Convert_Data_Protection_Mobile_Collection(RT_Data_Zone aDataZone, RT_Data_Baie a_RT_Data_Baie, RT_Data_Simu aSimu, RT_Usage aUsage, int aDepartement, E_Classe_Altitude aAltitude, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {

            // Returned as is when Type_PM is Aucune, so the result is never null. Items are
            // appended in a fixed order: first protection, then second protection.
            COMETH_Data_Protection_Mobile_Collection aResult = new COMETH_Data_Protection_Mobile_Collection();
            // Goes only to Temp_Op_Lim_Manu of the Autre item; the screen branch does not read it.
            double TempOp_SaisonCoupure = 26.5;
            // vVent_Manuel_Max and vVent_SelfControlled_Max both equal 10.0 but feed different
            // fields: Vvent_Lim_Manu and Vvent_Lim_Auto, in both branches. Changing one changes
            // only its own field.
            double vVent_Manuel_Max = 10.0;
            // Nothing below reassigns either wind limit, so every item built in one call, general
            // or screen, receives the same 10.0 figures. No usage, calculation mode or sensitivity
            // type changes them.
            double vVent_SelfControlled_Max = 10.0;
            // These two feed Temp_Op_Limb and Temp_Op_Limh of the Autre item. The value for the
            // field ending in b is 1.0 lower than the one for the field ending in h.
            double Temp_Op_Lim_Cl_SelfControlled = 24.0;
            // Every Autre item receives 24.0 in Temp_Op_Limb and 25.0 in Temp_Op_Limh, whatever
            // its usage, mode or sensitivity type, because no table block and no sensitivity step
            // below writes either field.
            double Temp_Op_Lim_Op_SelfControlled = 25.0;
            // Used only for Eclim_Auto of the Autre item. The screen item takes Eclim_Manu for
            // both its Eclim_Auto and its Eclim_Manu, so a change to Eclim_Manu reaches both
            // screen fields.
            double Eclim_SelfControlled = 20000.0D;
            // Only the screen branch reads Eclim_Manu; the Autre item's single illuminance limit
            // comes from Eclim_SelfControlled. Setting Eclim_Manu to 18000, for example, would
            // move both illuminance fields of every screen item to 18000 and leave every Autre
            // item at 20000.
            double Eclim_Manu = 15000.0D;
            // True only for the _3CL_5_238 and _3CL_6_239 modes. Every table block below writes
            // its base values first. When this flag is set, it then rewrites selected cells: rows
            // 3, 7, 11 and 15 of the 16-row occupied tables, and rows 3 and 7 of the 8-row
            // unoccupied tables. A rewrite has to stay after the base assignment of the same cell,
            // or the base value wins. Both modes also belong to the 10° group used for screens.
            bool isCalc_5to8 = aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_5_238________o_n_interpole_pas_a_pas___n_m_a__10__Conventionnelle_ || aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_6_239________o_n_interpole_pas_a_pas_____n_m_a_10__Conventionnelle_brises__;
            // The switch has no default: a Type_PM outside the listed cases adds no
            // first-protection item.
            switch (a_RT_Data_Baie.Type_PM)
            {
                // No item is created. The PM2 block at the end also requires a type other than
                // Aucune, so the result stays empty.
                case E_Type_PM.Aucune:
                    {

                        // For Aucune no item, check, table or sensitivity step runs. The PM2 test
                        // after the switch then fails on its second condition, so the caller gets
                        // back the empty collection created at the top even when PM2 is OUI.
                        break;
                    }
                // The three types share one engine class. What tells them apart later is the
                // Type_PM checks below: classic and atypical get manual tables, while the
                // immediate-environment type gets only the automatic table.
                case E_Type_PM.Protection_Classique_Store_Volet__Rideau_:
                // Stacked labels share one body. The atypical type therefore runs exactly the same
                // statements as the classic type until the Type_PM tests that choose which manual
                // tables to write.
                case E_Type_PM.Protection_Atypique:
                // The immediate-environment type passes through every step of this body that does
                // not test Type_PM: the entered or reference values, the sensitivity steps, the
                // Tli_ap check, the fixed limits and the auto table.
                case E_Type_PM.Protection_Environnement_Immediat:
                    {

                        // The code below writes M_Rprot1_Auto up to [5,5], M_Rprot1_Man_Occ up to
                        // [15,3] and M_Rprot1_Man_Inocc up to [7,2]. The constructor therefore has
                        // to provide tables of at least 6 by 6, 16 by 4 and 8 by 3. The item stays
                        // local to this branch and reaches the caller only through aResult.
                        COMETH_Data_Protection_Mobile_Autre current = new COMETH_Data_Protection_Mobile_Autre();
                        // Carried over because all three types end up in the same engine class.
                        current.Type_PM = a_RT_Data_Baie.Type_PM;
                        // Outside Sufa mode the entered after-protection values, the _ap fields,
                        // are used as they are.
                        if (aSimu.Mode_Calcul_RT != E_Mode_de_calcul.R403_ET_518_Calcul_fixe_Sufa)
                        {
                            // Each _ap field is copied with no range check. An Sw1_ap of 0.65
                            // reaches the item as 0.65 and only afterwards meets a sensitivity
                            // factor, becoming 0.78 under Variation_Sufa_bar or 0.52 under
                            // Variation_Sufa_bar_bar.
                            current.Sw1 = a_RT_Data_Baie.Sw1_ap;
                            current.Sw2 = a_RT_Data_Baie.Sw2_ap;
                            current.Sw3 = a_RT_Data_Baie.Sw3_ap;
                            current.Tli = a_RT_Data_Baie.Tli_ap;
                            current.Tlid = a_RT_Data_Baie.Tlid_ap;
                        }
                        else
                        {
                            // Zero-initialised because ref arguments must be definitely assigned
                            // before the call.
                            double vSw1_PM_ref = 0d;
                            double vSw2_PM_ref = 0d;
                            double vSw3_PM_ref = 0d;
                            double vTli_PM_ref = 0d;
                            double vTlid_PM_ref = 0d;
                            // Loc_Occ_Pass and Exp_BR are cast to int, so the callee receives
                            // their underlying numeric values. Renumbering or reordering those
                            // enums changes which reference values come back. Any ref argument the
                            // callee leaves unassigned keeps the zero set just above.
                            this.Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(a_RT_Data_Baie.Alpha, a_RT_Data_Baie.Beta, (int)a_RT_Data_Baie.Loc_Occ_Pass, (int)a_RT_Data_Baie.Exp_BR, aDepartement, aAltitude, ref vSw1_PM_ref, ref vSw2_PM_ref, ref vSw3_PM_ref, ref vTli_PM_ref, ref vTlid_PM_ref);
                            // The reference values replace the entered ones one for one. The
                            // sensitivity steps below then act on them.
                            current.Sw1 = vSw1_PM_ref;
                            // In Sufa mode none of the five entered _ap values reaches the item.
                            // Of those five, only Tli_ap and Tlid_ap are still read, by the check
                            // further down.
                            current.Sw2 = vSw2_PM_ref;
                            current.Sw3 = vSw3_PM_ref;
                            current.Tli = vTli_PM_ref;
                            current.Tlid = vTlid_PM_ref;
                        }

                        // Je multiplie ici les valeurs par 0.8/1.2 (après avoir effectué les faux simus correspondants) pour ne pas modifier le ménage existant
                        if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Redondance_Sw || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Redondance_Sw_bar)
                        {
                            // Both Redondance types zero the three solar factors. This comes after
                            // the choice between entered and reference values, so in Sufa mode the
                            // reference values are zeroed too.
                            current.Sw1 = 0d;
                            // Sw2 and Sw3 are cleared together with Sw1, so under either
                            // Redondance type no solar factor survives, whether the entries or the
                            // reference lookup supplied it.
                            current.Sw2 = 0d;
                            current.Sw3 = 0d;
                        }

                        // Only one sensitivity type is passed, so at most one branch of this chain
                        // runs. Redondance_Sw_bar zeroes the light transmissions here, after the
                        // solar factors were zeroed above. Redondance_Sw matches no branch and
                        // keeps Tli and Tlid. Zeroing and scaling therefore never combine on the
                        // same item.
                        if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Redondance_Sw_bar)
                        {
                            // Once both zeroings have run, a Redondance_Sw_bar item carries 0 in
                            // all five of Sw1, Sw2, Sw3, Tli and Tlid, whatever the mode and the
                            // entered values.
                            current.Tli = 0d;
                            current.Tlid = 0d;
                        }
                        else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Sufa_bar || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Sufa_Bar)
                        {
                            // Option Sensibilité : Variation de +/- 20 % du facteur solaire de la protection mobile
                            current.Sw1 = current.Sw1 * 1.2d;
                            // Sw2 and Sw3 take the same factor as Sw1, so the ratios between the
                            // three stay fixed: 0.40, 0.30 and 0.20 become 0.48, 0.36 and 0.24.
                            // Nothing caps the product; 0.90 becomes 1.08.
                            current.Sw2 = current.Sw2 * 1.2d;
                            current.Sw3 = current.Sw3 * 1.2d;
                        }
                        else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Sufa_bar_bar || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Sufa_Bar_Bar)
                        {
                            // Option Sensibilité : Variation de +/- 20 % du facteur solaire de la protection mobile
                            current.Sw1 = current.Sw1 * 0.8d;
                            // With 0.8, the values 0.40, 0.30 and 0.20 become 0.32, 0.24 and 0.16.
                            current.Sw2 = current.Sw2 * 0.8d;
                            current.Sw3 = current.Sw3 * 0.8d;
                        }
                        else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Tl || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Tl_bar)
                        {
                            // Option Sensibilité : Variation de +/- 20 % de la transmittance lumineuse de la protection mobile
                            current.Tli = current.Tli * 1.2d;
                            // Tlid takes the same factor as Tli, so a Tlid not above Tli stays not
                            // above it: 0.50 and 0.40 become 0.60 and 0.48. Both Variation_Tl and
                            // Variation_Tl_bar multiply by 1.2.
                            current.Tlid = current.Tlid * 1.2d;
                        }

                        // The check reads the entered Tli_ap and Tlid_ap, not current.Tli and
                        // current.Tlid. In Sufa mode it therefore still judges the entered pair,
                        // although reference values replaced them in the item. The zeroing or
                        // scaling above never changes its outcome. Equal values pass; only a
                        // Tlid_ap strictly greater than Tli_ap throws. Without the sensitivity
                        // option the pair is not checked.
                        if (aSimu.Option_Sensibilite == E_Option_Sensibilite.OUI)
                        {
                            // A throw here leaves the method before the limits and tables are
                            // written and before current is added. The caller then receives
                            // neither a collection nor a half-built item. With the option on,
                            // Tli_ap 0.40 with Tlid_ap 0.45 throws, while 0.45 with 0.40 passes.
                            if (a_RT_Data_Baie.Tli_ap < a_RT_Data_Baie.Tlid_ap)
                            {
                                // The window and the field name Tli_ap go with the exception, so
                                // the message points at the entry to correct.
                                throw new RE2020.Extensions.InputDataException("Dans la protection mobile de la baie, Tlid_ap ne peut pas être supérieur a Tli_ap.", a_RT_Data_Baie, "Tli_ap");
                            }
                        }

                        // Sufa mode ignores the entered Type_GPM and always uses
                        // Pas_de_suntracking, just as it ignores the entered _ap values above.
                        if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.R403_ET_518_Calcul_fixe_Sufa)
                            current.Type_GPM_SE_V = E_Type_GPM_SE_V.Pas_de_suntracking;
                        else
                        {
                            // Outside Sufa mode the entered Type_GPM is translated by
                            // GetTypeGPM_SE_V.
                            current.Type_GPM_SE_V = this.GetTypeGPM_SE_V(a_RT_Data_Baie.Type_GPM);
                        }
                        // The scheduling data are copied as entered in every mode, Sufa included.
                        current.M_Horl_Jour = a_RT_Data_Baie.M_Horl_Jour;
                        // Type_Horl is copied next to M_Horl_Jour in every mode, Sufa included,
                        // with no check or conversion on the way.
                        current.Type_Horl = a_RT_Data_Baie.Type_Horl;
                        // Only OUI gives true; any other value counts as no presence detection.
                        current.Detec_Pres = a_RT_Data_Baie.Detec_Pres == RT_Oui_Non.OUI;
                        // From here the limits come from the fixed values at the top of the
                        // method, not from the window. Every window therefore gets the same wind,
                        // temperature and illuminance thresholds.
                        current.Vvent_Lim_Manu = vVent_Manuel_Max;
                        // Protection_Environnement_Immediat also receives this manual temperature
                        // limit of 26.5 and the manual wind limit above, although it gets no
                        // manual tables further down.
                        current.Temp_Op_Lim_Manu = TempOp_SaisonCoupure;
                        current.Temp_Op_Limb = Temp_Op_Lim_Cl_SelfControlled;
                        current.Temp_Op_Limh = Temp_Op_Lim_Op_SelfControlled;
                        current.Eclim_Auto = Eclim_SelfControlled;
                        current.Vvent_Lim_Auto = vVent_SelfControlled_Max;
                        // M_Rprot1_Auto is written cell by cell as 6 rows by 6 columns. The two
                        // usage groups share columns 0 to 3, and rows 0, 1, 3 and 4 of columns 4
                        // and 5. They differ only at rows 2 and 5 of columns 4 and 5. All three
                        // Autre types get this table, the immediate-environment type included.
                        switch (aUsage)
                        {
                            // Trace: for an Appartements window, row 2 ends as 0.5, 0, 1, 0.75,
                            // 0.5 and 0.9 across columns 0 to 5. For a Bureaux window the same row
                            // ends as 0.5, 0, 1, 0.75, 0 and 0. No calculation mode and no
                            // sensitivity step writes this table afterwards, so these are the
                            // values the item carries.
                            case RT_Usage.Appartements:
                            case RT_Usage.Maison_Individuelle:
                            case RT_Usage.SDB:
                            case RT_Usage.Culte:
                            case RT_Usage.Residence_personnes_agees:
                                {
                                    // Modéle du cahier technique - 17/11/2021 
                                    current.M_Rprot1_Auto[0, 0] = 0d;
                                    // Cells are written column by column, rows 0 to 5 each time,
                                    // and each of the 36 cells is written once in this block, so
                                    // the order of these assignments does not change the finished
                                    // table.
                                    current.M_Rprot1_Auto[1, 0] = 0d;
                                    current.M_Rprot1_Auto[2, 0] = 0.5d;
                                    current.M_Rprot1_Auto[3, 0] = 0d;
                                    current.M_Rprot1_Auto[4, 0] = 0d;
                                    current.M_Rprot1_Auto[5, 0] = 1d;
                                    // Column 1 is 0 at rows 0 to 4 and 0.75 at row 5. In the first
                                    // two columns, that is the only cell holding 0.75.
                                    current.M_Rprot1_Auto[0, 1] = 0d;
                                    current.M_Rprot1_Auto[1, 1] = 0d;
                                    current.M_Rprot1_Auto[2, 1] = 0d;
                                    current.M_Rprot1_Auto[3, 1] = 0d;
                                    current.M_Rprot1_Auto[4, 1] = 0d;
                                    current.M_Rprot1_Auto[5, 1] = 0.75d;
                                    // Column 2 runs 0, 0.5, 1 over rows 0 to 2 and again over rows
                                    // 3 to 5, so its two halves are equal.
                                    current.M_Rprot1_Auto[0, 2] = 0d;
                                    current.M_Rprot1_Auto[1, 2] = 0.5d;
                                    current.M_Rprot1_Auto[2, 2] = 1d;
                                    current.M_Rprot1_Auto[3, 2] = 0d;
                                    current.M_Rprot1_Auto[4, 2] = 0.5d;
                                    current.M_Rprot1_Auto[5, 2] = 1d;
                                    // Column 3 holds 0.75 at rows 2 and 5 and 0 at the other four
                                    // rows.
                                    current.M_Rprot1_Auto[0, 3] = 0d;
                                    current.M_Rprot1_Auto[1, 3] = 0d;
                                    current.M_Rprot1_Auto[2, 3] = 0.75d;
                                    current.M_Rprot1_Auto[3, 3] = 0d;
                                    current.M_Rprot1_Auto[4, 3] = 0d;
                                    current.M_Rprot1_Auto[5, 3] = 0.75d;
                                    // Read by rows, the finished table has rows 3 and 4 equal to
                                    // rows 0 and 1: 0, 0, 0, 0, 1, 1 and 0, 0, 0.5, 0, 1, 1. Only
                                    // rows 2 and 5 break that repetition.
                                    current.M_Rprot1_Auto[0, 4] = 1d;
                                    current.M_Rprot1_Auto[1, 4] = 1d;
                                    // Rows 2 and 5 of columns 4 and 5 are the only cells where the
                                    // residential table differs from the other group: 0.5, 0.9 and
                                    // 0.5 here, 0 there.
                                    current.M_Rprot1_Auto[2, 4] = 0.5d;
                                    current.M_Rprot1_Auto[3, 4] = 1d;
                                    current.M_Rprot1_Auto[4, 4] = 1d;
                                    current.M_Rprot1_Auto[5, 4] = 0.5d;
                                    current.M_Rprot1_Auto[0, 5] = 1d;
                                    current.M_Rprot1_Auto[1, 5] = 1d;
                                    // Rows 2 and 5 of this group differ in three columns only:
                                    // column 0 with 0.5 against 1, column 1 with 0 against 0.75,
                                    // and column 5 with 0.9 against 0.5.
                                    current.M_Rprot1_Auto[2, 5] = 0.9d;
                                    current.M_Rprot1_Auto[3, 5] = 1d;
                                    current.M_Rprot1_Auto[4, 5] = 1d;
                                    current.M_Rprot1_Auto[5, 5] = 0.5d;
                                    break;
                                }
                            // Ecole__Creche and Ecole_Creche are separate members. Both sit in
                            // this group, but in the manual tables below they fall into different
                            // groups.
                            case RT_Usage.Ecole__Creche:
                            // Twenty-two usages share this block, against five in the residential
                            // one. Every usage named in the manual-table switches below appears in
                            // exactly one of these two lists.
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hotel:
                            case RT_Usage.Restaurant:
                            case RT_Usage.Hopitaux:
                            case RT_Usage.Commerce:
                            case RT_Usage.Cuisine:
                            case RT_Usage.Cuisine_scolaire:
                            case RT_Usage.Local_enfants:
                            case RT_Usage.Local_personnel:
                            case RT_Usage.Sanitaire:
                            case RT_Usage.Self:
                            case RT_Usage.Sanitaire_scolaire:
                            case RT_Usage.Local_personnel_scolaire:
                            case RT_Usage.Local_enfants_petite_enfance:
                            case RT_Usage.Ecole_Creche:
                            case RT_Usage.Circulations:
                            case RT_Usage.Espaces_associatifs:
                            case RT_Usage.Enseignement:
                            case RT_Usage.Transports_commun:
                            case RT_Usage.Espaces_associatifs_scolaire:
                            case RT_Usage.Entrepot:
                                {
                                    // Modéle du cahier technique - 17/11/2021 
                                    current.M_Rprot1_Auto[0, 0] = 0d;
                                    // Read by rows, this group's table ends as 0.5, 0, 1, 0.75, 0,
                                    // 0 at row 2 and 1, 0.75, 1, 0.75, 0, 0 at row 5. Columns 4
                                    // and 5 are therefore 1 at rows 0, 1, 3 and 4 and 0 at rows 2
                                    // and 5.
                                    current.M_Rprot1_Auto[1, 0] = 0d;
                                    current.M_Rprot1_Auto[2, 0] = 0.5d;
                                    current.M_Rprot1_Auto[3, 0] = 0d;
                                    current.M_Rprot1_Auto[4, 0] = 0d;
                                    current.M_Rprot1_Auto[5, 0] = 1d;
                                    current.M_Rprot1_Auto[0, 1] = 0d;
                                    current.M_Rprot1_Auto[1, 1] = 0d;
                                    current.M_Rprot1_Auto[2, 1] = 0d;
                                    current.M_Rprot1_Auto[3, 1] = 0d;
                                    current.M_Rprot1_Auto[4, 1] = 0d;
                                    current.M_Rprot1_Auto[5, 1] = 0.75d;
                                    current.M_Rprot1_Auto[0, 2] = 0d;
                                    current.M_Rprot1_Auto[1, 2] = 0.5d;
                                    current.M_Rprot1_Auto[2, 2] = 1d;
                                    current.M_Rprot1_Auto[3, 2] = 0d;
                                    current.M_Rprot1_Auto[4, 2] = 0.5d;
                                    current.M_Rprot1_Auto[5, 2] = 1d;
                                    current.M_Rprot1_Auto[0, 3] = 0d;
                                    current.M_Rprot1_Auto[1, 3] = 0d;
                                    current.M_Rprot1_Auto[2, 3] = 0.75d;
                                    current.M_Rprot1_Auto[3, 3] = 0d;
                                    current.M_Rprot1_Auto[4, 3] = 0d;
                                    current.M_Rprot1_Auto[5, 3] = 0.75d;
                                    current.M_Rprot1_Auto[0, 4] = 1d;
                                    current.M_Rprot1_Auto[1, 4] = 1d;
                                    // [2,4], [5,4], [2,5] and [5,5] are 0 in this group, against
                                    // 0.5, 0.5, 0.9 and 0.5 for the residential group.
                                    current.M_Rprot1_Auto[2, 4] = 0d;
                                    current.M_Rprot1_Auto[3, 4] = 1d;
                                    current.M_Rprot1_Auto[4, 4] = 1d;
                                    current.M_Rprot1_Auto[5, 4] = 0d;
                                    current.M_Rprot1_Auto[0, 5] = 1d;
                                    current.M_Rprot1_Auto[1, 5] = 1d;
                                    current.M_Rprot1_Auto[2, 5] = 0d;
                                    current.M_Rprot1_Auto[3, 5] = 1d;
                                    current.M_Rprot1_Auto[4, 5] = 1d;
                                    current.M_Rprot1_Auto[5, 5] = 0d;
                                    break;
                                }
                        }

                        // Manual tables are written only for the classic and atypical types.
                        // Protection_Environnement_Immediat gets none and keeps M_Rprot1_Man_Occ
                        // and M_Rprot1_Man_Inocc as constructed. This if and the atypical one
                        // below test exclusive values, so at most one of them runs.
                        if (a_RT_Data_Baie.Type_PM == E_Type_PM.Protection_Classique_Store_Volet__Rideau_)
                        {
                            // M_Rprot1_Man_Occ is written as 16 rows by 4 columns, and
                            // M_Rprot1_Man_Inocc as 8 rows by 3 columns. Column 1 of the occupied
                            // table is on a different scale, tens of thousands, from the
                            // fractional columns 0, 2 and 3. Ecole__Creche belongs to the Bureaux
                            // group here, while Ecole_Creche has its own block.
                            switch (aUsage)
                            {

                                // NB : la modulation des masques est calculée en fonction de l'exposition
                                // la modulation de l'éclairement n'est pas calculée en fonction de l'exposition car la simulation est alignée sur une journée solstice, donc on ne peut pas adapter sa référence de modulation d'éclairement
                                //      en même temps que sa modulation de masque, on n'est pas calés exactement sur la direction du sud

                                case RT_Usage.Appartements:
                                // The five usages here are the same five that form the residential
                                // group of the auto table. Residential usages therefore share one
                                // group in both switches.
                                case RT_Usage.Maison_Individuelle:
                                case RT_Usage.SDB:
                                case RT_Usage.Culte:
                                case RT_Usage.Residence_personnes_agees:
                                    {
                                        // Modéle du cahier technique - Juillet juin 2021
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.15d;
                                        // Trace for an Appartements window outside modes 5 and 6:
                                        // occupied row 3 ends as 0.25, 60000, 0.4 and 0.8. Under
                                        // mode 5 it ends as 0.7, 60000, 0.4 and 0.7, because only
                                        // columns 0 and 3 of this table are rewritten.
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.2d;
                                        // The sixteen rows fall into four groups of four: 0 to 3,
                                        // 4 to 7, 8 to 11 and 12 to 15. Within each group column 0
                                        // rises toward the fourth row. It is 0.15, 0.15, 0.2, 0.25
                                        // in the first group and 0.1, 0.1, 0.2, 0.3 in each of the
                                        // other three.
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.3d;
                                        // Under modes 5 and 6, rows 3, 7, 11 and 15 of column 0
                                        // rise: 0.25 to 0.7, 0.3 to 0.8, 0.3 to 0.7 and 0.3 to
                                        // 0.7.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.8d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.7d;
                                        }

                                        // Column 1 steps down within each group of four rows, for
                                        // example 100000, 100000, 80000, 60000 for rows 0 to 3. It
                                        // is never rewritten under modes 5 and 6.
                                        current.M_Rprot1_Man_Occ[0, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 50000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 30000d;

                                        // Column 2 equals column 0 except at rows 3, 7, 11 and 15,
                                        // where it holds 0.4, 0.4, 0.5 and 0.5 against 0.25, 0.3,
                                        // 0.3 and 0.3. Column 2 has no rewrite under modes 5 and
                                        // 6.
                                        current.M_Rprot1_Man_Occ[0, 2] = 0.15d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.4d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.4d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.5d;

                                        // coef 3 : seuil de température occ
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.8d;
                                        // Column 3 alternates by group of rows: 0.8 for rows 0 to
                                        // 3 and 8 to 11, and 0.9 for rows 4 to 7 and 12 to 15.
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.9d;
                                        // All four rewritten rows become 0.7, down from 0.8 or
                                        // 0.9.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.7d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.7d;
                                        }

                                        // The unoccupied rows come in two groups of four. The
                                        // rewrite under modes 5 and 6 again hits the fourth row of
                                        // each group.
                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.4d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.5d;
                                        // Row 3 goes from 0.4 to 0.7, and row 7 from 0.5 to 0.8.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.8d;
                                        }

                                        // In every unoccupied table of this method, column 1 holds
                                        // the same base values as column 0. Only column 0 is
                                        // rewritten under modes 5 and 6, so the two columns split
                                        // there: row 3 reads 0.7 in column 0 and 0.4 in column 1.
                                        // A change to one base figure has to be mirrored in the
                                        // other column to keep them equal.
                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.4d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.5d;

                                        // Column 2 is 0.7 for rows 0 to 3 and 0.8 for rows 4 to 7.
                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.7d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.7d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.7d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.7d;
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.8d;
                                        // Both rewritten rows become 0.7, so row 7 drops from 0.8.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.7d;
                                        }

                                        break;
                                    }
                                // Columns 0 to 2 of the occupied table, and columns 0 and 1 of the
                                // unoccupied table, are identical to the Hotel group below. The
                                // two groups differ only in occupied column 3 and unoccupied
                                // column 2, with their rewrites.
                                case RT_Usage.Ecole__Creche:
                                case RT_Usage.Bureaux:
                                case RT_Usage.Self:
                                case RT_Usage.Sanitaire_scolaire:
                                    {
                                        // Modéle du cahier technique - Juillet juin 2021
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.1d;
                                        // Trace for a Bureaux window under mode 6: occupied row 7
                                        // ends as 0.8, 60000, 0.3 and 0.5. Outside modes 5 and 6
                                        // the same row reads 0.2, 60000, 0.3 and 0.7.
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.15d;
                                        // From row 4 on, every group of four starts 0.05, 0.05,
                                        // 0.15, 0.2; only rows 0 to 3 differ, with 0.1, 0.1, 0.1,
                                        // 0.15. Every base value in this column is below the
                                        // residential value at the same row, for example 0.05
                                        // against 0.1 at rows 4 and 5.
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.2d;
                                        // The rewritten values are the residential ones, 0.7, 0.8,
                                        // 0.7 and 0.7, although the base values here are lower.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.8d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.7d;
                                        }

                                        // Rows 14 and 15 break the four-row cycle with 70000 and
                                        // 50000 instead of 80000 and 60000.
                                        current.M_Rprot1_Man_Occ[0, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 70000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 50000d;

                                        // Column 2 holds pairs. Rows 0 and 1 share 0.1 and rows 2
                                        // and 3 share 0.2. In each later group of four, the first
                                        // two rows hold 0.05 and the last two hold 0.3.
                                        current.M_Rprot1_Man_Occ[0, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.3d;

                                        // coef 3 : seuil de température occ
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.3d;
                                        // Of the classic occupied column 3 figures, only this
                                        // group's rise from one group of rows to the next without
                                        // falling back: 0.3, then 0.7, then 0.9 for the last eight
                                        // rows.
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.3d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.3d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.3d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.7d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.7d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.7d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.7d;
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.9d;
                                        // Column 3 is 0.3 for rows 0 to 3, 0.7 for rows 4 to 7 and
                                        // 0.9 for rows 8 to 15. Under modes 5 and 6, rows 7, 11
                                        // and 15 become 0.5 and row 3 is written as 0.3.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.3d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.5d;
                                        }

                                        // Unoccupied column 0 keeps the two-groups-of-four layout:
                                        // 0.1, 0.1, 0.2, 0.3 for rows 0 to 3 and 0.1, 0.1, 0.3,
                                        // 0.4 for rows 4 to 7.
                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.4d;
                                        // Under modes 5 and 6, rows 3 and 7 rise from 0.3 and 0.4
                                        // to 0.7 and 0.8.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.8d;
                                        }

                                        // Trace for a Bureaux window under mode 5: unoccupied row
                                        // 7 ends as 0.8, 0.4 and 0.5. Outside modes 5 and 6 it
                                        // reads 0.4, 0.4 and 0.7, so only column 1 keeps its base
                                        // value.
                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.4d;

                                        // Column 2 is 0.3 for rows 0 to 3 and 0.7 for rows 4 to 7;
                                        // the Hotel group uses 0.6 and 0.9 here.
                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.7d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.7d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.7d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.7d;
                                        // Row 7 drops from 0.7 to 0.5, and row 3 is written as
                                        // 0.3.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.3d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.5d;
                                        }

                                        break;
                                    }
                                // Same occupied columns 0 to 2 and unoccupied columns 0 and 1 as
                                // the Bureaux group. Only occupied column 3 and unoccupied column
                                // 2 carry their own values.
                                case RT_Usage.Hotel:
                                case RT_Usage.Restaurant:
                                case RT_Usage.Commerce:
                                case RT_Usage.Cuisine:
                                case RT_Usage.Sanitaire:
                                    {

                                        // Modéle du cahier technique - Juillet juin 2021
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.1d;
                                        // Trace for a Hotel window. Occupied row 11 reads 0.2,
                                        // 60000, 0.3 and 0.2 outside modes 5 and 6, and 0.7,
                                        // 60000, 0.3 and 0.2 under them. Row 3 under those modes
                                        // reads 0.7, 60000, 0.2 and 0.5.
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.2d;
                                        // Same rewrite as the Bureaux block: column 0 at rows 3,
                                        // 7, 11 and 15 goes from 0.15, 0.2, 0.2 and 0.2 to 0.7,
                                        // 0.8, 0.7 and 0.7.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.8d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.7d;
                                        }

                                        // Column 1 equals the Bureaux column 1 cell for cell,
                                        // including the 70000 and 50000 at rows 14 and 15.
                                        current.M_Rprot1_Man_Occ[0, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 70000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 50000d;

                                        // Column 2 equals the Bureaux column 2 cell for cell:
                                        // pairs of 0.1 and 0.2 in the first group, then 0.05,
                                        // 0.05, 0.3, 0.3 in each later group.
                                        current.M_Rprot1_Man_Occ[0, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.3d;

                                        // coef 3 : seuil de température occ
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.9d;
                                        // From row 8 on, column 3 drops to 0.2. Among the classic
                                        // blocks, only the Hopitaux block's 0.1 is a lower base
                                        // figure for column 3.
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.2d;
                                        // Column 3 is 0.9 for rows 0 to 7 and 0.2 for rows 8 to
                                        // 15, the opposite split to the Bureaux group. Under modes
                                        // 5 and 6, rows 3 and 7 go to 0.5, and rows 11 and 15 are
                                        // written as 0.2.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.2d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.2d;
                                        }

                                        // Unoccupied columns 0 and 1 repeat the Bureaux figures,
                                        // 0.1, 0.1, 0.2, 0.3 and 0.1, 0.1, 0.3, 0.4. The column 0
                                        // rewrite to 0.7 and 0.8 is also the same.
                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.4d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.8d;
                                        }

                                        // Trace for a Hotel window under mode 6: unoccupied row 3
                                        // ends as 0.7, 0.3 and 0.5. Outside modes 5 and 6 it reads
                                        // 0.3, 0.3 and 0.6.
                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.4d;

                                        // 0.6 for rows 0 to 3 and 0.9 for rows 4 to 7.
                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.6d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.6d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.6d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.6d;
                                        // Rows 4 to 7 of unoccupied column 2 hold 0.9, the figure
                                        // the Hopitaux block uses in every row of that column.
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.9d;
                                        // Both rewritten rows become 0.5.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.5d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.5d;
                                        }

                                        break;
                                    }
                                // Columns 0 and 2 of the occupied table match the Bureaux group.
                                // Column 1 is 150000 and column 3 is 0.1 in every row. The
                                // rewrites of column 0 under modes 5 and 6 are lower here: 0.6,
                                // 0.7, 0.6 and 0.6.
                                case RT_Usage.Hopitaux:
                                case RT_Usage.Cuisine_scolaire:
                                case RT_Usage.Local_enfants:
                                case RT_Usage.Local_personnel:
                                case RT_Usage.Local_personnel_scolaire:
                                case RT_Usage.Local_enfants_petite_enfance:
                                    {
                                        // Modéle du cahier technique - Juillet juin 2021
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.1d;
                                        // Trace for a Hopitaux window under mode 5: occupied row 7
                                        // ends as 0.7, 150000, 0.3 and 0.1. Outside modes 5 and 6
                                        // it reads 0.2, 150000, 0.3 and 0.1, so only column 0
                                        // moves.
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.05d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.2d;
                                        // Modes 5 and 6 lift column 0 at rows 3, 7, 11 and 15 from
                                        // 0.15, 0.2, 0.2 and 0.2 to 0.6, 0.7, 0.6 and 0.6. Each is
                                        // 0.1 below what the Bureaux and Hotel blocks write there.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.6d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.6d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.6d;
                                        }

                                        // One value for all sixteen rows, unlike the stepped
                                        // column 1 of the groups above.
                                        current.M_Rprot1_Man_Occ[0, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 150000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 150000d;

                                        // Column 2 is again the Bureaux column 2, cell for cell.
                                        current.M_Rprot1_Man_Occ[0, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.05d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.3d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.3d;

                                        // coef 3 : seuil de température occ
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.1d;
                                        // Column 3 is 0.1 in all sixteen rows, the lowest column 3
                                        // figure of any classic block.
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.1d;
                                        // Under modes 5 and 6, rows 3, 7, 11 and 15 of column 3
                                        // end at 0.1, the same as outside them. This group's
                                        // column 3 therefore reads 0.1 everywhere in every mode.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.1d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.1d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.1d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.1d;
                                        }

                                        // Unoccupied column 0 starts at 0.05 and reaches 0.4 and
                                        // 0.5 at rows 3 and 7. Modes 5 and 6 raise these to 0.6
                                        // and 0.7.
                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.05d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.4d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.05d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.5d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.6d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.7d;
                                        }

                                        // Trace for a Hopitaux window under mode 6: unoccupied row
                                        // 7 ends as 0.7, 0.5 and 0.7. Outside modes 5 and 6 it
                                        // reads 0.5, 0.5 and 0.9.
                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.05d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.4d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.05d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.5d;

                                        // 0.9 in every row; modes 5 and 6 lower rows 3 and 7 to
                                        // 0.7.
                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.9d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.7d;
                                        }

                                        break;
                                    }
                                // Ecole_Creche only, not Ecole__Creche. Columns 0, 2 and 3 and the
                                // whole unoccupied table repeat the residential block. What is its
                                // own is column 1, plus the values written under modes 5 and 6 for
                                // occupied column 3 and unoccupied column 2: 0.5 instead of 0.7.
                                case RT_Usage.Ecole_Creche:
                                    {
                                        // Modéle du cahier technique - Juillet juin 2021
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.15d;
                                        // Trace for an Ecole_Creche window under mode 6: occupied
                                        // row 15 ends as 0.7, 20000, 0.5 and 0.5. A residential
                                        // window ends that row as 0.7, 30000, 0.5 and 0.7.
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.3d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.8d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.7d;
                                        }

                                        // Lower than the residential column 1 in every row, down
                                        // to 20000 for rows 14 and 15.
                                        current.M_Rprot1_Man_Occ[0, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 20000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 20000d;

                                        current.M_Rprot1_Man_Occ[0, 2] = 0.15d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.4d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.4d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.5d;


                                        // coef 3 : seuil de température occ
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.9d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.9d;
                                        if (isCalc_5to8)
                                        {
                                            // 0.5 here, where the residential block writes 0.7.
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.5d;
                                        }

                                        // Trace for an Ecole_Creche window under mode 5:
                                        // unoccupied row 7 ends as 0.8, 0.5 and 0.5, where a
                                        // residential window ends it as 0.8, 0.5 and 0.7. Outside
                                        // modes 5 and 6 both read 0.5, 0.5 and 0.8.
                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.4d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.5d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.8d;
                                        }

                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.4d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.5d;

                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.7d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.7d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.7d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.7d;
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.8d;
                                        if (isCalc_5to8)
                                        {
                                            // 0.7 and 0.8 become 0.5 on rows 3 and 7.
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.5d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.5d;
                                        }

                                        break;
                                    }
                                // Every row of a column holds the same value. The occupied table
                                // has 0.2, 200000, 0.2 and 0.8; the unoccupied table has 0.2, 0.2
                                // and 0.8. Only the rows rewritten under modes 5 and 6 differ.
                                case RT_Usage.Circulations:
                                // Every column is flat for these six usages, so outside modes 5
                                // and 6 the row index makes no difference to the values they
                                // receive.
                                case RT_Usage.Espaces_associatifs:
                                case RT_Usage.Enseignement:
                                case RT_Usage.Transports_commun:
                                case RT_Usage.Espaces_associatifs_scolaire:
                                case RT_Usage.Entrepot:
                                    {
                                        // Modéle du cahier technique - Juillet juin 2021
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.2d;
                                        // Trace for a Circulations window under mode 5: occupied
                                        // row 11 ends as 0.7, 200000, 0.2 and 0.7. Row 10, which
                                        // is not rewritten, keeps 0.2, 200000, 0.2 and 0.8.
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.2d;
                                        if (isCalc_5to8)

                                        {
                                            // Rows 3, 7, 11 and 15 of column 0 go from 0.2 to 0.7.
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.7d;
                                        }

                                        // Column 1 is 200000 at every row, above the 150000 of the
                                        // Hopitaux block and the 100000 peak of the residential
                                        // block. As in every block of this method, column 1 has no
                                        // rewrite under modes 5 and 6.
                                        current.M_Rprot1_Man_Occ[0, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 200000d;

                                        current.M_Rprot1_Man_Occ[0, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.2d;

                                        // coef 3 : seuil de température occ
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.8d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.8d;
                                        if (isCalc_5to8)
                                        {
                                            // Column 3 goes from 0.8 to 0.7 on the rewritten rows.
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.7d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.7d;
                                        }

                                        // Unoccupied column 0 is flat at 0.2, and modes 5 and 6
                                        // put 0.6 at rows 3 and 7. For row 7 that is lower than in
                                        // any other classic block, which write 0.7 or 0.8 there.
                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.2d;
                                        if (isCalc_5to8)
                                        {
                                            // 0.2 becomes 0.6 on rows 3 and 7.
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.6d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.6d;
                                        }

                                        // Trace for a Circulations window under mode 6: unoccupied
                                        // row 3 ends as 0.6, 0.2 and 0.7. Outside modes 5 and 6 it
                                        // reads 0.2, 0.2 and 0.8.
                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.2d;

                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.8d;
                                        if (isCalc_5to8)
                                        {
                                            // 0.8 becomes 0.7 on rows 3 and 7.
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.7d;
                                        }

                                        break;
                                    }
                            }
                        }

                        // Atypical protections get their own manual tables, with the same shape
                        // and the same usage grouping as the classic ones.
                        if (a_RT_Data_Baie.Type_PM == E_Type_PM.Protection_Atypique)
                        {
                            // The case labels and their grouping match the classic switch exactly.
                            // A usage is therefore in the same group for both protection types.
                            switch (aUsage)
                            {

                                // NB : la modulation des masques est calculée en fonction de l'exposition
                                // la modulation de l'éclairement n'est pas calculée en fonction de l'exposition car la simulation est alignée sur une journée solstice, donc on ne peut pas adapter sa référence de modulation d'éclairement
                                //      en même temps que sa modulation de masque, on n'est pas calés exactement sur la direction du sud
                                case RT_Usage.Appartements:
                                // Compared with the classic residential block, occupied column 3
                                // is 0.1 in every row and 0.5 on the rewritten rows. Unoccupied
                                // column 2 is 0.2 then 0.1, and 0.5 on the rewritten rows.
                                case RT_Usage.Maison_Individuelle:
                                case RT_Usage.SDB:
                                case RT_Usage.Culte:
                                case RT_Usage.Residence_personnes_agees:
                                    {
                                        // Modéle du cahier technique - Juillet 2021
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.1d;
                                        // Trace for an atypical Appartements window: occupied row
                                        // 2 reads 0.15, 60000, 0.15 and 0.1. The classic type
                                        // gives 0.2, 80000, 0.2 and 0.8 for the same row. Rows 0
                                        // and 1 start at 0.1 here instead of 0.15.
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.3d;
                                        // Column 0 gets the classic residential rewrites, 0.7,
                                        // 0.8, 0.7 and 0.7. Row 3 starts from 0.2 here against
                                        // 0.25 there, while rows 7, 11 and 15 start from 0.3 in
                                        // both.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.8d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.7d;
                                        }

                                        // Column 1 steps down within the groups of rows and
                                        // differs from the classic residential values, for example
                                        // 80000 against 100000 at row 1.
                                        current.M_Rprot1_Man_Occ[0, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 50000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 100000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 50000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 30000d;

                                        // Column 2 equals column 0 on the first three rows of
                                        // every group and goes higher only at the fourth row: 0.4
                                        // at row 3 and 0.5 at rows 7, 11 and 15, against 0.2 and
                                        // 0.3 in column 0.
                                        current.M_Rprot1_Man_Occ[0, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.15d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.4d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.5d;

                                        // coef 3 : seuil de température occ
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.1d;
                                        // Column 3 is 0.1 everywhere and rises to 0.5 on the
                                        // rewritten rows.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.5d;
                                        }

                                        // Unoccupied column 0 climbs within each group of four
                                        // rows: 0.1, 0.2, 0.3, 0.4, then 0.1, 0.2, 0.3, 0.6.
                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.4d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.6d;
                                        // Rows 3 and 7 become 0.7 and 0.8.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.8d;
                                        }

                                        // Trace for an atypical Appartements window under mode 6:
                                        // unoccupied row 7 ends as 0.8, 0.6 and 0.5. Outside modes
                                        // 5 and 6 it reads 0.6, 0.6 and 0.1.
                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.4d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.6d;

                                        // 0.2 for rows 0 to 3 and 0.1 for rows 4 to 7; modes 5 and
                                        // 6 put 0.5 on rows 3 and 7.
                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.1d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.5d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.5d;
                                        }

                                        break;
                                    }
                                // Occupied columns 0 to 2 and unoccupied columns 0 and 1 hold the
                                // same base values here as in the Hotel, Hopitaux and Ecole_Creche
                                // blocks that follow. Those blocks differ in occupied column 3,
                                // unoccupied column 2 and their rewrites under modes 5 and 6.
                                case RT_Usage.Ecole__Creche:
                                case RT_Usage.Bureaux:
                                case RT_Usage.Self:
                                case RT_Usage.Sanitaire_scolaire:
                                    {
                                        // Trace for an atypical Bureaux window under mode 5:
                                        // occupied row 7 ends as 0.8, 30000, 0.5 and 0.5. Outside
                                        // modes 5 and 6 it reads 0.3, 30000, 0.5 and 0.1.
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.3d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.8d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.7d;
                                        }

                                        // The same column 1 as the classic Ecole_Creche block,
                                        // stepping from 80000 down to 20000.
                                        current.M_Rprot1_Man_Occ[0, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 20000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 20000d;

                                        // Column 2 rises within each group of four rows, for
                                        // example 0.1, 0.2, 0.45, 0.5 for rows 4 to 7.
                                        current.M_Rprot1_Man_Occ[0, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.35d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.4d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.5d;

                                        // coef 3 : seuil de température occ
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.1d;
                                        // Column 3 is 0.1 for rows 0 to 7, then 0.15, 0.15, 0.2,
                                        // 0.2 for rows 8 to 11 and 0.1, 0.1, 0.15, 0.15 for rows
                                        // 12 to 15. It never exceeds 0.2 before the rewrite.
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.15d;
                                        // Rows 3, 7, 11 and 15 all become 0.5, from 0.1, 0.1, 0.2
                                        // and 0.15.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.5d;
                                        }

                                        // Unoccupied column 0 runs 0.15, 0.15, 0.25, 0.3 and then
                                        // 0.1, 0.1, 0.3, 0.4. The second group equals the classic
                                        // Bureaux block; the first group is higher.
                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.25d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.4d;
                                        // Rows 3 and 7 become 0.7 and 0.8, from 0.3 and 0.4.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.8d;
                                        }

                                        // Trace for an atypical Bureaux window under mode 5:
                                        // unoccupied row 3 ends as 0.7, 0.3 and 0.5. Outside modes
                                        // 5 and 6 it reads 0.3, 0.3 and 0.2.
                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.25d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.4d;

                                        // Column 2 is never above column 0 in its base values. It
                                        // equals column 0 at rows 0, 1, 4 and 5 and is lower at
                                        // the four other rows, for example 0.15 against 0.4 at row
                                        // 7.
                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.15d;
                                        // Rows 3 and 7 become 0.5, from 0.2 and 0.15.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.5d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.5d;
                                        }

                                        break;
                                    }
                                // Equal to the Bureaux block above except in two places. In
                                // occupied column 3, rows 8 to 11 are 0.15 and rows 12 to 15 are
                                // 0.1. Unoccupied column 2 is 0.1 in every row.
                                case RT_Usage.Hotel:
                                case RT_Usage.Restaurant:
                                case RT_Usage.Commerce:
                                case RT_Usage.Cuisine:
                                case RT_Usage.Sanitaire:
                                    {
                                        // Modéle du cahier technique - Juillet 2021
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.15d;
                                        // Trace for an atypical Hotel window: occupied row 10
                                        // reads 0.25, 30000, 0.45 and 0.15. Under mode 6, row 11
                                        // ends as 0.7, 30000, 0.5 and 0.5.
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.3d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.8d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.7d;
                                        }

                                        current.M_Rprot1_Man_Occ[0, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 20000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 20000d;

                                        current.M_Rprot1_Man_Occ[0, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.35d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.4d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.5d;

                                        // coef 3 : seuil de température occ
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.1d;
                                        // Column 3 differs from the atypical Bureaux block at rows
                                        // 10, 11, 14 and 15 only: 0.15, 0.15, 0.1 and 0.1 here
                                        // against 0.2, 0.2, 0.15 and 0.15 there.
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.1d;
                                        // Rows 3, 7, 11 and 15 become 0.5.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.5d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.5d;
                                        }

                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.25d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.4d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.8d;
                                        }

                                        // Trace for an atypical Hotel window under mode 6:
                                        // unoccupied row 7 ends as 0.8, 0.4 and 0.5. Outside modes
                                        // 5 and 6 it reads 0.4, 0.4 and 0.1.
                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.25d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.4d;

                                        // Unoccupied column 2 is flat at 0.1. At rows 0 to 3, no
                                        // other atypical group goes as low in this column.
                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.1d;
                                        // 0.1 becomes 0.5 on rows 3 and 7.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.5d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.5d;
                                        }

                                        break;
                                    }
                                // Same base values as the Bureaux block except unoccupied column
                                // 2, which is 0.8 then 0.9. The rewrites under modes 5 and 6
                                // differ too: 0.6 and 0.7 for occupied column 0, 0.6 and 0.7 for
                                // unoccupied column 0, and 0.7 for unoccupied column 2.
                                case RT_Usage.Hopitaux:
                                case RT_Usage.Cuisine_scolaire:
                                case RT_Usage.Local_enfants:
                                case RT_Usage.Local_personnel:
                                case RT_Usage.Local_personnel_scolaire:
                                case RT_Usage.Local_enfants_petite_enfance:
                                    {

                                        // Modéle du cahier technique - Juillet 2021
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.15d;
                                        // Trace for an atypical Hopitaux window under mode 6:
                                        // occupied row 11 ends as 0.6, 30000, 0.5 and 0.2. An
                                        // atypical Bureaux window ends the same row as 0.7, 30000,
                                        // 0.5 and 0.5.
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.3d;
                                        // 0.6, 0.7, 0.6 and 0.6 here, against 0.7, 0.8, 0.7 and
                                        // 0.7 in the Bureaux block.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.6d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.6d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.6d;
                                        }

                                        current.M_Rprot1_Man_Occ[0, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 20000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 20000d;

                                        current.M_Rprot1_Man_Occ[0, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.35d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.4d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.5d;

                                        // coef 3 : seuil de température occ
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.15d;
                                        // Under modes 5 and 6, rows 3, 7, 11 and 15 of column 3
                                        // end at 0.1, 0.1, 0.2 and 0.15, the same as outside them.
                                        // The Bureaux block moves all four to 0.5.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.1d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.1d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.2d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.15d;
                                        }

                                        // Unoccupied columns 0 and 1 hold the atypical Bureaux
                                        // figures, 0.15, 0.15, 0.25, 0.3 and then 0.1, 0.1, 0.3,
                                        // 0.4. Only the column 0 rewrite is lower here.
                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.25d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.4d;
                                        if (isCalc_5to8)
                                        {
                                            // Rows 3 and 7 become 0.6 and 0.7.
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.6d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.7d;
                                        }

                                        // Trace for an atypical Hopitaux window under mode 5:
                                        // unoccupied row 3 ends as 0.6, 0.3 and 0.7. Outside modes
                                        // 5 and 6 it reads 0.3, 0.3 and 0.8.
                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.25d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.4d;

                                        // 0.8 for rows 0 to 3 and 0.9 for rows 4 to 7; modes 5 and
                                        // 6 put 0.7 on rows 3 and 7.
                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.8d;
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.9d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.9d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.7d;
                                        }

                                        break;
                                    }

                                // Base values equal to the Bureaux block. Only the values written
                                // under modes 5 and 6 for occupied column 3 and unoccupied column
                                // 2 differ.
                                case RT_Usage.Ecole_Creche:
                                    {
                                        // Modéle du cahier technique - Juillet juin 2021
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.15d;
                                        // Trace for an atypical Ecole_Creche window under mode 5:
                                        // occupied row 3 ends as 0.7, 40000, 0.4 and 0.1. An
                                        // atypical Bureaux window ends it as 0.7, 40000, 0.4 and
                                        // 0.5.
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.3d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.25d;
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.3d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.8d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.7d;
                                        }

                                        current.M_Rprot1_Man_Occ[0, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 40000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 30000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 60000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 80000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 20000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 20000d;

                                        current.M_Rprot1_Man_Occ[0, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.15d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.35d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.4d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.5d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.45d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.5d;


                                        // coef 3 : seuil de température occ
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.1d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.15d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.15d;
                                        // Under modes 5 and 6, rows 3, 7, 11 and 15 of column 3
                                        // end at 0.1, 0.1, 0.2 and 0.15, the same figures as
                                        // outside them, as in the atypical Hopitaux block.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.1d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.1d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.2d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.15d;
                                        }

                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.25d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.4d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.8d;
                                        }

                                        // Trace for an atypical Ecole_Creche window under mode 6:
                                        // unoccupied row 7 ends as 0.8, 0.4 and 0.15. Outside
                                        // modes 5 and 6 it reads 0.4, 0.4 and 0.15.
                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.25d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.3d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.4d;

                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.1d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.15d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.15d;
                                        // Rows 3 and 7 of unoccupied column 2 end at 0.2 and 0.15
                                        // under modes 5 and 6, as outside them, where the atypical
                                        // Bureaux block gives 0.5.
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.2d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.15d;
                                        }

                                        break;
                                    }
                                // Same as the classic Circulations block except occupied column 3
                                // and unoccupied column 2, which hold 0.2 here instead of 0.8. The
                                // rewritten rows get the same values as there.
                                case RT_Usage.Circulations:
                                case RT_Usage.Espaces_associatifs:
                                case RT_Usage.Enseignement:
                                case RT_Usage.Transports_commun:
                                case RT_Usage.Espaces_associatifs_scolaire:
                                case RT_Usage.Entrepot:
                                    {
                                        // Modéle du cahier technique - Juillet 2021
                                        current.M_Rprot1_Man_Occ[0, 0] = 0.2d;
                                        // Trace for an atypical Circulations window under mode 6:
                                        // occupied row 3 ends as 0.7, 200000, 0.2 and 0.7, and
                                        // unoccupied row 3 ends as 0.6, 0.2 and 0.7.
                                        current.M_Rprot1_Man_Occ[1, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[4, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[5, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[6, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[7, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[8, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[9, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[10, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[13, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[14, 0] = 0.2d;
                                        current.M_Rprot1_Man_Occ[15, 0] = 0.2d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[11, 0] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 0] = 0.7d;
                                        }

                                        current.M_Rprot1_Man_Occ[0, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[1, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[2, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[3, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[4, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[5, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[6, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[7, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[8, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[9, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[10, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[11, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[12, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[13, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[14, 1] = 200000d;
                                        current.M_Rprot1_Man_Occ[15, 1] = 200000d;

                                        current.M_Rprot1_Man_Occ[0, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[1, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[2, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[4, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[5, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[6, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[7, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[8, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[9, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[10, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[13, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[14, 2] = 0.2d;
                                        current.M_Rprot1_Man_Occ[15, 2] = 0.2d;

                                        // Column 3 is 0.2 in every row and 0.7 on the rewritten
                                        // rows.
                                        current.M_Rprot1_Man_Occ[0, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[1, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[2, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[3, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[4, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[5, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[6, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[7, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[8, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[9, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[10, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[11, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[12, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[13, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[14, 3] = 0.2d;
                                        current.M_Rprot1_Man_Occ[15, 3] = 0.2d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Occ[3, 3] = 0.7d;
                                            current.M_Rprot1_Man_Occ[7, 3] = 0.7d;
                                            current.M_Rprot1_Man_Occ[11, 3] = 0.7d;
                                            current.M_Rprot1_Man_Occ[15, 3] = 0.7d;
                                        }

                                        current.M_Rprot1_Man_Inocc[0, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[1, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[4, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[5, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[6, 0] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[7, 0] = 0.2d;
                                        if (isCalc_5to8)
                                        {
                                            current.M_Rprot1_Man_Inocc[3, 0] = 0.6d;
                                            current.M_Rprot1_Man_Inocc[7, 0] = 0.6d;
                                        }

                                        // Trace for an atypical Circulations window under mode 5:
                                        // unoccupied row 7 ends as 0.6, 0.2 and 0.7. Outside modes
                                        // 5 and 6 every unoccupied cell is 0.2.
                                        current.M_Rprot1_Man_Inocc[0, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[1, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[4, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[5, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[6, 1] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[7, 1] = 0.2d;

                                        current.M_Rprot1_Man_Inocc[0, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[1, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[2, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[3, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[4, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[5, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[6, 2] = 0.2d;
                                        current.M_Rprot1_Man_Inocc[7, 2] = 0.2d;
                                        if (isCalc_5to8)
                                        {
                                            // 0.2 becomes 0.7 on rows 3 and 7.
                                            current.M_Rprot1_Man_Inocc[3, 2] = 0.7d;
                                            current.M_Rprot1_Man_Inocc[7, 2] = 0.7d;
                                        }

                                        break;
                                    }
                            }
                        }

                        // Added only after the tables and the sensitivity steps, so the item is
                        // complete when it enters the collection. It is always the first item.
                        aResult.Add(current);

                        // Control moves on to the PM2 test with current already in aResult as its
                        // first item, so any second protection is placed after it.
                        break;
                    }
                // Both screen types produce a COMETH_Data_Protection_Mobile_Venitien with the same
                // settings. Only the second-protection tables at the end tell them apart, and only
                // Screen_Manuel gets one there.
                case E_Type_PM.Screen_Manuel:

                case E_Type_PM.Screen_Ext:
                    {
                        // Below, M_Rprot1_Auto and M_Rprot1_Manu are written up to [5,2], Sw_Dir
                        // up to column 17, Sw_Dif and Sw_Ref up to column 2, Tl_Dir up to column
                        // 11, Tl_Ref up to column 1 and Tl_Dif up to index 5, all on rows 0 to 5.
                        // The constructor has to provide at least those sizes. This item receives
                        // no Sw1 to Sw3, Tli or Tlid.
                        COMETH_Data_Protection_Mobile_Venitien current = new COMETH_Data_Protection_Mobile_Venitien();

                        // In Sufa mode the screen type is forced to the fixed-position type,
                        // whatever Type_GPM says. Sufa belongs to the 90° group, so this item then
                        // gets Alpha_sv = 90. Its data come from the M_fixe_*_E arrays, row 0
                        // only.
                        if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.R403_ET_518_Calcul_fixe_Sufa)
                            current.Type_GPM_SV = E_Type_GPM_SV.Calcul_en_position_fixe_donnees_facteurs_solaires_et_transmission_en_position_ouverte_et_fermee;
                        else
                        {
                            // Outside Sufa mode the entered Type_GPM is translated by
                            // GetTypeGPM_SV. The result decides below which angle is set, which
                            // data are copied, and whether a mode outside both groups throws.
                            current.Type_GPM_SV = this.GetTypeGPM_SV(a_RT_Data_Baie.Type_GPM);
                        }

                        // Scheduling data come from the window as entered.
                        current.M_Horl_Jour = a_RT_Data_Baie.M_Horl_Jour;
                        // Both wind limits come from the constants at the top. No temperature
                        // limit is set on the screen item here.
                        current.Vvent_Lim_Auto = vVent_SelfControlled_Max;
                        current.Vvent_Lim_Manu = vVent_Manuel_Max;
                        current.Eclim_Auto = Eclim_Manu;
                        // Of the window's control fields, this branch copies only M_Horl_Jour and
                        // Type_Horl; Detec_Pres is read only in the Autre branch.
                        current.Type_Horl = a_RT_Data_Baie.Type_Horl;
                        current.Eclim_Manu = Eclim_Manu;

                        // M_Rprot1_Auto for screens is written as 6 rows by 3 columns. In both
                        // groups, rows 3 to 5 repeat rows 0 to 2. The groups differ only at [2,2]
                        // and [5,2]: 0.5 for the residential group, 0 for the rest.
                        switch (aUsage)
                        {
                            // Trace: for an Appartements screen, rows 2 and 5 of this table end as
                            // 1, 1 and 0.5. For any usage of the second list they end as 1, 1 and
                            // 0. No mode or sensitivity step writes the table afterwards.
                            case RT_Usage.Appartements:
                            case RT_Usage.Maison_Individuelle:
                            case RT_Usage.SDB:
                            case RT_Usage.Culte:
                            case RT_Usage.Residence_personnes_agees:
                                {
                                    // Modéle du cahier technique - 17/11/2021 
                                    current.M_Rprot1_Auto[0, 0] = 0d;
                                    // Read by rows, the finished residential table is 0, 0, 1 at
                                    // rows 0 and 3, then 0, 0.5, 1 at rows 1 and 4, and 1, 1, 0.5
                                    // at rows 2 and 5.
                                    current.M_Rprot1_Auto[1, 0] = 0d;
                                    current.M_Rprot1_Auto[2, 0] = 1d;
                                    current.M_Rprot1_Auto[3, 0] = 0d;
                                    current.M_Rprot1_Auto[4, 0] = 0d;
                                    current.M_Rprot1_Auto[5, 0] = 1d;
                                    current.M_Rprot1_Auto[0, 1] = 0d;
                                    current.M_Rprot1_Auto[1, 1] = 0.5d;
                                    current.M_Rprot1_Auto[2, 1] = 1d;
                                    current.M_Rprot1_Auto[3, 1] = 0d;
                                    current.M_Rprot1_Auto[4, 1] = 0.5d;
                                    current.M_Rprot1_Auto[5, 1] = 1d;
                                    current.M_Rprot1_Auto[0, 2] = 1d;
                                    current.M_Rprot1_Auto[1, 2] = 1d;
                                    current.M_Rprot1_Auto[2, 2] = 0.5d;
                                    current.M_Rprot1_Auto[3, 2] = 1d;
                                    current.M_Rprot1_Auto[4, 2] = 1d;
                                    current.M_Rprot1_Auto[5, 2] = 0.5d;
                                    break;
                                }
                            // These are the same twenty-two usages as the second list of the Autre
                            // auto table, so a usage's auto-table group does not depend on the
                            // protection type.
                            case RT_Usage.Ecole__Creche:
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hotel:
                            case RT_Usage.Restaurant:
                            case RT_Usage.Hopitaux:
                            case RT_Usage.Commerce:
                            case RT_Usage.Cuisine:
                            case RT_Usage.Cuisine_scolaire:
                            case RT_Usage.Local_enfants:
                            case RT_Usage.Local_personnel:
                            case RT_Usage.Sanitaire:
                            case RT_Usage.Self:
                            case RT_Usage.Sanitaire_scolaire:
                            case RT_Usage.Local_personnel_scolaire:
                            case RT_Usage.Local_enfants_petite_enfance:
                            case RT_Usage.Ecole_Creche:
                            case RT_Usage.Circulations:
                            case RT_Usage.Espaces_associatifs:
                            case RT_Usage.Enseignement:
                            case RT_Usage.Transports_commun:
                            case RT_Usage.Espaces_associatifs_scolaire:
                            case RT_Usage.Entrepot:
                                {
                                    // Modéle du cahier technique - 17/11/2021 
                                    current.M_Rprot1_Auto[0, 0] = 0d;
                                    current.M_Rprot1_Auto[1, 0] = 0d;
                                    current.M_Rprot1_Auto[2, 0] = 1d;
                                    current.M_Rprot1_Auto[3, 0] = 0d;
                                    current.M_Rprot1_Auto[4, 0] = 0d;
                                    current.M_Rprot1_Auto[5, 0] = 1d;
                                    current.M_Rprot1_Auto[0, 1] = 0d;
                                    current.M_Rprot1_Auto[1, 1] = 0.5d;
                                    current.M_Rprot1_Auto[2, 1] = 1d;
                                    current.M_Rprot1_Auto[3, 1] = 0d;
                                    current.M_Rprot1_Auto[4, 1] = 0.5d;
                                    current.M_Rprot1_Auto[5, 1] = 1d;
                                    current.M_Rprot1_Auto[0, 2] = 1d;
                                    current.M_Rprot1_Auto[1, 2] = 1d;
                                    // [2,2] and [5,2] are 0 here, against 0.5 in the residential
                                    // group.
                                    current.M_Rprot1_Auto[2, 2] = 0d;
                                    current.M_Rprot1_Auto[3, 2] = 1d;
                                    current.M_Rprot1_Auto[4, 2] = 1d;
                                    current.M_Rprot1_Auto[5, 2] = 0d;
                                    break;
                                }
                        }

                        // M_Rprot1_Manu is written as 6 rows by 3 columns, grouped by usage like
                        // the auto table. Columns 0 and 1 get the same base values for every
                        // group; column 2 is what varies. It is 0.8 then 0.7 for the residential
                        // and Ecole_Creche groups, and a copy of column 0 for the Bureaux,
                        // Hopitaux and Circulations groups. For the Hotel group it is 0.2, 0.1,
                        // 0.2 and then 0.9.
                        switch (aUsage)
                        {

                            // Modéle du cahier technique - Juillet juin 2021
                            case RT_Usage.Appartements:
                            case RT_Usage.Maison_Individuelle:
                            case RT_Usage.SDB:
                            case RT_Usage.Culte:
                            case RT_Usage.Residence_personnes_agees:
                                {
                                    // Column 0 holds 0.2, 0.1, 0.2, 0.4, 0.2 and 0.4 in all six
                                    // usage groups and has no rewrite; under modes 5 and 6 only
                                    // column 1 changes.
                                    current.M_Rprot1_Manu[0, 0] = 0.2d;
                                    current.M_Rprot1_Manu[1, 0] = 0.1d;
                                    current.M_Rprot1_Manu[2, 0] = 0.2d;
                                    current.M_Rprot1_Manu[3, 0] = 0.4d;
                                    current.M_Rprot1_Manu[4, 0] = 0.2d;
                                    current.M_Rprot1_Manu[5, 0] = 0.4d;
                                    if (isCalc_5to8)
                                    {
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                    }

                                    // Column 1 starts as 0.6, 0.4, 0.7 for rows 0 to 2 and 0.4,
                                    // 0.2, 0.4 for rows 3 to 5, the same in all six groups.
                                    current.M_Rprot1_Manu[0, 1] = 0.6d;
                                    current.M_Rprot1_Manu[1, 1] = 0.4d;
                                    current.M_Rprot1_Manu[2, 1] = 0.7d;
                                    current.M_Rprot1_Manu[3, 1] = 0.4d;
                                    current.M_Rprot1_Manu[4, 1] = 0.2d;
                                    current.M_Rprot1_Manu[5, 1] = 0.4d;

                                    // Under modes 5 and 6, [5,1] goes from 0.4 to 0.7.
                                    if (isCalc_5to8)
                                    {
                                        // [2,1] moves from 0.7 to 0.9 here as well. Under modes 5
                                        // and 6 the table therefore departs from its base values
                                        // at rows 2 and 5 of column 1 only.
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                        current.M_Rprot1_Manu[5, 1] = 0.7d;
                                    }

                                    // Trace for an Appartements screen under mode 5: row 2 ends as
                                    // 0.2, 0.9 and 0.8, and row 5 ends as 0.4, 0.7 and 0.7.
                                    // Outside modes 5 and 6 those rows read 0.2, 0.7, 0.8 and 0.4,
                                    // 0.4, 0.7.
                                    current.M_Rprot1_Manu[0, 2] = 0.8d;
                                    current.M_Rprot1_Manu[1, 2] = 0.8d;
                                    current.M_Rprot1_Manu[2, 2] = 0.8d;
                                    current.M_Rprot1_Manu[3, 2] = 0.7d;
                                    current.M_Rprot1_Manu[4, 2] = 0.7d;
                                    current.M_Rprot1_Manu[5, 2] = 0.7d;
                                    break;
                                }
                            case RT_Usage.Ecole__Creche:
                            case RT_Usage.Bureaux:
                            case RT_Usage.Self:
                            case RT_Usage.Sanitaire_scolaire:
                                {
                                    // Modéle du cahier technique - Juillet juin 2021
                                    current.M_Rprot1_Manu[0, 0] = 0.2d;
                                    current.M_Rprot1_Manu[1, 0] = 0.1d;
                                    current.M_Rprot1_Manu[2, 0] = 0.2d;
                                    current.M_Rprot1_Manu[3, 0] = 0.4d;
                                    current.M_Rprot1_Manu[4, 0] = 0.2d;
                                    current.M_Rprot1_Manu[5, 0] = 0.4d;
                                    if (isCalc_5to8)
                                    {
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                    }

                                    current.M_Rprot1_Manu[0, 1] = 0.6d;
                                    current.M_Rprot1_Manu[1, 1] = 0.4d;
                                    current.M_Rprot1_Manu[2, 1] = 0.7d;
                                    current.M_Rprot1_Manu[3, 1] = 0.4d;
                                    current.M_Rprot1_Manu[4, 1] = 0.2d;
                                    current.M_Rprot1_Manu[5, 1] = 0.4d;

                                    if (isCalc_5to8)
                                    {
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                        current.M_Rprot1_Manu[5, 1] = 0.7d;
                                    }

                                    current.M_Rprot1_Manu[0, 2] = 0.2d;
                                    current.M_Rprot1_Manu[1, 2] = 0.1d;
                                    current.M_Rprot1_Manu[2, 2] = 0.2d;
                                    current.M_Rprot1_Manu[3, 2] = 0.4d;
                                    current.M_Rprot1_Manu[4, 2] = 0.2d;
                                    current.M_Rprot1_Manu[5, 2] = 0.4d;
                                    break;
                                }
                            case RT_Usage.Hotel:
                            case RT_Usage.Restaurant:
                            case RT_Usage.Commerce:
                            case RT_Usage.Cuisine:
                            case RT_Usage.Sanitaire:
                                {
                                    // Modéle du cahier technique - Juillet juin 2021
                                    current.M_Rprot1_Manu[0, 0] = 0.2d;
                                    current.M_Rprot1_Manu[1, 0] = 0.1d;
                                    current.M_Rprot1_Manu[2, 0] = 0.2d;
                                    current.M_Rprot1_Manu[3, 0] = 0.4d;
                                    current.M_Rprot1_Manu[4, 0] = 0.2d;
                                    current.M_Rprot1_Manu[5, 0] = 0.4d;
                                    if (isCalc_5to8)
                                    {
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                    }

                                    current.M_Rprot1_Manu[0, 1] = 0.6d;
                                    current.M_Rprot1_Manu[1, 1] = 0.4d;
                                    current.M_Rprot1_Manu[2, 1] = 0.7d;
                                    current.M_Rprot1_Manu[3, 1] = 0.4d;
                                    current.M_Rprot1_Manu[4, 1] = 0.2d;
                                    current.M_Rprot1_Manu[5, 1] = 0.4d;

                                    if (isCalc_5to8)
                                    {
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                        current.M_Rprot1_Manu[5, 1] = 0.7d;
                                    }

                                    current.M_Rprot1_Manu[0, 2] = 0.2d;
                                    current.M_Rprot1_Manu[1, 2] = 0.1d;
                                    current.M_Rprot1_Manu[2, 2] = 0.2d;
                                    // Rows 3 to 5 of column 2 are 0.9 only in this group.
                                    current.M_Rprot1_Manu[3, 2] = 0.9d;
                                    current.M_Rprot1_Manu[4, 2] = 0.9d;
                                    current.M_Rprot1_Manu[5, 2] = 0.9d;
                                    break;
                                }
                            case RT_Usage.Hopitaux:
                            case RT_Usage.Cuisine_scolaire:
                            case RT_Usage.Local_enfants:
                            case RT_Usage.Local_personnel:
                            case RT_Usage.Local_personnel_scolaire:
                            case RT_Usage.Local_enfants_petite_enfance:
                                {
                                    // Modéle du cahier technique - Juillet juin 2021
                                    current.M_Rprot1_Manu[0, 0] = 0.2d;
                                    current.M_Rprot1_Manu[1, 0] = 0.1d;
                                    current.M_Rprot1_Manu[2, 0] = 0.2d;
                                    current.M_Rprot1_Manu[3, 0] = 0.4d;
                                    current.M_Rprot1_Manu[4, 0] = 0.2d;
                                    current.M_Rprot1_Manu[5, 0] = 0.4d;
                                    if (isCalc_5to8)
                                    {
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                    }

                                    current.M_Rprot1_Manu[0, 1] = 0.6d;
                                    current.M_Rprot1_Manu[1, 1] = 0.4d;
                                    current.M_Rprot1_Manu[2, 1] = 0.7d;
                                    current.M_Rprot1_Manu[3, 1] = 0.4d;
                                    current.M_Rprot1_Manu[4, 1] = 0.2d;
                                    current.M_Rprot1_Manu[5, 1] = 0.4d;

                                    if (isCalc_5to8)
                                    {
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                        current.M_Rprot1_Manu[5, 1] = 0.7d;
                                    }

                                    current.M_Rprot1_Manu[0, 2] = 0.2d;
                                    current.M_Rprot1_Manu[1, 2] = 0.1d;
                                    current.M_Rprot1_Manu[2, 2] = 0.2d;
                                    current.M_Rprot1_Manu[3, 2] = 0.4d;
                                    current.M_Rprot1_Manu[4, 2] = 0.2d;
                                    current.M_Rprot1_Manu[5, 2] = 0.4d;
                                    break;
                                }
                            case RT_Usage.Ecole_Creche:
                                {
                                    // Modéle du cahier technique - Juillet juin 2021
                                    current.M_Rprot1_Manu[0, 0] = 0.2d;
                                    current.M_Rprot1_Manu[1, 0] = 0.1d;
                                    current.M_Rprot1_Manu[2, 0] = 0.2d;
                                    current.M_Rprot1_Manu[3, 0] = 0.4d;
                                    current.M_Rprot1_Manu[4, 0] = 0.2d;
                                    current.M_Rprot1_Manu[5, 0] = 0.4d;
                                    if (isCalc_5to8)
                                    {
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                    }

                                    current.M_Rprot1_Manu[0, 1] = 0.6d;
                                    current.M_Rprot1_Manu[1, 1] = 0.4d;
                                    current.M_Rprot1_Manu[2, 1] = 0.7d;
                                    current.M_Rprot1_Manu[3, 1] = 0.4d;
                                    current.M_Rprot1_Manu[4, 1] = 0.2d;
                                    current.M_Rprot1_Manu[5, 1] = 0.4d;

                                    if (isCalc_5to8)
                                    {
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                        current.M_Rprot1_Manu[5, 1] = 0.7d;
                                    }

                                    current.M_Rprot1_Manu[0, 2] = 0.8d;
                                    current.M_Rprot1_Manu[1, 2] = 0.8d;
                                    current.M_Rprot1_Manu[2, 2] = 0.8d;
                                    current.M_Rprot1_Manu[3, 2] = 0.7d;
                                    current.M_Rprot1_Manu[4, 2] = 0.7d;
                                    current.M_Rprot1_Manu[5, 2] = 0.7d;
                                    break;
                                }
                            case RT_Usage.Circulations:
                            case RT_Usage.Espaces_associatifs:
                            case RT_Usage.Enseignement:
                            case RT_Usage.Transports_commun:
                            case RT_Usage.Espaces_associatifs_scolaire:
                            case RT_Usage.Entrepot:
                                {
                                    // Modéle du cahier technique - Juillet juin 2021
                                    current.M_Rprot1_Manu[0, 0] = 0.2d;
                                    current.M_Rprot1_Manu[1, 0] = 0.1d;
                                    current.M_Rprot1_Manu[2, 0] = 0.2d;
                                    current.M_Rprot1_Manu[3, 0] = 0.4d;
                                    current.M_Rprot1_Manu[4, 0] = 0.2d;
                                    current.M_Rprot1_Manu[5, 0] = 0.4d;
                                    if (isCalc_5to8)
                                    {
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                    }

                                    current.M_Rprot1_Manu[0, 1] = 0.6d;
                                    current.M_Rprot1_Manu[1, 1] = 0.4d;
                                    current.M_Rprot1_Manu[2, 1] = 0.7d;
                                    current.M_Rprot1_Manu[3, 1] = 0.4d;
                                    current.M_Rprot1_Manu[4, 1] = 0.2d;
                                    current.M_Rprot1_Manu[5, 1] = 0.4d;

                                    if (isCalc_5to8)
                                    {
                                        current.M_Rprot1_Manu[2, 1] = 0.9d;
                                        current.M_Rprot1_Manu[5, 1] = 0.7d;
                                    }

                                    current.M_Rprot1_Manu[0, 2] = 0.2d;
                                    current.M_Rprot1_Manu[1, 2] = 0.1d;
                                    current.M_Rprot1_Manu[2, 2] = 0.2d;
                                    current.M_Rprot1_Manu[3, 2] = 0.4d;
                                    current.M_Rprot1_Manu[4, 2] = 0.2d;
                                    current.M_Rprot1_Manu[5, 2] = 0.4d;
                                    break;
                                }
                        }

                        // With the tabulated sun-tracking type, the 10° modes only raise
                        // Is_Alpha_sv_Cor and leave Alpha_sv as constructed, while the 90° modes
                        // set Alpha_sv to 90. Any other mode throws before data are copied.
                        if (current.Type_GPM_SV == E_Type_GPM_SV.Calcul_en_suivi_d_ensoleillement_ideal_donnees_tabulees)
                        {
                            // The 10° group is the four modes tested here. The 90° group is the
                            // three modes of the else-if. Each group is spelled out three times:
                            // in the angle test for the tabulated type, in the angle test for the
                            // fixed types, and in its own data-copy test further down. A mode
                            // added to one group has to be added in all three places. Otherwise
                            // the angle and the copied data come from different groups, or a mode
                            // accepted in one place throws in another. The non-short-circuit |
                            // evaluates every comparison, which changes nothing because none of
                            // them has side effects.
                            if (((aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_Dynamique_Prepro__Niveau_2__o_n_interpole_pas_a_pas) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_1_223________o_n_interpole_pas_a_pas___n_m_a__13__Conventionnelle_vitree_) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_5_238________o_n_interpole_pas_a_pas___n_m_a__10__Conventionnelle_)) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_6_239________o_n_interpole_pas_a_pas_____n_m_a_10__Conventionnelle_brises__))
                            {
                                // c'est une simulation 3CL à 10°, donc on utilise les fichiers suntracking
                                current.Is_Alpha_sv_Cor = true;
                            }
                            else if (((aSimu.Mode_Calcul_RT == E_Mode_de_calcul.R403_et_518_Calcul_fixe__lames_a_90deg_) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_4_237________o_n_interpole_pas_a_pas___n_m_a__11__Conventionnelle_opaque_)) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.R403_ET_518_Calcul_fixe_Sufa))
                            {
                                // c'est une simulation 3CL à 90°, donc on utilise les fichiers correspondants
                                current.Alpha_sv = 90.0d;
                            }
                            else
                            {
                                // Thrown only for the tabulated sun-tracking type. Other types
                                // pass this point whatever the mode.
                                throw new NotSupportedException("Mode de calcul non supporté");
                            }
                        }

                        // The two fixed-position types get an explicit angle: 45 for the 10° modes
                        // and 90 for the 90° modes. Sufa mode always lands here, because the type
                        // was forced above, and gets 90.
                        if (current.Type_GPM_SV == E_Type_GPM_SV.Calcul_en_position_ouverte_et_fixe_positions_multiples___suntracking_en_serie ||
                            current.Type_GPM_SV == E_Type_GPM_SV.Calcul_en_position_fixe_donnees_facteurs_solaires_et_transmission_en_position_ouverte_et_fermee)
                        {
                            // This block and the tabulated-type block above compare Type_GPM_SV
                            // with different values, and nothing changes Type_GPM_SV between them.
                            // At most one angle block runs for an item, and a type outside all
                            // three values runs neither, whatever the mode.
                            if (((aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_Dynamique_Prepro__Niveau_2__o_n_interpole_pas_a_pas) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_1_223________o_n_interpole_pas_a_pas___n_m_a__13__Conventionnelle_vitree_) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_5_238________o_n_interpole_pas_a_pas___n_m_a__10__Conventionnelle_)) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_6_239________o_n_interpole_pas_a_pas_____n_m_a_10__Conventionnelle_brises__))
                            {
                                // c'est une simulation 3CL à 10°
                                current.Alpha_sv = 45.0d;
                            }
                            else if (((aSimu.Mode_Calcul_RT == E_Mode_de_calcul.R403_et_518_Calcul_fixe__lames_a_90deg_) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_4_237________o_n_interpole_pas_a_pas___n_m_a__11__Conventionnelle_opaque_)) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.R403_ET_518_Calcul_fixe_Sufa))
                            {
                                // c'est une simulation 3CL à 90°, donc on utilise les fichiers correspondants
                                current.Alpha_sv = 90.0d;
                            }
                            else
                            {
                                // Same rule as above: only these two types throw for a mode
                                // outside both groups.
                                throw new NotSupportedException("Mode de calcul non supporté");
                            }
                        }

                        // The 10° modes read the BC and BCE arrays. A screen type other than the
                        // three tested here copies nothing, leaving the Sw and Tl arrays as
                        // constructed.
                        if (((aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_Dynamique_Prepro__Niveau_2__o_n_interpole_pas_a_pas) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_1_223________o_n_interpole_pas_a_pas___n_m_a__13__Conventionnelle_vitree_) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_5_238________o_n_interpole_pas_a_pas___n_m_a__10__Conventionnelle_)) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_6_239________o_n_interpole_pas_a_pas_____n_m_a_10__Conventionnelle_brises__))
                        {
                            // With a 10° mode, the type picks the source. The tabulated type reads
                            // the suntracking arrays on rows 0 to 5, while the two fixed types
                            // read the M_fixe BC arrays on row 3 only. The 10° test and the 90°
                            // test below share no mode, so an item takes data from one group at
                            // most.
                            if (current.Type_GPM_SV == E_Type_GPM_SV.Calcul_en_suivi_d_ensoleillement_ideal_donnees_tabulees)
                            {
                                // c'est une simulation 3CL à 10°, donc on utilise les fichiers suntracking
                                current.Sw_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 0];
                                // Sw_Dir is filled block by block along the diagonal: row r
                                // receives source columns 3r to 3r+2 at the same positions. For
                                // example, row 4 gets columns 12, 13 and 14. The other cells of
                                // each row are not written here.
                                current.Sw_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 1];
                                // The reads reach row 5 and column 23 of M_suntracking_Sw_BC, so
                                // the window has to supply at least 6 rows of 24 columns in that
                                // array.
                                current.Sw_Dir[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 2];
                                current.Sw_Dir[1, 3] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 3];
                                current.Sw_Dir[1, 4] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 4];
                                current.Sw_Dir[1, 5] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 5];
                                current.Sw_Dir[2, 6] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 6];
                                current.Sw_Dir[2, 7] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 7];
                                current.Sw_Dir[2, 8] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 8];
                                current.Sw_Dir[3, 9] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 9];
                                current.Sw_Dir[3, 10] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 10];
                                current.Sw_Dir[3, 11] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 11];
                                current.Sw_Dir[4, 12] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 12];
                                current.Sw_Dir[4, 13] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 13];
                                current.Sw_Dir[4, 14] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 14];
                                current.Sw_Dir[5, 15] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 15];
                                current.Sw_Dir[5, 16] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 16];
                                current.Sw_Dir[5, 17] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 17];
                                // Sw_Dif takes columns 18 to 20 of every source row.
                                current.Sw_Dif[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 18];
                                current.Sw_Dif[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 19];
                                current.Sw_Dif[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 20];
                                current.Sw_Dif[1, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 18];
                                current.Sw_Dif[1, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 19];
                                current.Sw_Dif[1, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 20];
                                current.Sw_Dif[2, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 18];
                                current.Sw_Dif[2, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 19];
                                current.Sw_Dif[2, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 20];
                                current.Sw_Dif[3, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 18];
                                current.Sw_Dif[3, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 19];
                                current.Sw_Dif[3, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 20];
                                current.Sw_Dif[4, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 18];
                                current.Sw_Dif[4, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 19];
                                current.Sw_Dif[4, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 20];
                                current.Sw_Dif[5, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 18];
                                current.Sw_Dif[5, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 19];
                                current.Sw_Dif[5, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 20];
                                // Sw_Ref, like Sw_Dif, fills all six rows with three cells each,
                                // whereas Sw_Dir gets three cells per row placed along its
                                // diagonal.
                                current.Sw_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 21];
                                current.Sw_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 22];
                                current.Sw_Ref[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 23];
                                current.Sw_Ref[1, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 21];
                                current.Sw_Ref[1, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 22];
                                current.Sw_Ref[1, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 23];
                                current.Sw_Ref[2, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 21];
                                current.Sw_Ref[2, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 22];
                                current.Sw_Ref[2, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 23];
                                current.Sw_Ref[3, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 21];
                                current.Sw_Ref[3, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 22];
                                current.Sw_Ref[3, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 23];
                                current.Sw_Ref[4, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 21];
                                current.Sw_Ref[4, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 22];
                                current.Sw_Ref[4, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 23];
                                current.Sw_Ref[5, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 21];
                                current.Sw_Ref[5, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 22];
                                current.Sw_Ref[5, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 23];

                                // A double[,] is a reference type, so this assignment aliases the
                                // window's array and copies no data; the reads below come straight
                                // from it. They reach row 5 and column 14, so the array needs at
                                // least 6 rows of 15 columns.
                                double[,] vTl_Bac_Bce_Est = a_RT_Data_Baie.M_suntracking_Tl_BCE;
                                // Same block pattern with two columns per row: row r receives
                                // columns 2r and 2r+1, so row 5 gets 10 and 11. For every row,
                                // column 12 feeds Tl_Dif and columns 13 and 14 feed Tl_Ref.
                                current.Tl_Dir[0, 0] = vTl_Bac_Bce_Est[0, 0];
                                current.Tl_Dir[0, 1] = vTl_Bac_Bce_Est[0, 1];
                                current.Tl_Dir[1, 2] = vTl_Bac_Bce_Est[1, 2];
                                current.Tl_Dir[1, 3] = vTl_Bac_Bce_Est[1, 3];
                                current.Tl_Dir[2, 4] = vTl_Bac_Bce_Est[2, 4];
                                current.Tl_Dir[2, 5] = vTl_Bac_Bce_Est[2, 5];
                                current.Tl_Dir[3, 6] = vTl_Bac_Bce_Est[3, 6];
                                current.Tl_Dir[3, 7] = vTl_Bac_Bce_Est[3, 7];
                                current.Tl_Dir[4, 8] = vTl_Bac_Bce_Est[4, 8];
                                current.Tl_Dir[4, 9] = vTl_Bac_Bce_Est[4, 9];
                                current.Tl_Dir[5, 10] = vTl_Bac_Bce_Est[5, 10];
                                current.Tl_Dir[5, 11] = vTl_Bac_Bce_Est[5, 11];
                                // Tl_Dif holds one value per row, all six taken from column 12, so
                                // it is indexed by row alone.
                                current.Tl_Dif[0] = vTl_Bac_Bce_Est[0, 12];
                                current.Tl_Dif[1] = vTl_Bac_Bce_Est[1, 12];
                                current.Tl_Dif[2] = vTl_Bac_Bce_Est[2, 12];
                                current.Tl_Dif[3] = vTl_Bac_Bce_Est[3, 12];
                                current.Tl_Dif[4] = vTl_Bac_Bce_Est[4, 12];
                                current.Tl_Dif[5] = vTl_Bac_Bce_Est[5, 12];
                                current.Tl_Ref[0, 0] = vTl_Bac_Bce_Est[0, 13];
                                current.Tl_Ref[0, 1] = vTl_Bac_Bce_Est[0, 14];
                                current.Tl_Ref[1, 0] = vTl_Bac_Bce_Est[1, 13];
                                current.Tl_Ref[1, 1] = vTl_Bac_Bce_Est[1, 14];
                                current.Tl_Ref[2, 0] = vTl_Bac_Bce_Est[2, 13];
                                current.Tl_Ref[2, 1] = vTl_Bac_Bce_Est[2, 14];
                                current.Tl_Ref[3, 0] = vTl_Bac_Bce_Est[3, 13];
                                current.Tl_Ref[3, 1] = vTl_Bac_Bce_Est[3, 14];
                                current.Tl_Ref[4, 0] = vTl_Bac_Bce_Est[4, 13];
                                current.Tl_Ref[4, 1] = vTl_Bac_Bce_Est[4, 14];
                                current.Tl_Ref[5, 0] = vTl_Bac_Bce_Est[5, 13];
                                current.Tl_Ref[5, 1] = vTl_Bac_Bce_Est[5, 14];
                            }
                            else if ((current.Type_GPM_SV == E_Type_GPM_SV.Calcul_en_position_fixe_donnees_facteurs_solaires_et_transmission_en_position_ouverte_et_fermee) |
                                (current.Type_GPM_SV == E_Type_GPM_SV.Calcul_en_position_ouverte_et_fixe_positions_multiples___suntracking_en_serie))
                            {
                                // For the fixed-position types only row 3 is filled. Columns 0 to
                                // 17 go to Sw_Dir, 18 to 20 to Sw_Dif, and 21 to 23 to Sw_Ref.
                                // Rows 0 to 2, 4 and 5 are not written here.
                                current.Sw_Dir[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 0];
                                current.Sw_Dir[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 1];
                                current.Sw_Dir[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 2];
                                current.Sw_Dir[3, 3] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 3];
                                current.Sw_Dir[3, 4] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 4];
                                current.Sw_Dir[3, 5] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 5];
                                current.Sw_Dir[3, 6] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 6];
                                current.Sw_Dir[3, 7] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 7];
                                current.Sw_Dir[3, 8] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 8];
                                current.Sw_Dir[3, 9] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 9];
                                current.Sw_Dir[3, 10] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 10];
                                current.Sw_Dir[3, 11] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 11];
                                current.Sw_Dir[3, 12] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 12];
                                current.Sw_Dir[3, 13] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 13];
                                current.Sw_Dir[3, 14] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 14];
                                current.Sw_Dir[3, 15] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 15];
                                current.Sw_Dir[3, 16] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 16];
                                current.Sw_Dir[3, 17] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 17];
                                current.Sw_Dif[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 18];
                                current.Sw_Dif[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 19];
                                current.Sw_Dif[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 20];
                                current.Sw_Ref[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 21];
                                current.Sw_Ref[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 22];
                                current.Sw_Ref[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 23];

                                // Row 3 again: columns 0 to 11 go to Tl_Dir, 12 to Tl_Dif, and 13
                                // and 14 to Tl_Ref.
                                current.Tl_Dir[3, 0] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 0];
                                current.Tl_Dir[3, 1] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 1];
                                current.Tl_Dir[3, 2] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 2];
                                current.Tl_Dir[3, 3] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 3];
                                current.Tl_Dir[3, 4] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 4];
                                current.Tl_Dir[3, 5] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 5];
                                current.Tl_Dir[3, 6] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 6];
                                current.Tl_Dir[3, 7] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 7];
                                current.Tl_Dir[3, 8] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 8];
                                current.Tl_Dir[3, 9] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 9];
                                current.Tl_Dir[3, 10] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 10];
                                current.Tl_Dir[3, 11] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 11];
                                current.Tl_Dif[3] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 12];
                                current.Tl_Ref[3, 0] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 13];
                                current.Tl_Ref[3, 1] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 14];
                            }
                        }

                        // Modes 5 and 6 are absent from this group, so an item that received the
                        // rewritten manual figures above never reads the E arrays. Sufa, whose
                        // type was forced to the fixed-position type, always takes the second
                        // branch inside.
                        if (((aSimu.Mode_Calcul_RT == E_Mode_de_calcul.R403_et_518_Calcul_fixe__lames_a_90deg_) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul._3CL_4_237________o_n_interpole_pas_a_pas___n_m_a__11__Conventionnelle_opaque_)) | (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.R403_ET_518_Calcul_fixe_Sufa))
                        {
                            // The 90° modes read the E arrays and fill only row 0. Columns 0 to 2
                            // go to Sw_Dir, 18 to 20 to Sw_Dif, and 21 to 23 to Sw_Ref. For light,
                            // columns 0 and 1 go to Tl_Dir, 12 to Tl_Dif, and 13 and 14 to Tl_Ref.
                            if (current.Type_GPM_SV == E_Type_GPM_SV.Calcul_en_suivi_d_ensoleillement_ideal_donnees_tabulees)
                            {
                                // c'est une simulation 3CL à 90°, donc on utilise les fichiers correspondants
                                current.Sw_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 0];
                                // M_suntracking_Sw_E is read on row 0 up to column 23. Columns 3
                                // to 17, which the 10° case spreads over Sw_Dir, are not read in
                                // this group.
                                current.Sw_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 1];
                                current.Sw_Dir[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 2];
                                current.Sw_Dif[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 18];
                                current.Sw_Dif[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 19];
                                current.Sw_Dif[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 20];
                                current.Sw_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 21];
                                current.Sw_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 22];
                                current.Sw_Ref[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 23];

                                // Light data come from M_suntracking_Tl_BCE, the same array the
                                // 10° case reads, while the solar data above come from the E
                                // array. Only row 0 and columns 0, 1, 12, 13 and 14 are taken.
                                current.Tl_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 0];
                                current.Tl_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 1];
                                current.Tl_Dif[0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 12];
                                current.Tl_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 13];
                                current.Tl_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 14];
                            }
                            else if ((current.Type_GPM_SV == E_Type_GPM_SV.Calcul_en_position_fixe_donnees_facteurs_solaires_et_transmission_en_position_ouverte_et_fermee) |
                                (current.Type_GPM_SV == E_Type_GPM_SV.Calcul_en_position_ouverte_et_fixe_positions_multiples___suntracking_en_serie))
                            {

                                // Same columns as the sun-tracking case, read from the
                                // fixed-position E arrays.
                                current.Sw_Dir[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 0];
                                current.Sw_Dir[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 1];
                                current.Sw_Dir[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 2];
                                current.Sw_Dif[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 18];
                                current.Sw_Dif[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 19];
                                current.Sw_Dif[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 20];
                                current.Sw_Ref[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 21];
                                current.Sw_Ref[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 22];
                                current.Sw_Ref[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 23];

                                current.Tl_Dir[0, 0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 0];
                                current.Tl_Dir[0, 1] = a_RT_Data_Baie.M_fixe_Tl_E[0, 1];
                                current.Tl_Dif[0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 12];
                                current.Tl_Ref[0, 0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 13];
                                current.Tl_Ref[0, 1] = a_RT_Data_Baie.M_fixe_Tl_E[0, 14];
                            }
                        }




                        // Option Sensibilité :  : Absorption 0%
                        if ((aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Redondance_Sw || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Redondance_Sw_bar))
                        {
                            // The sensitivity steps run over whole arrays after the data copy.
                            // They reach every cell the copy wrote and every cell it left alone.
                            // Both Redondance types zero Sw_Dir, Sw_Dif and Sw_Ref. Only
                            // Redondance_Sw_bar goes on to zero the light transmission arrays
                            // below.
                            int ydim_Sw_Dir = current.Sw_Dir.GetLength(0);
                            int xdim_Sw_Dir = current.Sw_Dir.GetLength(1);
                            // The bound i <= n - 1 is the same as i < n; a dimension of length
                            // zero gives no pass.
                            for (int i = 0; i <= ydim_Sw_Dir - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Sw_Dir - 1; j++)
                                {
                                    current.Sw_Dir[i, j] = 0.0d;
                                }
                            }

                            int ydim_Sw_Dif = current.Sw_Dif.GetLength(0);
                            int xdim_Sw_Dif = current.Sw_Dif.GetLength(1);
                            for (int i = 0; i <= ydim_Sw_Dif - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Sw_Dif - 1; j++)
                                {
                                    current.Sw_Dif[i, j] = 0.0d;
                                }
                            }

                            int ydim_Sw_Ref = current.Sw_Ref.GetLength(0);
                            int xdim_Sw_Ref = current.Sw_Ref.GetLength(1);
                            for (int i = 0; i <= ydim_Sw_Ref - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Sw_Ref - 1; j++)
                                {
                                    current.Sw_Ref[i, j] = 0.0d;
                                }
                            }
                        }

                        // Option Sensibilité :  Transmitance 0%
                        if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Redondance_Sw_bar)
                        {
                            // The light transmission arrays are zeroed only for Redondance_Sw_bar;
                            // Redondance_Sw keeps them.
                            int ydim_Tl_Dir = current.Tl_Dir.GetLength(0);
                            int xdim_Tl_Dir = current.Tl_Dir.GetLength(1);
                            for (int i = 0; i <= ydim_Tl_Dir - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Tl_Dir - 1; j++)
                                {
                                    current.Tl_Dir[i, j] = 0.0d;
                                }
                            }

                            // Tl_Dif is one-dimensional, so a single loop covers it.
                            int ydim_Tl_Dif = current.Tl_Dif.GetLength(0);
                            for (int i = 0; i <= ydim_Tl_Dif - 1; i++)
                            {
                                current.Tl_Dif[i] = 0.0d;
                            }

                            int ydimTl_Ref = current.Tl_Ref.GetLength(0);
                            int xdimTl_Ref = current.Tl_Ref.GetLength(1);
                            for (int i = 0; i <= ydimTl_Ref - 1; i++)
                            {
                                for (int j = 0; j <= xdimTl_Ref - 1; j++)
                                {
                                    current.Tl_Ref[i, j] = 0.0d;
                                }
                            }
                        }

                        // Option Sensibilité : Variation de +/- 20 % du facteur solaire de la protection mobile
                        else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Sufa_bar | aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Sufa_Bar)
                        {
                            // All three solar arrays are multiplied by 1.2, cell by cell. A cell
                            // holding 0 stays 0, and nothing caps the product: 0.9 becomes 1.08.
                            int ydim_Sw_Dir = current.Sw_Dir.GetLength(0);
                            int xdim_Sw_Dir = current.Sw_Dir.GetLength(1);
                            for (int i = 0; i <= ydim_Sw_Dir - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Sw_Dir - 1; j++)
                                {
                                    // Scaling runs after the copy. A cell that received 0.50 from
                                    // the window's array ends at 0.60, and a cell the copy skipped
                                    // is scaled from whatever the constructor put there.
                                    current.Sw_Dir[i, j] = current.Sw_Dir[i, j] * 1.2d;
                                }
                            }

                            int ydim_Sw_Dif = current.Sw_Dif.GetLength(0);
                            int xdim_Sw_Dif = current.Sw_Dif.GetLength(1);
                            for (int i = 0; i <= ydim_Sw_Dif - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Sw_Dif - 1; j++)
                                {
                                    current.Sw_Dif[i, j] = current.Sw_Dif[i, j] * 1.2d;
                                }
                            }

                            int ydim_Sw_Ref = current.Sw_Ref.GetLength(0);
                            int xdim_Sw_Ref = current.Sw_Ref.GetLength(1);
                            for (int i = 0; i <= ydim_Sw_Ref - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Sw_Ref - 1; j++)
                                {
                                    current.Sw_Ref[i, j] = current.Sw_Ref[i, j] * 1.2d;
                                }
                            }
                        }
                        else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Sufa_bar_bar | aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Sufa_Bar_Bar)
                        {
                            // 0.8 applied to the same three arrays, so 0.40 becomes 0.32.
                            int ydim_Sw_Dir = current.Sw_Dir.GetLength(0);
                            int xdim_Sw_Dir = current.Sw_Dir.GetLength(1);
                            for (int i = 0; i <= ydim_Sw_Dir - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Sw_Dir - 1; j++)
                                {
                                    current.Sw_Dir[i, j] = current.Sw_Dir[i, j] * 0.8d;
                                }
                            }

                            int ydim_Sw_Dif = current.Sw_Dif.GetLength(0);
                            int xdim_Sw_Dif = current.Sw_Dif.GetLength(1);
                            for (int i = 0; i <= ydim_Sw_Dif - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Sw_Dif - 1; j++)
                                {
                                    current.Sw_Dif[i, j] = current.Sw_Dif[i, j] * 0.8d;
                                }
                            }

                            // Sw_Ref takes the same 0.8 as Sw_Dir and Sw_Dif. The ratio between
                            // any two solar cells of the item is therefore unchanged by this step;
                            // only their level moves.
                            int ydim_Sw_Ref = current.Sw_Ref.GetLength(0);
                            int xdim_Sw_Ref = current.Sw_Ref.GetLength(1);
                            for (int i = 0; i <= ydim_Sw_Ref - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Sw_Ref - 1; j++)
                                {
                                    current.Sw_Ref[i, j] = current.Sw_Ref[i, j] * 0.8d;
                                }
                            }
                        }

                        // Option Sensibilité : Variation de +/- 20 % de la transmittance lumineuse de la protection mobile
                        else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Tl || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Variation_Tl_bar)
                        {
                            // Both Variation_Tl members multiply the three light arrays by 1.2,
                            // Tl_Dif included.
                            int ydim_Tl_Dir = current.Tl_Dir.GetLength(0);
                            int xdim_Tl_Dir = current.Tl_Dir.GetLength(1);
                            for (int i = 0; i <= ydim_Tl_Dir - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Tl_Dir - 1; j++)
                                {
                                    // Tl_Dir cells got their values during the copy above, so a
                                    // cell set to 0.30 from the window's array ends at 0.36 here.
                                    current.Tl_Dir[i, j] = current.Tl_Dir[i, j] * 1.2d;
                                }
                            }

                            int ydim_Tl_Dif = current.Tl_Dif.GetLength(0);
                            for (int i = 0; i <= ydim_Tl_Dif - 1; i++)
                            {
                                // A Tl_Dif of 0.45 becomes 0.54. No branch applies 0.8 to light
                                // values, so in this method the light arrays are only ever raised
                                // or zeroed.
                                current.Tl_Dif[i] = current.Tl_Dif[i] * 1.2d;
                            }

                            int ydim_Tl_Ref = current.Tl_Ref.GetLength(0);
                            int xdim_Tl_Ref = current.Tl_Ref.GetLength(1);
                            for (int i = 0; i <= ydim_Tl_Ref - 1; i++)
                            {
                                for (int j = 0; j <= xdim_Tl_Ref - 1; j++)
                                {
                                    current.Tl_Ref[i, j] = current.Tl_Ref[i, j] * 1.2d;
                                }
                            }
                        }

                        // The screen item is added after all its tables and sensitivity steps. It
                        // is always the first item.
                        aResult.Add(current);

                        // Control goes on to the PM2 test. A NotSupportedException thrown earlier
                        // in this branch skips the Add, that test and the return, so the caller
                        // receives no collection.
                        break;
                    }
            }

            // Added only when the window declares a second protection and also has a first one.
            // With Type_PM Aucune the PM2 flag is ignored and the collection stays empty.
            if (a_RT_Data_Baie.PM2 == RT_Oui_Non.OUI && a_RT_Data_Baie.Type_PM != E_Type_PM.Aucune)
            {
                // The second item takes nothing from the first: no Sw values, limits or tables. It
                // gets only the fixed Tli and Tlid and, for three protection types, an M_Ecl2_Occ
                // vector chosen by usage.
                var vSecond_Protection_Mobile = new COMETH_Data_Second_Protection_Mobile();
                // Tli and Tlid of the second protection are fixed at 0.1 for every window; nothing
                // entered for the window reaches them.
                vSecond_Protection_Mobile.Tli = 0.1d;
                // Both are 0.1, so this item always meets the Tlid-not-above-Tli rule that the
                // Autre branch applies to Tli_ap and Tlid_ap.
                vSecond_Protection_Mobile.Tlid = 0.1d;
                // Has_Gestion_Auto_Ouverture chooses between two sets of switches, OUI here and
                // NON below. They are separate ifs, so a value that is neither leaves M_Ecl2_Occ
                // as constructed.
                if (a_RT_Data_Baie.Has_Gestion_Auto_Ouverture == RT_Oui_Non.OUI)
                {
                    // Modéle du cahier technique - Juillet juin 2021
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Protection_Atypique)
                    {
                        // Only three types write M_Ecl2_Occ, under OUI and NON alike: atypical,
                        // classic and Screen_Manuel. A second protection on a Screen_Ext or
                        // Protection_Environnement_Immediat window keeps the constructor's vector,
                        // as does one whose usage no switch names.
                        switch (aUsage)
                        {
                            case RT_Usage.Appartements:
                            case RT_Usage.Maison_Individuelle:
                            case RT_Usage.SDB:
                            case RT_Usage.Culte:
                            case RT_Usage.Residence_personnes_agees:
                                {
                                    // Nine values per usage group. The residential group uses
                                    // 100000, 80000, 30000, 100000, 60000, 20000, 100000, 60000
                                    // and 30000.
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 20000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 30000d;
                                    break;
                                }
                            case RT_Usage.Ecole__Creche:
                            case RT_Usage.Bureaux:
                            case RT_Usage.Self:
                            case RT_Usage.Sanitaire_scolaire:
                                {
                                    // The Bureaux, Hotel, Hopitaux and Ecole_Creche groups all
                                    // write 60000, 80000, 40000, 60000, 80000, 30000, 80000, 80000
                                    // and 20000.
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hotel:
                            case RT_Usage.Restaurant:
                            case RT_Usage.Commerce:
                            case RT_Usage.Cuisine:
                            case RT_Usage.Sanitaire:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hopitaux:
                            case RT_Usage.Cuisine_scolaire:
                            case RT_Usage.Local_enfants:
                            case RT_Usage.Local_personnel:
                            case RT_Usage.Local_personnel_scolaire:
                            case RT_Usage.Local_enfants_petite_enfance:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Ecole_Creche:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Circulations:
                            case RT_Usage.Espaces_associatifs:
                            case RT_Usage.Enseignement:
                            case RT_Usage.Transports_commun:
                            case RT_Usage.Espaces_associatifs_scolaire:
                            case RT_Usage.Entrepot:
                                {
                                    // 200000 in every slot for this group.
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 200000d;
                                    break;
                                }
                        }
                    }

                    // Same values per usage as the atypical table above.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Protection_Classique_Store_Volet__Rideau_)
                    {
                        // Reached only for the classic type. The atypical and Screen_Manuel tests
                        // around it compare Type_PM with other values, so at most one of the three
                        // usage switches in this OUI block writes M_Ecl2_Occ.
                        switch (aUsage)
                        {
                            case RT_Usage.Appartements:
                            case RT_Usage.Maison_Individuelle:
                            case RT_Usage.SDB:
                            case RT_Usage.Culte:
                            case RT_Usage.Residence_personnes_agees:
                                {
                                    // Trace for a classic Appartements window with a second
                                    // protection: M_Ecl2_Occ holds 100000 at indices 0, 3 and 6,
                                    // and 30000, 20000 and 30000 at indices 2, 5 and 8.
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 20000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 30000d;
                                    break;
                                }
                            case RT_Usage.Ecole__Creche:
                            case RT_Usage.Bureaux:
                            case RT_Usage.Self:
                            case RT_Usage.Sanitaire_scolaire:
                                {
                                    // For these usages, indices 1, 4, 6 and 7 hold 80000, and
                                    // index 8 holds the lowest figure, 20000.
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hotel:
                            case RT_Usage.Restaurant:
                            case RT_Usage.Commerce:
                            case RT_Usage.Cuisine:
                            case RT_Usage.Sanitaire:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hopitaux:
                            case RT_Usage.Cuisine_scolaire:
                            case RT_Usage.Local_enfants:
                            case RT_Usage.Local_personnel:
                            case RT_Usage.Local_personnel_scolaire:
                            case RT_Usage.Local_enfants_petite_enfance:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Ecole_Creche:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Circulations:
                            case RT_Usage.Espaces_associatifs:
                            case RT_Usage.Enseignement:
                            case RT_Usage.Transports_commun:
                            case RT_Usage.Espaces_associatifs_scolaire:
                            case RT_Usage.Entrepot:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 200000d;
                                    break;
                                }
                        }
                    }

                    // Same values again for Screen_Manuel.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Screen_Manuel)
                    {
                        switch (aUsage)
                        {
                            case RT_Usage.Appartements:
                            case RT_Usage.Maison_Individuelle:
                            case RT_Usage.SDB:
                            case RT_Usage.Culte:
                            case RT_Usage.Residence_personnes_agees:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 20000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 30000d;
                                    break;
                                }
                            case RT_Usage.Ecole__Creche:
                            case RT_Usage.Bureaux:
                            case RT_Usage.Self:
                            case RT_Usage.Sanitaire_scolaire:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hotel:
                            case RT_Usage.Restaurant:
                            case RT_Usage.Commerce:
                            case RT_Usage.Cuisine:
                            case RT_Usage.Sanitaire:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hopitaux:
                            case RT_Usage.Cuisine_scolaire:
                            case RT_Usage.Local_enfants:
                            case RT_Usage.Local_personnel:
                            case RT_Usage.Local_personnel_scolaire:
                            case RT_Usage.Local_enfants_petite_enfance:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Ecole_Creche:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Circulations:
                            case RT_Usage.Espaces_associatifs:
                            case RT_Usage.Enseignement:
                            case RT_Usage.Transports_commun:
                            case RT_Usage.Espaces_associatifs_scolaire:
                            case RT_Usage.Entrepot:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 200000d;
                                    break;
                                }
                        }
                    }
                }

                // For every usage listed, the NON tables write the same nine values as the OUI
                // tables above.
                if (a_RT_Data_Baie.Has_Gestion_Auto_Ouverture == RT_Oui_Non.NON)
                {
                    // This block and the OUI one compare the same field with two different values,
                    // so at most one of them writes M_Ecl2_Occ on a given call.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Protection_Atypique)
                    {
                        // Modéle du cahier technique - Juillet juin 2021 
                        switch (aUsage)
                        {
                            case RT_Usage.Appartements:
                            case RT_Usage.Maison_Individuelle:
                            case RT_Usage.SDB:
                            case RT_Usage.Culte:
                            case RT_Usage.Residence_personnes_agees:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 20000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 30000d;
                                    break;
                                }
                            case RT_Usage.Ecole__Creche:
                            case RT_Usage.Bureaux:
                            case RT_Usage.Self:
                            case RT_Usage.Sanitaire_scolaire:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hotel:
                            case RT_Usage.Restaurant:
                            case RT_Usage.Commerce:
                            case RT_Usage.Cuisine:
                            case RT_Usage.Sanitaire:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hopitaux:
                            case RT_Usage.Cuisine_scolaire:
                            case RT_Usage.Local_enfants:
                            case RT_Usage.Local_personnel:
                            case RT_Usage.Local_personnel_scolaire:
                            case RT_Usage.Local_enfants_petite_enfance:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Ecole_Creche:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Circulations:
                            case RT_Usage.Espaces_associatifs:
                            case RT_Usage.Enseignement:
                            case RT_Usage.Transports_commun:
                            case RT_Usage.Espaces_associatifs_scolaire:
                            case RT_Usage.Entrepot:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 200000d;
                                    break;
                                }
                        }
                    }

                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Protection_Classique_Store_Volet__Rideau_)
                    {
                        switch (aUsage)
                        {
                            case RT_Usage.Appartements:
                            case RT_Usage.Maison_Individuelle:
                            case RT_Usage.SDB:
                            case RT_Usage.Culte:
                            case RT_Usage.Residence_personnes_agees:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 20000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 30000d;
                                    break;
                                }
                            case RT_Usage.Ecole__Creche:
                            case RT_Usage.Bureaux:
                            case RT_Usage.Self:
                            case RT_Usage.Sanitaire_scolaire:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hotel:
                            case RT_Usage.Restaurant:
                            case RT_Usage.Commerce:
                            case RT_Usage.Cuisine:
                            case RT_Usage.Sanitaire:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hopitaux:
                            case RT_Usage.Cuisine_scolaire:
                            case RT_Usage.Local_enfants:
                            case RT_Usage.Local_personnel:
                            case RT_Usage.Local_personnel_scolaire:
                            case RT_Usage.Local_enfants_petite_enfance:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Ecole_Creche:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Circulations:
                            case RT_Usage.Espaces_associatifs:
                            case RT_Usage.Enseignement:
                            case RT_Usage.Transports_commun:
                            case RT_Usage.Espaces_associatifs_scolaire:
                            case RT_Usage.Entrepot:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 200000d;
                                    break;
                                }
                        }
                    }

                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Screen_Manuel)
                    {
                        switch (aUsage)
                        {
                            case RT_Usage.Appartements:
                            case RT_Usage.Maison_Individuelle:
                            case RT_Usage.SDB:
                            case RT_Usage.Culte:
                            case RT_Usage.Residence_personnes_agees:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 20000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 100000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 30000d;
                                    break;
                                }
                            case RT_Usage.Ecole__Creche:
                            case RT_Usage.Bureaux:
                            case RT_Usage.Self:
                            case RT_Usage.Sanitaire_scolaire:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hotel:
                            case RT_Usage.Restaurant:
                            case RT_Usage.Commerce:
                            case RT_Usage.Cuisine:
                            case RT_Usage.Sanitaire:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Hopitaux:
                            case RT_Usage.Cuisine_scolaire:
                            case RT_Usage.Local_enfants:
                            case RT_Usage.Local_personnel:
                            case RT_Usage.Local_personnel_scolaire:
                            case RT_Usage.Local_enfants_petite_enfance:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Ecole_Creche:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 40000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 60000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 30000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 80000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 20000d;
                                    break;
                                }
                            case RT_Usage.Circulations:
                            case RT_Usage.Espaces_associatifs:
                            case RT_Usage.Enseignement:
                            case RT_Usage.Transports_commun:
                            case RT_Usage.Espaces_associatifs_scolaire:
                            case RT_Usage.Entrepot:
                                {
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[0] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[1] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[2] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[3] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[4] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[5] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[6] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[7] = 200000d;
                                    vSecond_Protection_Mobile.M_Ecl2_Occ[8] = 200000d;
                                    break;
                                }
                        }
                    }
                }

                // Added after the first protection, so it is always the last item.
                aResult.Add(vSecond_Protection_Mobile);
            }

            // Never null; empty when Type_PM is Aucune.
            return aResult;
        }
    }
}
