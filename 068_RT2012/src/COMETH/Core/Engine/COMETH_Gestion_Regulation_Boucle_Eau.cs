// Brought from 046_RE2020 (Core/Engine/COMETH_Gestion_Regulation_Boucle_Eau.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using COMETH.Moteur.Gen.Gestion_Regulation_Generation;
using COMETH.Moteur.Gen.Generateur.Thermodynamique;
using COMETH.Data.Sortie.Gen.Data_Gestion_Regulation_Generation;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH
{
    /// <summary>
    /// Classe de régulation de la génération de chauffage et de refroidissement sur boucle d'eau
    /// </summary>
    public class COMETH_Gestion_Regulation_Boucle_Eau : COMETH_Gestion_Regulation_Generation
    {
        /// <summary>
        /// Per-group values keyed by group index. The keys are created in Init from the heating and
        /// cooling group lists.
        /// </summary>
        Dictionary<int, double> m_Pngen_tot_ch_gr;
        Dictionary<int, double> m_Pngen_tot_fr_gr;
        /// <summary>
        /// Request for this hour: demand plus the previous leftover.
        /// </summary>
        Dictionary<int, double> m_Q_req_BE_Fr;
        Dictionary<int, double> m_Q_req_BE_Ch;
        /// <summary>
        /// Leftover that could not be served, carried into the next request.
        /// </summary>
        Dictionary<int, double> m_Q_rep_BE_Fr;
        Dictionary<int, double> m_Q_rep_BE_Ch;

        /// <summary>
        /// Sum of member ratios per group, used to normalise each share.
        /// </summary>
        Dictionary<int, double> m_Rat_Tot_Pngen_Fr_Tot;
        Dictionary<int, double> m_Rat_Tot_Pngen_Ch_Tot;

        /// <summary>
        /// Rejection sums, with the heating side negative or zero and the cooling side positive or
        /// zero.
        /// </summary>
        double m_Phi_Rejet_totBE_ch;
        double m_Phi_Rejet_totBE_fr;
        double m_Q_transfert_BE;

        /// <summary>
        /// Collection de generateurs dont les PAC alimentent la boucle d'eau
        /// </summary>
        List<COMETH_Generateur_Sur_Boucle_Eau> m_Generateur_Thermodynamique_BE_Collection;


        /// <summary>
        /// Collection de générateurs de chauffage dont la source est la boucle d'eau
        /// </summary>
        List<IMoteur_Generateur> m_Generateur_Chauffage_Boucle_Eau_Collection;

        /// <summary>
        /// Collection de générateurs de refroidissement dont la source est la boucle d'eau
        /// </summary>
        List<IMoteur_Generateur> m_Generateur_Refroidissement_Boucle_Eau_Collection;

        /// <summary>
        /// Tour de refroidissement fictive de la boucle d'eau
        /// </summary>
        COMETH_Generateur_Tour_Refroidissement m_Tour_Refroidissement;

        /// <summary>
        /// Lien de connexion à la source amont
        /// </summary>
        COMETH_Source_Amont m_Source_Amont_Boucle_Eau;

        /// <summary>
        /// Net loop load left after internal transfer, served by backups or the tower.
        /// </summary>
        double m_Q_sys_BE_Ch;
        double m_Q_sys_BE_Fr;

        /// <summary>
        /// Fraction of the overlapping heat that is actually transferred.
        /// </summary>
        double m_R_eff_trBE;

        /// <summary>
        /// True when a fictitious tower serves cooling instead of the cooling generators.
        /// </summary>
        bool m_Is_Tour_Fr = false;

        public COMETH_Gestion_Regulation_Boucle_Eau(NORBEMEX_Gestion_Regulation_Generation aCOMETH_Gestion_Regulation_Generation, COMETH_Data_Sortie_Gestion_Regulation_Generation aData_Sortie_Gestion_Regulation_Generation, int aId_Gen)
            : base(aCOMETH_Gestion_Regulation_Generation, aData_Sortie_Gestion_Regulation_Generation, aId_Gen)
        {
            // The source must implement NORBEMEX_Gestion_Regulation_Boucle_Eau, otherwise the cast
            // throws.
            Copy((NORBEMEX_Gestion_Regulation_Boucle_Eau)aCOMETH_Gestion_Regulation_Generation);

            this.Cadenceur.OnEndHour += Injecte_Data_Sortie;

            m_Generateur_Thermodynamique_BE_Collection = new List<COMETH_Generateur_Sur_Boucle_Eau>(0);
            m_Pngen_tot_ch_gr = new Dictionary<int, double>(0);
            m_Pngen_tot_fr_gr = new Dictionary<int, double>(0);
            m_Q_rep_BE_Ch = new Dictionary<int, double>(0);
            m_Q_rep_BE_Fr = new Dictionary<int, double>(0);
            m_Q_req_BE_Ch = new Dictionary<int, double>(0);
            m_Q_req_BE_Fr = new Dictionary<int, double>(0);
            m_Rat_Tot_Pngen_Fr_Tot = new Dictionary<int, double>(0);
            m_Rat_Tot_Pngen_Ch_Tot = new Dictionary<int, double>(0);
            m_Generateur_Chauffage_Boucle_Eau_Collection = new List<IMoteur_Generateur>();
            m_Generateur_Refroidissement_Boucle_Eau_Collection = new List<IMoteur_Generateur>();
        }

        #region Destructor
        ~COMETH_Gestion_Regulation_Boucle_Eau()
        {
            m_Generateur_Thermodynamique_BE_Collection = null;
            m_Pngen_tot_ch_gr = null;
            m_Pngen_tot_fr_gr = null;
            m_Q_rep_BE_Ch = null;
            m_Q_rep_BE_Fr = null;
            m_Q_req_BE_Ch = null;
            m_Q_req_BE_Fr = null;
            m_Rat_Tot_Pngen_Fr_Tot = null;
            m_Rat_Tot_Pngen_Ch_Tot = null;
            m_Generateur_Refroidissement_Boucle_Eau_Collection = null;
            m_Generateur_Chauffage_Boucle_Eau_Collection = null;

        }
        #endregion

        public double Q_sys_BE_Ch
        {
            get { return m_Q_sys_BE_Ch; }
        }
        public double Q_sys_BE_Fr
        {
            get { return m_Q_sys_BE_Fr; }
        }


        /// <summary>
        /// Transfert le système de gestion de la génération
        /// </summary> 
        /// <param name="aGeneration">Systéme de gestion de la génération</param>
        /// <param name="aVentilation_Mecanique_Projet_Collection">Collection des systémes de ventilations mécanique</param>
        public override void Transfert_Data(NORBEMEX_Gestion_Regulation_Generation aGeneration, COMETH_Ventilation_Mecanique_Collection aVentilation_Mecanique_Projet_Collection)
        {
            base.Transfert_Data(aGeneration, aVentilation_Mecanique_Projet_Collection);

            foreach (IMoteur_Source_Amont src in m_Source_Amont_Collection)
            {
                // Extension sources are excluded. If several loop sources match, the last one
                // wins.
                if ((src.Idamont_Eau_Type == RT_Source_Amont_Eau.Boucle_Eau) && (!(src is IMoteur_Source_Amont_Extension)))
                {
                    m_Source_Amont_Boucle_Eau = (COMETH_Source_Amont)src;
                }
            }

            foreach (IMoteur_Generateur gen in m_Generateur_Collection)
            {
                if (gen is COMETH_Generateur_Thermodynamique_Reversible)
                {
                    // A reversible unit is treated as a loop unit only if both its heating and
                    // cooling halves are connected to the loop source. Otherwise each half joins
                    // the matching backup list. A loop source must exist by this point.
                    if ((m_Source_Amont_Boucle_Eau.Generateurs_Thermodynamiques_connectes.Contains((gen as COMETH_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage)) &&
                        (m_Source_Amont_Boucle_Eau.Generateurs_Thermodynamiques_connectes.Contains((gen as COMETH_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Refroidissement)))
                    {
                        m_Generateur_Thermodynamique_BE_Collection.Add(new COMETH_Generateur_Sur_Boucle_Eau((COMETH_Generateur_Thermodynamique_Reversible)gen));
                    }
                    else
                    {
                        m_Generateur_Chauffage_Boucle_Eau_Collection.Add((gen as COMETH_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage);
                        m_Generateur_Refroidissement_Boucle_Eau_Collection.Add((gen as COMETH_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Refroidissement);
                    }
                }
                else
                {
                    if (gen is IMoteur_Service_Chauffage)
                    {                        
                        // Only generators whose operating mode includes heating are kept as
                        // heating backups.
                        if (gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage ||
                                                    gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                                    gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement ||
                                                    gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                        {
                            m_Generateur_Chauffage_Boucle_Eau_Collection.Add(gen);
                        }
                    }
                    if (gen is IMoteur_Service_Refroidissement)
                    {
                       
                        if (gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement ||
                                                    gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement ||
                                                    gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                        {
                            m_Generateur_Refroidissement_Boucle_Eau_Collection.Add(gen);
                        }
                    }
                }
            }

            // A tower type is required. Autre_Generateur_Froid means the cooling generators serve
            // the loop, and every other type uses the fictitious tower.
            if (m_Source_Amont_Boucle_Eau.IdTour_Refroidissement == RT_Type_Generateur_Fr.Sans_objet)
            {
                throw new SimulationException("IdTour_Refroidissement doit être different de Sans_Objet");
            }

            if (m_Source_Amont_Boucle_Eau.IdTour_Refroidissement == RT_Type_Generateur_Fr.Autre_Generateur_Froid)
            {
                m_Is_Tour_Fr = false;
            }
            else
            {
                m_Is_Tour_Fr = true;
            }

            // A tower and cooling generators cannot both serve the loop.
            if ((m_Generateur_Refroidissement_Boucle_Eau_Collection.Count() > 0) && (m_Is_Tour_Fr == true))
            {
                throw new SimulationException("La presence d'une tour de refroidissement interdit celle d'un générateur de refroidissement");
            }

            // verification priorité chauffage unique
            //
            if (m_Generateur_Chauffage_Boucle_Eau_Collection.Select(n => ((n.Data as IData_Service_Chauffage).Idpriorite_Ch)).ToList().Distinct().Count() != m_Generateur_Chauffage_Boucle_Eau_Collection.Count())
            {
                // Priorities must be distinct because the backup chains are ordered by them.
                throw new SimulationException("Plusieurs générateurs de chauffage comportent le même ordre de priorité");
            }
            // verification priorité refroidissement unique
            //
            if (m_Generateur_Refroidissement_Boucle_Eau_Collection.Select(n => ((n.Data as IData_Service_Refroidissement)).Idpriorite_Fr).Distinct().Count() != m_Generateur_Refroidissement_Boucle_Eau_Collection.Count())
            {
                throw new SimulationException("Plusieurs générateurs de refroidissement comportent le même ordre de priorité");
            }

            if (m_Is_Tour_Fr)
            {
                COMETH_Data_Sortie_Generateur fictive = new COMETH_Data_Sortie_Generateur();

                fictive.Name = "Generateur_Fictif_Tour_Refroidissement";

                // The output record is registered before the tower is built so that the tower
                // writes into it.
                m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection.Add(fictive);

                // seuil à 0, priorité 0 pour l'ordonnancement.
                m_Tour_Refroidissement = new COMETH_Generateur_Tour_Refroidissement(m_Source_Amont_Boucle_Eau, 0, 0, fictive);
            }

        }

        private void Copy(NORBEMEX_Gestion_Regulation_Boucle_Eau aCOMETH_Gestion_Regulation_Generation)
        {
            m_R_eff_trBE = aCOMETH_Gestion_Regulation_Generation.R_eff_trBE;
        }

        public override void Init(COMETH_Batiment_Collection bat_collection)
        {
            // The totals are zeroed because the nominal power sums accumulate with +=. This keeps
            // a repeated Init from doubling them.
            foreach (int Index in m_List_Gr_Ch)
            {
                m_Pngen_tot_ch_gr[Index] = 0;
                m_Q_rep_BE_Ch[Index] = 0;
                m_Q_req_BE_Ch[Index] = 0;
                Nbsousdim_Ch_h_1_BE[Index] = 0;
                Nbsousdim_Ch_BE[Index] = 0;
                Idsousdim_Court_Ch_BE[Index] = false;
                Idsousdim_Long_Ch_BE[Index] = false;

                m_Rat_Tot_Pngen_Ch_Tot[Index] = 0;
            }

            foreach (int Index in m_List_Gr_Fr)
            {
                m_Pngen_tot_fr_gr[Index] = 0;
                m_Q_rep_BE_Fr[Index] = 0;
                m_Q_req_BE_Fr[Index] = 0;
                Nbsousdim_Fr_h_1_BE[Index] = 0;
                Nbsousdim_Fr_BE[Index] = 0;
                Idsousdim_Court_Fr_BE[Index] = false;
                Idsousdim_Long_Fr_BE[Index] = false;

                m_Rat_Tot_Pngen_Fr_Tot[Index] = 0;
            }

            base.Init(bat_collection);

            // Ratios depend on the group totals, so the totals must be computed first.
            Calcul_Puissances_Nominales_Par_Groupe();
            Calcul_Ratio_Puissance_Nominale_Par_Groupe();

        }

        ///<summary>
        ///Méthode permettant de calculer les puissances nominales de chauffage et de froid des générateurs connectés de gestion générale
        ///</summary>
        void Calcul_Puissances_Nominales_Par_Groupe()
        {

            // calcul des puissances nominales par groupe chauffage
            foreach (int Index in m_List_Gr_Ch)
            {
                foreach (COMETH_Generateur_Sur_Boucle_Eau gen in m_Generateur_Thermodynamique_BE_Collection)
                {
                    if (gen.IdGroupe == Index)
                    {
                        // Group total is the sum of Rdim * Pn. Example: two generators with Rdim 1
                        // and Pn 40 and 60 give 100.
                        m_Pngen_tot_ch_gr[Index] += gen.Data.Rdim * gen.Pn_Gen_Ch;
                    }
                }
            }

            // calcul des puissances nominales par groupe refroidissement
            foreach (int Index in m_List_Gr_Fr)
            {
                foreach (COMETH_Generateur_Sur_Boucle_Eau gen in m_Generateur_Thermodynamique_BE_Collection)
                {
                    if (gen.IdGroupe == Index)
                    {
                        m_Pngen_tot_fr_gr[Index] += gen.Data.Rdim * gen.Pn_Gen_Fr;
                    }
                }
            }

        }

        ///<summary>
        ///Méthode permettant de calculer les ratios de puissance nominale de chauffage et de froid des générateurs connectés de gestion générale
        ///</summary>
        void Calcul_Ratio_Puissance_Nominale_Par_Groupe()
        {
            foreach (COMETH_Generateur_Sur_Boucle_Eau gen in m_Generateur_Thermodynamique_BE_Collection)
            {
                //RQ : Pour la boucle d'eau la filière des pac est toujours eau-eau donc pas de correction

                if (m_Pngen_tot_ch_gr.ContainsKey(gen.IdGroupe))
                {
                    // Example: 1 * 40 / 100 gives a ratio of 0.4.
                    gen.Rat_Pngen_gr = gen.Data.Rdim * gen.Pn_Gen_Ch / m_Pngen_tot_ch_gr[gen.IdGroupe];

                    m_Rat_Tot_Pngen_Ch_Tot[gen.IdGroupe] += gen.Rat_Pngen_gr;
                }

                if (m_Pngen_tot_fr_gr.ContainsKey(gen.IdGroupe))
                {
                    gen.Rat_Pngen_gr = gen.Data.Rdim * gen.Pn_Gen_Fr / m_Pngen_tot_fr_gr[gen.IdGroupe];
                    m_Rat_Tot_Pngen_Fr_Tot[gen.IdGroupe] += gen.Rat_Pngen_gr;
                }

            }

        }

        ///<summary>
        ///Méthode qui régule les besoins de chauffage et de refroidissement sur chaque pas de temps en calculant la puissance des générateurs thermodynamiques sur boucle d'eau
        ///</summary>
        protected override void Gestion_Priorite_Fonctionnement_Gen()
        {
            //Gestion des générateurs thermodynamiques chargeant la boucle d'eau
            Gestion_PAC_Boucle_Eau_Refroidissement(); //EN PREMIER pour pouvoir distribuer les besoin entre les deux PAC dans le cadre d'un systéme réversible. 
            // Heating must run after cooling. It skips any generator that cooling has just put in
            // m_generateurs_en_froid, so swapping the two calls would let a reversible unit run in
            // both modes in the same hour.
            Gestion_PAC_Boucle_Eau_Chauffage();
            //calcul des bilans chauffage et refroidissement de la boucle
            Bilan_Energetique_Boucle_Eau();

            //Réalisation du chauffage avec les générateurs thermodynamiques et le complément avec les autres générateurs
            Gestion_Chauffage_Boucle_Eau();

            //Réalisation du refroidissement avec les générateurs thermodynamiques et la tour
            Gestion_Refroidissement_Boucle_Eau();

        }

        /// <summary>
        /// Méthode qui calcule les productions des pompe à chaleur lorsqu'elle charge la boucle d'eau en chauffage
        /// </summary>
        void Gestion_PAC_Boucle_Eau_Chauffage()
        {
            foreach (int Index in m_List_Gr_Ch)
            {
                double Qsys_BE_0_Gen = m_Q_req_ch[Index];
                // Runs when heating is authorised for the season or there is a positive demand,
                // even outside the season.
                if (m_Saison_Generation.Aut_eff_gen_ch == 1 || Qsys_BE_0_Gen > 0)
                {
                    // On additionne le besoin chauffage et la fin de dimensionnement de la boucle eau
                    m_Q_req_BE_Ch[Index] = Qsys_BE_0_Gen + m_Q_rep_BE_Ch[Index];
                    // The carry-over is zeroed here and then rebuilt from this hour's leftovers.
                    // It is added to the request the next time this group runs.
                    m_Q_rep_BE_Ch[Index] = 0;

                    // On ajuste la fin de dimensionnement de la boucle
                    foreach (COMETH_Generateur_Sur_Boucle_Eau gen in m_Generateur_Thermodynamique_BE_Collection)
                    {
                        if ((!m_generateurs_en_froid.Contains(gen)) && (gen.IdGroupe == Index))
                        {
                            // Each generator's share is its ratio divided by the group's ratio
                            // total. The shares therefore always add up to the group request.
                            // Example: ratios 0.6 and 0.4 with a request of 100 give 60 and 40.
                            double ptch = (gen.Data.Rdim * gen.Pn_Gen_Ch / m_Pngen_tot_ch_gr[Index]) / m_Rat_Tot_Pngen_Ch_Tot[Index] * m_Q_req_BE_Ch[Index];

                            gen.Run_Ch(ptch, m_Theta_Aval_Ch, 1);

                            m_Phi_Vc_Tot += gen.Phi_vc;
                            m_Qprelec_Tot += gen.Qprelec;
                            m_Q_rep_BE_Ch[Index] += gen.Qrest;
                            // Called once per generator, so the counter advances once for each
                            // unmet generator run in the group. Two unmet generators in one hour
                            // add 2, and any generator with no leftover resets it to 0.
                            Sous_Dimensionnement_BE_Ch_Ecs(Index, gen.Qrest);
                        }
                    }

                }
            }

        }

        /// <summary>
        /// Méthode qui calcule les productions des pompe à chaleur lorsqu'elle décharge la boucle d'eau en froid        
        /// </summary>
        void Gestion_PAC_Boucle_Eau_Refroidissement()
        {
            foreach (COMETH_Generateur_Sur_Boucle_Eau gen in m_Generateur_Thermodynamique_BE_Collection)
            {
                m_generateurs_en_froid.Remove(gen);
            }

            foreach (int Index in m_List_Gr_Fr)
            {
                double Qsys_BE_1_Gen = m_Q_req_fr[Index];

                // Runs when the season allows cooling but not heating, or when there is a positive
                // cooling demand.
                if ((m_Saison_Generation.Aut_eff_gen_ch != 1 && m_Saison_Generation.Aut_eff_gen_fr == 1) || Qsys_BE_1_Gen > 0)
                {
                    // On additionne le besoin froid et la fin de dimensionnement de la boucle eau
                    foreach (COMETH_Generateur_Sur_Boucle_Eau gen in m_Generateur_Thermodynamique_BE_Collection)
                    {
                        // Removes every loop generator from the cooling set. Those given a
                        // positive cooling share below are added back.
                        m_generateurs_en_froid.Remove(gen);

                    }

                    m_Q_req_BE_Fr[Index] = Qsys_BE_1_Gen + m_Q_rep_BE_Fr[Index];
                    m_Q_rep_BE_Fr[Index] = 0;

                    // On ajuste la fin de dimensionnement de la boucle
                    foreach (COMETH_Generateur_Sur_Boucle_Eau gen in m_Generateur_Thermodynamique_BE_Collection)
                    {
                        if (gen.IdGroupe == Index)
                        {
                            double ptfr = gen.Rat_Pngen_gr / m_Rat_Tot_Pngen_Fr_Tot[Index] * m_Q_req_BE_Fr[Index];
                            // Only a positive share marks the generator as cooling, so a generator
                            // with a zero share stays available for heating.
                            if (ptfr > 0)
                                m_generateurs_en_froid.Add(gen);
                            gen.Run_Fr(ptfr, m_Theta_Aval_Fr, 1);

                            m_Phi_Vc_Tot += gen.Phi_vc;
                            m_Qprelec_Tot += gen.Qprelec;
                            m_Q_rep_BE_Fr[Index] += gen.Qrest;
                            Sous_Dimensionnement_BE_Fr(Index, gen.Qrest);
                        }
                    }

                }
            }
        }

        void Bilan_Energetique_Boucle_Eau()
        {
            m_Phi_Rejet_totBE_ch = 0;
            m_Phi_Rejet_totBE_fr = 0;
            foreach (COMETH_Generateur_Sur_Boucle_Eau gen in m_Generateur_Thermodynamique_BE_Collection)
            {
                m_Phi_Rejet_totBE_ch += Math.Min(0, gen.Phi_Rejet);
                m_Phi_Rejet_totBE_fr += Math.Max(0, gen.Phi_Rejet);
            }

            // Loop exchange. Negative Phi_Rejet values are heat drawn from the loop and positive
            // ones are heat rejected into it. Only the overlap of the two can pass from one side
            // to the other, scaled by m_R_eff_trBE. Example: heating side -30, cooling side +50,
            // efficiency 0.8 gives a transfer of min(30, 50) * 0.8 = 24, so Q_sys_BE_Ch = 6 and
            // Q_sys_BE_Fr = 26.
            m_Q_transfert_BE = Math.Min(-m_Phi_Rejet_totBE_ch, m_Phi_Rejet_totBE_fr) * m_R_eff_trBE;
            m_Q_sys_BE_Ch = -m_Phi_Rejet_totBE_ch - m_Q_transfert_BE;
            m_Q_sys_BE_Fr = m_Phi_Rejet_totBE_fr - m_Q_transfert_BE;
        }

        void Gestion_Chauffage_Boucle_Eau()
        {
            if (m_Saison_Generation.Aut_eff_gen_ch == 1)
            {
                double Theta_max = m_Source_Amont_Boucle_Eau.Theta_Max_Rech_BE;
                double Theta_min = m_Source_Amont_Boucle_Eau.Theta_be;

                // Adds the heat left unserved in the previous hour.
                double Phi = m_Q_sys_BE_Ch + m_Q_rep_Ch_h_1;
                double Phirest = Phi;

                foreach (IMoteur_Generateur gen in m_Generateur_Chauffage_Boucle_Eau_Collection.OrderBy(n => ((n.Data as IData_Service_Chauffage).Idpriorite_Ch)))
                {
                    // Upstream temperature rises linearly from Theta_be toward Theta_Max_Rech_BE
                    // with the ratio of the total loop load to this generator's nominal power, and
                    // is capped at the maximum. Example: 15 to 35 with Phi 50 and Pn 100 gives 25.
                    // It uses Phi, not Phirest.
                    double Theta_amont = Math.Min(Theta_max, Theta_min + Phi / ((IMoteur_Service_Chauffage)gen).Pn_Gen_Ch * (Theta_max - Theta_min));
                    ((IMoteur_Service_Chauffage)gen).Run_Ch(Phirest, Theta_amont, 1);
                    m_Phi_Vc_Tot += gen.Phi_vc;
                    m_Qprelec_Tot += gen.Qprelec;
                    // Generators run in priority order. Each one receives what the previous one
                    // left, and the final leftover is carried to the next hour. With no generators
                    // the whole load is carried.
                    Phirest = gen.Qrest;
                }
                m_Q_rep_Ch = Phirest;
            }
        }

        void Gestion_Refroidissement_Boucle_Eau()
        {
            if (m_Saison_Generation.Aut_eff_gen_fr == 1)
            {
                double Phi;

                // plusieurs autres générateurs peuvent transférer leur chaleur au liquide de refroidissement de la boucle d'eau
                if (m_Is_Tour_Fr == true)
                {
                    // The tower takes the whole remaining cooling load plus the previous hour's
                    // leftover, with an upstream temperature of 0.
                    Phi = m_Q_sys_BE_Fr + m_Q_rep_Fr_h_1;

                    m_Tour_Refroidissement.Run_Fr(Phi, 0, 1);
                    m_Phi_Vc_Tot += m_Tour_Refroidissement.Phi_vc;
                    // Whatever the tower cannot reject is carried to the next hour.
                    m_Q_rep_Fr = m_Tour_Refroidissement.Qrest;

                }
                else
                {
                    double Theta_max = m_Source_Amont_Boucle_Eau.Theta_Min_Fr_BE;
                    double Theta_min = m_Source_Amont_Boucle_Eau.Theta_be;

                    Phi = m_Q_sys_BE_Fr + m_Q_rep_Fr_h_1;
                    double Phirest = Phi;

                    foreach (IMoteur_Generateur gen in m_Generateur_Refroidissement_Boucle_Eau_Collection.OrderBy(n => ((n.Data as IData_Service_Refroidissement).Idpriorite_Fr)))
                    {
                        // Same interpolation for cooling, bounded below by Theta_Min_Fr_BE.
                        double Theta_amont = Math.Max(Theta_max, Theta_min + Phi / ((IMoteur_Service_Refroidissement)gen).Pn_Gen_Fr * (Theta_max - Theta_min));
                        ((IMoteur_Service_Refroidissement)gen).Run_Fr(Phirest, Theta_amont, 1);
                        m_Phi_Vc_Tot += gen.Phi_vc;
                        m_Qprelec_Tot += gen.Qprelec;
                        Phirest = gen.Qrest;
                    }
                    m_Q_rep_Fr = Phirest;
                }
            }
        }

        ///<summary>
        ///Méthode qui gére la chronologie d'inclusion des eaux-prod sous_dimensionnées depuis une durée assez longue
        ///</summary>
        private void Sous_Dimensionnement_BE_Ch_Ecs(int index, double aQrep)
        {
            if (aQrep > 0)
            {
                // Counts consecutive unmet runs. The short flag is set once the count passes 6 and
                // the long flag once it passes 72. Neither flag is cleared here, only in Init.
                Nbsousdim_Ch_BE[index] = Nbsousdim_Ch_h_1_BE[index] + 1;
            }
            else
            {
                Nbsousdim_Ch_BE[index] = 0;
            }
            if (Nbsousdim_Ch_BE[index] > 6)
            {
                Idsousdim_Court_Ch_BE[index] = true;
            }
            if (Nbsousdim_Ch_BE[index] > 72)
            {
                Idsousdim_Long_Ch_BE[index] = true;
            }
            Nbsousdim_Ch_h_1_BE[index] = Nbsousdim_Ch_BE[index];
        }

        ///<summary>
        ///Méthode qui gére la chronologie d'inclusion des eaux-prod sous_dimensionnées depuis une durée assez longue
        ///</summary>
        private void Sous_Dimensionnement_BE_Fr(int index, double aQrep)
        {
            if (aQrep > 0)
            {
                Nbsousdim_Fr_BE[index] = Nbsousdim_Fr_h_1_BE[index] + 1;
            }
            else
            {
                Nbsousdim_Fr_BE[index] = 0;
            }
            if (Nbsousdim_Fr_BE[index] > 6)
            {
                Idsousdim_Court_Fr_BE[index] = true;
            }
            if (Nbsousdim_Fr_BE[index] > 72)
            {
                Idsousdim_Long_Fr_BE[index] = true;
            }
            Nbsousdim_Fr_h_1_BE[index] = Nbsousdim_Fr_BE[index];
        }


        /// <summary>
        /// Injecte les valeurs dans un handler SortieGénération
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void Injecte_Data_Sortie(object sender, EventArgs e)
        {
        }

    }
}
