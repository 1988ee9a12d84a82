/*
 * Turns one baie's mobile protection input into zero, one or two objects in a
 * COMETH_Data_Protection_Mobile_Collection. Type_PM chooses the path. Volet, Store_Enroulable and
 * Resille_Store_Volet build a COMETH_Data_Protection_Mobile_Autre from entered or Th_ERef
 * reference factors, fixed limits and per-usage tables. Store_Venitien and Resille_Venitienne
 * build a COMETH_Data_Protection_Mobile_Venitien whose factor matrices are copied from the baie
 * according to blade management and mode. Th_DB and Th_DC overrides follow the plain values they
 * replace, sensitivity studies act on the factors once their source is set, and each object is
 * added only when complete. When PM2 is Oui, a second-protection object follows.
 */
using System;
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.Core.Enums;

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {

        #region# Convert_Data_Protection_Mobile_Collection# Convert the data of the mobile protection in a collection for Cométh

        /// <summary>
        /// Convert the data of the mobile protection in a collection for Cométh.
        /// </summary>
        /// <param name="aDataZone">Reference to the zone where the mobile protection is</param>
        /// <param name="a_RT_Data_Baie">Reference of the RT mobile protection data</param>
        /// <param name="aSimu">Reference to the calculation settings</param>
        /// <param name="aUsage">Reference to the usage</param>
        /// <returns>The mobile protection in a collection</returns>
        internal COMETH_Data_Protection_Mobile_Collection Convert_Data_Protection_Mobile_Collection(RT_Data_Zone aDataZone, RT_Data_Baie a_RT_Data_Baie, RT_Data_Simu aSimu, RT_Usage aUsage, int aDepartement, E_Classe_Altitude aAltitude, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Returns zero, one or two entries: the first protection when Type_PM is one of the
            // handled types, then the second protection when PM2 is Oui. With Pas_PM, or an
            // unlisted type and no second protection, the collection comes back empty.
            // aDepartement and aAltitude are read only on the Th_ERef path, for the reference
            // factors.
            COMETH_Data_Protection_Mobile_Collection aRet = new COMETH_Data_Protection_Mobile_Collection();

            // Only the Autre branch reads these two: the 10.0 goes to Vvent_Lim_Manu and the 26.5
            // to Temp_Op_Lim_Manu.
            const double constMicroperforationsAutomatiqueManu = 26.5;
            // The Microperforations pair feeds only the Autre object's Vvent_Lim_Manu and
            // Temp_Op_Lim_Manu; the venetian object takes its wind limits from the Ventilation
            // pair. Because both are const, each value reaches every Volet, Store_Enroulable and
            // Resille_Store_Volet object this method builds, in every usage group, calculation
            // mode and sensitivity study. No later step rewrites the two fields.
            const double constMicroperforationsAutomatiqueAuto = 10.0;

            // Both are 10. The Venitien branch reads the Manu value for Vvent_Lim_Manu, and both
            // branches read the Auto value for Vvent_Lim_Auto.
            const double constVentilationAutomatiqueManu = 10;
            // With both Ventilation values at 10, the venetian Vvent_Lim_Manu and Vvent_Lim_Auto
            // are equal. The Autre object also ends with 10 in both, but its Manu field comes
            // through constMicroperforationsAutomatiqueAuto. Changing
            // constVentilationAutomatiqueManu alone would move only the venetian Vvent_Lim_Manu.
            // Changing constVentilationAutomatiqueAuto would move Vvent_Lim_Auto on both paths.
            const double constVentilationAutomatiqueAuto = 10;

            // Assigned as Temp_Op_Limb and Temp_Op_Limh, with 24 one unit below 25; only the Autre
            // branch uses them.
            const double constTOpmini = 24;
            // Temp_Op_Limb receives 24 and Temp_Op_Limh 25, so the lower limit sits exactly one
            // unit under the upper one. Neither depends on usage, mode or sensitivity study, and
            // the venetian object receives neither field here.
            const double constTOpmaxi = 25;

            // The Autre branch sets Eclim_Auto to the 20000; the Venitien branch sets both
            // Eclim_Auto and Eclim_Manu to the 15000.
            const double constEclimManu = 20000;
            // constEclimManu is read only on the Autre path, for Eclim_Auto. constEclimAuto is
            // read only on the venetian path, for both Eclim fields. So 20000 appears only on
            // Autre objects and 15000 only on venetian ones, and the Autre path assigns no
            // Eclim_Manu at all.
            const double constEclimAuto = 15000;

            // True only for Th_DB and Th_DC. Every table below first writes its plain values and
            // then, when this flag is set, overwrites a few cells. These are mostly the last row
            // of each block of four (rows 3, 7, 11, 15) in columns 0 and 3, and rows 3 and 7 in
            // the shorter tables. Each override must come after the plain assignment it replaces,
            // or the plain value wins.
            bool Is_Maf_Tbase = aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC;

            // Volet, Store_Enroulable and Resille_Store_Volet share one Autre object, the two
            // venetian types share one Venitien object, and every other value adds nothing here.
            switch (a_RT_Data_Baie.Type_PM)
            {
                // Stacked labels with no statements between them share one body, so the three
                // types reach the same object creation. Further down, Type_PM is tested again only
                // to pick the manual tables: Volet and Store_Enroulable each have a switch, and
                // Resille_Store_Volet has none.
                case E_Type_PM.Volet:
                case E_Type_PM.Store_Enroulable:
                case E_Type_PM.Resille_Store_Volet:
                    // Resille_Store_Volet also takes this branch, but the manual tables below are
                    // filled only for Volet and Store_Enroulable. For Resille_Store_Volet,
                    // M_Rprot1_Man_Occ and M_Rprot1_Man_Inocc keep whatever the new object starts
                    // with.
                    COMETH_Data_Protection_Mobile_Autre aProtection_Autre = new COMETH_Data_Protection_Mobile_Autre();
                    // Keeps the three types that share this class distinguishable in the output.
                    aProtection_Autre.Type_PM = a_RT_Data_Baie.Type_PM;

                    // Every mode except Th_ERef takes the five factors exactly as entered on the
                    // baie.
                    if (aSimu.Mode_Calcul_RT != E_Mode_de_calcul.Th_ERef)
                    {
                        // The entered factors are copied as they stand, with no range test. The
                        // only check this branch makes on them is the Tlid_ap against Tli_ap
                        // comparison further down, and that reads the baie rather than these
                        // copies. Example: Sw1_ap 0.35 reaches Sw1 as 0.35 unless a sensitivity
                        // study then scales or clears it.
                        aProtection_Autre.Sw1 = a_RT_Data_Baie.Sw1_ap;
                        aProtection_Autre.Sw2 = a_RT_Data_Baie.Sw2_ap;
                        aProtection_Autre.Sw3 = a_RT_Data_Baie.Sw3_ap;
                        // Tli and Tlid form the light pair: the _Lum study clears them, the Tt_Lum
                        // and Transm_Lum studies scale them by 1.2, and the solar studies leave
                        // them alone. Example: with Impact_Facteur_Tt_Lum an entered Tli_ap of 0.5
                        // reaches the object as 0.6, while Sw1 keeps its entered value.
                        aProtection_Autre.Tli = a_RT_Data_Baie.Tli_ap;
                        aProtection_Autre.Tlid = a_RT_Data_Baie.Tlid_ap;
                    }
                    else
                    {
                        // ref arguments must be definitely assigned before the call; the values
                        // used afterwards are whatever the call leaves in them.
                        double aSw1_ap = 0.0;
                        double aSw2_ap = 0.0;
                        double aSw3_ap = 0.0;
                        double aTli_ap = 0.0;
                        double aTlid_ap = 0.0;

                        // Th_ERef ignores the factors entered on the baie and gets reference ones
                        // from Alpha, Beta, Loc_Occ_Pass and Exp_BR passed as their int values,
                        // the departement and the altitude class. Renumbering either of those two
                        // enums changes what this lookup receives.
                        Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(a_RT_Data_Baie.Alpha, a_RT_Data_Baie.Beta, (int)a_RT_Data_Baie.Loc_Occ_Pass, (int)a_RT_Data_Baie.Exp_BR, aDepartement, aAltitude, ref aSw1_ap, ref aSw2_ap, ref aSw3_ap, ref aTli_ap, ref aTlid_ap);

                        // The object takes the five results from the ref locals, so the baie's own
                        // Sw1_ap to Tlid_ap stay as entered. This matters for the Tlid_ap against
                        // Tli_ap check below, which reads the baie. In Th_ERef that check
                        // therefore tests the entered pair, although the object carries the
                        // reference pair.
                        aProtection_Autre.Sw1 = aSw1_ap;
                        aProtection_Autre.Sw2 = aSw2_ap;
                        aProtection_Autre.Sw3 = aSw3_ap;
                        aProtection_Autre.Tli = aTli_ap;
                        aProtection_Autre.Tlid = aTlid_ap;
                    }

                    // These adjustments run after the source of the factors is chosen, so they
                    // apply equally to entered and reference values. Both variants zero the three
                    // Sw values; only the _Lum variant also zeros Tli and Tlid below.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        // Zeroing runs before the multiplying chain, so with
                        // Impact_Ss_Apports_Sol_Lum the object ends with Sw1, Sw2, Sw3, Tli and
                        // Tlid all at 0.0. A study value that matches this test cannot also reach
                        // a scaling branch below, because those branches test other enum values.
                        aProtection_Autre.Sw1 = 0.0;
                        aProtection_Autre.Sw2 = 0.0;
                        aProtection_Autre.Sw3 = 0.0;
                    }

                    // This is an else-if chain, so at most one branch runs, and the sensitivity
                    // types are mutually exclusive. Impact_Ss_Apports_Sol matches none of these
                    // branches, so after the zeroing above its Tli and Tlid stay as set.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        // Together with the Sw zeroing above, this leaves the Autre object with no
                        // solar or light transmission at all for the _Lum study. Only the copies
                        // on the object are cleared; the baie's Tli_ap and Tlid_ap keep their
                        // entered values.
                        aProtection_Autre.Tli = 0.0;
                        aProtection_Autre.Tlid = 0.0;
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Aug)
                    {
                        // Raises the solar factors by 20 %: Sw1 = 0.35 becomes 0.42, and a zero
                        // stays zero.
                        aProtection_Autre.Sw1 *= 1.2;
                        // Sw2 and Sw3 take the same factor, so the three solar values keep their
                        // ratios: 0.35, 0.30 and 0.25 become 0.42, 0.36 and 0.30.
                        aProtection_Autre.Sw2 *= 1.2;
                        aProtection_Autre.Sw3 *= 1.2;
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Dim)
                    {
                        // Lowers the solar factors by 20 %: 0.35 becomes 0.28.
                        aProtection_Autre.Sw1 *= 0.8;
                        // The same ratio rule applies: 0.30 becomes 0.24 and 0.25 becomes 0.20.
                        aProtection_Autre.Sw2 *= 0.8;
                        aProtection_Autre.Sw3 *= 0.8;
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global)
                    {
                        // Light factors only: Tli 0.60 becomes 0.72 and Tlid 0.40 becomes 0.48;
                        // the Sw values are kept.
                        aProtection_Autre.Tli *= 1.2;
                        // Tlid scales with Tli, so a pair that was equal stays equal. The check
                        // below still reads the unscaled fields on the baie.
                        aProtection_Autre.Tlid *= 1.2;
                    }


                    // Raises InputDataException naming Tli_ap when the entered Tlid_ap is greater
                    // than the entered Tli_ap; equal values pass. The test reads the two fields on
                    // the baie itself, not the factors just placed on aProtection_Autre. It is
                    // skipped whenever Option_Sensibilite is anything other than Non.
                    if (aSimu.Option_Sensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite && a_RT_Data_Baie.Tli_ap < a_RT_Data_Baie.Tlid_ap)
                    {
                        // The test compares Option_Sensibilite with Sans_Etude_Sensibilite, so
                        // only that option runs it. Example: Tli_ap 0.50 with Tlid_ap 0.55 throws
                        // here, before Type_GPM_SE_V or any table is set and before anything
                        // reaches aRet, so the caller gets no collection; 0.50 with 0.50 passes.
                        // The exception carries the baie and the property name Tli_ap, and its
                        // message says Tlid_ap cannot exceed Tli_ap.
                        throw new InputDataException("Dans la protection mobile de la baie, Tlid_ap ne peut pas être supérieur a Tli_ap.", a_RT_Data_Baie, "Tli_ap");
                    }

                    // Th_ERef always uses Manuel_Non_Motorisee, whatever Type_GPM holds; the other
                    // modes map the entered type.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_ERef)
                    {
                        // GetTypeGPM_SE_V is not called in this mode, so two Th_ERef baies that
                        // differ only in Type_GPM get the same Type_GPM_SE_V. This matches the way
                        // Th_ERef also replaces the entered factors above.
                        aProtection_Autre.Type_GPM_SE_V = E_Type_GPM_SE_V.Manuel_Non_Motorisee;
                    }
                    else
                    {
                        // Every mode except Th_ERef reaches this call, which converts the entered
                        // Type_GPM into the E_Type_GPM_SE_V value stored on the object. The
                        // conversion rules belong to GetTypeGPM_SE_V, not to this method.
                        aProtection_Autre.Type_GPM_SE_V = GetTypeGPM_SE_V(a_RT_Data_Baie.Type_GPM);
                    }

                    // M_Horl_Jour and Type_Horl are copied unchanged in every mode, Th_ERef
                    // included, whereas Th_ERef fixes Type_GPM_SE_V. The venetian path copies the
                    // same two fields, so both protection classes carry them straight from the
                    // baie.
                    aProtection_Autre.M_Horl_Jour = a_RT_Data_Baie.M_Horl_Jour;
                    // Type_Horl is assigned without conversion, unlike Type_GPM, which goes
                    // through GetTypeGPM_SE_V.
                    aProtection_Autre.Type_Horl = a_RT_Data_Baie.Type_Horl;
                    // Only Oui gives true; any other RT_Oui_Non value gives false.
                    aProtection_Autre.Detec_Pres = (a_RT_Data_Baie.Detec_Pres == RT_Oui_Non.Oui);

                    // Fixed limits, the same for every usage and calculation mode: Vvent_Lim_Manu
                    // and Vvent_Lim_Auto 10, Temp_Op_Lim_Manu 26.5, Temp_Op_Limb 24, Temp_Op_Limh
                    // 25 and Eclim_Auto 20000.
                    aProtection_Autre.Vvent_Lim_Manu = constMicroperforationsAutomatiqueAuto;
                    aProtection_Autre.Temp_Op_Lim_Manu = constMicroperforationsAutomatiqueManu;
                    aProtection_Autre.Temp_Op_Limb = constTOpmini;
                    aProtection_Autre.Temp_Op_Limh = constTOpmaxi;
                    // This is the last fixed limit; from here on every value depends on usage or
                    // on Type_PM. Eclim_Auto takes the 20000 held in constEclimManu, while the
                    // venetian Eclim_Auto receives 15000 from constEclimAuto.
                    aProtection_Autre.Eclim_Auto = constEclimManu;
                    aProtection_Autre.Vvent_Lim_Auto = constVentilationAutomatiqueAuto;

                    // Reseaux
                    switch (aUsage)
                    {
                        // M_Rprot1_Auto is filled as a 6 by 6 table indexed [row, column]. This
                        // switch has no default, so a usage outside both lists leaves the table as
                        // created. The hotel night parts and Residence_Medicalisee follow the
                        // Maison_individuelle values, while Hopital_partie_nuit follows the
                        // Bureaux list.
                        case RT_Usage.Maison_individuelle:
                        case RT_Usage.Residentiel_collectif:
                        case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                        case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                        case RT_Usage.Residence_Medicalisee:

                            // Column 0, from row 0 to row 5, is 0, 0, 0.5, 0, 0, 1. Across columns
                            // 0 to 3, rows 0 and 3 are zero everywhere, and rows 1 and 4 are
                            // non-zero only in column 2. Rows 2 and 5 hold all the remaining
                            // non-zero values. Example: [5, 0] = 1 while [5, 1] = 0.75.
                            aProtection_Autre.M_Rprot1_Auto[0, 0] = 0;
                            aProtection_Autre.M_Rprot1_Auto[1, 0] = 0;
                            aProtection_Autre.M_Rprot1_Auto[2, 0] = 0.5;
                            aProtection_Autre.M_Rprot1_Auto[3, 0] = 0;
                            aProtection_Autre.M_Rprot1_Auto[4, 0] = 0;
                            aProtection_Autre.M_Rprot1_Auto[5, 0] = 1;

                            // Column 1 is zero except [5, 1] = 0.75. [2, 1] stays 0 even though
                            // row 2 is non-zero in columns 0, 2 and 3.
                            aProtection_Autre.M_Rprot1_Auto[0, 1] = 0;
                            aProtection_Autre.M_Rprot1_Auto[1, 1] = 0;
                            aProtection_Autre.M_Rprot1_Auto[2, 1] = 0;
                            aProtection_Autre.M_Rprot1_Auto[3, 1] = 0;
                            aProtection_Autre.M_Rprot1_Auto[4, 1] = 0;
                            aProtection_Autre.M_Rprot1_Auto[5, 1] = 0.75;

                            // Column 2 is the sequence 0, 0.5, 1.0 written twice, on rows 0 to 2
                            // and again on rows 3 to 5, so in this column row r and row r + 3 hold
                            // the same value. Example: [1, 2] and [4, 2] are both 0.5, and [2, 2]
                            // and [5, 2] are both 1.0.
                            aProtection_Autre.M_Rprot1_Auto[0, 2] = 0;
                            aProtection_Autre.M_Rprot1_Auto[1, 2] = 0.5;
                            aProtection_Autre.M_Rprot1_Auto[2, 2] = 1.0;
                            aProtection_Autre.M_Rprot1_Auto[3, 2] = 0;
                            aProtection_Autre.M_Rprot1_Auto[4, 2] = 0.5;
                            aProtection_Autre.M_Rprot1_Auto[5, 2] = 1.0;

                            // Column 3 is non-zero exactly where column 0 is, on rows 2 and 5. It
                            // holds 0.75 in both, against 0.5 and 1 in column 0.
                            aProtection_Autre.M_Rprot1_Auto[0, 3] = 0;
                            aProtection_Autre.M_Rprot1_Auto[1, 3] = 0;
                            aProtection_Autre.M_Rprot1_Auto[2, 3] = 0.75;
                            aProtection_Autre.M_Rprot1_Auto[3, 3] = 0;
                            aProtection_Autre.M_Rprot1_Auto[4, 3] = 0;
                            aProtection_Autre.M_Rprot1_Auto[5, 3] = 0.75;

                            // Rows 0, 1, 3 and 4 hold 1 in columns 4 and 5 for both usage groups.
                            // Rows 2 and 5 are where the groups part: 0.5 and 0.9, then 0.5 and
                            // 0.5 here, against 0 in the Bureaux list.
                            aProtection_Autre.M_Rprot1_Auto[0, 4] = 1;
                            aProtection_Autre.M_Rprot1_Auto[1, 4] = 1;
                            aProtection_Autre.M_Rprot1_Auto[2, 4] = 0.5;
                            aProtection_Autre.M_Rprot1_Auto[3, 4] = 1;
                            aProtection_Autre.M_Rprot1_Auto[4, 4] = 1;
                            aProtection_Autre.M_Rprot1_Auto[5, 4] = 0.5;

                            // Column 5 equals column 4 except on row 2, which holds 0.9 here
                            // against 0.5 in column 4. On row 5 both columns hold 0.5.
                            aProtection_Autre.M_Rprot1_Auto[0, 5] = 1;
                            aProtection_Autre.M_Rprot1_Auto[1, 5] = 1;
                            aProtection_Autre.M_Rprot1_Auto[2, 5] = 0.9;
                            aProtection_Autre.M_Rprot1_Auto[3, 5] = 1;
                            aProtection_Autre.M_Rprot1_Auto[4, 5] = 1;
                            aProtection_Autre.M_Rprot1_Auto[5, 5] = 0.5;
                            // Ends this group's body. C# does not let a case body with statements
                            // fall into the next label, so these five usages never reach the
                            // values of the list below.
                            break;
                        // Twenty-three labels share this body, including both Hopital_partie_nuit
                        // and Hopital_partie_jour. Neither this switch nor the Volet and
                        // Store_Enroulable switches below has a default. A usage on neither list
                        // therefore leaves M_Rprot1_Auto, M_Rprot1_Man_Occ and M_Rprot1_Man_Inocc
                        // as the new object created them, and no exception is raised.
                        case RT_Usage.Bureaux:
                        case RT_Usage.Ecole_Primaire:
                        case RT_Usage.Secondaire_partie_jour:
                        case RT_Usage.Mediatheque:
                        case RT_Usage.Universite:
                        case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                        case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                        case RT_Usage.Creche_garderie_pouponniere:
                        case RT_Usage.Restauration_continue:
                        case RT_Usage.Restauration_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_2_repas_Jour_7_7:
                        case RT_Usage.Restauration_2_Repas_Jour_6_7:
                        case RT_Usage.Centre_commercial_Magasin_ZI:
                        case RT_Usage.Vestiaires:
                        case RT_Usage.Hopital_partie_nuit:
                        case RT_Usage.Hopital_partie_jour:
                        case RT_Usage.Aerogare:
                        case RT_Usage.Industrie_3_87j_7j:
                        case RT_Usage.Industrie_8_18:
                        case RT_Usage.Gymnase_municipal_scolaire:
                        case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                        case RT_Usage.Gymnase_salle_de_sport_prive:

                            // Columns 0 to 3 repeat the Maison_individuelle group cell for cell.
                            aProtection_Autre.M_Rprot1_Auto[0, 0] = 0;
                            aProtection_Autre.M_Rprot1_Auto[1, 0] = 0;
                            aProtection_Autre.M_Rprot1_Auto[2, 0] = 0.5;
                            aProtection_Autre.M_Rprot1_Auto[3, 0] = 0;
                            aProtection_Autre.M_Rprot1_Auto[4, 0] = 0;
                            aProtection_Autre.M_Rprot1_Auto[5, 0] = 1;

                            aProtection_Autre.M_Rprot1_Auto[0, 1] = 0;
                            aProtection_Autre.M_Rprot1_Auto[1, 1] = 0;
                            aProtection_Autre.M_Rprot1_Auto[2, 1] = 0;
                            aProtection_Autre.M_Rprot1_Auto[3, 1] = 0;
                            aProtection_Autre.M_Rprot1_Auto[4, 1] = 0;
                            aProtection_Autre.M_Rprot1_Auto[5, 1] = 0.75;

                            aProtection_Autre.M_Rprot1_Auto[0, 2] = 0;
                            aProtection_Autre.M_Rprot1_Auto[1, 2] = 0.5;
                            aProtection_Autre.M_Rprot1_Auto[2, 2] = 1.0;
                            aProtection_Autre.M_Rprot1_Auto[3, 2] = 0;
                            aProtection_Autre.M_Rprot1_Auto[4, 2] = 0.5;
                            aProtection_Autre.M_Rprot1_Auto[5, 2] = 1.0;

                            aProtection_Autre.M_Rprot1_Auto[0, 3] = 0;
                            aProtection_Autre.M_Rprot1_Auto[1, 3] = 0;
                            aProtection_Autre.M_Rprot1_Auto[2, 3] = 0.75;
                            aProtection_Autre.M_Rprot1_Auto[3, 3] = 0;
                            aProtection_Autre.M_Rprot1_Auto[4, 3] = 0;
                            aProtection_Autre.M_Rprot1_Auto[5, 3] = 0.75;

                            aProtection_Autre.M_Rprot1_Auto[0, 4] = 1;
                            aProtection_Autre.M_Rprot1_Auto[1, 4] = 1;
                            // Zero here where the Maison_individuelle group has 0.5 and 0.9. Rows
                            // 2 and 5 of columns 4 and 5 are the only cells that differ between
                            // the two groups.
                            aProtection_Autre.M_Rprot1_Auto[2, 4] = 0;
                            aProtection_Autre.M_Rprot1_Auto[3, 4] = 1;
                            aProtection_Autre.M_Rprot1_Auto[4, 4] = 1;
                            aProtection_Autre.M_Rprot1_Auto[5, 4] = 0;

                            // In this group column 5 equals column 4 row for row: 1, 1, 0, 1, 1,
                            // 0. Columns 4 and 5 therefore differ only for the Maison_individuelle
                            // group, at row 2 (0.5 against 0.9).
                            aProtection_Autre.M_Rprot1_Auto[0, 5] = 1;
                            aProtection_Autre.M_Rprot1_Auto[1, 5] = 1;
                            aProtection_Autre.M_Rprot1_Auto[2, 5] = 0;
                            aProtection_Autre.M_Rprot1_Auto[3, 5] = 1;
                            aProtection_Autre.M_Rprot1_Auto[4, 5] = 1;
                            aProtection_Autre.M_Rprot1_Auto[5, 5] = 0;

                            // M_Rprot1_Auto is complete for every listed usage once this switch
                            // ends. The manual tables below are filled on the same object, and
                            // only for Volet and Store_Enroulable.
                            break;
                    }

                    // Volet
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Volet)
                    {
                        // M_Rprot1_Man_Occ is 16 rows by 4 columns, read as four blocks of four
                        // rows (0–3, 4–7, 8–11, 12–15). M_Rprot1_Man_Inocc is 8 rows by 3 columns
                        // in two such blocks. Column 1 of Man_Occ holds values in the tens of
                        // thousands while every other column holds fractions between 0.05 and 0.9,
                        // so columns are not interchangeable. No default: an unlisted usage leaves
                        // both tables as created.
                        switch (aUsage)
                        {
                            // This switch splits the twenty-three usages that share one
                            // M_Rprot1_Auto table into five groups. Bureaux goes with the two
                            // Hotel partie_jour usages and Hopital_partie_jour. Ecole_Primaire
                            // goes with Secondaire_partie_jour, Mediatheque, Universite and
                            // Creche_garderie_pouponniere. The six Restauration usages form one
                            // group, Hopital_partie_nuit stands alone, and seven usages are listed
                            // with Industrie_8_18. The Maison_individuelle group keeps the same
                            // five members as above.
                            case RT_Usage.Maison_individuelle:
                            case RT_Usage.Residentiel_collectif:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                            case RT_Usage.Residence_Medicalisee:

                                // Within each block column 0 rises with the row: 0.15, 0.15, 0.2
                                // and 0.25 in block 0, then 0.1, 0.1, 0.2 and 0.3 in the others.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.25;

                                // Blocks 1, 2 and 3 of column 0 are identical, 0.1, 0.1, 0.2, 0.3.
                                // Before the override, only block 0 stands apart, with 0.15 on its
                                // first two rows.
                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.3;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.3;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.3;

                                // In Th_DB and Th_DC the last rows become 0.7, 0.8, 0.7 and 0.7
                                // instead of 0.25, 0.3, 0.3 and 0.3.
                                if (Is_Maf_Tbase)
                                {
                                    // Each block's last row is its own cell, so these four writes
                                    // touch rows 3, 7, 11 and 15 and nothing else. Example in
                                    // Th_DB: block 1 of column 0 reads 0.1, 0.1, 0.2, 0.8, against
                                    // 0.1, 0.1, 0.2, 0.3 in the other modes.
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.8;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.7;
                                }

                                // Column 1 falls along each block, from 100000 to 60000 in block 0
                                // and down to 30000 in block 3. No Th_DB or Th_DC override touches
                                // column 1 in any table of this method.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 60000;

                                // Block 1 falls faster than block 0: 100000, 100000, 60000, 40000
                                // against 100000, 100000, 80000, 60000. Block 2 repeats block 1,
                                // and block 3 keeps the two 100000 rows before ending at 50000 and
                                // 30000.
                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 40000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 40000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 50000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 30000;

                                // Column 2 has no mode override; its last rows (0.40, 0.40, 0.50,
                                // 0.50) are already the highest of each block.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.40;

                                // Rows 0 to 2 of every block equal column 0; only each last row
                                // differs. The last row holds 0.40 against 0.25 in block 0, 0.40
                                // against 0.3 in block 1, and 0.50 against 0.3 in blocks 2 and 3.
                                // In Th_DB and Th_DC the comparison flips, because column 0's last
                                // rows rise to 0.7 or 0.8 while these do not move.
                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.50;

                                // Column 3 is uniform within a block, at 0.8 or 0.9 in
                                // alternation.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.8;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.9;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.8;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.9;

                                // In Th_DB and Th_DC the last row of every block drops to 0.7, so
                                // block 1 reads 0.9, 0.9, 0.9, 0.7.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.7;
                                }



                                // Columns 0 and 1 are identical in this group (0.2, 0.2, 0.2, 0.4,
                                // then 0.1, 0.1, 0.2, 0.5), yet only column 0 receives the Th_DB
                                // and Th_DC override.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.4;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.5;


                                // Rows 3 and 7 become 0.7 and 0.8; the same cells of column 1 keep
                                // 0.4 and 0.5.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.8;
                                }

                                // Column 1 is written after column 0's override but in another
                                // column, so only each column's own plain-then-override order
                                // matters. In Th_DB and Th_DC, [3, 0] = 0.7 while [3, 1] stays
                                // 0.4, and [7, 0] = 0.8 while [7, 1] stays 0.5.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.4;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.5;

                                // Column 2 is uniform within each block: 0.7 on rows 0 to 3 and
                                // 0.8 on rows 4 to 7. That is well above the plain values of
                                // columns 0 and 1, which run from 0.1 to 0.5.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.7;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.7;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.7;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.7;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.8;

                                // Both rows are set to 0.7, so row 3 is unchanged and only row 7
                                // moves, from 0.8 to 0.7.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.7;
                                }

                                break;

                            // Compared with the Maison_individuelle group, column 0 starts lower
                            // (0.10 against 0.15), and column 1 starts at 80000 with 100000 on the
                            // second row of every block.
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                            case RT_Usage.Hopital_partie_jour:

                                // Block 0 reads 0.10, 0.10, 0.10, 0.15, and blocks 1 to 3 each
                                // read 0.05, 0.05, 0.15, 0.20. Every cell is lower than the
                                // Maison_individuelle value in the same position.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.15;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.20;

                                // The last rows go from 0.15 and 0.20 up to 0.7, 0.8, 0.7 and 0.7,
                                // the same override values as the Maison_individuelle group.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.8;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.7;
                                }

                                // The pattern 80000, 100000, 80000, 60000 repeats in blocks 0 to
                                // 2; block 3 ends lower, at 70000 and 50000.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 60000;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 60000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 60000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 70000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 50000;

                                // Column 2 pairs its rows: 0.10, 0.10, 0.20, 0.20 in block 0, then
                                // 0.05, 0.05, 0.30, 0.30 in each later block. No override follows,
                                // so these values hold in every calculation mode, as column 2 does
                                // in every Volet group.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.30;

                                // Column 3 climbs by block: 0.30, 0.70, 0.90, 0.90.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.70;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.70;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.70;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.70;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.90;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.90;

                                // Row 3 keeps 0.30; rows 7, 11 and 15 fall to 0.50.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.30;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.50;
                                }

                                // Columns 0 and 1 are identical (0.10, 0.10, 0.20, 0.30, then
                                // 0.10, 0.10, 0.30, 0.40). Column 2 is 0.30 for rows 0 to 3 and
                                // 0.70 for rows 4 to 7.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.40;

                                // Rows 3 and 7 rise from 0.30 and 0.40 to 0.70 and 0.80.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }

                                // Column 1 repeats column 0's plain values but gets no override.
                                // In Th_DB and Th_DC the two columns therefore part on rows 3 and
                                // 7: 0.70 and 0.80 in column 0, against 0.30 and 0.40 here.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.70;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.70;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.70;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.70;

                                // Row 3 stays at 0.30, and row 7 drops from 0.70 to 0.50.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.30;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.50;
                                }
                                break;

                            // This group repeats the Bureaux group in Man_Occ columns 0 to 2 and
                            // in Man_Inocc columns 0 and 1. It differs only in Man_Occ column 3
                            // and Man_Inocc column 2.
                            case RT_Usage.Ecole_Primaire:
                            case RT_Usage.Secondaire_partie_jour:
                            case RT_Usage.Mediatheque:
                            case RT_Usage.Universite:
                            case RT_Usage.Creche_garderie_pouponniere:

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.15;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.20;

                                // The same override values as the Bureaux group.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.8;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.7;
                                }

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 60000;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 60000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 60000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 70000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 50000;

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.30;

                                // Column 3 is high in blocks 0 and 1 (0.90) and low in blocks 2
                                // and 3 (0.20), the reverse of the Bureaux group's rise.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.90;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.90;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.20;

                                // Rows 3 and 7 fall from 0.90 to 0.50; rows 11 and 15 keep 0.20.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.20;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.20;
                                }


                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.40;

                                // Rows 3 and 7 rise from 0.30 and 0.40 to 0.70 and 0.80, exactly
                                // as in the Bureaux group.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }

                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                // 0.60 for rows 0 to 3 and 0.90 for rows 4 to 7.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.60;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.60;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.60;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.60;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.90;

                                // Rows 3 and 7 become 0.50 in Th_DB and Th_DC.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.50;
                                }
                                break;

                            // The Restauration usages keep column 0 and column 2 of the Bureaux
                            // group, but column 1 is a flat 150000 and column 3 a flat 0.10.
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Restauration_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_2_repas_Jour_7_7:
                            case RT_Usage.Restauration_2_Repas_Jour_6_7:
                            case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.15;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.20;

                                // 0.6, 0.7, 0.6 and 0.6 here, against 0.7, 0.8, 0.7 and 0.7 in the
                                // other groups for Volet.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.6;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.6;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.6;
                                }

                                // All sixteen rows of column 1 hold 150000. That is above the
                                // 100000 peak of the Maison_individuelle, Bureaux and
                                // Ecole_Primaire groups and below the 200000 of the group listed
                                // with Industrie_8_18.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 150000;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 150000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 150000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 150000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 150000;

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.30;

                                // Flat 0.10 in every row, also in Th_DB and Th_DC.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.10;

                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.10;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.10;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.10;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.10;
                                }

                                // Unlike the other groups, column 0 starts at 0.05 and rises
                                // inside each block (0.05, 0.10, 0.20, 0.40). Column 1 repeats it
                                // exactly, and column 2 is a flat 0.90 before the override.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.50;

                                // Rows 3 and 7 become 0.60 and 0.70, against 0.40 and 0.50
                                // otherwise.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.60;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.70;
                                }

                                // Column 1 repeats column 0's plain values, but only column 0 is
                                // overridden. Rows 3 and 7 of this column therefore read 0.40 and
                                // 0.50 in every mode, while column 0 reads 0.60 and 0.70 in Th_DB
                                // and Th_DC.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.05;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.90;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.90;

                                // Rows 3 and 7 drop from 0.90 to 0.70.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.70;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.70;
                                }
                                break;

                            // Hopital_partie_nuit copies the Maison_individuelle group in Man_Occ
                            // columns 0, 2 and 3 and in all of Man_Inocc. Column 1 is lower,
                            // starting at 60000 and 80000 and going down to 20000. The Th_DB and
                            // Th_DC value for Man_Occ column 3 and Man_Inocc column 2 is 0.5
                            // instead of 0.7.
                            case RT_Usage.Hopital_partie_nuit:

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.25;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.30;

                                // This is the same 0.7, 0.8, 0.7, 0.7 override as the
                                // Maison_individuelle group, applied to the same 0.25 and 0.30
                                // starting values.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.8;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.7;
                                }

                                // Column 1 has 60000 and 80000 on the first two rows of every
                                // block, then two equal values that fall by block. Those are 40000
                                // in block 0, 30000 in blocks 1 and 2, and 20000 in block 3.
                                // Example: [6, 1] = [7, 1] = 30000.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 40000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 40000;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 30000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 30000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 20000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 20000;

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.8;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.9;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.8;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.9;

                                // The last rows drop from 0.8 or 0.9 to 0.5.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.5;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.5;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.5;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.5;
                                }


                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.4;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.5;


                                if (Is_Maf_Tbase)
                                {
                                    // The override gives 0.7 and 0.8, as in the
                                    // Maison_individuelle group; column 1 keeps 0.4 and 0.5 on
                                    // these rows.
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.8;
                                }

                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.4;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.1;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.5;

                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.7;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.7;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.7;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.7;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.8;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.8;

                                // Rows 3 and 7 drop to 0.5, where the Maison_individuelle group
                                // uses 0.7.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.5;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.5;
                                }
                                break;

                            // Every cell of Man_Occ columns 0 and 2 is 0.20, column 1 is 200000
                            // and column 3 is 0.80, so rows and blocks carry no distinction until
                            // the Th_DB and Th_DC overrides.
                            case RT_Usage.Industrie_8_18:
                            case RT_Usage.Aerogare:
                            case RT_Usage.Vestiaires:
                            case RT_Usage.Industrie_3_87j_7j:
                            case RT_Usage.Centre_commercial_Magasin_ZI:
                            case RT_Usage.Gymnase_municipal_scolaire:
                            case RT_Usage.Gymnase_salle_de_sport_prive:

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.20;

                                // All four last rows become 0.7, with no 0.8 on row 7 as in the
                                // other groups.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.7;
                                }

                                // 200000 is the highest column 1 value of any Volet group; the
                                // others peak at 150000 for Restauration and 100000 or less
                                // elsewhere. Like column 0 here, it is the same on every row.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 200000;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 200000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 200000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 200000;

                                // Column 2 is the same flat 0.20 as column 0 but has no override.
                                // In Th_DB and Th_DC, rows 3, 7, 11 and 15 therefore read 0.20
                                // here against 0.7 in column 0.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.20;

                                // Column 3 is a flat 0.80, the same starting value as Man_Inocc
                                // column 2 of this group. Both drop to 0.7 on their last rows in
                                // Th_DB and Th_DC.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.80;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.80;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.80;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.80;

                                // The last rows go from 0.80 to 0.7.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.7;
                                }

                                // Columns 0 and 1 are a flat 0.2 and column 2 a flat 0.80.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.2;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.2;


                                // Rows 3 and 7 become 0.6, lower than the 0.7 used for the same
                                // rows of Man_Occ column 0.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.6;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.6;
                                }

                                // Column 1 has no override, so in Th_DB and Th_DC rows 3 and 7
                                // read 0.2 here against 0.6 in column 0.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.2;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.2;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.2;

                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.80;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.80;

                                // Rows 3 and 7 go from 0.80 to 0.70.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.70;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.70;
                                }
                                break;
                        }
                    }

                    // Store Enrolable
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Store_Enroulable)
                    {
                        // This switch uses the same table shapes and usage groups as the Volet
                        // switch, with its own values. Types other than Volet and Store_Enroulable
                        // skip both switches.
                        switch (aUsage)
                        {
                            // The six usage groups here have the same members as in the Volet
                            // switch, each with its own values. The two switches are independent,
                            // so moving a usage between groups in one leaves the other unchanged.
                            case RT_Usage.Maison_individuelle:
                            case RT_Usage.Residentiel_collectif:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                            case RT_Usage.Residence_Medicalisee:

                                // Column 0 starts at 0.10 here (0.15 for Volet).
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.30;

                                // The last rows go from 0.20 and 0.30 to 0.7, 0.8, 0.7 and 0.7.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.8;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.7;
                                }

                                // Block 0 reads 100000, 80000, 60000, 40000; blocks 1 and 2 read
                                // 100000, 60000, 50000, 30000; block 3 starts at 60000.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 40000;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 50000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 100000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 50000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 40000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 30000;

                                // Rows 0 to 2 of every block equal column 0. The last row ends
                                // higher: 0.40 against 0.20 in block 0, and 0.50 against 0.30 in
                                // blocks 1 to 3. No override follows for column 2.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.50;

                                // Flat 0.10 before the override.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.10;

                                // The last row of each block rises from 0.10 to 0.50.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.50;
                                }


                                // Columns 0 and 1 both read 0.10, 0.20, 0.30, 0.40, then 0.10,
                                // 0.20, 0.30, 0.60. Column 2 reads 0.20 for rows 0 to 3 and 0.10
                                // for rows 4 to 7.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.60;

                                // Rows 3 and 7 go from 0.40 and 0.60 to 0.7 and 0.8.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.8;
                                }
                                // Column 1 repeats column 0's plain values without an override, so
                                // rows 3 and 7 stay 0.40 and 0.60 in every mode.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.60;

                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.10;

                                // Rows 3 and 7 rise to 0.50 from 0.20 and 0.10.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.50;
                                }

                                break;

                            // For Store_Enroulable the Bureaux, Ecole_Primaire, Restauration and
                            // Hopital_partie_nuit groups share Man_Occ columns 1 and 2 cell for
                            // cell, and column 0 before any override. They differ in column 3, in
                            // Man_Inocc column 2 and in the Th_DB and Th_DC values.
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                            case RT_Usage.Hopital_partie_jour:
                                // Column 0 reads 0.15, 0.15, 0.20, 0.25 in block 0, then 0.10,
                                // 0.10, 0.25, 0.30 in blocks 1 to 3. Every cell is higher than the
                                // Volet Bureaux column 0 in the same position.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.25;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.30;

                                // The last rows go from 0.25 and 0.30 to 0.7, 0.8, 0.7 and 0.7.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.8;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.7;
                                }

                                // Column 1 matches the Volet Hopital_partie_nuit column 1 cell for
                                // cell. Every block opens with 60000 and 80000, followed by a pair
                                // of equal values: 40000, then 30000 in two blocks, then 20000.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 40000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 40000;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 30000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 30000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 20000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 20000;

                                // Column 2 climbs within each block: 0.10, 0.15, 0.35, 0.40 in
                                // block 0, and 0.10, 0.20, 0.45, 0.50 in blocks 1 to 3. No
                                // override follows.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.35;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.10;

                                // Blocks 2 and 3 end at 0.15, 0.15, 0.20, 0.20 and 0.10, 0.10,
                                // 0.15, 0.15; blocks 0 and 1 are a flat 0.10.
                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.15;

                                // All four last rows become 0.50, whatever their block value.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.50;
                                }


                                // Columns 0 and 1 are identical: 0.15, 0.15, 0.25, 0.30, then
                                // 0.10, 0.10, 0.30, 0.40.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.40;

                                // Rows 3 and 7 rise from 0.30 and 0.40 to 0.70 and 0.80.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }
                                // Column 1 keeps the plain 0.30 and 0.40 on rows 3 and 7 in every
                                // mode, since only column 0 is overridden.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                // Column 2 reads 0.15, 0.15, 0.20, 0.20, then 0.10, 0.10, 0.15,
                                // 0.15.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.15;

                                // Rows 3 and 7 become 0.50.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.50;
                                }
                                break;

                            // For Store_Enroulable this group differs from the Bureaux group only
                            // in Man_Occ column 3 and Man_Inocc column 2.
                            case RT_Usage.Ecole_Primaire:
                            case RT_Usage.Secondaire_partie_jour:
                            case RT_Usage.Mediatheque:
                            case RT_Usage.Universite:
                            case RT_Usage.Creche_garderie_pouponniere:

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.25;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.30;

                                // This is the same 0.7, 0.8, 0.7, 0.7 override as the Bureaux
                                // group of this switch.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.8;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.7;
                                }

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 40000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 40000;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 30000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 30000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 20000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 20000;

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.35;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.50;

                                // Blocks 0 and 1 are a flat 0.10, as in the Bureaux group; the two
                                // groups part only in blocks 2 and 3 of this column.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.10;

                                // Block 2 is a flat 0.15 and block 3 a flat 0.10, with no rise
                                // inside the block as in the Bureaux group.
                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.15;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.10;

                                // The last rows go from 0.10 or 0.15 to 0.50.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.50;
                                }


                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.40;

                                // Rows 3 and 7 go from 0.30 and 0.40 to 0.70 and 0.80, as for
                                // Bureaux.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                // Flat 0.10 before the override.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.10;

                                // Rows 3 and 7 rise from 0.10 to 0.50, the same override value the
                                // Bureaux group gives its column 2.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.50;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.50;
                                }
                                break;

                            // Man_Occ columns 1 to 3 equal the Bureaux group. In Th_DB and Th_DC,
                            // however, column 0 drops to 0.6, 0.7, 0.6, 0.6 and column 3 keeps its
                            // plain values. Man_Inocc column 2 is high, at 0.80 and 0.90.
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Restauration_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_2_repas_Jour_7_7:
                            case RT_Usage.Restauration_2_Repas_Jour_6_7:
                            case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.25;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.30;

                                // The last rows become 0.6, 0.7, 0.6 and 0.6 rather than the 0.7
                                // and 0.8 of the other groups.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.6;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.6;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.6;
                                }

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 40000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 40000;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 30000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 30000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 20000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 20000;

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.35;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.15;

                                // Each cell gets its own plain value again (0.10, 0.10, 0.20 and
                                // 0.15), so this block changes nothing.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.10;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.10;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.20;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.15;
                                }

                                // Man_Inocc columns 0 and 1 start like the Bureaux group: 0.15,
                                // 0.15, 0.25, 0.30, then 0.10, 0.10, 0.30, 0.40. They differ from
                                // Bureaux only in column 0's override, which here gives 0.60 and
                                // 0.70 instead of 0.70 and 0.80.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.40;

                                // Rows 3 and 7 become 0.60 and 0.70.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.60;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.70;
                                }
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.80;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.80;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.90;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.90;

                                // Rows 3 and 7 drop from 0.80 and 0.90 to 0.70.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.70;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.70;
                                }
                                break;

                            // This group equals the Bureaux group for Store_Enroulable in Man_Occ
                            // columns 0 to 2 and in Man_Inocc columns 0 and 1, with the same
                            // column 0 overrides. Column 3 and Man_Inocc column 2 read their plain
                            // values in Th_DB and Th_DC as well.
                            case RT_Usage.Hopital_partie_nuit:


                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.25;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.30;

                                // This is the same 0.7, 0.8, 0.7, 0.7 override as the Bureaux
                                // group.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.8;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.7;
                                }

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 40000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 40000;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 30000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 30000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 30000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 60000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 80000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 20000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 20000;

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.35;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.40;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.45;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.50;

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.10;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.15;

                                // Each cell is set back to its plain value (0.10, 0.10, 0.20 and
                                // 0.15), so this block leaves column 3 unchanged. The Bureaux
                                // group sets 0.50 on these rows instead.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.10;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.10;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.20;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.15;
                                }

                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.40;

                                // Rows 3 and 7 rise to 0.70 and 0.80.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.70;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.80;
                                }
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.25;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.30;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.30;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.40;

                                // Column 2 equals the Bureaux group's plain column 2: 0.15, 0.15,
                                // 0.20, 0.20, then 0.10, 0.10, 0.15, 0.15.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.10;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.15;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.15;

                                // These are again the plain values, 0.20 and 0.15. For this usage,
                                // only column 0 of Man_Inocc changes in Th_DB and Th_DC.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.20;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.15;
                                }
                                break;

                            // Every cell of Man_Occ columns 0, 2 and 3 and of Man_Inocc is 0.20,
                            // and column 1 is 200000. Only the Th_DB and Th_DC overrides break
                            // this uniformity.
                            case RT_Usage.Industrie_8_18:
                            case RT_Usage.Aerogare:
                            case RT_Usage.Vestiaires:
                            case RT_Usage.Industrie_3_87j_7j:
                            case RT_Usage.Centre_commercial_Magasin_ZI:
                            case RT_Usage.Gymnase_municipal_scolaire:
                            case RT_Usage.Gymnase_salle_de_sport_prive:

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.20;

                                // All four last rows go from 0.20 to 0.7.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 0] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 0] = 0.7;
                                }

                                // Column 1 is 200000 on every row, as in the Volet group with the
                                // same members.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 1] = 200000;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 1] = 200000;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 1] = 200000;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 1] = 200000;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 1] = 200000;

                                // Column 2 is a flat 0.20 and is never overridden. After the
                                // overrides, only columns 0 and 3 rise to 0.7 on the last rows.
                                aProtection_Autre.M_Rprot1_Man_Occ[0, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[0, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[1, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[2, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[4, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[5, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[6, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[8, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[9, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[10, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Occ[12, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[13, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[14, 3] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.20;

                                // All four last rows go from 0.20 to 0.7.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Occ[3, 3] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[7, 3] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[11, 3] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Occ[15, 3] = 0.7;
                                }

                                // All three Man_Inocc columns start at 0.20. The overrides then
                                // move column 0 to 0.6 and column 2 to 0.7 on rows 3 and 7, and
                                // column 1 stays flat.
                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 0] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.20;


                                // Rows 3 and 7 go from 0.20 to 0.6.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 0] = 0.6;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 0] = 0.6;
                                }

                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 1] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 1] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 1] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Inocc[0, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[1, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[2, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.20;

                                aProtection_Autre.M_Rprot1_Man_Inocc[4, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[5, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[6, 2] = 0.20;
                                aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.20;

                                // Rows 3 and 7 go from 0.20 to 0.7.
                                if (Is_Maf_Tbase)
                                {
                                    aProtection_Autre.M_Rprot1_Man_Inocc[3, 2] = 0.7;
                                    aProtection_Autre.M_Rprot1_Man_Inocc[7, 2] = 0.7;
                                }
                                break;
                        }
                    }

                    // The entry joins the collection only after every table and adjustment above
                    // is applied.
                    aRet.Add(aProtection_Autre);
                    // Ends the shared case; the venetian code below never runs for these three
                    // types, and control goes on to the PM2 test.
                    break;

                // Both types share this body, and this method sets the same fields with the same
                // values for both. They differ only later: M_Ecl2_Occ of the second protection has
                // a table for Store_Venitien and none for Resille_Venitienne.
                case E_Type_PM.Store_Venitien:
                case E_Type_PM.Resille_Venitienne:
                    // The venetian path never reads Sw1 to Sw3 or Tli and Tlid from the baie. Its
                    // solar and light factors come from the per-type matrices further down, and
                    // Detec_Pres is not set here.
                    COMETH_Data_Protection_Mobile_Venitien aProtection_Venitien = new COMETH_Data_Protection_Mobile_Venitien();

                    // Th_ERef forces Manuel_Lame_Fixe. That later selects Alpha_sv 90 and the
                    // M_fixe_*_E matrices.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_ERef)
                    {
                        aProtection_Venitien.Type_GPM_SV = E_Type_GPM_SV.Manuel_Lame_Fixe;
                    }
                    else
                    {
                        // GetTypeGPM_SV converts the entered Type_GPM. A result other than
                        // Sun_Tracking, Manuel_Lame_Fixe or Automatique_45 matches none of the
                        // Alpha_sv or factor blocks below, so Alpha_sv and every Sw and Tl matrix
                        // keep their initial values.
                        aProtection_Venitien.Type_GPM_SV = GetTypeGPM_SV(a_RT_Data_Baie.Type_GPM);
                    }

                    // Only M_Horl_Jour and Type_Horl come from the baie; the limits are the fixed
                    // constants.
                    aProtection_Venitien.M_Horl_Jour = a_RT_Data_Baie.M_Horl_Jour;
                    aProtection_Venitien.Vvent_Lim_Auto = constVentilationAutomatiqueAuto;
                    aProtection_Venitien.Vvent_Lim_Manu = constVentilationAutomatiqueManu;
                    aProtection_Venitien.Eclim_Auto = constEclimAuto;
                    aProtection_Venitien.Type_Horl = a_RT_Data_Baie.Type_Horl;
                    aProtection_Venitien.Eclim_Manu = constEclimAuto;

                    // M_Rprot1_Auto is 6 by 3 on this path. The two groups differ only at [2, 2]
                    // and [5, 2], which hold 0.5 for the Maison_individuelle group and 0.0 for the
                    // rest. No default, so an unlisted usage leaves the table as created.
                    switch (aUsage)
                    {
                        case RT_Usage.Maison_individuelle:
                        case RT_Usage.Residentiel_collectif:
                        case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                        case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                        case RT_Usage.Residence_Medicalisee:

                            // Column 0 is 1 on rows 2 and 5 and 0 elsewhere, in both usage groups
                            // of this switch.
                            aProtection_Venitien.M_Rprot1_Auto[0, 0] = 0;
                            aProtection_Venitien.M_Rprot1_Auto[1, 0] = 0;
                            aProtection_Venitien.M_Rprot1_Auto[2, 0] = 1;
                            aProtection_Venitien.M_Rprot1_Auto[3, 0] = 0;
                            aProtection_Venitien.M_Rprot1_Auto[4, 0] = 0;
                            aProtection_Venitien.M_Rprot1_Auto[5, 0] = 1;

                            // Column 1 repeats 0, 0.5, 1 on rows 0 to 2 and again on rows 3 to 5.
                            // Only column 2 differs between the groups.
                            aProtection_Venitien.M_Rprot1_Auto[0, 1] = 0;
                            aProtection_Venitien.M_Rprot1_Auto[1, 1] = 0.5;
                            aProtection_Venitien.M_Rprot1_Auto[2, 1] = 1;
                            aProtection_Venitien.M_Rprot1_Auto[3, 1] = 0;
                            aProtection_Venitien.M_Rprot1_Auto[4, 1] = 0.5;
                            aProtection_Venitien.M_Rprot1_Auto[5, 1] = 1;

                            // Column 2 is 1.0 on rows 0, 1, 3 and 4 in both groups; the 0.5 on
                            // rows 2 and 5 is what sets this group apart.
                            aProtection_Venitien.M_Rprot1_Auto[0, 2] = 1.0;
                            aProtection_Venitien.M_Rprot1_Auto[1, 2] = 1.0;
                            aProtection_Venitien.M_Rprot1_Auto[2, 2] = 0.5;
                            aProtection_Venitien.M_Rprot1_Auto[3, 2] = 1.0;
                            aProtection_Venitien.M_Rprot1_Auto[4, 2] = 1.0;
                            aProtection_Venitien.M_Rprot1_Auto[5, 2] = 0.5;
                            break;

                        // These are the same twenty-three usages as the Bureaux list of the Autre
                        // M_Rprot1_Auto switch, so both protection classes group usages the same
                        // way for this table. Hopital_partie_nuit is included here rather than
                        // with Maison_individuelle.
                        case RT_Usage.Bureaux:
                        case RT_Usage.Ecole_Primaire:
                        case RT_Usage.Secondaire_partie_jour:
                        case RT_Usage.Mediatheque:
                        case RT_Usage.Universite:
                        case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                        case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                        case RT_Usage.Creche_garderie_pouponniere:
                        case RT_Usage.Restauration_continue:
                        case RT_Usage.Restauration_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_2_repas_Jour_7_7:
                        case RT_Usage.Restauration_2_Repas_Jour_6_7:
                        case RT_Usage.Centre_commercial_Magasin_ZI:
                        case RT_Usage.Vestiaires:
                        case RT_Usage.Hopital_partie_nuit:
                        case RT_Usage.Hopital_partie_jour:
                        case RT_Usage.Aerogare:
                        case RT_Usage.Industrie_3_87j_7j:
                        case RT_Usage.Industrie_8_18:
                        case RT_Usage.Gymnase_municipal_scolaire:
                        case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                        case RT_Usage.Gymnase_salle_de_sport_prive:

                            aProtection_Venitien.M_Rprot1_Auto[0, 0] = 0.0;
                            aProtection_Venitien.M_Rprot1_Auto[1, 0] = 0.0;
                            aProtection_Venitien.M_Rprot1_Auto[2, 0] = 1.0;
                            aProtection_Venitien.M_Rprot1_Auto[3, 0] = 0.0;
                            aProtection_Venitien.M_Rprot1_Auto[4, 0] = 0.0;
                            aProtection_Venitien.M_Rprot1_Auto[5, 0] = 1.0;

                            aProtection_Venitien.M_Rprot1_Auto[0, 1] = 0.0;
                            aProtection_Venitien.M_Rprot1_Auto[1, 1] = 0.5;
                            aProtection_Venitien.M_Rprot1_Auto[2, 1] = 1.0;
                            aProtection_Venitien.M_Rprot1_Auto[3, 1] = 0.0;
                            aProtection_Venitien.M_Rprot1_Auto[4, 1] = 0.5;
                            aProtection_Venitien.M_Rprot1_Auto[5, 1] = 1.0;

                            aProtection_Venitien.M_Rprot1_Auto[0, 2] = 1.0;
                            aProtection_Venitien.M_Rprot1_Auto[1, 2] = 1.0;
                            aProtection_Venitien.M_Rprot1_Auto[2, 2] = 0.0;
                            aProtection_Venitien.M_Rprot1_Auto[3, 2] = 1.0;
                            aProtection_Venitien.M_Rprot1_Auto[4, 2] = 1.0;
                            aProtection_Venitien.M_Rprot1_Auto[5, 2] = 0.0;
                            break;
                    }

                    // M_Rprot1_Manu is 6 by 3. Columns 0 and 1 are the same for every usage group;
                    // only column 2 varies. The Maison_individuelle group and Hopital_partie_nuit
                    // use 0.8, 0.8, 0.8, 0.7, 0.7, 0.7, and the Ecole_Primaire group uses 0.2,
                    // 0.1, 0.2, 0.9, 0.9, 0.9. The remaining groups repeat column 0. No default,
                    // so an unlisted usage leaves the table as created.
                    switch (aUsage)
                    {
                        case RT_Usage.Maison_individuelle:
                        case RT_Usage.Residentiel_collectif:
                        case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                        case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                        case RT_Usage.Residence_Medicalisee:

                            // Column 0 reads 0.2, 0.1, 0.2, 0.4, 0.2, 0.4 in every group of this
                            // switch, with rows 4 and 5 repeating rows 2 and 3. No override
                            // touches it.
                            aProtection_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            aProtection_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[3, 0] = 0.4;

                            aProtection_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            if (Is_Maf_Tbase)
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;

                            // Before the override block below, column 1 reads 0.6, 0.4, 0.7, 0.4,
                            // 0.2, 0.4. In Th_DB and Th_DC it ends as 0.6, 0.4, 0.9, 0.4, 0.2,
                            // 0.7.
                            aProtection_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            aProtection_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            aProtection_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // In Th_DB and Th_DC this replaces the 0.4 just written at [5, 1] with
                            // 0.7. It has to follow the column 1 assignments, or they would
                            // overwrite it.
                            if (Is_Maf_Tbase)
                            {
                                // [2, 1] goes from 0.7 to 0.9 in the same block, so in Th_DB and
                                // Th_DC two cells of column 1 change, not only [5, 1].
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;
                                aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.7;
                            }

                            // Column 2 for this group is 0.8 on rows 0 to 2 and 0.7 on rows 3 to
                            // 5.
                            aProtection_Venitien.M_Rprot1_Manu[0, 2] = 0.8;
                            aProtection_Venitien.M_Rprot1_Manu[1, 2] = 0.8;
                            aProtection_Venitien.M_Rprot1_Manu[2, 2] = 0.8;
                            aProtection_Venitien.M_Rprot1_Manu[3, 2] = 0.7;

                            aProtection_Venitien.M_Rprot1_Manu[4, 2] = 0.7;
                            aProtection_Venitien.M_Rprot1_Manu[5, 2] = 0.7;

                            break;

                        case RT_Usage.Bureaux:
                        case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                        case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                        case RT_Usage.Hopital_partie_jour:

                            aProtection_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            aProtection_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[3, 0] = 0.4;

                            aProtection_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            if (Is_Maf_Tbase)
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;

                            aProtection_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            aProtection_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            aProtection_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // The same [5, 1] override as the Maison_individuelle group; it must
                            // stay after the column 1 block.
                            if (Is_Maf_Tbase)
                            {
                                // As in the Maison_individuelle group, [2, 1] also goes from 0.7
                                // to 0.9. Both writes take effect only because they come after the
                                // column 1 block.
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;
                                aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.7;
                            }

                            // Column 2 repeats column 0 in this group.
                            aProtection_Venitien.M_Rprot1_Manu[0, 2] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[1, 2] = 0.1;
                            aProtection_Venitien.M_Rprot1_Manu[2, 2] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[3, 2] = 0.4;

                            aProtection_Venitien.M_Rprot1_Manu[4, 2] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 2] = 0.4;

                            break;

                        case RT_Usage.Ecole_Primaire:
                        case RT_Usage.Secondaire_partie_jour:
                        case RT_Usage.Mediatheque:
                        case RT_Usage.Universite:
                        case RT_Usage.Creche_garderie_pouponniere:

                            aProtection_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            aProtection_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[3, 0] = 0.4;

                            aProtection_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            if (Is_Maf_Tbase)
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;

                            aProtection_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            aProtection_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            aProtection_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // The same [5, 1] override; it must stay after the column 1 block.
                            if (Is_Maf_Tbase)
                            {
                                // [2, 1] also rises from 0.7 to 0.9 here, so the final column 1 is
                                // the same as in every other group.
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;
                                aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.7;
                            }

                            // Column 2 is low on rows 0 to 2 and 0.9 on rows 3 to 5.
                            aProtection_Venitien.M_Rprot1_Manu[0, 2] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[1, 2] = 0.1;
                            aProtection_Venitien.M_Rprot1_Manu[2, 2] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[3, 2] = 0.9;

                            aProtection_Venitien.M_Rprot1_Manu[4, 2] = 0.9;
                            aProtection_Venitien.M_Rprot1_Manu[5, 2] = 0.9;

                            break;

                        case RT_Usage.Restauration_continue:
                        case RT_Usage.Restauration_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_2_repas_Jour_7_7:
                        case RT_Usage.Restauration_2_Repas_Jour_6_7:
                        case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:

                            aProtection_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            aProtection_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[3, 0] = 0.4;

                            aProtection_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            if (Is_Maf_Tbase)
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;

                            aProtection_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            aProtection_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            aProtection_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // The same [5, 1] override; it must stay after the column 1 block.
                            if (Is_Maf_Tbase)
                            {
                                // The same pair of writes gives column 1 the final values 0.6,
                                // 0.4, 0.9, 0.4, 0.2, 0.7 in Th_DB and Th_DC.
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;
                                aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.7;
                            }

                            // Rows 0 to 3 repeat column 0 (0.2, 0.1, 0.2, 0.4), so this group's
                            // table matches the Bureaux group in every cell.
                            aProtection_Venitien.M_Rprot1_Manu[0, 2] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[1, 2] = 0.1;
                            aProtection_Venitien.M_Rprot1_Manu[2, 2] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[3, 2] = 0.4;

                            // Column 2 repeats column 0 in this group.
                            aProtection_Venitien.M_Rprot1_Manu[4, 2] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 2] = 0.4;

                            break;

                        // Hopital_partie_nuit is listed alone, yet its M_Rprot1_Manu equals the
                        // Maison_individuelle group's cell for cell, overrides included. In both
                        // M_Rprot1_Auto switches, by contrast, Hopital_partie_nuit sits in the
                        // Bureaux list.
                        case RT_Usage.Hopital_partie_nuit:

                            aProtection_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            aProtection_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[3, 0] = 0.4;

                            aProtection_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            if (Is_Maf_Tbase)
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;

                            aProtection_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            aProtection_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            aProtection_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // The same [5, 1] override; it must stay after the column 1 block.
                            if (Is_Maf_Tbase)
                            {
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;
                                aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.7;
                            }

                            // Column 2 matches the Maison_individuelle group: 0.8 on rows 0 to 2,
                            // 0.7 on rows 3 to 5.
                            aProtection_Venitien.M_Rprot1_Manu[0, 2] = 0.8;
                            aProtection_Venitien.M_Rprot1_Manu[1, 2] = 0.8;
                            aProtection_Venitien.M_Rprot1_Manu[2, 2] = 0.8;
                            aProtection_Venitien.M_Rprot1_Manu[3, 2] = 0.7;

                            aProtection_Venitien.M_Rprot1_Manu[4, 2] = 0.7;
                            aProtection_Venitien.M_Rprot1_Manu[5, 2] = 0.7;

                            break;

                        // Column 2 repeats column 0 in this group too, so its table is identical
                        // to those of the Bureaux and Restauration groups. Only the
                        // Maison_individuelle group, Hopital_partie_nuit and the Ecole_Primaire
                        // group have a distinct column 2.
                        case RT_Usage.Centre_commercial_Magasin_ZI:
                        case RT_Usage.Vestiaires:
                        case RT_Usage.Aerogare:
                        case RT_Usage.Industrie_3_87j_7j:
                        case RT_Usage.Industrie_8_18:
                        case RT_Usage.Gymnase_municipal_scolaire:
                        case RT_Usage.Gymnase_salle_de_sport_prive:

                            aProtection_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            aProtection_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[3, 0] = 0.4;

                            aProtection_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            if (Is_Maf_Tbase)
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;

                            aProtection_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            aProtection_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            aProtection_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            aProtection_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // The same [5, 1] override; it must stay after the column 1 block.
                            if (Is_Maf_Tbase)
                            {
                                aProtection_Venitien.M_Rprot1_Manu[2, 1] = 0.9;
                                aProtection_Venitien.M_Rprot1_Manu[5, 1] = 0.7;
                            }

                            // Column 2 repeats column 0 in this group.
                            aProtection_Venitien.M_Rprot1_Manu[0, 2] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[1, 2] = 0.1;
                            aProtection_Venitien.M_Rprot1_Manu[2, 2] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[3, 2] = 0.4;

                            aProtection_Venitien.M_Rprot1_Manu[4, 2] = 0.2;
                            aProtection_Venitien.M_Rprot1_Manu[5, 2] = 0.4;

                            break;
                    }


                    // Alpha_sv depends on both the blade management type and the calculation mode.
                    // For Sun_Tracking, Th_MaisonIndividuelle, Th_C, Th_DB and Th_DC only raise
                    // Is_Alpha_sv_Cor and leave Alpha_sv as it is, while Th_EC, Th_EB and Th_ERef
                    // set it to 90. Any other mode throws NotSupportedException, so a new mode
                    // needs a branch here and in the block below.
                    if (aProtection_Venitien.Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking)
                    {
                        // The modes tested are Th_B, Th_C, Th_DB and Th_DC. Example: Sun_Tracking
                        // in Th_C raises Is_Alpha_sv_Cor here and later copies six banded rows
                        // from M_suntracking_Sw_BC. In Th_EB it sets Alpha_sv to 90 and later
                        // copies row 0 of M_suntracking_Sw_E.
                        if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_B
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC)
                        {
                            // Only the flag is set; Alpha_sv keeps its initial value.
                            aProtection_Venitien.Is_Alpha_sv_Cor = true;
                        }
                        else if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB
                            || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_ERef)
                        {
                            // In Th_EC and Th_EB a Sun_Tracking blade gets a fixed 90.
                            // Is_Alpha_sv_Cor is not set, so it keeps the value the new object
                            // starts with.
                            aProtection_Venitien.Alpha_sv = 90.0;
                        }
                        else
                        {
                            // Reaching this throw abandons the whole call: nothing is added to
                            // aRet, and no second protection is built even when PM2 is Oui.
                            throw new NotSupportedException("Mode de calcul non supporté");
                        }
                    }


                    // Manuel_Lame_Fixe and Automatique_45 get 45 in the first four modes and 90 in
                    // the three E modes. A Type_GPM_SV outside these three values skips both
                    // blocks: Alpha_sv keeps its initial value and no mode is rejected.
                    if (aProtection_Venitien.Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe || aProtection_Venitien.Type_GPM_SV == E_Type_GPM_SV.Automatique_45)
                    {
                        // Example: Automatique_45 in Th_DB gives Alpha_sv 45 and later copies row
                        // 3 of M_fixe_Sw_BC and M_fixe_Tl_BC. Manuel_Lame_Fixe in Th_ERef gives 90
                        // and later copies row 0 of M_fixe_Sw_E and M_fixe_Tl_E. These blade types
                        // never set Is_Alpha_sv_Cor.
                        if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_B || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C
                        || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB
                        || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC)
                        {
                            aProtection_Venitien.Alpha_sv = 45.0;
                        }
                        else if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_ERef)
                            aProtection_Venitien.Alpha_sv = 90.0;
                        else
                        {
                            // This is the same rejection as in the Sun_Tracking block, with the
                            // same effect: the call ends without returning a collection.
                            throw new NotSupportedException("Mode de calcul non supporté");
                        }
                    }


                    // Factor matrices for Th_C, Th_MaisonIndividuelle, Th_DB and Th_DC. Only the
                    // types handled in the two branches below get factors; any other Type_GPM_SV
                    // leaves every Sw_* and Tl_* matrix as created.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_B
                        || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C
                        || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB
                        || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC)
                    {
                        // The enclosing test names Th_B, Th_C, Th_DB and Th_DC, the four modes
                        // that give fixed blades Alpha_sv 45 and Sun_Tracking the Is_Alpha_sv_Cor
                        // flag. Here Sun_Tracking copies six rows of every matrix, while the
                        // fixed-blade branch below copies row 3 only.
                        if (aProtection_Venitien.Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking)
                        {
                            // Sw_Dir is filled in diagonal bands. Row r takes columns 3r to 3r+2
                            // of the same row of M_suntracking_Sw_BC; for example, row 2 takes
                            // columns 6, 7 and 8. Cells outside the bands are not written. The
                            // source needs at least 6 rows and 24 columns, or these reads throw
                            // IndexOutOfRangeException.
                            aProtection_Venitien.Sw_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 0];
                            aProtection_Venitien.Sw_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 1];
                            aProtection_Venitien.Sw_Dir[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 2];

                            // Example: Sw_Dir[1, 4] takes M_suntracking_Sw_BC[1, 4]. The writes
                            // reach Sw_Dir column 17, so Sw_Dir needs at least 6 rows and 18
                            // columns. On row 1, columns 0 to 2 and 6 to 17 are not written.
                            aProtection_Venitien.Sw_Dir[1, 3] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 3];
                            aProtection_Venitien.Sw_Dir[1, 4] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 4];
                            aProtection_Venitien.Sw_Dir[1, 5] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 5];

                            aProtection_Venitien.Sw_Dir[2, 6] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 6];
                            aProtection_Venitien.Sw_Dir[2, 7] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 7];
                            aProtection_Venitien.Sw_Dir[2, 8] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 8];

                            aProtection_Venitien.Sw_Dir[3, 9] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 9];
                            aProtection_Venitien.Sw_Dir[3, 10] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 10];
                            aProtection_Venitien.Sw_Dir[3, 11] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 11];

                            aProtection_Venitien.Sw_Dir[4, 12] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 12];
                            aProtection_Venitien.Sw_Dir[4, 13] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 13];
                            aProtection_Venitien.Sw_Dir[4, 14] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 14];

                            aProtection_Venitien.Sw_Dir[5, 15] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 15];
                            aProtection_Venitien.Sw_Dir[5, 16] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 16];
                            aProtection_Venitien.Sw_Dir[5, 17] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 17];

                            // Sw_Dif takes columns 18, 19 and 20 of each source row into its
                            // columns 0, 1 and 2.
                            aProtection_Venitien.Sw_Dif[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 18];
                            aProtection_Venitien.Sw_Dif[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 19];
                            aProtection_Venitien.Sw_Dif[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 20];

                            aProtection_Venitien.Sw_Dif[1, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 18];
                            aProtection_Venitien.Sw_Dif[1, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 19];
                            aProtection_Venitien.Sw_Dif[1, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 20];

                            aProtection_Venitien.Sw_Dif[2, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 18];
                            aProtection_Venitien.Sw_Dif[2, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 19];
                            aProtection_Venitien.Sw_Dif[2, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 20];

                            aProtection_Venitien.Sw_Dif[3, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 18];
                            aProtection_Venitien.Sw_Dif[3, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 19];
                            aProtection_Venitien.Sw_Dif[3, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 20];

                            aProtection_Venitien.Sw_Dif[4, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 18];
                            aProtection_Venitien.Sw_Dif[4, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 19];
                            aProtection_Venitien.Sw_Dif[4, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 20];

                            aProtection_Venitien.Sw_Dif[5, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 18];
                            aProtection_Venitien.Sw_Dif[5, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 19];
                            aProtection_Venitien.Sw_Dif[5, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 20];

                            // Sw_Ref takes columns 21 to 23 of each source row, completing the
                            // 24-column layout: 18 direct, 3 diffuse and 3 reflected columns.
                            // Unlike the banded Sw_Dir, Sw_Dif and Sw_Ref receive columns 0 to 2
                            // on all six rows.
                            aProtection_Venitien.Sw_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 21];
                            aProtection_Venitien.Sw_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 22];
                            aProtection_Venitien.Sw_Ref[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 23];

                            aProtection_Venitien.Sw_Ref[1, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 21];
                            aProtection_Venitien.Sw_Ref[1, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 22];
                            aProtection_Venitien.Sw_Ref[1, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 23];

                            aProtection_Venitien.Sw_Ref[2, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 21];
                            aProtection_Venitien.Sw_Ref[2, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 22];
                            aProtection_Venitien.Sw_Ref[2, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 23];

                            aProtection_Venitien.Sw_Ref[3, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 21];
                            aProtection_Venitien.Sw_Ref[3, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 22];
                            aProtection_Venitien.Sw_Ref[3, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 23];

                            aProtection_Venitien.Sw_Ref[4, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 21];
                            aProtection_Venitien.Sw_Ref[4, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 22];
                            aProtection_Venitien.Sw_Ref[4, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 23];

                            aProtection_Venitien.Sw_Ref[5, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 21];
                            aProtection_Venitien.Sw_Ref[5, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 22];
                            aProtection_Venitien.Sw_Ref[5, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 23];

                            // Local alias for M_suntracking_Tl_BCE; the reads below need at least
                            // 6 rows and 15 columns.
                            double[,] tl = a_RT_Data_Baie.M_suntracking_Tl_BCE;

                            // Tl_Dir is filled in bands of two: row r takes columns 2r and 2r+1,
                            // so row 5 takes columns 10 and 11.
                            aProtection_Venitien.Tl_Dir[0, 0] = tl[0, 0];
                            aProtection_Venitien.Tl_Dir[0, 1] = tl[0, 1];
                            aProtection_Venitien.Tl_Dir[1, 2] = tl[1, 2];
                            aProtection_Venitien.Tl_Dir[1, 3] = tl[1, 3];
                            aProtection_Venitien.Tl_Dir[2, 4] = tl[2, 4];
                            aProtection_Venitien.Tl_Dir[2, 5] = tl[2, 5];
                            aProtection_Venitien.Tl_Dir[3, 6] = tl[3, 6];
                            aProtection_Venitien.Tl_Dir[3, 7] = tl[3, 7];
                            aProtection_Venitien.Tl_Dir[4, 8] = tl[4, 8];
                            aProtection_Venitien.Tl_Dir[4, 9] = tl[4, 9];
                            aProtection_Venitien.Tl_Dir[5, 10] = tl[5, 10];
                            aProtection_Venitien.Tl_Dir[5, 11] = tl[5, 11];
                            // Tl_Dif is one-dimensional: entry r comes from column 12 of source
                            // row r.
                            aProtection_Venitien.Tl_Dif[0] = tl[0, 12];
                            aProtection_Venitien.Tl_Dif[1] = tl[1, 12];
                            aProtection_Venitien.Tl_Dif[2] = tl[2, 12];
                            aProtection_Venitien.Tl_Dif[3] = tl[3, 12];
                            aProtection_Venitien.Tl_Dif[4] = tl[4, 12];
                            aProtection_Venitien.Tl_Dif[5] = tl[5, 12];

                            // Tl_Ref takes columns 13 and 14 of each row.
                            aProtection_Venitien.Tl_Ref[0, 0] = tl[0, 13];
                            aProtection_Venitien.Tl_Ref[0, 1] = tl[0, 14];
                            aProtection_Venitien.Tl_Ref[1, 0] = tl[1, 13];
                            aProtection_Venitien.Tl_Ref[1, 1] = tl[1, 14];
                            aProtection_Venitien.Tl_Ref[2, 0] = tl[2, 13];
                            aProtection_Venitien.Tl_Ref[2, 1] = tl[2, 14];
                            aProtection_Venitien.Tl_Ref[3, 0] = tl[3, 13];
                            aProtection_Venitien.Tl_Ref[3, 1] = tl[3, 14];
                            aProtection_Venitien.Tl_Ref[4, 0] = tl[4, 13];
                            aProtection_Venitien.Tl_Ref[4, 1] = tl[4, 14];
                            aProtection_Venitien.Tl_Ref[5, 0] = tl[5, 13];
                            aProtection_Venitien.Tl_Ref[5, 1] = tl[5, 14];
                        }
                        else if (aProtection_Venitien.Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe || aProtection_Venitien.Type_GPM_SV == E_Type_GPM_SV.Automatique_45)
                        {
                            // Fixed and Automatique_45 blades fill row 3 only, with all 18 direct
                            // columns rather than a band; rows 0 to 2 and 4 to 5 stay as created.
                            // M_fixe_Sw_BC needs row 3 with at least 24 columns, and M_fixe_Tl_BC
                            // needs row 3 with at least 15.
                            aProtection_Venitien.Sw_Dir[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 0];
                            // Example: Sw_Dir[3, 17] comes from M_fixe_Sw_BC[3, 17], the last
                            // direct column. Column 18 of the source starts the diffuse values
                            // used just below.
                            aProtection_Venitien.Sw_Dir[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 1];
                            aProtection_Venitien.Sw_Dir[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 2];
                            aProtection_Venitien.Sw_Dir[3, 3] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 3];
                            aProtection_Venitien.Sw_Dir[3, 4] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 4];
                            aProtection_Venitien.Sw_Dir[3, 5] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 5];
                            aProtection_Venitien.Sw_Dir[3, 6] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 6];
                            aProtection_Venitien.Sw_Dir[3, 7] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 7];
                            aProtection_Venitien.Sw_Dir[3, 8] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 8];
                            aProtection_Venitien.Sw_Dir[3, 9] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 9];
                            aProtection_Venitien.Sw_Dir[3, 10] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 10];
                            aProtection_Venitien.Sw_Dir[3, 11] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 11];
                            aProtection_Venitien.Sw_Dir[3, 12] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 12];
                            aProtection_Venitien.Sw_Dir[3, 13] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 13];
                            aProtection_Venitien.Sw_Dir[3, 14] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 14];
                            aProtection_Venitien.Sw_Dir[3, 15] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 15];
                            aProtection_Venitien.Sw_Dir[3, 16] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 16];
                            aProtection_Venitien.Sw_Dir[3, 17] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 17];

                            // Columns 18 to 20 give the diffuse values and columns 21 to 23 the
                            // reflected ones.
                            aProtection_Venitien.Sw_Dif[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 18];
                            aProtection_Venitien.Sw_Dif[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 19];
                            aProtection_Venitien.Sw_Dif[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 20];

                            // Only row 3 of Sw_Dif and Sw_Ref is written, and the light matrices
                            // below follow the same rule, so every other row keeps its initial
                            // values.
                            aProtection_Venitien.Sw_Ref[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 21];
                            aProtection_Venitien.Sw_Ref[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 22];
                            aProtection_Venitien.Sw_Ref[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 23];

                            // Light factors use columns 0 to 11 for direct, 12 for diffuse and 13
                            // to 14 for reflected values.
                            aProtection_Venitien.Tl_Dir[3, 0] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 0];
                            aProtection_Venitien.Tl_Dir[3, 1] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 1];
                            aProtection_Venitien.Tl_Dir[3, 2] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 2];
                            aProtection_Venitien.Tl_Dir[3, 3] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 3];
                            aProtection_Venitien.Tl_Dir[3, 4] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 4];
                            aProtection_Venitien.Tl_Dir[3, 5] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 5];
                            aProtection_Venitien.Tl_Dir[3, 6] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 6];
                            aProtection_Venitien.Tl_Dir[3, 7] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 7];
                            aProtection_Venitien.Tl_Dir[3, 8] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 8];
                            aProtection_Venitien.Tl_Dir[3, 9] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 9];
                            aProtection_Venitien.Tl_Dir[3, 10] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 10];
                            aProtection_Venitien.Tl_Dir[3, 11] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 11];
                            // Tl_Dif receives one value, at index 3, matching the row written in
                            // the two-dimensional matrices.
                            aProtection_Venitien.Tl_Dif[3] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 12];
                            aProtection_Venitien.Tl_Ref[3, 0] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 13];
                            aProtection_Venitien.Tl_Ref[3, 1] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 14];
                        }
                    }


                    // In Th_EC, Th_EB and Th_ERef only row 0 of each matrix is filled: three
                    // direct Sw columns and two direct Tl columns. Th_ERef always reaches the
                    // M_fixe_*_E branch, because Type_GPM_SV was forced to Manuel_Lame_Fixe above.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC
                        || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB
                        || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_ERef)
                    {
                        // For Sun_Tracking this branch serves Th_EC and Th_EB, since Th_ERef set
                        // Manuel_Lame_Fixe above. Only source row 0 is read, so M_suntracking_Sw_E
                        // needs at least one row of 24 columns.
                        if (aProtection_Venitien.Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking)
                        {
                            // The source columns follow the same layout: 0 to 2 direct, 18 to 20
                            // diffuse, 21 to 23 reflected.
                            aProtection_Venitien.Sw_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 0];
                            aProtection_Venitien.Sw_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 1];
                            aProtection_Venitien.Sw_Dir[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 2];

                            aProtection_Venitien.Sw_Dif[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 18];
                            aProtection_Venitien.Sw_Dif[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 19];
                            aProtection_Venitien.Sw_Dif[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 20];

                            aProtection_Venitien.Sw_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 21];
                            aProtection_Venitien.Sw_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 22];
                            aProtection_Venitien.Sw_Ref[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 23];

                            // Light factors in these modes read row 0 of the same
                            // M_suntracking_Tl_BCE used by the other modes.
                            aProtection_Venitien.Tl_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 0];
                            aProtection_Venitien.Tl_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 1];
                            aProtection_Venitien.Tl_Dif[0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 12];
                            aProtection_Venitien.Tl_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 13];
                            aProtection_Venitien.Tl_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 14];
                        }
                        else if (aProtection_Venitien.Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe || aProtection_Venitien.Type_GPM_SV == E_Type_GPM_SV.Automatique_45)
                        {
                            // M_fixe_Sw_E is read on row 0 only, with the same column layout: 0 to
                            // 2 direct, 18 to 20 diffuse, 21 to 23 reflected.
                            aProtection_Venitien.Sw_Dir[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 0];
                            aProtection_Venitien.Sw_Dir[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 1];
                            aProtection_Venitien.Sw_Dir[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 2];

                            aProtection_Venitien.Sw_Dif[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 18];
                            aProtection_Venitien.Sw_Dif[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 19];
                            aProtection_Venitien.Sw_Dif[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 20];

                            aProtection_Venitien.Sw_Ref[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 21];
                            aProtection_Venitien.Sw_Ref[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 22];
                            aProtection_Venitien.Sw_Ref[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 23];

                            // M_fixe_Tl_E uses columns 0 and 1 for direct, 12 for diffuse and 13
                            // and 14 for reflected values.
                            aProtection_Venitien.Tl_Dir[0, 0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 0];
                            aProtection_Venitien.Tl_Dir[0, 1] = a_RT_Data_Baie.M_fixe_Tl_E[0, 1];
                            aProtection_Venitien.Tl_Dif[0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 12];
                            aProtection_Venitien.Tl_Ref[0, 0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 13];
                            aProtection_Venitien.Tl_Ref[0, 1] = a_RT_Data_Baie.M_fixe_Tl_E[0, 14];
                        }
                    }


                    // Sensitivity adjustments run after all factors are copied, so they act on the
                    // copied values. Each loop walks the whole matrix by GetLength, including
                    // cells that no branch above wrote.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        // Example: after a fixed-blade copy in Th_C only row 3 holds copied
                        // values, yet these loops set every cell of Sw_Dir, Sw_Dif and Sw_Ref to
                        // 0, whatever it held before.
                        int aSw_Dir_LengthDim0 = aProtection_Venitien.Sw_Dir.GetLength(0);
                        int aSw_Dir_LengthDim1 = aProtection_Venitien.Sw_Dir.GetLength(1);

                        for (int i = 0; i < aSw_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aSw_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Sw_Dir[i, j] = 0;
                            }
                        }

                        // The two length variables named after Sw_Dir are reused for Sw_Dif and
                        // then Sw_Ref. They are re-read from GetLength before each loop, so each
                        // loop follows its own matrix's dimensions.
                        aSw_Dir_LengthDim0 = aProtection_Venitien.Sw_Dif.GetLength(0);
                        aSw_Dir_LengthDim1 = aProtection_Venitien.Sw_Dif.GetLength(1);

                        for (int i = 0; i < aSw_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aSw_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Sw_Dif[i, j] = 0;
                            }
                        }

                        aSw_Dir_LengthDim0 = aProtection_Venitien.Sw_Ref.GetLength(0);
                        aSw_Dir_LengthDim1 = aProtection_Venitien.Sw_Ref.GetLength(1);

                        for (int i = 0; i < aSw_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aSw_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Sw_Ref[i, j] = 0;
                            }
                        }
                    }

                    // Only the _Lum variant clears the light factors. With Impact_Ss_Apports_Sol
                    // alone, no branch of this chain runs and the Tl matrices keep their copied
                    // values.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        // The Tl matrices are cleared after the Sw matrices, so an
                        // Impact_Ss_Apports_Sol_Lum study leaves all six matrices of the venetian
                        // object at 0.
                        int aTl_Dir_LengthDim0 = aProtection_Venitien.Tl_Dir.GetLength(0);
                        int aTl_Dir_LengthDim1 = aProtection_Venitien.Tl_Dir.GetLength(1);

                        for (int i = 0; i < aTl_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aTl_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Tl_Dir[i, j] = 0.0;
                            }
                        }

                        // Tl_Dif has a single dimension, so its length goes into the column
                        // counter.
                        aTl_Dir_LengthDim1 = aProtection_Venitien.Tl_Dif.GetLength(0);

                        for (int j = 0; j < aTl_Dir_LengthDim1; j++)
                        {
                            aProtection_Venitien.Tl_Dif[j] = 0.0;
                        }

                        aTl_Dir_LengthDim0 = aProtection_Venitien.Tl_Ref.GetLength(0);
                        aTl_Dir_LengthDim1 = aProtection_Venitien.Tl_Ref.GetLength(1);

                        for (int i = 0; i < aTl_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aTl_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Tl_Ref[i, j] = 0.0;
                            }
                        }
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Aug)
                    {
                        // Multiplies every Sw cell by 1.2: 0.25 becomes 0.30, and cells at 0 stay
                        // at 0.
                        int aSw_Dir_LengthDim0 = aProtection_Venitien.Sw_Dir.GetLength(0);
                        int aSw_Dir_LengthDim1 = aProtection_Venitien.Sw_Dir.GetLength(1);

                        // Each matrix is walked in full, so the scaling reaches every cell, not
                        // only the band or row a branch above filled. Example: a copied Sw_Dif[3,
                        // 0] of 0.40 becomes 0.48.
                        for (int i = 0; i < aSw_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aSw_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Sw_Dir[i, j] *= 1.2;
                            }
                        }

                        aSw_Dir_LengthDim0 = aProtection_Venitien.Sw_Dif.GetLength(0);
                        aSw_Dir_LengthDim1 = aProtection_Venitien.Sw_Dif.GetLength(1);

                        for (int i = 0; i < aSw_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aSw_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Sw_Dif[i, j] *= 1.2;
                            }
                        }

                        aSw_Dir_LengthDim0 = aProtection_Venitien.Sw_Ref.GetLength(0);
                        aSw_Dir_LengthDim1 = aProtection_Venitien.Sw_Ref.GetLength(1);

                        for (int i = 0; i < aSw_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aSw_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Sw_Ref[i, j] *= 1.2;
                            }
                        }
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Dim)
                    {
                        // Multiplies every Sw cell by 0.8: 0.25 becomes 0.20.
                        int aSw_Dir_LengthDim0 = aProtection_Venitien.Sw_Dir.GetLength(0);
                        int aSw_Dir_LengthDim1 = aProtection_Venitien.Sw_Dir.GetLength(1);

                        // Example: Sw_Ref[0, 1] of 0.10 becomes 0.08, and a cell at 0 stays 0.
                        for (int i = 0; i < aSw_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aSw_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Sw_Dir[i, j] *= 0.8;
                            }
                        }

                        aSw_Dir_LengthDim0 = aProtection_Venitien.Sw_Dif.GetLength(0);
                        aSw_Dir_LengthDim1 = aProtection_Venitien.Sw_Dif.GetLength(1);

                        for (int i = 0; i < aSw_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aSw_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Sw_Dif[i, j] *= 0.8;
                            }
                        }

                        aSw_Dir_LengthDim0 = aProtection_Venitien.Sw_Ref.GetLength(0);
                        aSw_Dir_LengthDim1 = aProtection_Venitien.Sw_Ref.GetLength(1);

                        for (int i = 0; i < aSw_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aSw_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Sw_Ref[i, j] *= 0.8;
                            }
                        }
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global)
                    {
                        // Light factors only, by 1.2: 0.50 becomes 0.60; the Sw matrices are
                        // untouched.
                        int aTl_Dir_LengthDim0 = aProtection_Venitien.Tl_Dir.GetLength(0);
                        int aTl_Dir_LengthDim1 = aProtection_Venitien.Tl_Dir.GetLength(1);

                        // Example: Tl_Dif[3] of 0.30 becomes 0.36, and Tl_Ref[3, 1] of 0.25
                        // becomes 0.30 in the loops below.
                        for (int i = 0; i < aTl_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aTl_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Tl_Dir[i, j] *= 1.2;
                            }
                        }

                        aTl_Dir_LengthDim1 = aProtection_Venitien.Tl_Dif.GetLength(0);

                        for (int j = 0; j < aTl_Dir_LengthDim1; j++)
                        {
                            aProtection_Venitien.Tl_Dif[j] *= 1.2;
                        }

                        aTl_Dir_LengthDim0 = aProtection_Venitien.Tl_Ref.GetLength(0);
                        aTl_Dir_LengthDim1 = aProtection_Venitien.Tl_Ref.GetLength(1);

                        for (int i = 0; i < aTl_Dir_LengthDim0; i++)
                        {
                            for (int j = 0; j < aTl_Dir_LengthDim1; j++)
                            {
                                aProtection_Venitien.Tl_Ref[i, j] *= 1.2;
                            }
                        }
                    }


                    // Added with its final, adjusted values.
                    aRet.Add(aProtection_Venitien);
                    // Ends the venetian case; control continues at the PM2 test, exactly as after
                    // the Autre case.
                    break;

                // Pas_PM and any unlisted type add no first entry.
                case E_Type_PM.Pas_PM:
                // No exception is raised here, so an unlisted Type_PM passes silently and still
                // reaches the PM2 test below.
                default:
                    // Rien en théorie
                    break;
            }


            // A second protection is added when PM2 is Oui and Type_PM is not Pas_PM. A Type_PM
            // that fell into the default case above still qualifies, and then this is the only
            // entry in the collection.
            if (a_RT_Data_Baie.PM2 == RT_Oui_Non.Oui && a_RT_Data_Baie.Type_PM != E_Type_PM.Pas_PM)
            {
                // This object's values depend only on Type_PM, usage and
                // Has_Gestion_Auto_Ouverture. Calculation mode, the Th_DB and Th_DC overrides and
                // sensitivity studies do not reach it.
                COMETH_Data_Second_Protection_Mobile aProtection_2 = new COMETH_Data_Second_Protection_Mobile();

                // Both light factors of the second protection are fixed at 0.1 for every type,
                // usage and mode. No sensitivity study adjusts them.
                aProtection_2.Tli = 0.1;
                // Both light factors are set before, and regardless of, the
                // Has_Gestion_Auto_Ouverture tests. A second protection behind a
                // Resille_Store_Volet therefore still gets 0.1 and 0.1, while its M_Ecl2_Occ stays
                // as created.
                aProtection_2.Tlid = 0.1;


                // M_Ecl2_Occ takes 9 values per usage. Only Store_Enroulable, Volet and
                // Store_Venitien have tables. Resille_Store_Volet and Resille_Venitienne leave it
                // as created, and so does a Has_Gestion_Auto_Ouverture that is neither Oui nor
                // Non.
                if (a_RT_Data_Baie.Has_Gestion_Auto_Ouverture == RT_Oui_Non.Oui)
                {
                    // Three separate if tests follow, one per type with a table. Type_PM holds a
                    // single value, so at most one of the three switches runs.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Store_Enroulable)
                    {
                        // No default: with Has_Gestion_Auto_Ouverture Oui, a usage outside the
                        // twenty-eight listed leaves M_Ecl2_Occ as created.
                        switch (aUsage)
                        {
                            case RT_Usage.Maison_individuelle:
                            case RT_Usage.Residentiel_collectif:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                            case RT_Usage.Residence_Medicalisee:
                                // Maison_individuelle group: 100000, 80000, 30000, then 100000,
                                // 60000, 20000, then 100000, 60000, 30000.
                                aProtection_2.M_Ecl2_Occ[0] = 100000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 30000;
                                aProtection_2.M_Ecl2_Occ[3] = 100000;
                                aProtection_2.M_Ecl2_Occ[4] = 60000;
                                aProtection_2.M_Ecl2_Occ[5] = 20000;
                                aProtection_2.M_Ecl2_Occ[6] = 100000;
                                aProtection_2.M_Ecl2_Occ[7] = 60000;
                                aProtection_2.M_Ecl2_Occ[8] = 30000;
                                break;
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                            case RT_Usage.Hopital_partie_jour:
                                // Every group except the Maison_individuelle and
                                // Centre_commercial_Magasin_ZI ones uses 60000, 80000, 40000, then
                                // 60000, 80000, 30000, then 80000, 80000, 20000. The separate
                                // cases carry the same numbers.
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Ecole_Primaire:
                            case RT_Usage.Secondaire_partie_jour:
                            case RT_Usage.Mediatheque:
                            case RT_Usage.Universite:
                            case RT_Usage.Creche_garderie_pouponniere:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Restauration_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_2_repas_Jour_7_7:
                            case RT_Usage.Restauration_2_Repas_Jour_6_7:
                            case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Hopital_partie_nuit:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            // These seven usages take 200000 in every slot, the only group whose
                            // nine entries are all equal. Example: Aerogare behind a
                            // Store_Enroulable gives nine entries of 200000.
                            case RT_Usage.Centre_commercial_Magasin_ZI:
                            case RT_Usage.Vestiaires:
                            case RT_Usage.Aerogare:
                            case RT_Usage.Industrie_3_87j_7j:
                            case RT_Usage.Industrie_8_18:
                            case RT_Usage.Gymnase_municipal_scolaire:
                            case RT_Usage.Gymnase_salle_de_sport_prive:
                                // This group uses 200000 in all nine entries.
                                aProtection_2.M_Ecl2_Occ[0] = 200000;
                                aProtection_2.M_Ecl2_Occ[1] = 200000;
                                aProtection_2.M_Ecl2_Occ[2] = 200000;
                                aProtection_2.M_Ecl2_Occ[3] = 200000;
                                aProtection_2.M_Ecl2_Occ[4] = 200000;
                                aProtection_2.M_Ecl2_Occ[5] = 200000;
                                aProtection_2.M_Ecl2_Occ[6] = 200000;
                                aProtection_2.M_Ecl2_Occ[7] = 200000;
                                aProtection_2.M_Ecl2_Occ[8] = 200000;
                                break;
                        }
                    }

                    // Volet takes exactly the same per-usage values as Store_Enroulable.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Volet)
                    {
                        switch (aUsage)
                        {
                            case RT_Usage.Maison_individuelle:
                            case RT_Usage.Residentiel_collectif:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                            case RT_Usage.Residence_Medicalisee:
                                // Example: a Volet in Residentiel_collectif with
                                // Has_Gestion_Auto_Ouverture Oui gets 100000, 80000, 30000,
                                // 100000, 60000, 20000, 100000, 60000, 30000. That is exactly what
                                // a Store_Enroulable in the same usage gets.
                                aProtection_2.M_Ecl2_Occ[0] = 100000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 30000;
                                aProtection_2.M_Ecl2_Occ[3] = 100000;
                                aProtection_2.M_Ecl2_Occ[4] = 60000;
                                aProtection_2.M_Ecl2_Occ[5] = 20000;
                                aProtection_2.M_Ecl2_Occ[6] = 100000;
                                aProtection_2.M_Ecl2_Occ[7] = 60000;
                                aProtection_2.M_Ecl2_Occ[8] = 30000;
                                break;
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                            case RT_Usage.Hopital_partie_jour:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Ecole_Primaire:
                            case RT_Usage.Secondaire_partie_jour:
                            case RT_Usage.Mediatheque:
                            case RT_Usage.Universite:
                            case RT_Usage.Creche_garderie_pouponniere:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Restauration_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_2_repas_Jour_7_7:
                            case RT_Usage.Restauration_2_Repas_Jour_6_7:
                            case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Hopital_partie_nuit:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Centre_commercial_Magasin_ZI:
                            case RT_Usage.Vestiaires:
                            case RT_Usage.Aerogare:
                            case RT_Usage.Industrie_3_87j_7j:
                            case RT_Usage.Industrie_8_18:
                            case RT_Usage.Gymnase_municipal_scolaire:
                            case RT_Usage.Gymnase_salle_de_sport_prive:
                                aProtection_2.M_Ecl2_Occ[0] = 200000;
                                aProtection_2.M_Ecl2_Occ[1] = 200000;
                                aProtection_2.M_Ecl2_Occ[2] = 200000;
                                aProtection_2.M_Ecl2_Occ[3] = 200000;
                                aProtection_2.M_Ecl2_Occ[4] = 200000;
                                aProtection_2.M_Ecl2_Occ[5] = 200000;
                                aProtection_2.M_Ecl2_Occ[6] = 200000;
                                aProtection_2.M_Ecl2_Occ[7] = 200000;
                                aProtection_2.M_Ecl2_Occ[8] = 200000;
                                break;
                        }
                    }

                    // Store_Venitien only; Resille_Venitienne has no table here.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Store_Venitien)
                    {
                        // The nine values per usage repeat the Volet and Store_Enroulable tables,
                        // so for a second protection the three types with tables cannot be told
                        // apart by M_Ecl2_Occ.
                        switch (aUsage)
                        {
                            case RT_Usage.Maison_individuelle:
                            case RT_Usage.Residentiel_collectif:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                            case RT_Usage.Residence_Medicalisee:
                                aProtection_2.M_Ecl2_Occ[0] = 100000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 30000;
                                aProtection_2.M_Ecl2_Occ[3] = 100000;
                                aProtection_2.M_Ecl2_Occ[4] = 60000;
                                aProtection_2.M_Ecl2_Occ[5] = 20000;
                                aProtection_2.M_Ecl2_Occ[6] = 100000;
                                aProtection_2.M_Ecl2_Occ[7] = 60000;
                                aProtection_2.M_Ecl2_Occ[8] = 30000;
                                break;
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                            case RT_Usage.Hopital_partie_jour:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Ecole_Primaire:
                            case RT_Usage.Secondaire_partie_jour:
                            case RT_Usage.Mediatheque:
                            case RT_Usage.Universite:
                            case RT_Usage.Creche_garderie_pouponniere:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Restauration_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_2_repas_Jour_7_7:
                            case RT_Usage.Restauration_2_Repas_Jour_6_7:
                            case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Hopital_partie_nuit:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Centre_commercial_Magasin_ZI:
                            case RT_Usage.Vestiaires:
                            case RT_Usage.Aerogare:
                            case RT_Usage.Industrie_3_87j_7j:
                            case RT_Usage.Industrie_8_18:
                            case RT_Usage.Gymnase_municipal_scolaire:
                            case RT_Usage.Gymnase_salle_de_sport_prive:
                                aProtection_2.M_Ecl2_Occ[0] = 200000;
                                aProtection_2.M_Ecl2_Occ[1] = 200000;
                                aProtection_2.M_Ecl2_Occ[2] = 200000;
                                aProtection_2.M_Ecl2_Occ[3] = 200000;
                                aProtection_2.M_Ecl2_Occ[4] = 200000;
                                aProtection_2.M_Ecl2_Occ[5] = 200000;
                                aProtection_2.M_Ecl2_Occ[6] = 200000;
                                aProtection_2.M_Ecl2_Occ[7] = 200000;
                                aProtection_2.M_Ecl2_Occ[8] = 200000;
                                break;
                        }
                    }
                }


                // The Non branch holds the same numbers as the Oui branch for every type and
                // usage. The flag therefore only decides whether M_Ecl2_Occ is filled at all, not
                // which values it gets.
                if (a_RT_Data_Baie.Has_Gestion_Auto_Ouverture == RT_Oui_Non.Non)
                {
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Store_Enroulable)
                    {
                        // As under Oui, there is no default. Bureaux, Ecole_Primaire, Restauration
                        // and Hopital_partie_nuit are separate cases with identical numbers.
                        switch (aUsage)
                        {
                            case RT_Usage.Maison_individuelle:
                            case RT_Usage.Residentiel_collectif:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                            case RT_Usage.Residence_Medicalisee:
                                aProtection_2.M_Ecl2_Occ[0] = 100000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 30000;
                                aProtection_2.M_Ecl2_Occ[3] = 100000;
                                aProtection_2.M_Ecl2_Occ[4] = 60000;
                                aProtection_2.M_Ecl2_Occ[5] = 20000;
                                aProtection_2.M_Ecl2_Occ[6] = 100000;
                                aProtection_2.M_Ecl2_Occ[7] = 60000;
                                aProtection_2.M_Ecl2_Occ[8] = 30000;
                                break;
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                            case RT_Usage.Hopital_partie_jour:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Ecole_Primaire:
                            case RT_Usage.Secondaire_partie_jour:
                            case RT_Usage.Mediatheque:
                            case RT_Usage.Universite:
                            case RT_Usage.Creche_garderie_pouponniere:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Restauration_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_2_repas_Jour_7_7:
                            case RT_Usage.Restauration_2_Repas_Jour_6_7:
                            case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Hopital_partie_nuit:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Centre_commercial_Magasin_ZI:
                            case RT_Usage.Vestiaires:
                            case RT_Usage.Aerogare:
                            case RT_Usage.Industrie_3_87j_7j:
                            case RT_Usage.Industrie_8_18:
                            case RT_Usage.Gymnase_municipal_scolaire:
                            case RT_Usage.Gymnase_salle_de_sport_prive:
                                aProtection_2.M_Ecl2_Occ[0] = 200000;
                                aProtection_2.M_Ecl2_Occ[1] = 200000;
                                aProtection_2.M_Ecl2_Occ[2] = 200000;
                                aProtection_2.M_Ecl2_Occ[3] = 200000;
                                aProtection_2.M_Ecl2_Occ[4] = 200000;
                                aProtection_2.M_Ecl2_Occ[5] = 200000;
                                aProtection_2.M_Ecl2_Occ[6] = 200000;
                                aProtection_2.M_Ecl2_Occ[7] = 200000;
                                aProtection_2.M_Ecl2_Occ[8] = 200000;
                                break;
                        }
                    }

                    // Example: a Volet in Vestiaires gets 200000 in all nine entries here, exactly
                    // as under Oui.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Volet)
                    {
                        switch (aUsage)
                        {
                            case RT_Usage.Maison_individuelle:
                            case RT_Usage.Residentiel_collectif:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                            case RT_Usage.Residence_Medicalisee:
                                aProtection_2.M_Ecl2_Occ[0] = 100000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 30000;
                                aProtection_2.M_Ecl2_Occ[3] = 100000;
                                aProtection_2.M_Ecl2_Occ[4] = 60000;
                                aProtection_2.M_Ecl2_Occ[5] = 20000;
                                aProtection_2.M_Ecl2_Occ[6] = 100000;
                                aProtection_2.M_Ecl2_Occ[7] = 60000;
                                aProtection_2.M_Ecl2_Occ[8] = 30000;
                                break;
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                            case RT_Usage.Hopital_partie_jour:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Ecole_Primaire:
                            case RT_Usage.Secondaire_partie_jour:
                            case RT_Usage.Mediatheque:
                            case RT_Usage.Universite:
                            case RT_Usage.Creche_garderie_pouponniere:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Restauration_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_2_repas_Jour_7_7:
                            case RT_Usage.Restauration_2_Repas_Jour_6_7:
                            case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Hopital_partie_nuit:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Centre_commercial_Magasin_ZI:
                            case RT_Usage.Vestiaires:
                            case RT_Usage.Aerogare:
                            case RT_Usage.Industrie_3_87j_7j:
                            case RT_Usage.Industrie_8_18:
                            case RT_Usage.Gymnase_municipal_scolaire:
                            case RT_Usage.Gymnase_salle_de_sport_prive:
                                aProtection_2.M_Ecl2_Occ[0] = 200000;
                                aProtection_2.M_Ecl2_Occ[1] = 200000;
                                aProtection_2.M_Ecl2_Occ[2] = 200000;
                                aProtection_2.M_Ecl2_Occ[3] = 200000;
                                aProtection_2.M_Ecl2_Occ[4] = 200000;
                                aProtection_2.M_Ecl2_Occ[5] = 200000;
                                aProtection_2.M_Ecl2_Occ[6] = 200000;
                                aProtection_2.M_Ecl2_Occ[7] = 200000;
                                aProtection_2.M_Ecl2_Occ[8] = 200000;
                                break;
                        }
                    }

                    // A second protection behind a Resille_Venitienne matches no type test in
                    // either branch. Its M_Ecl2_Occ keeps the value the new object starts with,
                    // while its Tli and Tlid are still 0.1.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Store_Venitien)
                    {
                        switch (aUsage)
                        {
                            case RT_Usage.Maison_individuelle:
                            case RT_Usage.Residentiel_collectif:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                            case RT_Usage.Residence_Medicalisee:
                                aProtection_2.M_Ecl2_Occ[0] = 100000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 30000;
                                aProtection_2.M_Ecl2_Occ[3] = 100000;
                                aProtection_2.M_Ecl2_Occ[4] = 60000;
                                aProtection_2.M_Ecl2_Occ[5] = 20000;
                                aProtection_2.M_Ecl2_Occ[6] = 100000;
                                aProtection_2.M_Ecl2_Occ[7] = 60000;
                                aProtection_2.M_Ecl2_Occ[8] = 30000;
                                break;
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                            case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                            case RT_Usage.Hopital_partie_jour:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Ecole_Primaire:
                            case RT_Usage.Secondaire_partie_jour:
                            case RT_Usage.Mediatheque:
                            case RT_Usage.Universite:
                            case RT_Usage.Creche_garderie_pouponniere:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Restauration_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_2_repas_Jour_7_7:
                            case RT_Usage.Restauration_2_Repas_Jour_6_7:
                            case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Hopital_partie_nuit:
                                aProtection_2.M_Ecl2_Occ[0] = 60000;
                                aProtection_2.M_Ecl2_Occ[1] = 80000;
                                aProtection_2.M_Ecl2_Occ[2] = 40000;
                                aProtection_2.M_Ecl2_Occ[3] = 60000;
                                aProtection_2.M_Ecl2_Occ[4] = 80000;
                                aProtection_2.M_Ecl2_Occ[5] = 30000;
                                aProtection_2.M_Ecl2_Occ[6] = 80000;
                                aProtection_2.M_Ecl2_Occ[7] = 80000;
                                aProtection_2.M_Ecl2_Occ[8] = 20000;
                                break;
                            case RT_Usage.Centre_commercial_Magasin_ZI:
                            case RT_Usage.Vestiaires:
                            case RT_Usage.Aerogare:
                            case RT_Usage.Industrie_3_87j_7j:
                            case RT_Usage.Industrie_8_18:
                            case RT_Usage.Gymnase_municipal_scolaire:
                            case RT_Usage.Gymnase_salle_de_sport_prive:
                                aProtection_2.M_Ecl2_Occ[0] = 200000;
                                aProtection_2.M_Ecl2_Occ[1] = 200000;
                                aProtection_2.M_Ecl2_Occ[2] = 200000;
                                aProtection_2.M_Ecl2_Occ[3] = 200000;
                                aProtection_2.M_Ecl2_Occ[4] = 200000;
                                aProtection_2.M_Ecl2_Occ[5] = 200000;
                                aProtection_2.M_Ecl2_Occ[6] = 200000;
                                aProtection_2.M_Ecl2_Occ[7] = 200000;
                                aProtection_2.M_Ecl2_Occ[8] = 200000;
                                break;
                        }
                    }
                }

                // Added after the first protection, so it is always the last entry.
                aRet.Add(aProtection_2);
            }

            // Empty when there is neither a handled first protection nor a second one.
            return aRet;
        }
        #endregion
    }
}
