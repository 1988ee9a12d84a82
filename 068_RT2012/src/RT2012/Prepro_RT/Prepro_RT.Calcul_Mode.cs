/*
 * Works out how many simulation passes a project needs and, for each pass index, which calculation
 * mode and sensitivity variant that pass runs. Set_Calcul_Iteration is called first: it may force
 * Simu.Mode to Th_B, chooses the E-calculation sequence from the project's groups, and returns the
 * pass count. Set_Calcul_Mode is then called for each index from zero up to that count, with the
 * chosen sequence. It lays the passes out in fixed blocks (sensitivity variants first, then the
 * conventional runs) and writes the variant, and sometimes the option, back into
 * aRT_Data_Projet.Simu. Set_Mode_E maps an index inside the E block to Tic_ref, Th_EB or Th_EC.
 */
using RT2012.Extensions.Enums;
namespace RT2012.Prepro_RT
{
    using COMETH;
    using RT2012.Entree.Bat;
    using RT2012.Entree.Eex;
    using RT2012.Extensions;
    using System;
    using System.Runtime.CompilerServices;

    internal partial class Prepro_RT
    {
        /// <summary>
        /// Returns the number of passes and may overwrite aMode_Calcul_E; if the project has no
        /// groups, the caller's value is left as it was. The count has to match the index layout
        /// that Set_Calcul_Mode decodes, so a change to one method needs the same change in the
        /// other.
        /// </summary>
        public int Set_Calcul_Iteration(RT_Data_Projet aRT_Data_Projet, ref E_Mode_Calcul_E aMode_Calcul_E)
        {
            int SimulCount = 1;
            // Any sensitivity study forces Simu.Mode to Th_B, so Th_BCE and Th_E can only remain
            // when no sensitivity study is requested.
            if (aRT_Data_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
            {
                aRT_Data_Projet.Simu.Mode = RT_Mode_de_calcul.Th_B;
            }
            // An E calculation is needed for Th_E or Th_BCE without sensitivity, or for the
            // complete study. The starting count of 2 covers the reference pass plus one E pass.
            if (((aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite) && ((aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_E) || (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_BCE))) || (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Complete))
            {
                SimulCount = 2;
                // Every group in every zone of every building is scanned. A CE1 group sets
                // climatise_EB if it is air-conditioned and enquete otherwise, and a CE2 group
                // sets climatise_EC.
                bool climatise_EB = false;
                bool climatise_EC = false;
                bool enquete = false;
                foreach (RT_Data_Batiment item_Batiment in aRT_Data_Projet.Batiment_Collection)
                {
                    foreach (RT_Data_Zone item_Zone in item_Batiment.Zone_Collection)
                    {
                        foreach (RT_Data_Groupe item_Groupe in item_Zone.Groupe_Collection)
                        {
                            if (item_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                            {
                                if (item_Groupe.Is_Climatise == RT_Oui_Non.Oui)
                                {
                                    climatise_EB = true;
                                }
                                else
                                {
                                    enquete = true;
                                }
                            }
                            else if (item_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                            {
                                climatise_EC = true;
                            }
                        }
                    }
                }
                // Having enquete together with either climatised flag needs both Th_EB and Th_EC,
                // which gives 3 passes: Tic_ref, Th_EB and Th_EC. Any single kind keeps 2 passes.
                if (((climatise_EB && enquete) || (climatise_EC && enquete)))
                {
                    aMode_Calcul_E = E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC;
                    SimulCount = 3;
                }
                else if ((climatise_EB || climatise_EC))
                {
                    aMode_Calcul_E = E_Mode_Calcul_E.Calcul_ThRef_ThEB;
                }
                else if (enquete)
                {
                    aMode_Calcul_E = E_Mode_Calcul_E.Calcul_ThRef_ThEC;
                }
                // Th_BCE adds one Th_B pass per no-solar-gain variant, plus a conventional Th_B
                // pass and a Th_C pass. For example, with 3 variants and the three-pass E
                // sequence, the total is 3 + 2 + 3 = 8.
                if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_BCE)
                {
                    SimulCount = checked(SimulCount + (2 + Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length));
                }
            }
            // For these options the count is rebuilt from the enum sizes, replacing the value set
            // above, and the trailing +1 is the final conventional pass.
            if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux)
            {
                SimulCount = checked(Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length + 1);
            }
            else if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio)
            {
                SimulCount = checked(Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length + Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)).Length + 1);
            }
            else if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Complete)
            {
                int factor = 1;
                if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC)
                {
                    factor = 2;
                }
                // The +1 beside the E variants and the +3 cover the closing conventional Th_B,
                // Th_C, Tic_ref and E passes. With factor 2, each E variant and the closing E pass
                // run for both Th_EB and Th_EC.
                SimulCount = checked(Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length + Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)).Length + Enum.GetValues(typeof(E_Type_Etude_Sensibilite_C)).Length + (Enum.GetValues(typeof(E_Type_Etude_Sensibilite_E)).Length + 1) * factor + 3);
            }
            return SimulCount;
        }

        /// <summary>
        /// lSimulTime is the zero-based pass index, below the count from Set_Calcul_Iteration.
        /// aMode_Calcul_E must be the value that method produced. The method mutates
        /// Simu.Type_Etude_Sensibilite, and in the Th_BCE case also Simu.Option_Sensibilite, before
        /// reporting progress through the status message.
        /// </summary>
        public E_Mode_de_calcul Set_Calcul_Mode(RT_Data_Projet aRT_Data_Projet, int lSimulTime, E_Mode_Calcul_E aMode_Calcul_E)
        {
            E_Mode_de_calcul Mode_de_Calcul_RT = E_Mode_de_calcul.Th_B;
            // Th_BCE is tested as well as the option, because the Th_BCE branch below changes
            // Option_Sensibilite mid-run and later passes must still land here.
            if ((aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite) || (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_BCE))
            {
                aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_B)
                {
                    Mode_de_Calcul_RT = E_Mode_de_calcul.Th_B;
                }
                else if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_C)
                {
                    Mode_de_Calcul_RT = E_Mode_de_calcul.Th_C;
                }
                else if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_E)
                {
                    Mode_de_Calcul_RT = this.Set_Mode_E(lSimulTime, aMode_Calcul_E);
                }
                else if (aRT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Th_BCE)
                {
                    // Th_BCE layout with n no-solar-gain variants: indices 0 to n-1 are Th_B
                    // variants, n is conventional Th_B, n+1 is Th_C, and from n+2 onward comes the
                    // E sequence.
                    int B_Eco_Sans_Apport_Solaire_max = Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length;
                    if (lSimulTime < B_Eco_Sans_Apport_Solaire_max)
                    {
                        Mode_de_Calcul_RT = E_Mode_de_calcul.Th_B;
                        // The variant is taken by position from the enum's values and cast to the
                        // general sensitivity type.
                        aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).GetValue(lSimulTime);
                        aRT_Data_Projet.Simu.Option_Sensibilite = E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux;
                    }
                    else if (lSimulTime == B_Eco_Sans_Apport_Solaire_max)
                    {
                        aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        aRT_Data_Projet.Simu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        Mode_de_Calcul_RT = E_Mode_de_calcul.Th_B;
                    }
                    else if (lSimulTime == checked(B_Eco_Sans_Apport_Solaire_max + 1))
                    {
                        Mode_de_Calcul_RT = E_Mode_de_calcul.Th_C;
                    }
                    else
                    {
                        // The index is shifted so that the E block starts at 0 for Set_Mode_E.
                        // With n = 3, index 5 maps to 0 (Tic_ref) and index 7 maps to 2 (Th_EC).
                        Mode_de_Calcul_RT = this.Set_Mode_E(checked(checked(lSimulTime - B_Eco_Sans_Apport_Solaire_max) - 2), aMode_Calcul_E);
                    }
                }
                if (aRT_Data_Projet.Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Etude_Conventionnelle)
                {
                    // Underscores in the mode name become hyphens in the message, and in the
                    // variant name they become spaces.
                    COMETH_Status.Status.Declenche_Status("Calcul conventionel en cours : " + Mode_de_Calcul_RT.ToString().Replace("_", "-"));

                }
                else
                {
                    COMETH_Status.Status.Declenche_Status("Etude de sensibilité en cours : " + Mode_de_Calcul_RT.ToString().Replace("_", "-") + " - " + aRT_Data_Projet.Simu.Type_Etude_Sensibilite.ToString().Replace("_", " "));
                }
            }
            else if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux)
            {
                // Indices below the variant count select a no-solar-gain variant, and the one
                // extra index counted by Set_Calcul_Iteration runs the conventional case.
                Mode_de_Calcul_RT = E_Mode_de_calcul.Th_B;
                if (lSimulTime < Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length)
                {
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).GetValue(lSimulTime);
                }
                else
                {
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                COMETH_Status.Status.Declenche_Status("Etude de sensibilité en cours : " + Mode_de_Calcul_RT.ToString().Replace("_", "-") + " - " + aRT_Data_Projet.Simu.Type_Etude_Sensibilite.ToString().Replace("_", " "));
            }
            else if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio)
            {
                Mode_de_Calcul_RT = E_Mode_de_calcul.Th_B;
                int B_Eco_Sans_Apport_Solaire_max = Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length;
                if (lSimulTime < B_Eco_Sans_Apport_Solaire_max)
                {
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).GetValue(lSimulTime);
                }
                else if (lSimulTime < checked(B_Eco_Sans_Apport_Solaire_max + Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)).Length))
                {
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)).GetValue(checked(lSimulTime - B_Eco_Sans_Apport_Solaire_max));
                }
                else
                {
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                COMETH_Status.Status.Declenche_Status("Etude de sensibilité en cours : " + Mode_de_Calcul_RT.ToString().Replace("_", "-") + " - " + aRT_Data_Projet.Simu.Type_Etude_Sensibilite.ToString().Replace("_", " "));
            }
            else if (aRT_Data_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Complete) // (Cas de l'étude de sensibilité complète)
            {
                // Complete-study boundaries are cumulative exclusive limits: no-solar-gain
                // variants below the first, then B, C and E variants, then the conventional passes
                // from E_max to E_max+4.
                int B_Eco_Sans_Apport_Solaire_max = Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).Length;
                int B_max = checked(B_Eco_Sans_Apport_Solaire_max + Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)).Length);
                int C_max = checked(B_max + Enum.GetValues(typeof(E_Type_Etude_Sensibilite_C)).Length);
                int factor = 1;
                if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC)
                {
                    factor = 2;
                }
                // In the three-pass sequence, each E variant takes two consecutive indices, one
                // for Th_EB and one for Th_EC.
                int E_max = checked(C_max + Enum.GetValues(typeof(E_Type_Etude_Sensibilite_E)).Length * factor);
                if (lSimulTime < B_Eco_Sans_Apport_Solaire_max)
                {
                    Mode_de_Calcul_RT = E_Mode_de_calcul.Th_B;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)).GetValue(lSimulTime);
                }
                else if (lSimulTime < B_max)
                {
                    // No mode is assigned here, so these B variants keep the default Th_B.
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)).GetValue(checked(lSimulTime - B_Eco_Sans_Apport_Solaire_max));
                }
                else if (lSimulTime < C_max)
                {
                    Mode_de_Calcul_RT = E_Mode_de_calcul.Th_C;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)Enum.GetValues(typeof(E_Type_Etude_Sensibilite_C)).GetValue(checked(lSimulTime - B_max));
                }
                else if (lSimulTime < E_max)
                {
                    int lStockResultTime = 0;
                    if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC)
                    {
                        // The two runs of a variant alternate based on Simu.Mode_Calcul_RT: Th_EC
                        // follows Th_EB, and anything else gives Th_EB. This relies on that field
                        // holding the previous pass's mode.
                        if (aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB)
                        {
                            Mode_de_Calcul_RT = E_Mode_de_calcul.Th_EC;
                        }
                        else
                        {
                            Mode_de_Calcul_RT = E_Mode_de_calcul.Th_EB;
                        }
                        // Integer halving maps both runs to one variant. For example, with C_max =
                        // 10, indices 10 and 11 both give variant 0.
                        lStockResultTime = checked(lSimulTime - C_max) / 2;
                    }
                    else
                    {
                        // Index 1 yields the E pass for this sequence: Th_EB for ThRef_ThEB and
                        // Th_EC for ThRef_ThEC.
                        Mode_de_Calcul_RT = this.Set_Mode_E(1, aMode_Calcul_E);
                        lStockResultTime = checked(lSimulTime - C_max);
                    }
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)Enum.GetValues(typeof(E_Type_Etude_Sensibilite_E)).GetValue(lStockResultTime);
                }
                else if (lSimulTime == E_max)
                {
                    // The closing conventional passes follow this order: Th_B, Th_C, Tic_ref, then
                    // the E pass. E_max+4 (Th_EC) is counted only when factor is 2.
                    Mode_de_Calcul_RT = E_Mode_de_calcul.Th_B;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                else if (lSimulTime == checked(E_max + 1))
                {
                    Mode_de_Calcul_RT = E_Mode_de_calcul.Th_C;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                else if (lSimulTime == checked(E_max + 2))
                {
                    Mode_de_Calcul_RT = E_Mode_de_calcul.Tic_ref;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                else if (lSimulTime == checked(E_max + 3))
                {
                    if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC)
                    {
                        Mode_de_Calcul_RT = E_Mode_de_calcul.Th_EB;
                    }
                    else
                    {
                        Mode_de_Calcul_RT = this.Set_Mode_E(1, aMode_Calcul_E);
                    }
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                else if (lSimulTime == checked(E_max + 4))
                {
                    Mode_de_Calcul_RT = E_Mode_de_calcul.Th_EC;
                    aRT_Data_Projet.Simu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                }
                COMETH_Status.Status.Declenche_Status("Etude de sensibilité en cours : " + Mode_de_Calcul_RT.ToString().Replace("_", "-") + " - " + aRT_Data_Projet.Simu.Type_Etude_Sensibilite.ToString().Replace("_", " "));
            }
            else
            {
                // Any other option value is rejected with an RT_Data_Exception naming the
                // Option_Sensibilite property, and no mode is returned.
                throw new RT_Data_Exception("L'option d'étude de sensibilité choisi n'est pas reconnu par le moteur", aRT_Data_Projet.Simu, "Option_Sensibilite");
            }
            return Mode_de_Calcul_RT;
        }

        /// <summary>
        /// Index 0 is always Tic_ref in the three sequences handled here. After that, ThRef_ThEB
        /// gives Th_EB for any index, ThRef_ThEC gives Th_EC at 1, and ThRef_ThEB_ThEC gives Th_EB
        /// at 1 and Th_EC at 2.
        /// </summary>
        private E_Mode_de_calcul Set_Mode_E(int lSimulTime, E_Mode_Calcul_E aMode_Calcul_E)
        {
            if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB)
            {
                if (lSimulTime == 0)
                {
                    return E_Mode_de_calcul.Tic_ref;
                }
                return E_Mode_de_calcul.Th_EB; // Par défaut
            }
            if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEC)
            {
                if (lSimulTime == 0)
                {
                    return E_Mode_de_calcul.Tic_ref;
                }
                if (lSimulTime == 1)
                {
                    return E_Mode_de_calcul.Th_EC;
                }
            }
            else if (aMode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC)
            {
                if (lSimulTime == 0)
                {
                    return E_Mode_de_calcul.Tic_ref;
                }
                if (lSimulTime == 1)
                {
                    return E_Mode_de_calcul.Th_EB;
                }
                if (lSimulTime == 2)
                {
                    return E_Mode_de_calcul.Th_EC;
                }
            }
            // Indices outside the cases above, and any other sequence value, fall back to Th_EB.
            return E_Mode_de_calcul.Th_EB; // Par défaut
        }
    }
}
