/*
 * Runs every generation in collection order and reconciles heating and cooling authorisations
 * between groups and generations. Calcul_Final_Autorisations_Ch and Calcul_Final_Autorisations_Fr
 * act as barriers: each call bumps a counter, and only the call that makes it equal the number of
 * generations serving at least one heating (or cooling) group does the work and resets it. The
 * work first raises each connected group's effective authorisation, over every generation, then
 * raises each generation's authorisation to the values of its groups. Groups and generations are
 * only combined through Math.Max; only the hot primary distributions are reset, to 0.
 */
using COMETH.Moteur.Bat.Groupe;
using COMETH.Moteur.Dis.Distribution_Groupe;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using RT2012.Extensions.Distribution_Groupe_Froid;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using System;

namespace COMETH.Moteur.Gen.Generateur
{
    /// <summary>
    /// Collection des generateurs
    /// </summary>
    internal class COMETH_Generation_Collection : COMETH_Collection_Base<COMETH_Generation>
    {
        /// <summary>
        /// Calls of Calcul_Final_Autorisations_Ch since the last aggregation; reset to 0 when the
        /// aggregation runs.
        /// </summary>
        private int m_Nbr_Auth_Ch_Calculees = 0;
        /// <summary>
        /// Same counter for Calcul_Final_Autorisations_Fr.
        /// </summary>
        private int m_Nbr_Auth_Fr_Calculees = 0;

        /// <summary>
        /// Constructeur par defaut
        /// </summary>
        public COMETH_Generation_Collection()
        { }

        public void Run()
        {
            foreach (COMETH_Generation lCOMETH_Generation in this)
            {
                lCOMETH_Generation.Run();
            }
        }

