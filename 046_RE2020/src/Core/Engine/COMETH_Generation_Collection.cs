/*
 * Holds all generations and runs the steps that span them. Run steps each generation and then
 * clears a flag on every generator in each generation's m_t5_JALVAVIK_Geopacsystem_Collection.
 * Each of the two authorisation methods holds back its final work until it has been called once
 * for every generation that has heating groups (or cooling groups). It then pushes effective
 * authorisations from generations down to network-connected groups and back up to the generations.
 * The two counters are the only state kept between calls.
 */
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generation_Collection : COMETH_Collection_Base<COMETH_Generation>
    {
        /// <summary>
        /// Calls to Calcul_Final_Autorisations_Ch since the last final pass; reset to 0 when that
        /// pass runs.
        /// </summary>
        private int m_Nbr_Auth_Ch_Calculees = 0;
        private int m_Nbr_Auth_Fr_Calculees = 0;

        public COMETH_Generation_Collection()
        {
        }

        public void Run()
        {
            foreach (COMETH_Generation lCOMETH_Generation in this)
            {
                lCOMETH_Generation.Run() ;
            }
            // A second loop clears the flags, so every generation has run before any
            // drapeau_Q_cef_ECS is set back to 0.
            foreach (COMETH_Generation lCOMETH_Generation in this)
            {
                if (lCOMETH_Generation.Gestion_Regulation_Generation.m_t5_JALVAVIK_Geopacsystem_Collection.Count > 0)
                {
                    foreach (IMoteur_Generateur lIMoteurGenerateur in lCOMETH_Generation.Gestion_Regulation_Generation.m_t5_JALVAVIK_Geopacsystem_Collection)
                    {
                        ((IMoteur_Jalvavik)lIMoteurGenerateur).drapeau_Q_cef_ECS = 0;
                    }
                }
                
            }
        }

        public void Calcul_Final_Autorisations_Ch(int aIndex_Generation)
        {
            // The target count is recomputed from List_Gr_Ch on every call, so it follows any
            // change to the groups between calls.
            int lNbr_Gen_Gr_Ch = 0;
            foreach (COMETH_Generation lCOMETH_Generation in this)
            {
                if (lCOMETH_Generation.Gestion_Regulation_Generation.List_Gr_Ch.Count > 0)
                {
                    lNbr_Gen_Gr_Ch++;
                }
            }

            m_Nbr_Auth_Ch_Calculees++;

            // Only the call that brings the counter up to the number of generations with heating
            // groups does the final work; with three such generations, the first two calls only
            // count and the third resets the counter and runs both passes.
            if (m_Nbr_Auth_Ch_Calculees == lNbr_Gen_Gr_Ch)
            {
                m_Nbr_Auth_Ch_Calculees = 0;
                foreach (COMETH_Generation lCOMETH_Generation in this)
                {
                    foreach (IMoteur_Distribution_Intergroupe_Chaud lIMoteur_Intergroupe_Chaud in lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                    {
                        // Each intergroup value is rebuilt from 0 as the largest Aut_Ch_Eff among
                        // its plain groups.
                        lIMoteur_Intergroupe_Chaud.Aut_Ch_Eff = 0;
                        foreach (IMoteur_Distribution_Groupe_Chaud lIMoteur_Groupe_Chaud in lIMoteur_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
                        {
                            if(lIMoteur_Groupe_Chaud is COMETH_Distribution_Groupe_Chaud)
                            {
                                COMETH_Groupe lCOMETH_Groupe = ((COMETH_Gestion_Regulation_Chaud)((COMETH_Distribution_Groupe_Chaud)lIMoteur_Groupe_Chaud).Gestion_Regulation_Chaud).Groupe;
                                // Only groups with Max_Id_Raccord_Reseau above 0 take the
                                // generation's Idraccord_Reseau_Gen times Aut_eff_gen_ch, and
                                // Math.Max keeps the value from dropping: a group at 0 with both
                                // factors at 1 becomes 1, and a group already at 1 stays 1.
                                // Transmet_Saison follows each such update.
                                if (lCOMETH_Groupe.Max_Id_Raccord_Reseau > 0)
                                {
                                    lCOMETH_Groupe.Aut_Ch_Eff = Math.Max(lCOMETH_Groupe.Aut_Ch_Eff, lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen * lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_ch);
                                    lCOMETH_Groupe.Transmet_Saison();
                                }
                                lIMoteur_Intergroupe_Chaud.Aut_Ch_Eff = Math.Max(lIMoteur_Intergroupe_Chaud.Aut_Ch_Eff, lCOMETH_Groupe.Aut_Ch_Eff);
                            }
                            else if (lIMoteur_Groupe_Chaud is COMETH_Distribution_CTA_Chaud)
                            {
                                // Groups under a COMETH_Distribution_CTA_Chaud get the same raise
                                // but do not feed the intergroup Aut_Ch_Eff.
                                foreach (COMETH_Groupe lCOMETH_Groupe in ((COMETH_Gestion_Regulation_CTA_Chaud)((COMETH_Distribution_CTA_Chaud)lIMoteur_Groupe_Chaud).Gestion_Regulation_Chaud).Groupe_Collection)
                                {
                                    if (lCOMETH_Groupe.Max_Id_Raccord_Reseau > 0)
                                    {
                                        lCOMETH_Groupe.Aut_Ch_Eff = Math.Max(lCOMETH_Groupe.Aut_Ch_Eff, lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen * lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_ch);
                                        lCOMETH_Groupe.Transmet_Saison();
                                    }
                                }
                            }

                        }
                    }
                }
                // This pass starts only after every generation has raised its groups, so each
                // generation reads group values that carry contributions from all generations.
                foreach (COMETH_Generation lCOMETH_Generation in this)
                {
                    foreach (IMoteur_Distribution_Intergroupe_Chaud lIMoteur_Intergroupe_Chaud in lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                    {
                        foreach (IMoteur_Distribution_Groupe_Chaud lIMoteur_Groupe_Chaud in lIMoteur_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
                        {
                            if (lIMoteur_Groupe_Chaud is COMETH_Distribution_Groupe_Chaud)
                            {
                                COMETH_Groupe lCOMETH_Groupe = ((COMETH_Gestion_Regulation_Chaud)((COMETH_Distribution_Groupe_Chaud)lIMoteur_Groupe_Chaud).Gestion_Regulation_Chaud).Groupe;
                                // Aut_eff_gen_ch can only rise, to the largest Aut_Ch_Eff among
                                // plain group distributions; groups under CTA distributions are
                                // not read here.
                                lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_ch = Math.Max(lCOMETH_Groupe.Aut_Ch_Eff, lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_ch);
                            }
                        }
                    }
                }
            }
        }

        public void Calcul_Final_Autorisations_Fr(int aIndex_Generation)
        {
            // Cooling counterpart: it counts generations with a non-empty List_Gr_Fr and uses its
            // own counter, m_Nbr_Auth_Fr_Calculees, so heating and cooling calls do not interfere.
            int lNbr_Gen_Gr_Fr = 0;
            foreach (COMETH_Generation lCOMETH_Generation in this)
            {
                if (lCOMETH_Generation.Gestion_Regulation_Generation.List_Gr_Fr.Count > 0)
                {
                    lNbr_Gen_Gr_Fr++;
                }
            }

            m_Nbr_Auth_Fr_Calculees++;

            if (m_Nbr_Auth_Fr_Calculees == lNbr_Gen_Gr_Fr)
            {
                m_Nbr_Auth_Fr_Calculees = 0;
                foreach (COMETH_Generation lCOMETH_Generation in this)
                {
                    // Unlike heating, no intergroup value is reset or raised here, and
                    // Transmet_Saison is not called after a group's Aut_Fr_Eff changes.
                    foreach (COMETH_Distribution_Intergroupe_Froid lIMoteur_Intergroupe_Froid in lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                    {
                        foreach (IMoteur_Distribution_Groupe_Froid lIMoteur_Groupe_Froid in lIMoteur_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection)
                        {
                            if (lIMoteur_Groupe_Froid is COMETH_Distribution_Groupe_Froid)
                            {
                                COMETH_Groupe lCOMETH_Groupe = ((COMETH_Gestion_Regulation_Groupe_Froid)((COMETH_Distribution_Groupe_Froid)lIMoteur_Groupe_Froid).Gestion_Regulation_Froid).Groupe;
                                if (lCOMETH_Groupe.Max_Id_Raccord_Reseau > 0)
                                {
                                    lCOMETH_Groupe.Aut_Fr_Eff = Math.Max(lCOMETH_Groupe.Aut_Fr_Eff, lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen * lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_fr);
                                }
                            }
                            else if (lIMoteur_Groupe_Froid is COMETH_Distribution_CTA_Froid)
                            {
                                foreach (COMETH_Groupe lCOMETH_Groupe in ((COMETH_Gestion_Regulation_CTA_Froid)((COMETH_Distribution_CTA_Froid)lIMoteur_Groupe_Froid).Gestion_Regulation_Froid).Groupe_Collection)
                                {
                                    if (lCOMETH_Groupe.Max_Id_Raccord_Reseau > 0)
                                    {
                                        lCOMETH_Groupe.Aut_Fr_Eff = Math.Max(lCOMETH_Groupe.Aut_Fr_Eff, lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen * lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_fr);
                                    }
                                }
                            }
                        }
                    }
                }
                foreach (COMETH_Generation lCOMETH_Generation in this)
                {
                    foreach (COMETH_Distribution_Intergroupe_Froid lIMoteur_Intergroupe_Froid in lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                    {
                        foreach (IMoteur_Distribution_Groupe_Froid lIMoteur_Groupe_Froid in lIMoteur_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection)
                        {
                            if (lIMoteur_Groupe_Froid is COMETH_Distribution_Groupe_Froid)
                            {
                                COMETH_Groupe lCOMETH_Groupe = ((COMETH_Gestion_Regulation_Groupe_Froid)((COMETH_Distribution_Groupe_Froid)lIMoteur_Groupe_Froid).Gestion_Regulation_Froid).Groupe;
                                // Aut_eff_gen_fr can only rise, to the largest Aut_Fr_Eff among
                                // plain group distributions.
                                lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_fr = Math.Max(lCOMETH_Groupe.Aut_Fr_Eff, lCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_fr);
                            }
                        }
                    }
                }
            }

        }
    }
}
