/*
 * Converts one window's input record into the list of mobile solar-protection objects the
 * calculation engine consumes. The single method switches on Type_PM. Volet, Store_Enroulable and
 * Resille_Store_Volet become one object holding scalar solar and light factors plus fixed
 * manual-operation tables chosen by building usage. Store_Venitien and Resille_Venitienne become a
 * second kind of object holding angle settings and factor matrices read from the input.
 * Sensitivity-study options then zero or scale the factors. Finally, a second protection with its
 * own illuminance table is appended when PM2 is requested.
 */
using System;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Typologie;
using RT2012.Extensions;

namespace RT2012.Prepro_RT
{
    partial class Prepro_RT
    {
        /// <summary>
        /// Builds the protection entries for one window. The returned collection holds at most two
        /// entries: a main protection when Type_PM has a case below other than Pas_PM, and a second
        /// protection when PM2 is Oui and Type_PM is not Pas_PM. aDepartement and aAltitude are
        /// read only by the Tic_ref reference lookup. aUsage selects the fixed manual tables.
        /// aType_Etude_Sensibilite zeroes or scales the solar and light factors after they are set.
        /// Two exceptions can abort the call: RT_Data_Exception for inconsistent light inputs, and
        /// NotSupportedException for some venetian types under an unlisted calculation mode.
        /// </summary>
        internal COMETH.COMETH_Data_Protection_Mobile_Collection Convert_Data_Protection_Mobile_Collection(
            RT_Data_Baie a_RT_Data_Baie,
            RT_Data_Simu aSimu,
            RT_Usage aUsage,
            int aDepartement,
            E_Classe_Altitude aAltitude,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Created before the switch so that every normal return gives a non-null collection.
            // This includes Pas_PM, which returns it empty. Each branch below adds at most one
            // main entry, and the PM2 block adds at most one more.
            COMETH.COMETH_Data_Protection_Mobile_Collection t_Data_Protection_Mobile_Coll = new COMETH.COMETH_Data_Protection_Mobile_Collection();

            // These manual limits are literals, not inputs. The 26.5 temperature limit goes only
            // to the object built for Volet, Store_Enroulable and Resille_Store_Volet. The 10.0
            // wind limit below is given both to that object and to the venetian one. Changing
            // either value here therefore changes every window of those types, in every
            // calculation mode.
            double tTemp_Op_Lim_Manu = 26.5;
            double tVvent_Lim_Manu = 10.0;
            // Only the listed E_Type_PM values have cases, and there is no default section. Pas_PM
            // adds nothing. A value without a case also leaves the switch without adding a main
            // entry, yet the PM2 block after the switch still tests that same value. In that case
            // the collection could hold only a second protection.
            switch (a_RT_Data_Baie.Type_PM)
            {
                case E_Type_PM.Volet:
                case E_Type_PM.Store_Enroulable:
                case E_Type_PM.Resille_Store_Volet:
                    // One object type serves all three non-venetian protections, with Sw1 to Sw3,
                    // Tli and Tlid as single numbers rather than matrices. The later Type_PM tests
                    // against Volet and Store_Enroulable decide which manual tables get filled.
                    // Resille_Store_Volet matches neither test, so it receives the scalar factors
                    // and limits but none of the manual tables.
                    COMETH.Data.Entree.Bat.Data_Protection_Solaire.COMETH_Data_Protection_Mobile_Autre t_PM = new COMETH.Data.Entree.Bat.Data_Protection_Solaire.COMETH_Data_Protection_Mobile_Autre();
                        
                    // Outside Tic_ref mode, the five factors come straight from the window's _ap
                    // inputs. In Tic_ref mode they are replaced by reference values computed from
                    // location and orientation. The user-entered Sw1_ap to Sw3_ap, Tli_ap and
                    // Tlid_ap therefore never reach the object in that mode, although the
                    // consistency check further down still reads Tli_ap and Tlid_ap.
                    if (aSimu.Mode_Calcul_RT != E_Mode_de_calcul.Tic_ref)
                    {
                        t_PM.Sw1 = a_RT_Data_Baie.Sw1_ap;
                        t_PM.Sw2 = a_RT_Data_Baie.Sw2_ap;
                        t_PM.Sw3 = a_RT_Data_Baie.Sw3_ap;
                        t_PM.Tli = a_RT_Data_Baie.Tli_ap;
                        t_PM.Tlid = a_RT_Data_Baie.Tlid_ap;
                    }
                    else
                    {
                        // Zero starting values are needed because C# requires ref arguments to be
                        // definitely assigned. Whatever the reference lookup leaves in these five
                        // variables is what the object receives. If the lookup writes nothing, the
                        // factors stay at zero.
                        double tSw1 = 0;
                        double tSw2 = 0;
                        double tSw3 = 0;
                        double tSw4 = 0;
                        double tSw5 = 0;
                        // The reference lookup is keyed by the window's Alpha and Beta, by its
                        // Loc_Occ_Pass and Exp_BR enums cast to their underlying int values, and
                        // by the department number and altitude class. The five ref outputs map in
                        // order to Sw1, Sw2, Sw3, Tli and Tlid. The fourth and fifth slots, named
                        // tSw4 and tSw5, therefore carry the light transmission factors, not
                        // further solar factors.
                        Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(a_RT_Data_Baie.Alpha,a_RT_Data_Baie.Beta, (int)a_RT_Data_Baie.Loc_Occ_Pass, (int)a_RT_Data_Baie.Exp_BR, aDepartement, aAltitude, ref tSw1, ref tSw2, ref tSw3, ref tSw4, ref tSw5);
                        t_PM.Sw1 = tSw1;
                        t_PM.Sw2 = tSw2;
                        t_PM.Sw3 = tSw3;
                        t_PM.Tli = tSw4;
                        t_PM.Tlid = tSw5;
                    }

                    // The sensitivity overrides run after the factors are chosen, so they act on
                    // both _ap values and Tic_ref reference values. Both Ss_Apports_Sol variants
                    // zero the three solar factors. Only the _Lum variant also zeroes the light
                    // factors, which happens in the next test. The solar factors stay zero
                    // afterwards, because none of the later branches matches these two study
                    // types.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol ||
                        aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        t_PM.Sw1 = 0;
                        t_PM.Sw2 = 0;
                        t_PM.Sw3 = 0;
                    }

                    // This if/else-if chain is exclusive, so each study type changes at most one
                    // group of factors. With plain Impact_Ss_Apports_Sol (without _Lum), none of
                    // the branches matches. Tli and Tlid then keep their values while Sw1 to Sw3
                    // stay at the zero set just above. A study type not named anywhere here leaves
                    // all five factors unchanged.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        t_PM.Tli = 0;
                        t_PM.Tlid = 0;
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug ||
                        aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Aug)
                    {
                        // Raises each solar factor by 20 percent; for example, Sw1 0.5 becomes 0.6
                        // and Sw3 0.25 becomes 0.3. Two study types share this effect. Tli and
                        // Tlid are not touched in these studies.
                        t_PM.Sw1 *= 1.2;
                        t_PM.Sw2 *= 1.2;
                        t_PM.Sw3 *= 1.2;
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim ||
                        aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Dim)
                    {
                        // Lowers each solar factor by 20 percent; for example, Sw2 0.45 becomes
                        // 0.36. The light factors are again left unchanged.
                        t_PM.Sw1 *= 0.8;
                        t_PM.Sw2 *= 0.8;
                        t_PM.Sw3 *= 0.8;
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum ||
                        aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global)
                    {
                        // Raises both light factors by 20 percent; for example, Tli 0.7 becomes
                        // 0.84 and Tlid 0.6 becomes 0.72. No bound is applied to the product, so a
                        // Tli of 0.9 would come out as 1.08. The solar factors are not touched in
                        // these two studies.
                        t_PM.Tli *= 1.2;
                        t_PM.Tlid *= 1.2;
                    }

                    // This consistency check reads the raw inputs Tli_ap and Tlid_ap, not the
                    // values just assigned to the object. It therefore runs in Tic_ref mode too,
                    // where those inputs were replaced, and it ignores any sensitivity scaling. It
                    // is skipped unless Option_Sensibilite is Non. Equal values pass. Tli_ap 0.5
                    // with Tlid_ap 0.6 throws, naming Tli_ap as the faulty field, and nothing is
                    // added to the collection.
                    if (aSimu.Option_Sensibilite == E_RT_Oui_Non.Non && a_RT_Data_Baie.Tli_ap < a_RT_Data_Baie.Tlid_ap)
                        throw new RT_Data_Exception("Dans la protection mobile de la baie, Tlid_ap ne peut pas être supérieur a Tli_ap.", a_RT_Data_Baie, "Tli_ap");


                    // Tic_ref mode forces manual, non-motorised operation whatever Type_GPM the
                    // input holds. Every other mode takes the input's operation type.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
                    {
                        t_PM.Type_GPM = COMETH.Moteur.Bat.Baie.E_Type_GPM.Manuel_Non_Motorisee;
                    }
                    else
                    {
                        // An enum-to-enum cast keeps the underlying number, so the input's
                        // Type_GPM values must line up numerically with the engine's E_Type_GPM
                        // members. C# does not reject a number that has no matching member; such a
                        // value is stored as it is.
                        t_PM.Type_GPM = (COMETH.Moteur.Bat.Baie.E_Type_GPM)a_RT_Data_Baie.Type_GPM;
                    }
                    // The automatic matrix is assigned straight from the input and is changed
                    // neither by the calculation mode nor by the sensitivity study. The manual
                    // matrices filled further down, M_Rprot1_Man_Occ and M_Rprot1_Man_Inocc, are
                    // separate fields.
                    t_PM.M_Rprot1 = a_RT_Data_Baie.M_Rprot1_Auto;

