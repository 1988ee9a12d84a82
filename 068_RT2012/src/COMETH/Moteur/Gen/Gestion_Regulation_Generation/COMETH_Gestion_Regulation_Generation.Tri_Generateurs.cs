using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.Production_Stockage;
using COMETH.Moteur.Gen.Generateur;
using System;
using System.Linq;
#if FULL_MODEL || RECYCLAGE_MODEL || VEL120

#endif
#if !VEL120

#endif


using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT;


using RT2012.Extensions.Distribution_Intergroupe;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;

namespace COMETH.Moteur.Gen.Gestion_Regulation_Generation
{
    /// <summary>
    /// l'objet COMETH_Gestion_Regulation_Generation a pour but de surveiller l'état de fonctionnement des générateurs
    /// en fonction des besoins nets et des puissances de sorties des générateurs.
    /// Cet objet sert aussi pour recharger le stockage mutualisé dans le cas échéant.
    /// </summary>
    public partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region Méthodes

        private void AddSourceAmontEnReferenceDansGenerateursThermos(IMoteur_Generateur lGene_Thermo, IMoteur_Source_Amont lSource_Amont)
        {
            if (lGene_Thermo is IMoteur_Generateur_Thermodynamique) // si c'est un generateur thermo OU reversible !
            {
                if ((lGene_Thermo.Data as IData_Generateur_Thermodynamique).Id_Source_Amont == lSource_Amont.Index)
                {
                    if (lGene_Thermo is IMoteur_Generateur_Thermodynamique_Double_service)
                    {
                        if (!lSource_Amont.Generateurs_Thermodynamiques_connectes.Contains((lGene_Thermo as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_Chauffage))
                        {
                            lSource_Amont.Generateurs_Thermodynamiques_connectes.Add((lGene_Thermo as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_Chauffage);
                            lSource_Amont.Generateurs_Thermodynamiques_connectes.Add((lGene_Thermo as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS);
                            (lGene_Thermo as IMoteur_Generateur_Thermodynamique).Source_Amont = lSource_Amont;
                        }
                    }
                    else if (lGene_Thermo is IMoteur_Generateur_Thermodynamique_Triple_service)
                    {
                        if (!lSource_Amont.Generateurs_Thermodynamiques_connectes.Contains((lGene_Thermo as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Chauffage))
                        {
                            lSource_Amont.Generateurs_Thermodynamiques_connectes.Add((lGene_Thermo as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Chauffage);
                            lSource_Amont.Generateurs_Thermodynamiques_connectes.Add((lGene_Thermo as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS);
                            lSource_Amont.Generateurs_Thermodynamiques_connectes.Add((lGene_Thermo as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Refroidissement);
                            (lGene_Thermo as IMoteur_Generateur_Thermodynamique).Source_Amont = lSource_Amont;
                        }
                    }

                    else if (lGene_Thermo is IMoteur_Generateur_Thermodynamique_Reversible)
                    {
                        if (!lSource_Amont.Generateurs_Thermodynamiques_connectes.Contains((lGene_Thermo as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage))
                        {
                            lSource_Amont.Generateurs_Thermodynamiques_connectes.Add((lGene_Thermo as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage);
                            lSource_Amont.Generateurs_Thermodynamiques_connectes.Add((lGene_Thermo as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Refroidissement);
                            (lGene_Thermo as IMoteur_Generateur_Thermodynamique).Source_Amont = lSource_Amont;
                        }
                    }
                    else
                    {
                        if (!lSource_Amont.Generateurs_Thermodynamiques_connectes.Contains(lGene_Thermo as IMoteur_Generateur_Thermodynamique))
                        {
                            lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(lGene_Thermo as IMoteur_Generateur_Thermodynamique);
                            (lGene_Thermo as IMoteur_Generateur_Thermodynamique).Source_Amont = lSource_Amont;
                        }
                    }
                }
            }
            if (lGene_Thermo is COMETH_Generateur_Thermodynamique_Reversible)
            {
                if (((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Chauffage.Id_Source_Amont == lSource_Amont.Index)
                {
                    lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Chauffage);
                    ((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Chauffage.Source_Amont = lSource_Amont;
                }
                if (((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Refroidissement.Id_Source_Amont == lSource_Amont.Index)
                {
                    lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Refroidissement);
                    ((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Refroidissement.Source_Amont = lSource_Amont;
                }
            }
        }


        private void Calcul_Ratio_Repartition_Surfaciques()
        {
            double l_A_dess_Ch = 0;
            double l_A_dess_Fr = 0;
            double l_A_dess_Ecs = 0;
            foreach (IMoteur_Distribution_Intergroupe_Chaud Dist_Chaud in m_Dist_Primaire_Chaud_Collection)
                l_A_dess_Ch += Dist_Chaud.Ges_Reg_Primaire_Chaud.Adess;
            foreach (COMETH_Distribution_Intergroupe_Froid Dist_Froid in m_Dist_Primaire_Froid_Collection)
                l_A_dess_Fr += (Dist_Froid).Ges_Reg_Primaire_Froid.Adess;
            foreach (IMoteur_Distribution_Intergroupe_ECS Distr_Ecs in m_Dist_Primaire_ECS_Collection)
                l_A_dess_Ecs += Distr_Ecs.Adess_e;

            foreach (IMoteur_Distribution_Intergroupe_Chaud Dist_Chaud in m_Dist_Primaire_Chaud_Collection)
                m_Rat_Surf_Dess_Ch[Dist_Chaud.Index] = Dist_Chaud.Ges_Reg_Primaire_Chaud.Adess / l_A_dess_Ch;
            foreach (COMETH_Distribution_Intergroupe_Froid Dist_Froid in m_Dist_Primaire_Froid_Collection)
                m_Rat_Surf_Dess_Fr[Dist_Froid.Index] = Dist_Froid.Ges_Reg_Primaire_Froid.Adess / l_A_dess_Fr;
            foreach (IMoteur_Distribution_Intergroupe_ECS Dist_Ecs in m_Dist_Primaire_ECS_Collection)
                m_Rat_Surf_Dess_Ecs[Dist_Ecs.Index] = Dist_Ecs.Adess_e / l_A_dess_Ecs;

            m_A_dess_Ch_ECS = l_A_dess_Ch + l_A_dess_Ecs;
        }

        protected void Calcul_Ratio_Repartitions_Puissances_Nominales_Generateurs()
        {
            int Cpt = 0;
            foreach (IMoteur_Generateur Gen in m_Generateur_Collection)
            {
                if (Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage || Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                {
                    m_Pngen_Tot_Ch += ((IMoteur_Service_Chauffage)Gen).Pn_Gen_Ch * Gen.Data.Rdim;
                    m_Rat_Pngen_Ch.Add(Cpt, 0);
                    m_List_Pos_Gen_Ch.Add(Cpt);
                }
                if (Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement || Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                {
                    m_Pngen_Tot_Fr += ((IMoteur_Service_Refroidissement)Gen).Pn_Gen_Fr * Gen.Data.Rdim;
                    m_Rat_Pngen_Fr.Add(Cpt, 0);
                    m_List_Pos_Gen_Fr.Add(Cpt);

                }
                if (Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS || Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                {
                    m_Pngen_Tot_Ecs += ((IMoteur_Service_ECS)Gen).Pn_Gen_Ecs * Gen.Data.Rdim;
                    m_Rat_Pngen_Ecs.Add(Cpt, 0);
                    m_List_Pos_Gen_Ecs.Add(Cpt);
                }
                Cpt++;
            }

            foreach (int pos in m_List_Pos_Gen_Ch)
                    m_Rat_Pngen_Ch[pos] = m_Generateur_Collection[pos].Data.Rdim * ((IMoteur_Service_Chauffage)m_Generateur_Collection[pos]).Pn_Gen_Ch /
                                          m_Pngen_Tot_Ch;

            foreach (int pos in m_List_Pos_Gen_Fr)
                    m_Rat_Pngen_Fr[pos] = m_Generateur_Collection[pos].Data.Rdim * ((IMoteur_Service_Refroidissement)m_Generateur_Collection[pos]).Pn_Gen_Fr /
                                          m_Pngen_Tot_Fr;
            foreach (int pos in m_List_Pos_Gen_Ecs)
                    m_Rat_Pngen_Ecs[pos] = m_Generateur_Collection[pos].Data.Rdim * ((IMoteur_Service_ECS)m_Generateur_Collection[pos]).Pn_Gen_Ecs / 
                                           m_Pngen_Tot_Ecs;
        }
        private bool Is_Chauffage(RT_Types_Fonctionnements_Generateur aId_Fou_Gen)
        {
            if (aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage || aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                return true;
            else return false;
        }

        private bool Is_ECS(RT_Types_Fonctionnements_Generateur aId_Fou_Gen)
        {
            if (aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS || aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                return true;
            else return false;
        }

        private void Tri_Generateur_Ch_Fr_Ecs()
        {
            int Pos = 0;
            foreach (IMoteur_Generateur Generateur in m_Generateur_Collection)
            {
                if (Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage
                      || Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
                      || (Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS && !m_Generateurs_Base_Appoint_CH.Contains(Generateur))
                      || (Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS && !m_Generateurs_Base_Appoint_CH.Contains(Generateur))

                    )
                    m_List_Pos_Gen_Ch.Add(Pos);

                if (Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement
                    || Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
                    || Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                    )
                    m_List_Pos_Gen_Fr.Add(Pos);

                if (Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS
                    || (Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS && !m_Generateurs_Base_Appoint_ECS.Contains(Generateur))
                    || (Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS && !m_Generateurs_Base_Appoint_ECS.Contains(Generateur))
                    )
                    m_List_Pos_Gen_Ecs.Add(Pos);

                Pos++;
            }
        }

        private void Tri_Generateur_Ch_Ecs()
        {
            int Pos = 0;
            foreach (IMoteur_Generateur Generateur in m_Generateur_Collection)
            {
                if (Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                    m_List_Pos_Gen_Ch_Ecs.Add(Pos);

                Pos++;
            }
        }

        private void Tri_Generateur_MultiPoste_Ch_Fr_Ecs()
        {
            int Pos = 0;
            foreach (IMoteur_Generateur Generateur in m_Generateur_Collection)
            {
                if (Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                    Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                    m_List_Pos_Gen_Ch_Ecs.Add(Pos);

                Pos++;
            }
            Pos = 0;
            foreach (IMoteur_Generateur Generateur in m_Generateur_Collection)
            {
                if (Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                    m_List_Pos_Gen_Fr_Ecs.Add(Pos);
                Pos++;
            }
        }
        private void Tri_Generateurs_Ch_Ecs_Selon_Puissances_Nominales()
        {
            int i = 0;
            int j = 0;
            double l_Pn_Temp = 0;

            m_Pngen_Ch_Ecs = new double[m_List_Pos_Gen_Ch_Ecs.Count + 1];
            if (m_List_Pos_Gen_Ch_Ecs.Count != 0)
            {
                foreach (int Pos in m_List_Pos_Gen_Ch_Ecs)
                {
                    m_Pngen_Ch_Ecs[i] = ((IMoteur_Service_Chauffage)(m_Generateur_Collection[Pos])).Pn_Gen_Ch;
                    i++;
                }
                for (int I = 0; I < m_List_Pos_Gen_Ch_Ecs.Count - 1; I++)
                    for (int J = I + 1; J < m_List_Pos_Gen_Ch_Ecs.Count; J++)
                    {
                        if (m_Pngen_Ch_Ecs[I] < m_Pngen_Ch_Ecs[J])
                        {
                            l_Pn_Temp = m_Pngen_Ch_Ecs[J];
                            m_Pngen_Ch_Ecs[J] = m_Pngen_Ch_Ecs[I];
                            m_Pngen_Ch_Ecs[I] = l_Pn_Temp;

                            j = m_List_Pos_Gen_Ch_Ecs[J];
                            m_List_Pos_Gen_Ch_Ecs[J] = m_List_Pos_Gen_Ch_Ecs[I];
                            m_List_Pos_Gen_Ch_Ecs[I] = j;
                        }
                    }
            }
        }
        private void Tri_Generateurs_Fr_Ecs_Selon_Puissances_Nominales()
        {
            int i = 0;
            int j = 0;
            double l_Pn_Temp = 0;

            m_Pngen_Fr_Ecs = new double[m_List_Pos_Gen_Fr_Ecs.Count + 1];
            if (m_List_Pos_Gen_Fr_Ecs.Count != 0)
            {
                foreach (int Pos in m_List_Pos_Gen_Fr_Ecs)
                {
                    m_Pngen_Fr_Ecs[i] = ((IMoteur_Service_Refroidissement)(m_Generateur_Collection[Pos])).Pn_Gen_Fr;
                    i++;
                }
                for (int I = 0; I < m_List_Pos_Gen_Fr_Ecs.Count - 1; I++)
                    for (int J = I + 1; J < m_List_Pos_Gen_Fr_Ecs.Count; J++)
                    {
                        if (m_Pngen_Fr_Ecs[I] < m_Pngen_Fr_Ecs[J])
                        {
                            l_Pn_Temp = m_Pngen_Fr_Ecs[J];
                            m_Pngen_Fr_Ecs[J] = m_Pngen_Fr_Ecs[I];
                            m_Pngen_Fr_Ecs[I] = l_Pn_Temp;

                            j = m_List_Pos_Gen_Fr_Ecs[J];
                            m_List_Pos_Gen_Fr_Ecs[J] = m_List_Pos_Gen_Fr_Ecs[I];
                            m_List_Pos_Gen_Fr_Ecs[I] = j;
                        }
                    }
            }
        }
        private void Tri_Generateurs_Selon_Priorite()
        {
            int i_Gen = 0;
            int j_Gen = 0;
            int k_Gen = 0;
            int p_Temp = 0;
            int l_position_Temp = 0;
            int[] l_Priorite_Ch =new int[m_List_Pos_Gen_Ch.Count];
            int[] l_Priorite_Fr =new int[m_List_Pos_Gen_Fr.Count];
            int[] l_Priorite_Ecs=new int[m_List_Pos_Gen_Ecs.Count];
            //Création de la liste index Chauffage
            #region Génération de la sortie Chauffage

            if (m_List_Pos_Gen_Ch.Count != 0)
            {

                foreach (int pos in m_List_Pos_Gen_Ch)
                {
                    if (m_Generateur_Collection[pos].Data is IData_Service_Chauffage)
                    {
                        if ((m_Generateur_Collection[pos].Data as IData_Service_Chauffage).Idpriorite_Ch != 0)
                            l_Priorite_Ch[i_Gen] = (m_Generateur_Collection[pos].Data as IData_Service_Chauffage).Idpriorite_Ch;
                        else throw new SimulationException("le generateur nommé : " + m_Generateur_Collection[pos].Data.Name + " a un un index de priorité en chaud nul!");
                    }
                    else if (m_Generateur_Collection[pos].Data is NORBEMEX_Data_Assemblage_Ballon)
                    {
                        if ((m_Generateur_Collection[pos].Data as NORBEMEX_Data_Assemblage_Ballon).Idpriorite_Ch != 0)
                            l_Priorite_Ch[i_Gen] = (m_Generateur_Collection[pos].Data as NORBEMEX_Data_Assemblage_Ballon).Idpriorite_Ch;
                        else throw new SimulationException("le generateur nommé : " + m_Generateur_Collection[pos].Data.Name + " a un un index de priorité en chaud nul!");
                    }
                    i_Gen++;
                }

                for (int i = 0; i < m_List_Pos_Gen_Ch.Count - 1; i++)
                    for (int j = i + 1; j < m_List_Pos_Gen_Ch.Count; j++)
                    {
                        if (l_Priorite_Ch[i] > l_Priorite_Ch[j])
                        {
                            p_Temp = l_Priorite_Ch[j];
                            l_Priorite_Ch[j] = l_Priorite_Ch[i];
                            l_Priorite_Ch[i] = p_Temp;

                            l_position_Temp = m_List_Pos_Gen_Ch[j];
                            m_List_Pos_Gen_Ch[j] = m_List_Pos_Gen_Ch[i];
                            m_List_Pos_Gen_Ch[i] = l_position_Temp;
                        }
                    }
            }
            #endregion


            //Création de la liste index Froid
            #region Génération de la sortie Froid

            if (m_List_Pos_Gen_Fr.Count != 0)
            {
                foreach (int pos in m_List_Pos_Gen_Fr)
                {
                    if ((m_Generateur_Collection[pos].Data as IData_Service_Refroidissement).Idpriorite_Fr != 0)
                        l_Priorite_Fr[j_Gen] = (m_Generateur_Collection[pos].Data as IData_Service_Refroidissement).Idpriorite_Fr;
                    else throw new SimulationException("le generateur nommé : " + m_Generateur_Collection[pos].Data.Name + " a un un index de priorité en froid nul!");
                    j_Gen++;
                }

                for (int i = 0; i < m_List_Pos_Gen_Fr.Count - 1; i++)
                    for (int j = i + 1; j < m_List_Pos_Gen_Fr.Count; j++)
                    {
                        if (l_Priorite_Fr[i] > l_Priorite_Fr[j])
                        {
                            p_Temp = l_Priorite_Fr[j];
                            l_Priorite_Fr[j] = l_Priorite_Fr[i];
                            l_Priorite_Fr[i] = p_Temp;

                            l_position_Temp = m_List_Pos_Gen_Fr[j];
                            m_List_Pos_Gen_Fr[j] = m_List_Pos_Gen_Fr[i];
                            m_List_Pos_Gen_Fr[i] = l_position_Temp;
                        }
                    }
            }
            #endregion

            //Création de la liste index ECS
            #region Génération de la sortie ECS

            if (m_List_Pos_Gen_Ecs.Count != 0)
            {
                foreach (int pos in m_List_Pos_Gen_Ecs)
                {
                    if (m_Generateur_Collection[pos].Data is IData_Service_ECS)
                    {
                        if ((m_Generateur_Collection[pos].Data as IData_Service_ECS).Idpriorite_Ecs != 0)
                            l_Priorite_Ecs[k_Gen] = (m_Generateur_Collection[pos].Data as IData_Service_ECS).Idpriorite_Ecs;
                        else throw new SimulationException("le generateur nommé : " + m_Generateur_Collection[pos].Data.Name + " a un un index de priorité en ECS nul!");
                    }
                    if (m_Generateur_Collection[pos].Data is NORBEMEX_Data_Assemblage_Ballon)
                    {
                        if ((m_Generateur_Collection[pos].Data as NORBEMEX_Data_Assemblage_Ballon).Idpriorite_Ecs != 0)
                            l_Priorite_Ecs[k_Gen] = (m_Generateur_Collection[pos].Data as NORBEMEX_Data_Assemblage_Ballon).Idpriorite_Ecs;
                        else throw new SimulationException("le generateur nommé : " + m_Generateur_Collection[pos].Data.Name + " a un un index de priorité en ECS nul!");
                    }

                    k_Gen++;

                }

                for (int i = 0; i < m_List_Pos_Gen_Ecs.Count - 1; i++)
                    for (int j = i + 1; j < m_List_Pos_Gen_Ecs.Count; j++)
                    {
                        if (l_Priorite_Ecs[i] > l_Priorite_Ecs[j])
                        {
                            p_Temp = l_Priorite_Ecs[j];
                            l_Priorite_Ecs[j] = l_Priorite_Ecs[i];
                            l_Priorite_Ecs[i] = p_Temp;

                            l_position_Temp = m_List_Pos_Gen_Ecs[j];
                            m_List_Pos_Gen_Ecs[j] = m_List_Pos_Gen_Ecs[i];
                            m_List_Pos_Gen_Ecs[i] = l_position_Temp;
                        }
                    }
            }
            #endregion
        }

        #region Trie décroissant des puissances nominales
        private void Tri_Generateurs_Selon_Puissances_Nominales()
        {
            int i = 0;
            int j = 0;
            int n = 0;
            int k = 0;
            double l_Pn_Temp = 0;

            m_Pngen_Ch = new double[m_List_Pos_Gen_Ch.Count + 1];
            m_Pngen_Fr = new double[m_List_Pos_Gen_Fr.Count + 1];
            m_Pngen_Ecs = new double[m_List_Pos_Gen_Ecs.Count + 1];
            if (m_List_Pos_Gen_Ch.Count != 0)
            {
                foreach (int Pos in m_List_Pos_Gen_Ch)
                {
                    m_Pngen_Ch[i] =((IMoteur_Service_Chauffage)( m_Generateur_Collection[Pos])).Pn_Gen_Ch;
                    i++;
                }
                for (int I = 0; I < m_List_Pos_Gen_Ch.Count - 1; I++)
                    for (int J = I + 1; J < m_List_Pos_Gen_Ch.Count; J++)
                    {
                        if (m_Pngen_Ch[I] < m_Pngen_Ch[J])
                        {
                            l_Pn_Temp = m_Pngen_Ch[J];
                            m_Pngen_Ch[J] = m_Pngen_Ch[I];
                            m_Pngen_Ch[I] = l_Pn_Temp;

                            k = m_List_Pos_Gen_Ch[J];
                            m_List_Pos_Gen_Ch[J] = m_List_Pos_Gen_Ch[I];
                            m_List_Pos_Gen_Ch[I] = k;
                        }
                    }
            }
            if (m_List_Pos_Gen_Fr.Count != 0)
            {
                foreach (int Pos in m_List_Pos_Gen_Fr)
                {
                    m_Pngen_Fr[j] = ((IMoteur_Service_Refroidissement)m_Generateur_Collection[Pos]).Pn_Gen_Fr;
                    j++;
                }
                for (int I = 0; I < m_List_Pos_Gen_Fr.Count - 1; I++)
                    for (int J = I + 1; J < m_List_Pos_Gen_Fr.Count; J++)
                    {
                        if (m_Pngen_Fr[I] < m_Pngen_Fr[J])
                        {
                            l_Pn_Temp = m_Pngen_Fr[J];
                            m_Pngen_Fr[J] = m_Pngen_Fr[I];
                            m_Pngen_Fr[I] = l_Pn_Temp;

                            k = m_List_Pos_Gen_Fr[J];
                            m_List_Pos_Gen_Fr[J] = m_List_Pos_Gen_Fr[I];
                            m_List_Pos_Gen_Fr[I] = k;
                        }
                    }
            }
            if (m_List_Pos_Gen_Ecs.Count != 0)
            {
                foreach (int Pos in m_List_Pos_Gen_Ecs)
                {
                    m_Pngen_Ecs[n] = ((IMoteur_Service_ECS)m_Generateur_Collection[Pos]).Pn_Gen_Ecs;
                    n++;
                }
                for (int I = 0; I < m_List_Pos_Gen_Ecs.Count - 1; I++)
                    for (int J = I + 1; J < m_List_Pos_Gen_Ecs.Count; J++)
                    {
                        if (m_Pngen_Ecs[I] < m_Pngen_Ecs[J])
                        {
                            l_Pn_Temp = m_Pngen_Ecs[J];
                            m_Pngen_Ecs[J] = m_Pngen_Ecs[I];
                            m_Pngen_Ecs[I] = l_Pn_Temp;

                            k = m_List_Pos_Gen_Ecs[J];
                            m_List_Pos_Gen_Ecs[J] = m_List_Pos_Gen_Ecs[I];
                            m_List_Pos_Gen_Ecs[I] = k;
                        }
                    }
            }
        }
        #endregion

        #endregion
    }
   
}
