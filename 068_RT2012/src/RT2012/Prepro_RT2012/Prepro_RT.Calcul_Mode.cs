/*
 * Plans the run sequence of a calculation. Set_Calcul_Iteration counts the simulations a project
 * needs and picks the E-mode variant from its groups' CE1/CE2 category and air-conditioning flags.
 * Set_Calcul_Mode then maps a zero-based run index to a calculation mode, writes the matching
 * study type into the project's Simu settings and raises a status message. Set_Mode_E is the
 * shared lookup for the E runs. Set_Calcul_Iteration must run first: it forces Simu.Mode to Th_B
 * whenever a sensitivity option is set and fills the aMode_Calcul_E that Set_Calcul_Mode reads,
 * and both methods must keep the same index layout.
 */
using System;
using RT2012.Entree.Eex;
using RT2012.Entree.Bat;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT2012
{
    internal static partial class Prepro_RT
    {
        /// <summary>
        /// Returns the run count and may assign aMode_Calcul_E; when no group is CE1 or CE2, the
        /// caller's value is left unchanged.
        /// </summary>
        public static int Set_Calcul_Iteration(RT_Data_Projet aRT_Data_Projet, ref E_Mode_Calcul_E aMode_Calcul_E)
        {
            // One run is what Th_B or Th_C without a sensitivity study get.
            int lSimulMax = 1;
            if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
            {
                // Sensitivity studies use Th_B as base mode, so the Th_BCE addition below and the
                // Th_BCE path of Set_Calcul_Mode are skipped whenever an option is set.
                aRT_Data_Projet.Simu.Mode = RT_Mode_de_calcul.Th_B;
            }
            if ((aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite && (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_E || aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_BCE))
                || aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Complete)
            {
                // Base of one Tic_ref run plus one E run, raised to 3 when both Th-EB and Th-EC
                // runs are needed.
                lSimulMax = 2;
                bool lBatimentClimatise = false;
                bool lZoneClimatiseCE1 = false;
                bool lZoneCE2 = false;
                // Flags are only ever switched on, so a single matching group in any zone of any
                // building is enough.
                foreach (RT_Data_Batiment lBat in aRT_Data_Projet.Batiment_Collection)
                {
                    foreach (RT_Data_Zone lZone in lBat.Zone_Collection)
                    {
                        foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                        {
                            if (lGroupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                            {
                                if (lGroupe.Is_Climatise == RT_Oui_Non.Oui)
                                {
                                    lZoneClimatiseCE1 = true;
                                }
                                else
                                {
                                    // A CE1 group whose Is_Climatise is anything but Oui sets
                                    // lBatimentClimatise.
                                    lBatimentClimatise = true;
                                }
                            }
                            else if (lGroupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                            {
                                lZoneCE2 = true;
                            }
                        }
                    }
                }
                // lBatimentClimatise is needed together with either other flag; e.g. one CE2 group
                // plus one CE1 group not marked Oui gives Calcul_ThRef_ThEB_ThEC and 3 runs.
                if ((lZoneClimatiseCE1 && lBatimentClimatise) || (lZoneCE2 && lBatimentClimatise))
                {
                    aMode_Calcul_E = E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC;
                    lSimulMax = 3;
                }
                else if (lZoneClimatiseCE1 || lZoneCE2)
                {
                    // Tic_ref then Th-EB, two runs.
                    aMode_Calcul_E = E_Mode_Calcul_E.Calcul_ThRef_ThEB;
                }
                else if (lBatimentClimatise)
                {
                    // Tic_ref then Th-EC, two runs.
                    aMode_Calcul_E = E_Mode_Calcul_E.Calcul_ThRef_ThEC;
                }
                // Adds one Th_B run per weather variant plus one conventional Th_B and one Th_C
                // ahead of the E runs; e.g. with 4 weather values and 3 E runs, 3 + 2 + 4 = 9.
                if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_BCE)
                {
                    lSimulMax += 2 + E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length;
                }
            }
            // These options replace the count above outright rather than add to it.
            if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux)
            {
                // One Th_B run per weather variant followed by one conventional run.
                lSimulMax = E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length + 1;
            }
            else if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio)
            {
                // Weather variants, then B study variants, then one conventional run.
                lSimulMax = E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length + E_Type_Etude_Sensibilite_B.GetValues(typeof(E_Type_Etude_Sensibilite_B)).Length + 1;
            }
            else if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Complete)
            {
                int lScen = 1;
                if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC)
                {
                    lScen = 2;
                }
                // Example with 3, 4, 2 and 5 members in the four enums and lScen 2: 3 + 4 + 2 + (5
                // + 1) * 2 + 3 = 24 runs, indices 0 to 23.
                lSimulMax = E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length + E_Type_Etude_Sensibilite_B.GetValues(typeof(E_Type_Etude_Sensibilite_B)).Length + E_Type_Etude_Sensibilite_C.GetValues(typeof(E_Type_Etude_Sensibilite_C)).Length + (E_Type_Etude_Sensibilite_E.GetValues(typeof(E_Type_Etude_Sensibilite_E)).Length + 1) * lScen + 3;
            }
            return lSimulMax;
        }

        /// <summary>
        /// lSimulTime is the zero-based run index; aMode_Calcul_E must be the value set by
        /// Set_Calcul_Iteration.
        /// </summary>
        public static E_Mode_de_calcul Set_Calcul_Mode(RT_Data_Projet aRT_Data_Projet, int lSimulTime, E_Mode_Calcul_E aMode_Calcul_E)
        {
            E_Mode_de_calcul lModCalc = E_Mode_de_calcul.Th_B;
            // Th_BCE is tested on Mode, not on the option, so this branch is still taken after the
            // weather runs below change Option_Sensibilite.
            if ((aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite || aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_BCE))
            {
                // Reset on each call so a study type from an earlier run does not carry over; only
                // the weather runs overwrite it.
                aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_B)
                {
                    lModCalc = E_Mode_de_calcul.Th_B;
                }
                else if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_C)
                {
                    lModCalc = E_Mode_de_calcul.Th_C;
                }
                else if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_E)
                {
                    // Th_E uses the index as is: 0 gives Tic_ref, then the E runs.
                    lModCalc = Set_Mode_E(lSimulTime, aMode_Calcul_E);
                }
                else if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_BCE)
                {
                    int lTeSimChgmtMeteo = E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length;
                    // Layout: weather runs first, then one conventional Th_B at lTeSimChgmtMeteo,
                    // Th_C just after, then the E runs.
                    if (lSimulTime < lTeSimChgmtMeteo) // T conv avec chgt meteo
                    {
                        lModCalc = E_Mode_de_calcul.Th_B;
                        // Enum.GetValues lists members in ascending numeric order, and the cast
                        // keeps the member's underlying number, so the study chosen is the
                        // E_Type_Etude_Sensibilite member with that same number.
                        aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).GetValue(lSimulTime);
                        // This option stays set until the index equal to lTeSimChgmtMeteo restores
                        // Sans_Etude_Sensibilite.
                        aRT_Data_Projet.Simu.Option_Sensibilite = E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux;
                    }
                    else if (lSimulTime == lTeSimChgmtMeteo) // re initialisation BOption sensibilite
                    {
                        aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        aRT_Data_Projet.Simu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lModCalc = E_Mode_de_calcul.Th_B;
                    }
                    else if (lSimulTime == lTeSimChgmtMeteo + 1)
                    {
                        lModCalc = E_Mode_de_calcul.Th_C;
                    }
                    else
                    {
                        // Shifts past the weather, Th_B and Th_C runs so Set_Mode_E sees 0 for
                        // Tic_ref; e.g. 4 weather values and index 7 give 1.
                        lModCalc = Set_Mode_E(lSimulTime - lTeSimChgmtMeteo - 2, aMode_Calcul_E);
                    }
                }
                // Underscores become hyphens in the mode name, so Th_B is shown as Th-B.
                if(aRT_Data_Projet.Simu.Type_Etude_Sensibilite== E_Type_Etude_Sensibilite.Etude_Conventionnelle)
                    COMETH.COMETH_Status.Status.Declenche_Status("Calcul conventionel en cours : " + lModCalc.ToString().Replace("_","-"));
                else
                    COMETH.COMETH_Status.Status.Declenche_Status("Etude de sensibilité en cours : " + lModCalc.ToString().Replace("_","-") + " - " + aRT_Data_Projet.Simu.Type_Etude_Sensibilite.ToString().Replace("_", " "));
            }
            else if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux)
            {
                lModCalc = E_Mode_de_calcul.Th_B;
                // Every index from the weather count upward, normally only the last one, is the
                // conventional run.
                if (lSimulTime < E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length)
                {
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).GetValue(lSimulTime);
                }
                else
                {
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                COMETH.COMETH_Status.Status.Declenche_Status("Etude de sensibilité en cours : " + lModCalc.ToString().Replace("_","-") + " - " + aRT_Data_Projet.Simu.Type_Etude_Sensibilite.ToString().Replace("_", " "));
            }
            else if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio)
            {
                lModCalc = E_Mode_de_calcul.Th_B;
                int lTeSimChgmtMeteo = E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length;
                // Indices below the weather count pick a weather variant, the next block a B
                // variant, and anything later is conventional; all runs stay Th_B.
                if (lSimulTime < lTeSimChgmtMeteo) // T conv avec chgt meteo
                {
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).GetValue(lSimulTime);
                }
                else if (lSimulTime < lTeSimChgmtMeteo + E_Type_Etude_Sensibilite_B.GetValues(typeof(E_Type_Etude_Sensibilite_B)).Length) //  simu option sensi
                {
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)E_Type_Etude_Sensibilite_B.GetValues(typeof(E_Type_Etude_Sensibilite_B)).GetValue(lSimulTime - lTeSimChgmtMeteo);
                }
                else
                {
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                COMETH.COMETH_Status.Status.Declenche_Status("Etude de sensibilité en cours : " + lModCalc.ToString().Replace("_","-") + " - " + aRT_Data_Projet.Simu.Type_Etude_Sensibilite.ToString().Replace("_", " "));
            }
            else if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Complete)
            {
                // Each boundary is the running end of a block: weather, then B, then C, then E
                // variants.
                int lTeSimChgmtMeteo = E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length;
                int lTeSimOptB = lTeSimChgmtMeteo + E_Type_Etude_Sensibilite_B.GetValues(typeof(E_Type_Etude_Sensibilite_B)).Length;
                int lTeSimOptC = lTeSimOptB + E_Type_Etude_Sensibilite_C.GetValues(typeof(E_Type_Etude_Sensibilite_C)).Length;
                int lScen = 1;
                if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC)
                {
                    lScen = 2;
                }
                // With two scenarios every E variant gets two runs, one Th-EB and one Th-EC.
                int lTeSimOptE = lTeSimOptC + E_Type_Etude_Sensibilite_E.GetValues(typeof(E_Type_Etude_Sensibilite_E)).Length * lScen;

                // With the example counts 3, 4, 2, 5 and lScen 2: lTeSimOptB 7, lTeSimOptC 9,
                // lTeSimOptE 19.
                if (lSimulTime < lTeSimChgmtMeteo) // T conv avec modif meteo
                {
                    lModCalc = E_Mode_de_calcul.Th_B;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).GetValue(lSimulTime);
                }
                else if (lSimulTime < lTeSimOptB) //  simu option Etude_Sensibilite_Bbio
                {
                    // lModCalc keeps its Th_B default for the B variants.
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)E_Type_Etude_Sensibilite_B.GetValues(typeof(E_Type_Etude_Sensibilite_B)).GetValue(lSimulTime - lTeSimChgmtMeteo);
                }
                else if (lSimulTime < lTeSimOptC) // simu option sensi
                {
                    lModCalc = E_Mode_de_calcul.Th_C;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)E_Type_Etude_Sensibilite_C.GetValues(typeof(E_Type_Etude_Sensibilite_C)).GetValue(lSimulTime - lTeSimOptB);
                }
                else if (lSimulTime < lTeSimOptE) // simu option sensi
                {
                    int lPas = 0;
                    if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC)
                    {
                        // Returns the opposite of Simu.Mode_Calcul_RT, so consecutive indices
                        // alternate between Th-EB and Th-EC only if that field holds the previous
                        // run's mode.
                        if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB)
                        {
                            lModCalc = E_Mode_de_calcul.Th_EC;
                        }
                        else
                        {
                            lModCalc = E_Mode_de_calcul.Th_EB;
                        }
                        // Integer division pairs consecutive indices on one E variant; with
                        // lTeSimOptC 9, indices 9 and 10 use the first value and 11 and 12 the
                        // second.
                        lPas = (lSimulTime - lTeSimOptC) / 2;
                    }
                    else
                    {
                        // Index 1 picks the single E mode: Th_EC for Calcul_ThRef_ThEC, Th_EB for
                        // any other value.
                        lModCalc = Set_Mode_E(1, aMode_Calcul_E);
                        lPas = lSimulTime - lTeSimOptC;
                    }
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)E_Type_Etude_Sensibilite_E.GetValues(typeof(E_Type_Etude_Sensibilite_E)).GetValue(lPas);
                }
                // fin des simulations en option sensibilite
                else if (lSimulTime == lTeSimOptE)
                {
                    // Closing conventional runs; with lScen 1 the last index is lTeSimOptE + 3, so
                    // the Th_EC case is reached only with two scenarios.
                    lModCalc = E_Mode_de_calcul.Th_B;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                else if (lSimulTime == lTeSimOptE + 1)
                {
                    lModCalc = E_Mode_de_calcul.Th_C;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                else if (lSimulTime == lTeSimOptE + 2)
                {
                    lModCalc = E_Mode_de_calcul.Tic_ref;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                else if (lSimulTime == lTeSimOptE + 3)
                {
                    if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC)
                    {
                        lModCalc = E_Mode_de_calcul.Th_EB;
                    }
                    else
                    {
                        // Same single E mode as in the sensitivity runs above.
                        lModCalc = Set_Mode_E(1, aMode_Calcul_E);
                    }
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                else if (lSimulTime == lTeSimOptE + 4)
                {
                    lModCalc = E_Mode_de_calcul.Th_EC;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                // An index past lTeSimOptE + 4 matches no case and reports Th_B with the study
                // type left by the previous call.
                COMETH.COMETH_Status.Status.Declenche_Status("Etude de sensibilité en cours : " + lModCalc.ToString().Replace("_","-") + " - " + aRT_Data_Projet.Simu.Type_Etude_Sensibilite.ToString().Replace("_", " "));
            }
            else
            {
                // Reached for any other Option_Sensibilite when Mode is not Th_BCE.
                throw new RT_Data_Exception("L'option d'étude de sensibilité choisi n'est pas reconnu par le moteur", aRT_Data_Projet.Simu, "Option_Sensibilite");
            }
            return lModCalc;
        }

        /// <summary>
        /// Index 0 is the Tic_ref run for the modes tested here. Any mode or index not
        /// matched returns Th_EB.
        /// </summary>
        private static E_Mode_de_calcul Set_Mode_E(int lSimulTime, E_Mode_Calcul_E aMode_Calcul_E)
        {
            // Every index above 0 gives Th_EB here, so indices 1 and 2 give the same mode.
            if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThEB || aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB)
            {
                if (lSimulTime == 0)
                {
                    return E_Mode_de_calcul.Tic_ref;
                }
                return E_Mode_de_calcul.Th_EB;
            }
            else if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEC)
            {
                // Indices from 2 upward fall through to the final Th_EB return.
                if (lSimulTime == 0)
                {
                    return E_Mode_de_calcul.Tic_ref;
                }
                else if (lSimulTime == 1)
                {
                    return E_Mode_de_calcul.Th_EC;
                }
            }
            else if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC)
            {
                // Order matches the 3 runs counted for Calcul_ThRef_ThEB_ThEC: Tic_ref, Th-EB,
                // Th-EC.
                if (lSimulTime == 0)
                {
                    return E_Mode_de_calcul.Tic_ref;
                }
                else if (lSimulTime == 1)
                {
                    return E_Mode_de_calcul.Th_EB;
                }
                else if (lSimulTime == 2)
                {
                    return E_Mode_de_calcul.Th_EC;
                }
            }
            return E_Mode_de_calcul.Th_EB;
        }
    }
}