                    t_PM.M_Horl_Jour = a_RT_Data_Baie.M_Horl_Jour;

                    // The clock type uses the same numeric enum cast as Type_GPM, so the two enum
                    // definitions must keep matching values.
                    t_PM.Type_Horl = (COMETH.Moteur.Bat.Baie.E_Type_Horl)a_RT_Data_Baie.Type_Horl;

                    // The input's Oui/Non value is turned into a bool: only RT_Oui_Non.Oui gives
                    // true, and any other value gives false.
                    t_PM.Detec_Pres = a_RT_Data_Baie.Detec_Pres == RT_Oui_Non.Oui;

                    // The automatic low and high temperature thresholds come from the input. The
                    // manual threshold is the fixed 26.5 declared at the top.
                    t_PM.Temp_Op_Limb = a_RT_Data_Baie.Temp_Op_Limb_Auto;
                    t_PM.Temp_Op_Limh = a_RT_Data_Baie.Temp_Op_Limh_Auto;
                    t_PM.Temp_Op_Lim_Manu = tTemp_Op_Lim_Manu;

                    // The automatic illuminance limit and automatic wind limit are read from the
                    // input. The manual wind limit two lines down is the shared literal 10.0. This
                    // object gets no manual illuminance limit, unlike the venetian one.
                    t_PM.Eclim_Auto = a_RT_Data_Baie.Eclim_Auto;

                    t_PM.Vvent_Lim_Auto = a_RT_Data_Baie.Vvent_Lim_Auto;
                    t_PM.Vvent_Lim_Manu = tVvent_Lim_Manu;

                    // Only Volet fills the manual tables in this block. Store_Enroulable has its
                    // own block after this one. Resille_Store_Volet matches neither, so its manual
                    // tables keep whatever values the new object started with.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Volet)
                    {
                        // The usage selects one of six groups. Each group writes M_Rprot1_Man_Occ
                        // as 16 rows by 4 columns and M_Rprot1_Man_Inocc as 8 rows by 3 columns,
                        // with every cell a literal. The arrays are indexed directly, so they must
                        // already be at least that large, or an IndexOutOfRangeException is
                        // thrown. A usage with no case reaches default and writes nothing.
                        switch (aUsage)
                        {
                            // Résidentiel
                            case RT_Usage.Maison_individuelle:
                            // In the residential group, these ten usages share one set of Volet
                            // tables. Column 0 of M_Rprot1_Man_Occ is laid out in four blocks of
                            // four rows. Rows 0 to 3 read 0.15, 0.15, 0.2, 0.25. Rows 4 to 7, 8 to
                            // 11 and 12 to 15 each repeat 0.1, 0.1, 0.2, 0.3.
                            case RT_Usage.Residentiel_collectif:
                            case RT_Usage.Secondaire_partie_nuit:
                            case RT_Usage.Occupation_Continue:
                            case RT_Usage.Hotel_1_etoile_partie_nuit:
                            case RT_Usage.Hotel_2_etoile_partie_nuit:
                            case RT_Usage.Hotel_3_etoile_partie_nuit:
                            case RT_Usage.Hotel_4_etoile_partie_nuit:
                            case RT_Usage.Residence_medicalisee:
                            case RT_Usage.Residence_Etudiante:
                                //Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.3;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 100000;
                                // The Eclim column ranges from 30000 to 100000. Within each block
                                // of four rows the value never rises. For example, rows 4 to 7
                                // read 100000, 100000, 60000, 40000, and the last block ends at
                                // 50000 and 30000.
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 50000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 30000;

                                //Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.15;
                                // Column 2 matches column 0 in the first three rows of every block
                                // and differs only in the last row. Row 3 is 0.4 here against 0.25
                                // in column 0, row 7 is 0.4 against 0.3, and rows 11 and 15 are
                                // 0.5 against 0.3.
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.4;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.4;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.5;
                                // Column 3 is constant within each block: 0.8 for rows 0 to 3 and
                                // 8 to 11, and 0.9 for rows 4 to 7 and 12 to 15. Both column 2 and
                                // column 3 are written under the Rprot3 heading above.
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.9;

                                // M_Rprot1_Man_Inocc uses only 8 rows, in two blocks of four, and
                                // 3 columns. Columns 0 and 1 receive identical values in this
                                // group, as they do in every other usage group of this method. An
                                // edit to one of them is therefore not reflected in the other
                                // unless both are changed.
                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.4;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.5;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.4;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.5;

                                // Column 2 of the unoccupied table is constant per block: 0.7 for
                                // rows 0 to 3 and 0.8 for rows 4 to 7.
                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.7;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.7;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.7;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.7;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.8;
                                // Every section ends in a break because C# does not allow control
                                // to fall from one non-empty switch section into the next.
                                break;

                            // Tertiaire
                            case RT_Usage.Hotel_1_2_etoile_partie_jour:
                            case RT_Usage.Hotel_3_4_etoile_partie_jour:
                            // The tertiary group covers the hotel day parts, Bureaux and
                            // Hopital_partie_jour. Column 0 is lower than the residential one:
                            // rows 0 to 3 read 0.1, 0.1, 0.1, 0.15, and the other three blocks
                            // read 0.05, 0.05, 0.15, 0.2. The Scolaire and Restauration groups
                            // below reuse exactly this column 0 and this column 2.
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hopital_partie_jour:
                                // Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.2;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 80000;
                                // Unlike the residential column, row 1 of each block holds the
                                // largest value, 100000. The first three blocks read 80000,
                                // 100000, 80000, 60000, and only the last block drops to 70000 and
                                // 50000. Scolaire reuses this column unchanged.
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 70000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 50000;

                                // Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.1;
                                // Column 2 runs 0.1, 0.1, 0.2, 0.2 in the first block and 0.05,
                                // 0.05, 0.3, 0.3 in the other three.
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.3;
                                // Column 3 is where Tertiaire and Scolaire differ. Here it holds
                                // 0.3 for rows 0 to 3, 0.7 for rows 4 to 7 and 0.9 for rows 8 to
                                // 15. Scolaire uses 0.2 for the first eight rows instead.
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.7;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.7;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.7;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.7;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.9;

                                // Columns 0 and 1 of the unoccupied table are the same here and in
                                // Scolaire: 0.1, 0.1, 0.2, 0.3 for rows 0 to 3, then 0.1, 0.1,
                                // 0.3, 0.4 for rows 4 to 7.
                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.4;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.4;

                                // Column 2 holds 0.3 for rows 0 to 3 and 0.7 for rows 4 to 7.
                                // Scolaire uses 0.6 and 0.9 at the same positions.
                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.7;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.7;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.7;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.7;
                                break;

                            // Scolaire
                            case RT_Usage.Creche_garderie_pouponniere:
                            case RT_Usage.Ecole_Primaire:
                            // In the Scolaire group, columns 0, 1 and 2 of M_Rprot1_Man_Occ and
                            // columns 0 and 1 of M_Rprot1_Man_Inocc repeat the tertiary literals
                            // exactly. The literals are written separately in each group, so a
                            // change to one group is not picked up by the other.
                            case RT_Usage.Secondaire_partie_jour:
                            case RT_Usage.Universite:
                                // Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.2;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 70000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 50000;

                                // Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.3;
                                // Column 3 holds 0.2 for rows 0 to 7 and 0.9 for rows 8 to 15.
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.9;

                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.4;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.4;

                                // Column 2 of the unoccupied table holds 0.6 for the first block
                                // and 0.9 for the second.
                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.6;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.6;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.6;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.6;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.9;
                                break;

                            // Restauration
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Restauration_1_Repas_Jour_5_7:
                            // In the Restauration group, which has six usages, columns 0 and 2 of
                            // M_Rprot1_Man_Occ match the tertiary ones. Column 1 is a flat 150000
                            // for all 16 rows, and column 3 is a flat 0.1.
                            case RT_Usage.Restauration_2_repas_Jour_7_7:
                            case RT_Usage.Restauration_2_Repas_Jour_6_7:
                            case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                                // Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.2;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 150000;
                                // All 16 Eclim values in this group are the same 150000, so no row
                                // of this column depends on its block.
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 150000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 150000;

                                // Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.05;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.1;

                                // Column 0 of the unoccupied table rises within each block, from
                                // 0.05 in its first row to 0.4 at row 3 and 0.5 at row 7. Column 1
                                // repeats it, and column 2 is 0.9 in all eight rows.
                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.4;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.05;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.5;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.05;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.4;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.05;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.5;

                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.9;
                                break;

                            // Hospitalier
                            case RT_Usage.Hopital_partie_nuit:
                                // Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                // Hopital_partie_nuit forms this group on its own. Its Volet
                                // tables equal the residential ones cell for cell, except for
                                // column 1 of M_Rprot1_Man_Occ. A residential edit is not carried
                                // over here unless it is repeated.
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.3;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 60000;
                                // Eclim runs lower here than for residential use. Rows 0 to 3 read
                                // 60000, 80000, 40000, 40000. Rows 4 to 11 end each block in
                                // 30000, 30000, and rows 12 to 15 end in 20000, 20000.
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 20000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 20000;

                                // Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.4;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.4;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.9;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.9;

                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.4;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.5;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.4;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.5;

                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.7;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.7;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.7;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.7;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.8;
                                break;

                            //Aucun calcul AIC, AER ou IND 8-18
                            case RT_Usage.Centre_commercial_Magasin_ZI:
                            case RT_Usage.Gymnase_Sportif_Scolaire:
                            case RT_Usage.Aerogare:
                            // For these seven usages every table is uniform: 0.2 in columns 0 and
                            // 2, 200000 in column 1 and 0.8 in column 3 of M_Rprot1_Man_Occ, and
                            // 0.2, 0.2, 0.8 across the three unoccupied columns. The
                            // Store_Enroulable block writes the same values for this group.
                            case RT_Usage.Industrie_3_87j_7j:
                            case RT_Usage.Industrie_8_18:
                            case RT_Usage.Tribunal:
                            case RT_Usage.Gymnase_Municipal_Privee:
                                //Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.2;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 200000;

                                // Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.8;

                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.2;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.2;

                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.8;
                                break;
                            // A usage not listed in any case leaves both manual tables as the new
                            // object created them. No error is raised, and the object is still
                            // added to the collection.
                            default:
                                break;
                        }
                    }