        /// <summary>
        /// The generation count is recomputed on each call from List_Gr_Ch. Example: with three
        /// generations, two of which have heating groups, the first call leaves the counter at 1
        /// and returns. The second call reaches 2, runs the aggregation and resets the counter.
        /// </summary>
        public void Calcul_Final_Autorisations_Ch(int aIndex_Generation)
        {
            int lnbr_Gen_Calcul = 0;
            foreach (COMETH_Generation lCOMETH_Generation in this)
            {
                if (lCOMETH_Generation.Gestion_Regulation_Generation.List_Gr_Ch.Count > 0)
                    lnbr_Gen_Calcul++;
            }
            m_Nbr_Auth_Ch_Calculees += 1;
            if (m_Nbr_Auth_Ch_Calculees == lnbr_Gen_Calcul)
            {
                m_Nbr_Auth_Ch_Calculees =  0;
                foreach (COMETH_Generation aCOMETH_Generation in this)
                {

                    foreach (IMoteur_Distribution_Intergroupe_Chaud lPrim_Chaud in aCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                    {
                        // The primary distribution's value is rebuilt from zero on each
                        // aggregation, whereas group values are only raised.
                        lPrim_Chaud.Aut_Ch_Eff = 0;
                        foreach (IMoteur_Distribution_Groupe_Chaud lCOMETH_Distribution_Groupe_Chaud in lPrim_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
                        {
                            // A group distribution carries one group; CTA distributions carry a
                            // group collection and are handled in the branch below.
                            if (lCOMETH_Distribution_Groupe_Chaud is COMETH_Distribution_Groupe_Chaud)
                            {
                                // Both casts in this method assume the regulation's concrete type
                                // and throw InvalidCastException for any other.
                                COMETH_Groupe lGroupe = ((COMETH_Gestion_Regulation_Chaud)lCOMETH_Distribution_Groupe_Chaud.Gestion_Regulation_Chaud).Groupe;
                                //boucle sur les groupes connecté au moins une fois à ce reseau
                                if (lGroupe.Max_Id_Raccord_Reseau > 0)
                                {
                                    // Only groups with Max_Id_Raccord_Reseau above 0 take
                                    // Idraccord_Reseau_Gen times Aut_eff_gen_ch. Math.Max keeps
                                    // any higher value set by another generation:
                                    // Idraccord_Reseau_Gen 1 and authorisation 0.6 over an
                                    // existing 0.4 give 0.6.
                                    lGroupe.Aut_Ch_Eff
                                        = Math.Max(
                                         lGroupe.Aut_Ch_Eff,
                                         aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen
                                         * aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_ch);
                                    //permet de transmetre au generateur les autorisations finale de la generation d un groupe donner
                                    //bien qu il n'y a qu un seul generateur en chaud ici
                                    lGroupe.Transmet_Saison();
                                }

                                // Raised for every group distribution, connected or not, so the
                                // primary ends with the largest authorisation among its group
                                // distributions.
                                lPrim_Chaud.Aut_Ch_Eff = Math.Max(
                                    lPrim_Chaud.Aut_Ch_Eff,
                                    lGroupe.Aut_Ch_Eff
                                   );
                            }
                            else if (lCOMETH_Distribution_Groupe_Chaud is COMETH.COMETH_Distribution_CTA_Chaud)
                            {
                                // For CTA distributions each served group is raised the same way,
                                // but the primary's value is not updated from them.
                                COMETH_Gestion_Regulation_CTA_Chaud lGes_Reg_CTA_Chaud = (COMETH_Gestion_Regulation_CTA_Chaud)lCOMETH_Distribution_Groupe_Chaud.Gestion_Regulation_Chaud;
                                //boucle sur les groupes connecté au moins une fois à ce reseau
                                foreach (COMETH_Groupe lCOMETH_Groupe in lGes_Reg_CTA_Chaud.Groupe_Collection)
                                {
                                    if (lCOMETH_Groupe.Max_Id_Raccord_Reseau > 0)
                                    {
                                        lCOMETH_Groupe.Aut_Ch_Eff
                                            = Math.Max(
                                                lCOMETH_Groupe.Aut_Ch_Eff
                                                , aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen
                                                    * aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_ch
                                                 );
                                        //permet de transmetre au generateur les autorisations finale de la generation d un groupe donner
                                        //bien qu il n'y a qu un seul generateur en chaud ici
                                        lCOMETH_Groupe.Transmet_Saison();
                                    }
                                }
                            }
                        }
                    }
                }
                //calcul de l'autorisation finale a envoyer au generateur
                foreach (COMETH_Generation aCOMETH_Generation in this)
                {
                    // This second pass starts only after the first has covered every generation. A
                    // group served by several generations therefore contributes its maximum over
                    // all of them. Only group distributions are read; groups reached through CTA
                    // distributions do not feed back into Aut_eff_gen_ch.
                    foreach (IMoteur_Distribution_Intergroupe_Chaud aPrim_Ch in aCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                    {
                        foreach (IMoteur_Distribution_Groupe_Chaud aGr_Ch in aPrim_Ch.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
                        {
                            if (aGr_Ch is COMETH_Distribution_Groupe_Chaud)
                            {
                                COMETH_Groupe aGroupe = ((COMETH_Gestion_Regulation_Chaud)(aGr_Ch.Gestion_Regulation_Chaud)).Groupe;

                                // Raises the generation's heating authorisation and never lowers
                                // it.
                                aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_ch =
                                     Math.Max(
                                     aGroupe.Aut_Ch_Eff
                                     , aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_ch
                                    );
                            }
                        }

                    }
                }
            }
        }

        /// <summary>
        /// Uses the same barrier and two passes as the heating version, counted on List_Gr_Fr and
        /// m_Nbr_Auth_Fr_Calculees.
        /// </summary>
        public void Calcul_Final_Autorisations_Fr(int aIndex_Generation)
        {
            int lnbr_Gen_Calcul = 0;
            foreach (COMETH_Generation lCOMETH_Generation in this)
            {
                if (lCOMETH_Generation.Gestion_Regulation_Generation.List_Gr_Fr.Count > 0)
                    lnbr_Gen_Calcul++;
            }
            m_Nbr_Auth_Fr_Calculees += 1;

            if (m_Nbr_Auth_Fr_Calculees == lnbr_Gen_Calcul)
            {
                m_Nbr_Auth_Fr_Calculees = 0;
                foreach (COMETH_Generation aCOMETH_Generation in this)
                {
                    // Unlike heating, no primary value is reset or raised and Transmet_Saison is
                    // not called. The foreach also casts each primary to
                    // COMETH_Distribution_Intergroupe_Froid.
                    foreach (COMETH_Distribution_Intergroupe_Froid lPrim_Froid in aCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                    {
                        foreach (IMoteur_Distribution_Groupe_Froid lCOMETH_Distribution_Groupe_Froid in lPrim_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection)
                        {
                            if (lCOMETH_Distribution_Groupe_Froid is COMETH_Distribution_Groupe_Froid)
                            {
                                COMETH_Groupe lGroupe = ((COMETH_Gestion_Regulation_Groupe_Froid)lCOMETH_Distribution_Groupe_Froid.Gestion_Regulation_Froid).Groupe;
                                //boucle sur les groupes connecté au moins une fois à ce reseau
                                if (lGroupe.Max_Id_Raccord_Reseau > 0)
                                {
                                    // Same rule as heating: connected groups take at least
                                    // Idraccord_Reseau_Gen times Aut_eff_gen_fr.
                                    lGroupe.Aut_Fr_Eff
                                        = Math.Max(
                                         lGroupe.Aut_Fr_Eff,
                                         aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen
                                         * aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_fr);
                                }
                            }
                            else if (lCOMETH_Distribution_Groupe_Froid is COMETH.COMETH_Distribution_CTA_Froid)
                            {
                                COMETH_Gestion_Regulation_CTA_Froid lGes_Reg_CTA_Froid = (COMETH_Gestion_Regulation_CTA_Froid)lCOMETH_Distribution_Groupe_Froid.Gestion_Regulation_Froid;
                                //boucle sur les groupes connecté au moins une fois à ce reseau
                                foreach (COMETH_Groupe lCOMETH_Groupe in lGes_Reg_CTA_Froid.Groupe_Collection)
                                {
                                    if (lCOMETH_Groupe.Max_Id_Raccord_Reseau > 0)
                                    {
                                        lCOMETH_Groupe.Aut_Fr_Eff
                                            = Math.Max(
                                                lCOMETH_Groupe.Aut_Fr_Eff
                                                , aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen
                                                    * aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_fr
                                                 );
                                    }
                                }
                            }
                        }
                    }
                }
                //calcul de l'autorisation finale a envoyer au generateur
                foreach (COMETH_Generation aCOMETH_Generation in this)
                {
                    // Raises each generation's cooling authorisation to the largest value among
                    // the groups on its group distributions.
                    foreach (COMETH_Distribution_Intergroupe_Froid aPrim_Fr in aCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                    {
                        foreach (IMoteur_Distribution_Groupe_Froid aGr_Fr in aPrim_Fr.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection)
                        {
                            if (aGr_Fr is COMETH_Distribution_Groupe_Froid)
                            {
                                COMETH_Groupe aGroupe = ((COMETH_Gestion_Regulation_Groupe_Froid)(aGr_Fr.Gestion_Regulation_Froid)).Groupe;
                                aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_fr =
                                     Math.Max(
                                    aGroupe.Aut_Fr_Eff,
                                    aCOMETH_Generation.Gestion_Regulation_Generation.Saison_Generation.Aut_eff_gen_fr
                                   );
                            }
                        }

                    }
                }
            }
        }
    }
}