                    // This test runs independently of the Volet test above. Since Type_PM holds a
                    // single value, at most one of the two blocks fills the manual tables.
                    if (a_RT_Data_Baie.Type_PM == E_Type_PM.Store_Enroulable)
                    {
                        // The Store_Enroulable tables use the same six usage groups and the same
                        // table shapes as the Volet switch, but with different literals.
                        switch (aUsage)
                        {
                            // Résidentiel
                            case RT_Usage.Maison_individuelle:
                            // In the residential group, column 0 starts lower than the Volet one
                            // in the first block: 0.1, 0.1, 0.15, 0.2 against 0.15, 0.15, 0.2,
                            // 0.25. It matches the Volet values, 0.1, 0.1, 0.2, 0.3, in the other
                            // three blocks.
                            case RT_Usage.Residentiel_collectif:
                            case RT_Usage.Secondaire_partie_nuit:
                            case RT_Usage.Occupation_Continue:
                            case RT_Usage.Hotel_1_etoile_partie_nuit:
                            case RT_Usage.Hotel_2_etoile_partie_nuit:
                            case RT_Usage.Hotel_3_etoile_partie_nuit:
                            case RT_Usage.Hotel_4_etoile_partie_nuit:
                            case RT_Usage.Residence_medicalisee:
                            case RT_Usage.Residence_Etudiante:
                                //Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.3;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 100000;
                                // Eclim falls within every block here. The first row of the last
                                // two blocks is 60000 rather than the 100000 of the first two, and
                                // the lowest value is 30000.
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 100000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 50000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 50000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 30000;

                                //Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.1;
                                // Column 2 ends each block on its largest value. The first block
                                // reads 0.1, 0.1, 0.15, 0.4, and the other three read 0.1, 0.1,
                                // 0.2, 0.5.
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.4;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.5;
                                // Column 3 is 0.2 for rows 0 to 3 and 0.1 for the remaining twelve
                                // rows, far below the 0.8 and 0.9 used by the residential Volet
                                // tables.
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.1;

                                // Column 0 of the unoccupied table rises in steps of 0.1 across
                                // the first block, from 0.1 to 0.4. The second block runs 0.1,
                                // 0.2, 0.3 and ends at 0.6. Column 1 repeats the same eight
                                // values.
                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.4;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.6;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.4;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.6;


                                // Column 2 of the unoccupied table is 0.2 for rows 0 to 3 and 0.1
                                // for rows 4 to 7.
                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.1;
                                break;

                            // Tertiaire
                            case RT_Usage.Hotel_1_2_etoile_partie_jour:
                            case RT_Usage.Hotel_3_4_etoile_partie_jour:
                            // In this branch, Tertiaire, Scolaire, Restauration and Hospitalier
                            // share columns 0, 1 and 2 of M_Rprot1_Man_Occ and columns 0 and 1 of
                            // M_Rprot1_Man_Inocc. They differ only in column 3 and in unoccupied
                            // column 2. The Hospitalier group repeats this tertiary group in full.
                            case RT_Usage.Bureaux:
                            case RT_Usage.Hopital_partie_jour:
                                // Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                // Column 0 is 0.15, 0.15, 0.2, 0.25 for the first block and 0.1,
                                // 0.1, 0.25, 0.3 for each of the other three.
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.3;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 60000;
                                // Column 1 carries the same 16 values as the Volet Hospitalier
                                // Eclim column: each block starts with 60000 and 80000, then ends
                                // in 40000, 30000 or 20000 pairs.
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 20000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 20000;

                                // Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.1;
                                // Column 2 is 0.1, 0.15, 0.35, 0.4 in the first block and 0.1,
                                // 0.2, 0.45, 0.5 in the other three.
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.35;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.4;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.5;
                                // Column 3 is 0.15, 0.15, 0.2, 0.2 for rows 0 to 3, then 0.1, 0.1,
                                // 0.15, 0.15 for rows 4 to 7, then 0.1 for rows 8 to 15.
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.1;

                                // Column 0 of the unoccupied table reads 0.15, 0.15, 0.25, 0.3,
                                // then 0.1, 0.1, 0.3, 0.4. Column 1 repeats it; its row 3 is
                                // written as 0.30, which is the same double value.
                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.4;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.25;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.30;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.4;

                                // Column 2 reads 0.15, 0.15, 0.2, 0.2 for the first block and 0.1,
                                // 0.1, 0.15, 0.15 for the second.
                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.15;
                                break;

                            // Scolaire
                            case RT_Usage.Creche_garderie_pouponniere:
                            case RT_Usage.Ecole_Primaire:
                            // The Scolaire group's literals equal the tertiary ones above, except
                            // for column 3 and unoccupied column 2.
                            case RT_Usage.Secondaire_partie_jour:
                            case RT_Usage.Universite:
                                // Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.3;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 20000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 20000;

                                // Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.35;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.4;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.5;
                                // Column 3 is 0.15 for rows 0 to 3 and 0.1 for rows 4 to 15. It
                                // differs from the tertiary column only at rows 2 and 3, where the
                                // tertiary column has 0.2, and at rows 6 and 7, where it has 0.15.
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.1;

                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.4;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.25;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.30;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.4;

                                // Column 2 of the unoccupied table is 0.1 in all eight rows.
                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.1;
                                break;

                            // Restauration
                            case RT_Usage.Restauration_continue:
                            case RT_Usage.Restauration_1_Repas_Jour_5_7:
                            // In this branch, the Restauration group's M_Rprot1_Man_Occ, including
                            // column 3, is identical to the tertiary one. Only unoccupied column 2
                            // differs.
                            case RT_Usage.Restauration_2_repas_Jour_7_7:
                            case RT_Usage.Restauration_2_Repas_Jour_6_7:
                            case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                            case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                                // Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.3;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 20000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 20000;

                                // Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.35;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.4;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.1;

                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.4;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.25;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.30;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.4;

                                // This column is the only one that sets Restauration apart from
                                // Tertiaire in this branch: 0.8 for rows 0 to 3 and 0.9 for rows 4
                                // to 7.
                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.9;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.9;
                                break;

                            // Hospitalier
                            case RT_Usage.Hopital_partie_nuit:
                                // Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.15;
                                // Every value in this Hospitalier group equals the tertiary group
                                // of this same branch, in both tables.
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.3;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 40000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 30000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 60000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 80000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 20000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 20000;

                                // Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.35;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.4;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.45;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.5;
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.15;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.1;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.1;

                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.25;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.4;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.25;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.30;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.3;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.4;

                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.1;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.15;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.15;
                                break;

                            //Aucun calcul AIC, AER ou IND 8-18
                            case RT_Usage.Centre_commercial_Magasin_ZI:
                            case RT_Usage.Gymnase_Sportif_Scolaire:
                            case RT_Usage.Aerogare:
                            case RT_Usage.Industrie_3_87j_7j:
                            case RT_Usage.Industrie_8_18:
                            case RT_Usage.Tribunal:
                            case RT_Usage.Gymnase_Municipal_Privee:
                                //Matrice des occultations Rprot1  des volets battants et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 0] = 0.2;
                                // The values for these seven usages are uniform and identical to
                                // the Volet branch's values for the same group.
                                t_PM.M_Rprot1_Man_Occ[1, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[5, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[6, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[7, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[8, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[9, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[10, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[11, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[12, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[13, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[14, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[15, 0] = 0.2;

                                // Matrice Eclim des volets battant et roulants
                                t_PM.M_Rprot1_Man_Occ[0, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[1, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[2, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[3, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[4, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[5, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[6, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[7, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[8, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[9, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[10, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[11, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[12, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[13, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[14, 1] = 200000;
                                t_PM.M_Rprot1_Man_Occ[15, 1] = 200000;

                                // Matrice de protection thermique Rprot3
                                t_PM.M_Rprot1_Man_Occ[0, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[1, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[2, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[3, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[4, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[5, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[6, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[7, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[8, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[9, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[10, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[11, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[12, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[13, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[14, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[15, 2] = 0.2;
                                t_PM.M_Rprot1_Man_Occ[0, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[1, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[2, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[3, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[4, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[5, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[6, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[7, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[8, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[9, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[10, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[11, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[12, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[13, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[14, 3] = 0.8;
                                t_PM.M_Rprot1_Man_Occ[15, 3] = 0.8;

                                t_PM.M_Rprot1_Man_Inocc[0, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[1, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[2, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[4, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[5, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[6, 0] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[7, 0] = 0.2;

                                t_PM.M_Rprot1_Man_Inocc[0, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[1, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[2, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[3, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[4, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[5, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[6, 1] = 0.2;
                                t_PM.M_Rprot1_Man_Inocc[7, 1] = 0.2;

                                t_PM.M_Rprot1_Man_Inocc[0, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[1, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[2, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[3, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[4, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[5, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[6, 2] = 0.8;
                                t_PM.M_Rprot1_Man_Inocc[7, 2] = 0.8;
                                break;
                            // A usage not listed leaves the rolling-blind manual tables unfilled,
                            // as in the Volet switch.
                            default:
                                break;
                        }
                    }
                    // The object is added after both usage switches. It therefore goes into the
                    // collection even when the usage had no case, or the type was
                    // Resille_Store_Volet, and the manual tables stayed as created.
                    t_Data_Protection_Mobile_Coll.Add(t_PM);
                    break;
                case E_Type_PM.Store_Venitien:
                case E_Type_PM.Resille_Venitienne:
                    // Both venetian types share this object. Instead of the scalar factors it
                    // carries the Sw_Dir, Sw_Dif and Sw_Ref solar matrices, the Tl_Dir and Tl_Ref
                    // light matrices, the one-dimensional Tl_Dif, and the Alpha_sv settings.
                    COMETH.Data.Entree.Bat.Data_Protection_Solaire.COMETH_Data_Protection_Mobile_Venitien t_PM_Venitien = new COMETH.Data.Entree.Bat.Data_Protection_Solaire.COMETH_Data_Protection_Mobile_Venitien();
                    // Tic_ref mode forces manual, non-motorised operation here as well. Every
                    // later Type_GPM test in this branch therefore sees Manuel_Non_Motorisee when
                    // the mode is Tic_ref.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
                    {
                        t_PM_Venitien.Type_GPM = COMETH.Moteur.Bat.Baie.E_Type_GPM.Manuel_Non_Motorisee;
                    }
                    else
                    {
                        t_PM_Venitien.Type_GPM = (COMETH.Moteur.Bat.Baie.E_Type_GPM)a_RT_Data_Baie.Type_GPM;
                    }
                    
                    // This branch does not set temperature limits, presence detection or the
                    // scalar Sw1 to Sw3, Tli and Tlid factors. Solar and light data come only from
                    // the matrices filled further down.
                    t_PM_Venitien.M_Horl_Jour = a_RT_Data_Baie.M_Horl_Jour;


                    t_PM_Venitien.Vvent_Lim_Auto = a_RT_Data_Baie.Vvent_Lim_Auto;
                    // The manual wind limit uses the same 10.0 literal declared at the top as the
                    // other branch.
                    t_PM_Venitien.Vvent_Lim_Manu = tVvent_Lim_Manu;
                    

                    // The automatic matrix comes from the input's _SV field, not from the
                    // M_Rprot1_Auto field used by the other branch.
                    t_PM_Venitien.M_Rprot1_Auto = a_RT_Data_Baie.M_Rprot1_Auto_SV;

                    t_PM_Venitien.Type_Horl = (COMETH.Moteur.Bat.Baie.E_Type_Horl)a_RT_Data_Baie.Type_Horl;

                    t_PM_Venitien.Eclim_Auto = a_RT_Data_Baie.Eclim_Auto;
                    // The manual illuminance limit is a literal 15000 for every venetian window in
                    // every mode, not an input.
                    t_PM_Venitien.Eclim_Manu = 15000 ;

                    // The usage groups mirror those of the other branch, but M_Rprot1_Manu has 6
                    // rows and 3 columns. Columns 0 and 1 are the same in all six groups: 0.2,
                    // 0.1, 0.2, 0.4, 0.2, 0.4 and 0.6, 0.4, 0.7, 0.4, 0.2, 0.4. Only column 2
                    // changes from one group to another.
                    switch (aUsage)
                    {
                        // Résidentiel
                        case RT_Usage.Maison_individuelle:
                        case RT_Usage.Residentiel_collectif:
                        case RT_Usage.Secondaire_partie_nuit:
                        case RT_Usage.Occupation_Continue:
                        case RT_Usage.Hotel_1_etoile_partie_nuit:
                        case RT_Usage.Hotel_2_etoile_partie_nuit:
                        case RT_Usage.Hotel_3_etoile_partie_nuit:
                        case RT_Usage.Hotel_4_etoile_partie_nuit:
                        case RT_Usage.Residence_medicalisee:
                        case RT_Usage.Residence_Etudiante:
                            t_PM_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            t_PM_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[3, 0] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            t_PM_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            t_PM_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            t_PM_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // For residential usages, column 2 is 0.8 for rows 0 to 2 and 0.7 for
                            // rows 3 to 5. The Hospitalier group uses the same column.
                            t_PM_Venitien.M_Rprot1_Manu[0, 2] = 0.8;
                            t_PM_Venitien.M_Rprot1_Manu[1, 2] = 0.8;
                            t_PM_Venitien.M_Rprot1_Manu[2, 2] = 0.8;
                            t_PM_Venitien.M_Rprot1_Manu[3, 2] = 0.7;
                            t_PM_Venitien.M_Rprot1_Manu[4, 2] = 0.7;
                            t_PM_Venitien.M_Rprot1_Manu[5, 2] = 0.7;
                            break;

                        // Tertiaire
                        case RT_Usage.Hotel_1_2_etoile_partie_jour:
                        case RT_Usage.Hotel_3_4_etoile_partie_jour:
                        case RT_Usage.Bureaux:
                        case RT_Usage.Hopital_partie_jour:
                            t_PM_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            t_PM_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[3, 0] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            t_PM_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            t_PM_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            t_PM_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // Here column 2 is a copy of column 0. The Restauration group and the
                            // last group do the same.
                            t_PM_Venitien.M_Rprot1_Manu[0, 2] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[1, 2] = 0.1;
                            t_PM_Venitien.M_Rprot1_Manu[2, 2] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[3, 2] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 2] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 2] = 0.4;
                            break;

                        // Scolaire
                        case RT_Usage.Creche_garderie_pouponniere:
                        case RT_Usage.Ecole_Primaire:
                        case RT_Usage.Secondaire_partie_jour:
                        case RT_Usage.Universite:
                            t_PM_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            t_PM_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[3, 0] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            t_PM_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            t_PM_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            t_PM_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // Scolaire keeps column 0's values in rows 0 to 2 of column 2 and sets
                            // rows 3 to 5 to 0.9.
                            t_PM_Venitien.M_Rprot1_Manu[0, 2] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[1, 2] = 0.1;
                            t_PM_Venitien.M_Rprot1_Manu[2, 2] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[3, 2] = 0.9;
                            t_PM_Venitien.M_Rprot1_Manu[4, 2] = 0.9;
                            t_PM_Venitien.M_Rprot1_Manu[5, 2] = 0.9;
                            break;

                        // Restauration
                        case RT_Usage.Restauration_continue:
                        case RT_Usage.Restauration_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_2_repas_Jour_7_7:
                        case RT_Usage.Restauration_2_Repas_Jour_6_7:
                        case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                            t_PM_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            t_PM_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[3, 0] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            t_PM_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            t_PM_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            t_PM_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // Column 2 repeats column 0, as in the tertiary group.
                            t_PM_Venitien.M_Rprot1_Manu[0, 2] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[1, 2] = 0.1;
                            t_PM_Venitien.M_Rprot1_Manu[2, 2] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[3, 2] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 2] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 2] = 0.4;
                            break;

                        // Hospitalier
                        case RT_Usage.Hopital_partie_nuit:
                            t_PM_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            t_PM_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[3, 0] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            t_PM_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            t_PM_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            t_PM_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // These values are identical to the residential column 2: three rows
                            // of 0.8, then three of 0.7.
                            t_PM_Venitien.M_Rprot1_Manu[0, 2] = 0.8;
                            t_PM_Venitien.M_Rprot1_Manu[1, 2] = 0.8;
                            t_PM_Venitien.M_Rprot1_Manu[2, 2] = 0.8;
                            t_PM_Venitien.M_Rprot1_Manu[3, 2] = 0.7;
                            t_PM_Venitien.M_Rprot1_Manu[4, 2] = 0.7;
                            t_PM_Venitien.M_Rprot1_Manu[5, 2] = 0.7;
                            break;

                        //Aucun calcul AIC, AER ou IND 8-18
                        case RT_Usage.Centre_commercial_Magasin_ZI:
                        case RT_Usage.Gymnase_Sportif_Scolaire:
                        case RT_Usage.Aerogare:
                        case RT_Usage.Industrie_3_87j_7j:
                        case RT_Usage.Industrie_8_18:
                        case RT_Usage.Tribunal:
                        case RT_Usage.Gymnase_Municipal_Privee:
                            t_PM_Venitien.M_Rprot1_Manu[0, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[1, 0] = 0.1;
                            t_PM_Venitien.M_Rprot1_Manu[2, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[3, 0] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 0] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 0] = 0.4;

                            t_PM_Venitien.M_Rprot1_Manu[0, 1] = 0.6;
                            t_PM_Venitien.M_Rprot1_Manu[1, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[2, 1] = 0.7;
                            t_PM_Venitien.M_Rprot1_Manu[3, 1] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 1] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 1] = 0.4;

                            // Column 2 again repeats column 0 for these seven usages.
                            t_PM_Venitien.M_Rprot1_Manu[0, 2] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[1, 2] = 0.1;
                            t_PM_Venitien.M_Rprot1_Manu[2, 2] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[3, 2] = 0.4;
                            t_PM_Venitien.M_Rprot1_Manu[4, 2] = 0.2;
                            t_PM_Venitien.M_Rprot1_Manu[5, 2] = 0.4;
                            break;
                        // A usage not listed leaves M_Rprot1_Manu as the new object created it.
                        // The object is still added later.
                        default:
                            break;
                    }

                    // The angle settings depend on both the operation type and the calculation
                    // mode. For Sun_Tracking, modes Th_BCCE and Th_C only set the Is_Alpha_sv_Cor
                    // flag and leave Alpha_sv untouched, while Th_EC, Th_EB and Tic_ref fix
                    // Alpha_sv at 90. Any other mode throws NotSupportedException, which aborts
                    // the whole conversion before anything is added.
                    if (t_PM_Venitien.Type_GPM == COMETH.Moteur.Bat.Baie.E_Type_GPM.Sun_Tracking)
                    {
                        if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_BCCE || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
                        {
                            t_PM_Venitien.Is_Alpha_sv_Cor = true;
                        }
                        else if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
                        {
                            t_PM_Venitien.Alpha_sv = 90;
                        }
                        else
                            throw new NotSupportedException("Mode de calcul non supporté");
                    }

                    // Manuel_Lame_Fixe and Automatique_45 get Alpha_sv 45 under Th_BCCE or Th_C,
                    // and 90 under Th_EC, Th_EB or Tic_ref. Other modes raise the same exception.
                    // Any other operation type, including the Manuel_Non_Motorisee forced in
                    // Tic_ref, skips both blocks and leaves Alpha_sv and Is_Alpha_sv_Cor as
                    // created.
                    if (t_PM_Venitien.Type_GPM == COMETH.Moteur.Bat.Baie.E_Type_GPM.Manuel_Lame_Fixe || t_PM_Venitien.Type_GPM == COMETH.Moteur.Bat.Baie.E_Type_GPM.Automatique_45)
                    {
                        if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_BCCE || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
                        {
                            t_PM_Venitien.Alpha_sv = 45;
                        }
                        else if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
                        {
                            t_PM_Venitien.Alpha_sv = 90;
                        }
                        else
                            throw new NotSupportedException("Mode de calcul non supporté");
                    }

                    // The factor matrices are filled per mode group. Th_BCCE and Th_C read the _BC
                    // inputs plus M_suntracking_Tl_BCE. Th_EC, Th_EB and Tic_ref read the _E
                    // inputs in the block further down. The two mode tests are disjoint, so a
                    // window goes through at most one of them. Only the Sun_Tracking,
                    // Manuel_Lame_Fixe and Automatique_45 operation types have their matrices
                    // filled at all.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_BCCE || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
                    {
                        if (t_PM_Venitien.Type_GPM == COMETH.Moteur.Bat.Baie.E_Type_GPM.Sun_Tracking)
                        {
                            // For sun tracking under Th_BCCE or Th_C, Sw_Dir row r receives only
                            // the three cells at columns 3r, 3r+1 and 3r+2, each taken from the
                            // same row and column of the source. For example, row 2 gets columns
                            // 6, 7 and 8. The other cells of each Sw_Dir row are not written here.
                            t_PM_Venitien.Sw_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 0] ;
                            t_PM_Venitien.Sw_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 1] ;
                            t_PM_Venitien.Sw_Dir[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 2] ;
                                
                            t_PM_Venitien.Sw_Dir[1, 3] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 3] ;
                            t_PM_Venitien.Sw_Dir[1, 4] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 4] ;
                            t_PM_Venitien.Sw_Dir[1, 5] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 5] ;

                            t_PM_Venitien.Sw_Dir[2, 6] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 6] ;
                            t_PM_Venitien.Sw_Dir[2, 7] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 7] ;
                            t_PM_Venitien.Sw_Dir[2, 8] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 8] ;

                            t_PM_Venitien.Sw_Dir[3, 9] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 9] ;
                            t_PM_Venitien.Sw_Dir[3, 10] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 10] ;
                            t_PM_Venitien.Sw_Dir[3, 11] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 11] ;

                            t_PM_Venitien.Sw_Dir[4, 12] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 12] ;
                            t_PM_Venitien.Sw_Dir[4, 13] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 13] ;
                            t_PM_Venitien.Sw_Dir[4, 14] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 14] ;

                            // Row 5 takes columns 15 to 17, the last of the 18 direct columns, so
                            // the source must have at least 6 rows.
                            t_PM_Venitien.Sw_Dir[5, 15] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 15] ;
                            t_PM_Venitien.Sw_Dir[5, 16] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 16] ;
                            t_PM_Venitien.Sw_Dir[5, 17] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 17] ;

                            // Sw_Dif row r takes source columns 18, 19 and 20 into its columns 0,
                            // 1 and 2, for every row 0 to 5. The source matrix therefore needs at
                            // least 6 rows and 24 columns (Sw_Ref reads 21 to 23), or these reads throw
                            // IndexOutOfRangeException.
                            t_PM_Venitien.Sw_Dif[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 18] ;
                            t_PM_Venitien.Sw_Dif[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 19] ;
                            t_PM_Venitien.Sw_Dif[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 20] ;
                                
                            t_PM_Venitien.Sw_Dif[1, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 18] ;
                            t_PM_Venitien.Sw_Dif[1, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 19] ;
                            t_PM_Venitien.Sw_Dif[1, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 20] ;

                            t_PM_Venitien.Sw_Dif[2, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 18] ;
                            t_PM_Venitien.Sw_Dif[2, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 19] ;
                            t_PM_Venitien.Sw_Dif[2, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 20] ;

                            t_PM_Venitien.Sw_Dif[3, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 18] ;
                            t_PM_Venitien.Sw_Dif[3, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 19] ;
                            t_PM_Venitien.Sw_Dif[3, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 20] ;

                            t_PM_Venitien.Sw_Dif[4, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 18] ;
                            t_PM_Venitien.Sw_Dif[4, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 19] ;
                            t_PM_Venitien.Sw_Dif[4, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 20] ;

                            t_PM_Venitien.Sw_Dif[5, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 18] ;
                            t_PM_Venitien.Sw_Dif[5, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 19] ;
                            t_PM_Venitien.Sw_Dif[5, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 20] ;

                            // Sw_Ref row r takes source columns 21, 22 and 23 into its columns 0,
                            // 1 and 2. These complete the 24 columns read from
                            // M_suntracking_Sw_BC.
                            t_PM_Venitien.Sw_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 21];
                            t_PM_Venitien.Sw_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 22] ;
                            t_PM_Venitien.Sw_Ref[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[0, 23] ;
                                
                            t_PM_Venitien.Sw_Ref[1, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 21] ;
                            t_PM_Venitien.Sw_Ref[1, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 22] ;
                            t_PM_Venitien.Sw_Ref[1, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[1, 23] ;

                            t_PM_Venitien.Sw_Ref[2, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 21] ;
                            t_PM_Venitien.Sw_Ref[2, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 22] ;
                            t_PM_Venitien.Sw_Ref[2, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[2, 23] ;

                            t_PM_Venitien.Sw_Ref[3, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 21] ;
                            t_PM_Venitien.Sw_Ref[3, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 22] ;
                            t_PM_Venitien.Sw_Ref[3, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[3, 23] ;

                            t_PM_Venitien.Sw_Ref[4, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 21] ;
                            t_PM_Venitien.Sw_Ref[4, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 22] ;
                            t_PM_Venitien.Sw_Ref[4, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[4, 23] ;

                            t_PM_Venitien.Sw_Ref[5, 0] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 21] ;
                            t_PM_Venitien.Sw_Ref[5, 1] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 22] ;
                            t_PM_Venitien.Sw_Ref[5, 2] = a_RT_Data_Baie.M_suntracking_Sw_BC[5, 23] ;

                            // The light factors follow the same diagonal pattern, with two cells
                            // per row: Tl_Dir row r gets columns 2r and 2r+1 of
                            // M_suntracking_Tl_BCE, so row 4 gets columns 8 and 9. Column 12 feeds
                            // Tl_Dif and columns 13 and 14 feed Tl_Ref. The source therefore needs
                            // at least 6 rows and 15 columns.
                            t_PM_Venitien.Tl_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 0] ;
                            t_PM_Venitien.Tl_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 1] ;

                            t_PM_Venitien.Tl_Dir[1, 2] = a_RT_Data_Baie.M_suntracking_Tl_BCE[1, 2] ;
                            t_PM_Venitien.Tl_Dir[1, 3] = a_RT_Data_Baie.M_suntracking_Tl_BCE[1, 3] ;

                            t_PM_Venitien.Tl_Dir[2, 4] = a_RT_Data_Baie.M_suntracking_Tl_BCE[2, 4] ;
                            t_PM_Venitien.Tl_Dir[2, 5] = a_RT_Data_Baie.M_suntracking_Tl_BCE[2, 5] ;

                            t_PM_Venitien.Tl_Dir[3, 6] = a_RT_Data_Baie.M_suntracking_Tl_BCE[3, 6] ;
                            t_PM_Venitien.Tl_Dir[3, 7] = a_RT_Data_Baie.M_suntracking_Tl_BCE[3, 7] ;

                            t_PM_Venitien.Tl_Dir[4, 8] = a_RT_Data_Baie.M_suntracking_Tl_BCE[4, 8] ;
                            t_PM_Venitien.Tl_Dir[4, 9] = a_RT_Data_Baie.M_suntracking_Tl_BCE[4, 9] ;

                            t_PM_Venitien.Tl_Dir[5, 10] = a_RT_Data_Baie.M_suntracking_Tl_BCE[5, 10] ;
                            t_PM_Venitien.Tl_Dir[5, 11] = a_RT_Data_Baie.M_suntracking_Tl_BCE[5, 11] ;

                            // Tl_Dif is a plain array indexed by row, taking one value per row
                            // from column 12 of the source.
                            t_PM_Venitien.Tl_Dif[0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 12] ;
                            t_PM_Venitien.Tl_Dif[1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[1, 12] ;
                            t_PM_Venitien.Tl_Dif[2] = a_RT_Data_Baie.M_suntracking_Tl_BCE[2, 12] ;
                            t_PM_Venitien.Tl_Dif[3] = a_RT_Data_Baie.M_suntracking_Tl_BCE[3, 12] ;
                            t_PM_Venitien.Tl_Dif[4] = a_RT_Data_Baie.M_suntracking_Tl_BCE[4, 12] ;
                            t_PM_Venitien.Tl_Dif[5] = a_RT_Data_Baie.M_suntracking_Tl_BCE[5, 12] ;
                                
                            // Tl_Ref row r takes columns 13 and 14 into its columns 0 and 1, for
                            // every row from 0 to 5.
                            t_PM_Venitien.Tl_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 13] ;
                            t_PM_Venitien.Tl_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 14] ;

                            t_PM_Venitien.Tl_Ref[1, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[1, 13] ;
                            t_PM_Venitien.Tl_Ref[1, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[1, 14] ;

                            t_PM_Venitien.Tl_Ref[2, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[2, 13] ;
                            t_PM_Venitien.Tl_Ref[2, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[2, 14] ;

                            t_PM_Venitien.Tl_Ref[3, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[3, 13] ;
                            t_PM_Venitien.Tl_Ref[3, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[3, 14] ;

                            t_PM_Venitien.Tl_Ref[4, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[4, 13] ;
                            t_PM_Venitien.Tl_Ref[4, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[4, 14] ;

                            t_PM_Venitien.Tl_Ref[5, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[5, 13] ;
                            t_PM_Venitien.Tl_Ref[5, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[5, 14];
                        }
                        else if (t_PM_Venitien.Type_GPM == COMETH.Moteur.Bat.Baie.E_Type_GPM.Manuel_Lame_Fixe || t_PM_Venitien.Type_GPM == COMETH.Moteur.Bat.Baie.E_Type_GPM.Automatique_45)
                        {
                            // Under Th_BCCE or Th_C, Manuel_Lame_Fixe and Automatique_45 fill only
                            // row 3 of each matrix, but all 18 direct columns of that row, from
                            // M_fixe_Sw_BC. Rows 0 to 2, 4 and 5 are not written in this mode. The
                            // source needs at least 4 rows and 24 columns.
                            t_PM_Venitien.Sw_Dir[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 0] ;
                            t_PM_Venitien.Sw_Dir[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 1] ;
                            t_PM_Venitien.Sw_Dir[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 2] ;
                            t_PM_Venitien.Sw_Dir[3, 3] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 3] ;
                            t_PM_Venitien.Sw_Dir[3, 4] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 4] ;
                            t_PM_Venitien.Sw_Dir[3, 5] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 5] ;
                            t_PM_Venitien.Sw_Dir[3, 6] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 6] ;
                            t_PM_Venitien.Sw_Dir[3, 7] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 7] ;
                            t_PM_Venitien.Sw_Dir[3, 8] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 8] ;
                            t_PM_Venitien.Sw_Dir[3, 9] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 9] ;
                            t_PM_Venitien.Sw_Dir[3, 10] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 10] ;
                            t_PM_Venitien.Sw_Dir[3, 11] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 11] ;
                            t_PM_Venitien.Sw_Dir[3, 12] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 12] ;
                            t_PM_Venitien.Sw_Dir[3, 13] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 13] ;
                            t_PM_Venitien.Sw_Dir[3, 14] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 14] ;
                            t_PM_Venitien.Sw_Dir[3, 15] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 15] ;
                            t_PM_Venitien.Sw_Dir[3, 16] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 16] ;
                            t_PM_Venitien.Sw_Dir[3, 17] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 17] ;
                            // Columns 18 to 20 of row 3 go to Sw_Dif row 3, using the same column
                            // split as the sun-tracking case.
                            t_PM_Venitien.Sw_Dif[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 18] ;
                            t_PM_Venitien.Sw_Dif[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 19] ;
                            t_PM_Venitien.Sw_Dif[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 20] ;
                            // Columns 21 to 23 of row 3 go to Sw_Ref row 3.
                            t_PM_Venitien.Sw_Ref[3, 0] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 21] ;
                            t_PM_Venitien.Sw_Ref[3, 1] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 22] ;
                            t_PM_Venitien.Sw_Ref[3, 2] = a_RT_Data_Baie.M_fixe_Sw_BC[3, 23] ;

                            // Light row 3 takes 12 direct columns from M_fixe_Tl_BC. Column 12
                            // then goes into Tl_Dif[3], and columns 13 and 14 go into Tl_Ref row
                            // 3, so this source needs at least 4 rows and 15 columns.
                            t_PM_Venitien.Tl_Dir[3, 0] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 0] ;
                            t_PM_Venitien.Tl_Dir[3, 1] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 1] ;
                            t_PM_Venitien.Tl_Dir[3, 2] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 2] ;
                            t_PM_Venitien.Tl_Dir[3, 3] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 3] ;
                            t_PM_Venitien.Tl_Dir[3, 4] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 4] ;
                            t_PM_Venitien.Tl_Dir[3, 5] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 5] ;
                            t_PM_Venitien.Tl_Dir[3, 6] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 6] ;
                            t_PM_Venitien.Tl_Dir[3, 7] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 7] ;
                            t_PM_Venitien.Tl_Dir[3, 8] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 8] ;
                            t_PM_Venitien.Tl_Dir[3, 9] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 9] ;
                            t_PM_Venitien.Tl_Dir[3, 10] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 10] ;
                            t_PM_Venitien.Tl_Dir[3, 11] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 11] ;
                            t_PM_Venitien.Tl_Dif[3] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 12] ;
                            t_PM_Venitien.Tl_Ref[3, 0] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 13] ;
                            t_PM_Venitien.Tl_Ref[3, 1] = a_RT_Data_Baie.M_fixe_Tl_BC[3, 14] ;
                        }
                    }
                    // Under Th_EC, Th_EB or Tic_ref, only row 0 of each matrix is written, and the
                    // direct solar part covers just columns 0 to 2. This applies to both filled
                    // operation types.
                    if (aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || aSimu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
                    {

                        if (t_PM_Venitien.Type_GPM == COMETH.Moteur.Bat.Baie.E_Type_GPM.Sun_Tracking)
                        {
                            // Sun tracking in these modes takes its solar factors from
                            // M_suntracking_Sw_E, but its light factors from the same
                            // M_suntracking_Tl_BCE used by the other mode group.
                            t_PM_Venitien.Sw_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 0] ;
                            t_PM_Venitien.Sw_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 1] ;
                            t_PM_Venitien.Sw_Dir[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 2] ;

                            // The diffuse and reflected solar factors come from columns 18 to 20
                            // and 21 to 23, as in the _BC case, so the _E source also needs at
                            // least 24 columns in row 0.
                            t_PM_Venitien.Sw_Dif[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 18] ;
                            t_PM_Venitien.Sw_Dif[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 19] ;
                            t_PM_Venitien.Sw_Dif[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 20] ;

                            t_PM_Venitien.Sw_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 21] ;
                            t_PM_Venitien.Sw_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 22] ;
                            t_PM_Venitien.Sw_Ref[0, 2] = a_RT_Data_Baie.M_suntracking_Sw_E[0, 23] ;

                            // Only Tl_Dir row 0 at columns 0 and 1, Tl_Dif[0] and Tl_Ref row 0 are
                            // set.
                            t_PM_Venitien.Tl_Dir[0, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 0] ;
                            t_PM_Venitien.Tl_Dir[0, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 1] ;
                            t_PM_Venitien.Tl_Dif[0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 12] ;
                            t_PM_Venitien.Tl_Ref[0, 0] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 13] ;
                            t_PM_Venitien.Tl_Ref[0, 1] = a_RT_Data_Baie.M_suntracking_Tl_BCE[0, 14] ;
                        }
                        else if (t_PM_Venitien.Type_GPM == COMETH.Moteur.Bat.Baie.E_Type_GPM.Manuel_Lame_Fixe || t_PM_Venitien.Type_GPM == COMETH.Moteur.Bat.Baie.E_Type_GPM.Automatique_45)
                        {
                            // Fixed and Automatique_45 types read M_fixe_Sw_E and M_fixe_Tl_E,
                            // using the same row-0 column layout as the sun-tracking case above.
                            t_PM_Venitien.Sw_Dir[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 0] ;
                            t_PM_Venitien.Sw_Dir[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 1] ;
                            t_PM_Venitien.Sw_Dir[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 2] ;
                            t_PM_Venitien.Sw_Dif[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 18] ;
                            t_PM_Venitien.Sw_Dif[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 19] ;
                            t_PM_Venitien.Sw_Dif[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 20] ;
                            t_PM_Venitien.Sw_Ref[0, 0] = a_RT_Data_Baie.M_fixe_Sw_E[0, 21] ;
                            t_PM_Venitien.Sw_Ref[0, 1] = a_RT_Data_Baie.M_fixe_Sw_E[0, 22] ;
                            t_PM_Venitien.Sw_Ref[0, 2] = a_RT_Data_Baie.M_fixe_Sw_E[0, 23] ;
                                
                            // The light layout matches the sun-tracking one: columns 0 and 1, then
                            // 12, then 13 and 14 of row 0.
                            t_PM_Venitien.Tl_Dir[0, 0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 0] ;
                            t_PM_Venitien.Tl_Dir[0, 1] = a_RT_Data_Baie.M_fixe_Tl_E[0, 1] ;
                            t_PM_Venitien.Tl_Dif[0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 12] ;
                            t_PM_Venitien.Tl_Ref[0, 0] = a_RT_Data_Baie.M_fixe_Tl_E[0, 13] ;
                            t_PM_Venitien.Tl_Ref[0, 1] = a_RT_Data_Baie.M_fixe_Tl_E[0, 14] ;
                        }
                    }
                    // The sensitivity overrides for venetian types act on whole matrices. Each
                    // loop takes its bounds from GetLength, so every cell is changed, including
                    // cells that no copy above wrote. As in the other branch, both Ss_Apports_Sol
                    // variants zero the solar matrices, and only the _Lum variant also zeroes the
                    // light matrices further down.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol ||
                        aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        // Bounds are read separately for each matrix because Sw_Dir, Sw_Dif and
                        // Sw_Ref can differ in width. Using one matrix's bounds for another could
                        // skip cells or throw.
                        int iCpt0 = t_PM_Venitien.Sw_Dir.GetLength(0);
                        int iCpt1 = t_PM_Venitien.Sw_Dir.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Sw_Dir[i, j] = 0;
                            }
                        }

                        // iCpt0 and iCpt1 are reassigned before each matrix, so each loop covers
                        // exactly that matrix.
                        iCpt0 = t_PM_Venitien.Sw_Dif.GetLength(0);
                        iCpt1 = t_PM_Venitien.Sw_Dif.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Sw_Dif[i, j] = 0;
                            }
                        }

                        iCpt0 = t_PM_Venitien.Sw_Ref.GetLength(0);
                        iCpt1 = t_PM_Venitien.Sw_Ref.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Sw_Ref[i, j] = 0;
                            }
                        }

                        

                    }
                    // This chain is exclusive, like the scalar one: at most one of zeroing the
                    // light matrices, raising solar, lowering solar or raising light runs. Plain
                    // Impact_Ss_Apports_Sol matches none of these branches, so the light matrices
                    // keep their values.
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ss_Apports_Sol_Lum)
                    {
                        int iCpt0 = t_PM_Venitien.Tl_Dir.GetLength(0);
                        int iCpt1 = t_PM_Venitien.Tl_Dir.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Tl_Dir[i, j] = 0;
                            }
                        }

                        // Tl_Dif is one-dimensional, so GetLength(0) is its only length. The value
                        // is stored in iCpt1, while iCpt0 still holds Tl_Dir's row count until it
                        // is reassigned for Tl_Ref.
                        iCpt1 = t_PM_Venitien.Tl_Dif.GetLength(0);
                        for (int i = 0; i < iCpt1; i++)
                        {
                            t_PM_Venitien.Tl_Dif[i] = 0;
                        }

                        iCpt0 = t_PM_Venitien.Tl_Ref.GetLength(0);
                        iCpt1 = t_PM_Venitien.Tl_Ref.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Tl_Ref[i, j] = 0;
                            }
                        }
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Aug ||
                        aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Aug)
                    {
                        // Multiplies every solar cell by 1.2, so 0.5 becomes 0.6. A cell that
                        // holds zero stays zero.
                        int iCpt0 = t_PM_Venitien.Sw_Dir.GetLength(0);
                        int iCpt1 = t_PM_Venitien.Sw_Dir.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Sw_Dir[i, j] *= 1.2;
                            }
                        }

                        iCpt0 = t_PM_Venitien.Sw_Dif.GetLength(0);
                        iCpt1 = t_PM_Venitien.Sw_Dif.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Sw_Dif[i, j] *= 1.2;
                            }
                        }

                        iCpt0 = t_PM_Venitien.Sw_Ref.GetLength(0);
                        iCpt1 = t_PM_Venitien.Sw_Ref.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Sw_Ref[i, j] *= 1.2;
                            }
                        }
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Apport_Sw_Ap_Dim ||
                        aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Sw_Baies_Dim)
                    {
                        // Multiplies every solar cell by 0.8, so 0.5 becomes 0.4. The light
                        // matrices are untouched.
                        int iCpt0 = t_PM_Venitien.Sw_Dir.GetLength(0);
                        int iCpt1 = t_PM_Venitien.Sw_Dir.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Sw_Dir[i, j] *= 0.8;
                            }
                        }

                        iCpt0 = t_PM_Venitien.Sw_Dif.GetLength(0);
                        iCpt1 = t_PM_Venitien.Sw_Dif.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Sw_Dif[i, j] *= 0.8;
                            }
                        }

                        iCpt0 = t_PM_Venitien.Sw_Ref.GetLength(0);
                        iCpt1 = t_PM_Venitien.Sw_Ref.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Sw_Ref[i, j] *= 0.8;
                            }
                        }
                    }
                    else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Facteur_Tt_Lum ||
                        aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Transm_Lum_Global)
                    {
                        // Multiplies every light cell in Tl_Dir, Tl_Dif and Tl_Ref by 1.2, so 0.5
                        // becomes 0.6. The solar matrices are untouched.
                        int iCpt0 = t_PM_Venitien.Tl_Dir.GetLength(0);
                        int iCpt1 = t_PM_Venitien.Tl_Dir.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Tl_Dir[i, j] *= 1.2;
                            }
                        }

                        iCpt1 = t_PM_Venitien.Tl_Dif.GetLength(0);
                        for (int i = 0; i < iCpt1; i++)
                        {
                            t_PM_Venitien.Tl_Dif[i] *= 1.2;
                        }

                        iCpt0 = t_PM_Venitien.Tl_Ref.GetLength(0);
                        iCpt1 = t_PM_Venitien.Tl_Ref.GetLength(1);
                        for (int i = 0; i < iCpt0; i++)
                        {
                            for (int j = 0; j < iCpt1; j++)
                            {
                                t_PM_Venitien.Tl_Ref[i, j] *= 1.2;
                            }
                        }
                    }

                    // The object is added after the overrides, so the collection receives the
                    // adjusted matrices. It is added even when its Type_GPM had no matrix block
                    // and the matrices stayed as created.
                    t_Data_Protection_Mobile_Coll.Add(t_PM_Venitien);

                    break;
                // With no main protection nothing is added here. The PM2 test below also excludes
                // Pas_PM, so the collection is returned empty.
                case E_Type_PM.Pas_PM:
                    break;
            }

            // The second protection is added only when the input asks for one and Type_PM is not
            // Pas_PM. It is built the same way in every calculation mode, and none of the
            // sensitivity-study overrides touch it.
            if (a_RT_Data_Baie.PM2 == RT_Oui_Non.Oui && a_RT_Data_Baie.Type_PM != E_Type_PM.Pas_PM)
            {
                COMETH.Data.Entree.Bat.Data_Protection_Solaire.COMETH_Data_Second_Protection_Mobile t_PM2 = new COMETH.Data.Entree.Bat.Data_Protection_Solaire.COMETH_Data_Second_Protection_Mobile();

                // Both light factors are fixed at 0.1 for every second protection, whatever the
                // input holds.
                t_PM2.Tli = 0.1; 
                t_PM2.Tlid = 0.1;

                // Three separate tests fill M_Ecl2_Occ for Store_Enroulable, Volet and
                // Store_Venitien. Their usage tables hold the same nine values per group, so for
                // these three types the protection type makes no difference. Resille_Store_Volet
                // and Resille_Venitienne match none of the tests and keep M_Ecl2_Occ as created.
                // The array must have at least nine entries.
                if (a_RT_Data_Baie.Type_PM == E_Type_PM.Store_Enroulable)
                {
                    //  Eclim en Lux pour les stores roulants

                    switch (aUsage)
                    {
                        // Résidentiel
                        case RT_Usage.Maison_individuelle:
                        case RT_Usage.Residentiel_collectif:
                        case RT_Usage.Secondaire_partie_nuit:
                        case RT_Usage.Occupation_Continue:
                        case RT_Usage.Hotel_1_etoile_partie_nuit:
                        case RT_Usage.Hotel_2_etoile_partie_nuit:
                        case RT_Usage.Hotel_3_etoile_partie_nuit:
                        case RT_Usage.Hotel_4_etoile_partie_nuit:
                        case RT_Usage.Residence_medicalisee:
                        case RT_Usage.Residence_Etudiante:
                            // The residential group reads 100000, 80000, 30000, then 100000,
                            // 60000, 20000, then 100000, 60000, 30000.
                            t_PM2.M_Ecl2_Occ[0] = 100000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 30000;
                            t_PM2.M_Ecl2_Occ[3] = 100000;
                            t_PM2.M_Ecl2_Occ[4] = 60000;
                            t_PM2.M_Ecl2_Occ[5] = 20000;
                            t_PM2.M_Ecl2_Occ[6] = 100000;
                            t_PM2.M_Ecl2_Occ[7] = 60000;
                            t_PM2.M_Ecl2_Occ[8] = 30000;
                            break;

                        // Tertiaire
                        case RT_Usage.Hotel_1_2_etoile_partie_jour:
                        case RT_Usage.Hotel_3_4_etoile_partie_jour:
                        case RT_Usage.Bureaux:
                        case RT_Usage.Hopital_partie_jour:
                            // The tertiary, school, restaurant and hospital groups all write
                            // 60000, 80000, 40000, 60000, 80000, 30000, 80000, 80000, 20000, and
                            // they do so in each of the three PM2 switches.
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;

                        // Scolaire
                        case RT_Usage.Creche_garderie_pouponniere:
                        case RT_Usage.Ecole_Primaire:
                        case RT_Usage.Secondaire_partie_jour:
                        case RT_Usage.Universite:
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;

                        // Restauration
                        case RT_Usage.Restauration_continue:
                        case RT_Usage.Restauration_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_2_repas_Jour_7_7:
                        case RT_Usage.Restauration_2_Repas_Jour_6_7:
                        case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;

                        // Hospitalier
                        case RT_Usage.Hopital_partie_nuit:
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;

                        //Aucun calcul AIC, AER ou IND 8-18
                        case RT_Usage.Centre_commercial_Magasin_ZI:
                        case RT_Usage.Gymnase_Sportif_Scolaire:
                        case RT_Usage.Aerogare:
                        case RT_Usage.Industrie_3_87j_7j:
                        case RT_Usage.Industrie_8_18:
                        case RT_Usage.Tribunal:
                        case RT_Usage.Gymnase_Municipal_Privee:


                            // These seven usages get 200000 in all nine entries.
                            t_PM2.M_Ecl2_Occ[0] = 200000;
                            t_PM2.M_Ecl2_Occ[1] = 200000;
                            t_PM2.M_Ecl2_Occ[2] = 200000;
                            t_PM2.M_Ecl2_Occ[3] = 200000;
                            t_PM2.M_Ecl2_Occ[4] = 200000;
                            t_PM2.M_Ecl2_Occ[5] = 200000;
                            t_PM2.M_Ecl2_Occ[6] = 200000;
                            t_PM2.M_Ecl2_Occ[7] = 200000;
                            t_PM2.M_Ecl2_Occ[8] = 200000;
                            break;
                        default:
                            // For a usage not listed, M_Ecl2_Occ stays as created, but the second
                            // protection is still added below.
                            break;
                    }
                }


                // The Volet switch holds the same nine-value tables as the Store_Enroulable switch
                // above. Only one of the three type tests can match a given window.
                if (a_RT_Data_Baie.Type_PM == E_Type_PM.Volet)
                {
                    switch (aUsage)
                    {
                        // Résidentiel
                        case RT_Usage.Maison_individuelle:
                        case RT_Usage.Residentiel_collectif:
                        case RT_Usage.Secondaire_partie_nuit:
                        case RT_Usage.Occupation_Continue:
                        case RT_Usage.Hotel_1_etoile_partie_nuit:
                        case RT_Usage.Hotel_2_etoile_partie_nuit:
                        case RT_Usage.Hotel_3_etoile_partie_nuit:
                        case RT_Usage.Hotel_4_etoile_partie_nuit:
                        case RT_Usage.Residence_medicalisee:
                        case RT_Usage.Residence_Etudiante:
                            t_PM2.M_Ecl2_Occ[0] = 100000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 30000;
                            t_PM2.M_Ecl2_Occ[3] = 100000;
                            t_PM2.M_Ecl2_Occ[4] = 60000;
                            t_PM2.M_Ecl2_Occ[5] = 20000;
                            t_PM2.M_Ecl2_Occ[6] = 100000;
                            t_PM2.M_Ecl2_Occ[7] = 60000;
                            t_PM2.M_Ecl2_Occ[8] = 30000;
                            break;

                        // Tertiaire
                        case RT_Usage.Hotel_1_2_etoile_partie_jour:
                        case RT_Usage.Hotel_3_4_etoile_partie_jour:
                        case RT_Usage.Bureaux:
                        case RT_Usage.Hopital_partie_jour:
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;

                        // Scolaire
                        case RT_Usage.Creche_garderie_pouponniere:
                        case RT_Usage.Ecole_Primaire:
                        case RT_Usage.Secondaire_partie_jour:
                        case RT_Usage.Universite:
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;

                        // Restauration
                        case RT_Usage.Restauration_continue:
                        case RT_Usage.Restauration_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_2_repas_Jour_7_7:
                        case RT_Usage.Restauration_2_Repas_Jour_6_7:
                        case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;

                        // Hospitalier
                        case RT_Usage.Hopital_partie_nuit:
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;

                        //Aucun calcul AIC, AER ou IND 8-18
                        case RT_Usage.Centre_commercial_Magasin_ZI:
                        case RT_Usage.Gymnase_Sportif_Scolaire:
                        case RT_Usage.Aerogare:
                        case RT_Usage.Industrie_3_87j_7j:
                        case RT_Usage.Industrie_8_18:
                        case RT_Usage.Tribunal:
                        case RT_Usage.Gymnase_Municipal_Privee:
                            t_PM2.M_Ecl2_Occ[0] = 200000;
                            t_PM2.M_Ecl2_Occ[1] = 200000;
                            t_PM2.M_Ecl2_Occ[2] = 200000;
                            t_PM2.M_Ecl2_Occ[3] = 200000;
                            t_PM2.M_Ecl2_Occ[4] = 200000;
                            t_PM2.M_Ecl2_Occ[5] = 200000;
                            t_PM2.M_Ecl2_Occ[6] = 200000;
                            t_PM2.M_Ecl2_Occ[7] = 200000;
                            t_PM2.M_Ecl2_Occ[8] = 200000;
                            break;
                        default:
                            break;
                    }
                }

                // Store_Venitien repeats the same tables. Resille_Venitienne has no test here, so
                // its second protection keeps M_Ecl2_Occ as created.
                if (a_RT_Data_Baie.Type_PM == E_Type_PM.Store_Venitien)
                {
                    switch (aUsage)
                    {
                        // Résidentiel
                        case RT_Usage.Maison_individuelle:
                        case RT_Usage.Residentiel_collectif:
                        case RT_Usage.Secondaire_partie_nuit:
                        case RT_Usage.Occupation_Continue:
                        case RT_Usage.Hotel_1_etoile_partie_nuit:
                        case RT_Usage.Hotel_2_etoile_partie_nuit:
                        case RT_Usage.Hotel_3_etoile_partie_nuit:
                        case RT_Usage.Hotel_4_etoile_partie_nuit:
                        case RT_Usage.Residence_medicalisee:
                        case RT_Usage.Residence_Etudiante:
                            t_PM2.M_Ecl2_Occ[0] = 100000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 30000;
                            t_PM2.M_Ecl2_Occ[3] = 100000;
                            t_PM2.M_Ecl2_Occ[4] = 60000;
                            t_PM2.M_Ecl2_Occ[5] = 20000;
                            t_PM2.M_Ecl2_Occ[6] = 100000;
                            t_PM2.M_Ecl2_Occ[7] = 60000;
                            t_PM2.M_Ecl2_Occ[8] = 30000;
                            break;

                        // Tertiaire
                        case RT_Usage.Hotel_1_2_etoile_partie_jour:
                        case RT_Usage.Hotel_3_4_etoile_partie_jour:
                        case RT_Usage.Bureaux:
                        case RT_Usage.Hopital_partie_jour:
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;

                        // Scolaire
                        case RT_Usage.Creche_garderie_pouponniere:
                        case RT_Usage.Ecole_Primaire:
                        case RT_Usage.Secondaire_partie_jour:
                        case RT_Usage.Universite:
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;

                        // Restauration
                        case RT_Usage.Restauration_continue:
                        case RT_Usage.Restauration_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_2_repas_Jour_7_7:
                        case RT_Usage.Restauration_2_Repas_Jour_6_7:
                        case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                        case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;

                        // Hospitalier
                        case RT_Usage.Hopital_partie_nuit:
                            t_PM2.M_Ecl2_Occ[0] = 60000;
                            t_PM2.M_Ecl2_Occ[1] = 80000;
                            t_PM2.M_Ecl2_Occ[2] = 40000;
                            t_PM2.M_Ecl2_Occ[3] = 60000;
                            t_PM2.M_Ecl2_Occ[4] = 80000;
                            t_PM2.M_Ecl2_Occ[5] = 30000;
                            t_PM2.M_Ecl2_Occ[6] = 80000;
                            t_PM2.M_Ecl2_Occ[7] = 80000;
                            t_PM2.M_Ecl2_Occ[8] = 20000;
                            break;
                            
                        //Aucun calcul AIC, AER ou IND 8-18
                        case RT_Usage.Centre_commercial_Magasin_ZI:
                        case RT_Usage.Gymnase_Sportif_Scolaire:
                        case RT_Usage.Aerogare:
                        case RT_Usage.Industrie_3_87j_7j:
                        case RT_Usage.Industrie_8_18:
                        case RT_Usage.Tribunal:
                        case RT_Usage.Gymnase_Municipal_Privee:
                            t_PM2.M_Ecl2_Occ[0] = 200000;
                            t_PM2.M_Ecl2_Occ[1] = 200000;
                            t_PM2.M_Ecl2_Occ[2] = 200000;
                            t_PM2.M_Ecl2_Occ[3] = 200000;
                            t_PM2.M_Ecl2_Occ[4] = 200000;
                            t_PM2.M_Ecl2_Occ[5] = 200000;
                            t_PM2.M_Ecl2_Occ[6] = 200000;
                            t_PM2.M_Ecl2_Occ[7] = 200000;
                            t_PM2.M_Ecl2_Occ[8] = 200000;
                            break;
                        default:
                            break;
                    }
                }

                // The second protection is added last, so when both exist it always follows the
                // main protection in the collection.
                t_Data_Protection_Mobile_Coll.Add(t_PM2);
            }
            // The collection is returned empty or with one or two entries. Only the exceptions
            // thrown above end the method without returning it.
            return t_Data_Protection_Mobile_Coll;

        }
    }
}
