using RE2020.Core;
using RE2020.Core.Engine;
using System;
using System.Collections.Generic;

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {

        #region Tests (se déroulent au début du LaunchCalcul)
        // Vérification de la cohérence entre la gestion chauffage/clim et la définition de la CTA ET des distributions de la CTA
        private void TestCoherenceCtaChaud(RT_Data_Distribution_CTA_Chaud_Collection aDistribChaud, RT_Oui_Non aIsAntigel, RT_Oui_Non aIsPrechaud, RT_Oui_Non aIsChaudHR)
        {
            // Each flag starts as an error and is cleared as soon as one distribution reports the
            // same Oui/Non value as the unit for that function. An empty collection therefore
            // clears nothing and always throws, with the antifreeze message, since that check runs
            // first.
            bool testerror_antigel = true;
            bool testerror_prechaud = true;
            bool testerror_chaudHR = true;

            // on teste si l'antigel est exclusif de la distribution
            foreach (RT_Data_Distribution_CTA_Chaud cDist in aDistribChaud)
            {
                if (aIsAntigel == cDist.Is_Antigel)
                    testerror_antigel = false;
                if (aIsPrechaud == cDist.Is_Prechaud)
                    testerror_prechaud = false;
                if (aIsChaudHR == cDist.Is_ChaudHR)
                    testerror_chaudHR = false;
            }
            // The three agreement checks run in this order, so when several disagree only the
            // antifreeze error is reported.
            if (testerror_antigel)
                throw new InputDataException("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de l'antigel");
            if (testerror_prechaud)
                throw new InputDataException("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de la batterie de (pré)chaud");
            if (testerror_chaudHR)
                throw new InputDataException("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de l'humidification");

            // on teste l'exclusivité des fonctions (antigel, prechaud, chaudHR) entre les distributions : il ne peut y avoir au plus qu'une distribution pour chaque fonction
            if (aDistribChaud.Count == 2)
            {
                // With two distributions, a function may sit on at most one of them. Agreement
                // with the unit was already checked above. A single distribution gets no
                // exclusivity check.
                if (((aDistribChaud[0].Is_Antigel == RT_Oui_Non.Oui) && (aDistribChaud[1].Is_Antigel == RT_Oui_Non.Oui))
                    || ((aDistribChaud[0].Is_Prechaud == RT_Oui_Non.Oui) && (aDistribChaud[1].Is_Prechaud == RT_Oui_Non.Oui))
                    || ((aDistribChaud[0].Is_ChaudHR == RT_Oui_Non.Oui) && (aDistribChaud[1].Is_ChaudHR == RT_Oui_Non.Oui)))
                    throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", aDistribChaud);
            }
            else if (aDistribChaud.Count == 3)
            {
                //test antigel
                if (aIsAntigel == RT_Oui_Non.Non)
                {
                    // The unit has no antifreeze, so any distribution that claims it is rejected.
                    foreach (RT_Data_Distribution_CTA_Chaud cDist in aDistribChaud)
                    {
                        if (cDist.Is_Antigel == RT_Oui_Non.Oui)
                            throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", aDistribChaud);
                    }
                }
                else
                {
                    // With antifreeze enabled on the unit, exactly one of the three distributions
                    // must carry it. A three-way XOR is true for an odd number of Oui, so the
                    // exception is raised when none or two of them carry the function.
                    if (!((aDistribChaud[0].Is_Antigel == RT_Oui_Non.Oui)
                        ^ (aDistribChaud[1].Is_Antigel == RT_Oui_Non.Oui)
                        ^ (aDistribChaud[2].Is_Antigel == RT_Oui_Non.Oui)))
                        throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", aDistribChaud);
                }
                // test prechaud
                if (aIsPrechaud == RT_Oui_Non.Non)
                {
                    foreach (RT_Data_Distribution_CTA_Chaud cDist in aDistribChaud)
                    {
                        if (cDist.Is_Prechaud == RT_Oui_Non.Oui)
                            throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", aDistribChaud);
                    }
                }
                else
                {
                    // Same three-way XOR rule for the (pre)heating coil: the exception is raised
                    // when none or two distributions carry it.
                    if (!((aDistribChaud[0].Is_Prechaud == RT_Oui_Non.Oui)
                        ^ (aDistribChaud[1].Is_Prechaud == RT_Oui_Non.Oui)
                        ^ (aDistribChaud[2].Is_Prechaud == RT_Oui_Non.Oui)))
                        throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", aDistribChaud);
                }
                // test chaudhumide
                if (aIsChaudHR == RT_Oui_Non.Non)
                {
                    foreach (RT_Data_Distribution_CTA_Chaud cDist in aDistribChaud)
                    {
                        if (cDist.Is_ChaudHR == RT_Oui_Non.Oui)
                            throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", aDistribChaud);
                    }
                }
                else
                {
                    // Same three-way XOR rule for humidification: the exception is raised when
                    // none or two distributions carry it.
                    if (!((aDistribChaud[0].Is_ChaudHR == RT_Oui_Non.Oui)
                        ^ (aDistribChaud[1].Is_ChaudHR == RT_Oui_Non.Oui)
                        ^ (aDistribChaud[2].Is_ChaudHR == RT_Oui_Non.Oui)))
                        throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", aDistribChaud);
                }
            }
            else if (aDistribChaud.Count > 3)
            {
                // More than three distributions are rejected outright, since each of the three
                // functions may have at most one.
                throw new InputDataException("Il y a plus de 3 distributions de chaud pour la même CTA. Il ne peut y en avoir qu'au maximum 3 ((pré)chauffage, humidification et antigel).", aDistribChaud);
            }
        }

        // Pour les calculs hors RT2012, il est nécessaire de calculer si les résultats de calcul en clim fictive sont inférieurs à 350 DH
        // [23/01/2020] : et si l'ensemble des groupes RT 2012 ne sont pas climatisés
        private void Calcul_Clim_Fictive(RT_Data_Projet aProjet, RT_Data_Sortie_Projet aRT_Data_Projet_Sortie)
        {
            // on fait la liste des groupes RT2012 resid et tertiaires
            List<int> List_ID_Groupes_RT2012_resid = new List<int>();
            List<int> List_ID_Groupes_RT2012_tert = new List<int>();

            // The two usage sets do not overlap, so a zone adds its group indexes to at most one
            // list.
            foreach (RT_Data_Batiment cBat in aProjet.Batiment_Collection)
            {
                foreach (RT_Data_Zone cZ in cBat.Zone_Collection)
                {
                    // RT2012 résidentiel
                    if (cZ.Usage == RT_Usage.Maison_individuelle || cZ.Usage == RT_Usage.Residentiel_collectif)
                    {
                        foreach (RT_Data_Groupe cGpe in cZ.Groupe_Collection)
                        {
                            List_ID_Groupes_RT2012_resid.Add(cGpe.Index);
                        }
                    }

                    // RT2012 tertiaires
                    if (cZ.Usage == RT_Usage.Bureaux || cZ.Usage == RT_Usage.Secondaire_partie_jour || cZ.Usage == RT_Usage.Ecole_Primaire || cZ.Usage == RT_Usage.Universite || cZ.Usage == RT_Usage.Mediatheque)
                    {
                        foreach (RT_Data_Groupe cGpe in cZ.Groupe_Collection)
                        {
                            List_ID_Groupes_RT2012_tert.Add(cGpe.Index);
                        }
                    }



                }
            }

            // on enregistre tous les groupes qui sont hors consignes et on les met dans la sortie pour affichage ultérieur
            aRT_Data_Projet_Sortie.Groupe_Inconf_Collection = new List<RT_Data_Sortie_Groupe_D>();
            foreach (RT_Data_Sortie_Batiment_D cSBat in aRT_Data_Projet_Sortie.Data_Sortie_Batiment_D_Collection)
            {
                foreach (RT_Data_Sortie_Zone_D cSZ in cSBat.Data_Sortie_Zone_D_Collection)
                {
                    foreach (RT_Data_Sortie_Groupe_D cSGpe in cSZ.Data_Sortie_Groupe_D_Collection)
                    {
                        // The limit is strict: a group at exactly 350 degree-hours is not listed.
                        // The list was replaced just above, so entries from an earlier call never
                        // carry over.
                        if (cSGpe.O_NbDegresHeures > 350) // la limite est à 350 : > valeur limite
                        {
                            aRT_Data_Projet_Sortie.Groupe_Inconf_Collection.Add(cSGpe);
                        }
                    }
                }
            }
            //test de la climatisation si le calcul en cours est un calcul COEFFICICIENT DE CHAUFFAGE ou COEFFICIENT DE CHAUFFAGE ET DE CLIMATISATION
            bool bTestInconf = false;
            // The check is active only in Th_DBC or Th_D_et_C modes. In any other mode the method
            // returns once the list is filled.
            if ((aProjet.Simu.Mode == RT_Mode_de_calcul.Th_DBC) || (aProjet.Simu.Mode == RT_Mode_de_calcul.Th_D_et_C))
            {
                bTestInconf = true;
            }
            // [23/01/2020] : test clim
            bool bIsNotClim = true;
            // bIsNotClim stays true only when every group of the listed usages is air conditioned,
            // or when no such zone exists. A single group that is not air conditioned sets it
            // false and keeps the check active. Residence_Medicalisee counts here, although it is
            // in neither list built at the top.
            foreach (RT_Data_Batiment cBat in aProjet.Batiment_Collection)
            {
                foreach (RT_Data_Zone cZ in cBat.Zone_Collection)
                {
                    // RT2012 concernés
                    if ((cZ.Usage == RT_Usage.Maison_individuelle || cZ.Usage == RT_Usage.Residentiel_collectif)
                        || (cZ.Usage == RT_Usage.Bureaux
                        || cZ.Usage == RT_Usage.Ecole_Primaire
                        || cZ.Usage == RT_Usage.Secondaire_partie_jour
                        || cZ.Usage == RT_Usage.Residence_Medicalisee
                        || cZ.Usage == RT_Usage.Universite
                        || cZ.Usage == RT_Usage.Mediatheque))
                    {
                        foreach (RT_Data_Groupe cGpe in cZ.Groupe_Collection)
                        {
                            if (cGpe.Is_Climatise == RT_Oui_Non.Non)
                                bIsNotClim = false; // au moins un groupe est non climatisé
                        }
                    }
                }
            }
            // When bIsNotClim stays true, the check is skipped even in the two modes above.
            if (bIsNotClim)
            {
                bTestInconf = false;
            }
            if (!bTestInconf)
            {
                // pas de test
                return;
            }


            // on calcule hors consignes pour tous les groupes qui ne sont pas climatisés En théorie, ceci ne peut pas arriver
            double hc_tert_nonclim = 0;
            foreach (RT_Data_Batiment cBat in aProjet.Batiment_Collection)
            {
                foreach (RT_Data_Zone cZ in cBat.Zone_Collection)
                {
                    // RT2012 concernés
                    if ((cZ.Usage == RT_Usage.Maison_individuelle || cZ.Usage == RT_Usage.Residentiel_collectif)
                        || (cZ.Usage == RT_Usage.Bureaux
                        || cZ.Usage == RT_Usage.Ecole_Primaire
                        || cZ.Usage == RT_Usage.Secondaire_partie_jour
                        || cZ.Usage == RT_Usage.Residence_Medicalisee
                        || cZ.Usage == RT_Usage.Universite
                        || cZ.Usage == RT_Usage.Mediatheque))
                    {
                        foreach (RT_Data_Groupe cGpe in cZ.Groupe_Collection)
                        {
                            if (cGpe.Is_Climatise == RT_Oui_Non.Non)
                            {
                                // Output groups are matched to input groups by Index. Only groups
                                // that are not air conditioned and are above 350 degree-hours add
                                // to the area sum.
                                if (aRT_Data_Projet_Sortie.Groupe_Inconf_Collection.Find(x => x.Index == cGpe.Index) != null)
                                {
                                    // SU takes precedence. SHAB is used only when SU is zero or
                                    // negative.
                                    if (cGpe.SU > 0)
                                    {
                                        hc_tert_nonclim += cGpe.SU;
                                    }
                                    else if (cGpe.SHAB > 0)
                                    {
                                        hc_tert_nonclim += cGpe.SHAB;
                                    }
                                    else
                                    {
                                        // A group with neither surface positive stops the
                                        // calculation. This is a plain Exception, not an
                                        // InputDataException, so a handler that catches only
                                        // InputDataException does not see it.
                                        throw new Exception(string.Format("Le groupe d'id {0} n'a pas de surface définie (SHAB et SU sont nulles", cGpe.Index));
                                    }
                                }
                            }
                        }
                    }
                }
            }

        }
        #endregion

        #region Utilisés par le PCAD pour le controle des bornes du delta_theta_reg

        /// <summary>
        ///  Dans le cas d'utilisation de la boucle solaire avec le régulateur PCAD,
        ///  si la zone est autre qu'un habitat (résidentiel ou maison individuelle)
        ///  alors la contrainte de température sur le ballon est réglée à 3°C
        /// </summary>
        /// <param name="a_RT_Data_Projet">Données d'entrée du projet</param>
        /// <param name="aRT_Data_Generation">Données de la génération qu'il faudra modifier</param>
        private void SetDeltaThetaRegBoucleSolaire(RT_Data_Projet a_RT_Data_Projet, RT_Data_Generation aRT_Data_Generation)
        {
            // pour tous les groupes..
            foreach (RT_Data_Batiment cBat in a_RT_Data_Projet.Batiment_Collection)
                foreach (RT_Data_Zone cZ in cBat.Zone_Collection)
                    foreach (RT_Data_Groupe cGpe in cZ.Groupe_Collection)
                        foreach (RT_Data_Emetteur_ECS cEmetteur in cGpe.Emetteur_ECS_Collection)
                            //..on parcours les distribs intergpe ECS
                            foreach (IRT_Data_Distribution_Intergroupe_ECS cDistEcs in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                                //..identifie la distrib intergrp du groupe grace à l'ID
                                if (cEmetteur.Distribution_Groupe_ECS.Id_Dist_Primaire == cDistEcs.Index)
                                {
                                    //..on a trouvé la distrib interGroupe du groupe, on peut chercher la génération grace à l'ID de la génération
                                    if (cDistEcs.Id_Gen == aRT_Data_Generation.Index)
                                    {
                                        //..on a trouvé la génération, on la parcours
                                        foreach (IRT_Data_Production_Stockage cProdStock in aRT_Data_Generation.Production_Stockage_ECS_Collection)
                                        {
                                            foreach (IRT_Data_Source_Ballon_Base cSrcEFS in cProdStock.Source_Ballon_Base_Collection)
                                            {
                                                //on sauvegarde l'ID de la production dans la source
                                                cSrcEFS.Id_Parent_Production_Stockage = cProdStock.Index;

                                                //..il s'agit d'une boucle solaire
                                                if (cSrcEFS is RT_Data_Source_Ballon_Base_Boucle_Solaire)
                                                {
                                                    // The as cast cannot give null here, because the is
                                                    // test above has already matched the type.
                                                    SetDeltaThetaReg(cZ, cSrcEFS as RT_Data_Source_Ballon_Base_Boucle_Solaire);
                                                }
                                            }
                                        }
                                    }
                                }
        }

        /// <summary>
        /// //..si le régulateur situé dans le ballon de stockage est le PCAD
        /// //..on parcours les boucles solaires qui sont utilisées avec le PCAD
        /// </summary>
        private void SetDeltaThetaRegBoucleSolaire(RT_Data_Projet a_RT_Data_Projet, RT_Data_PCAD a_RT_Data_PCAD)
        {
            //..si le régulateur situé dans le ballon de stockage est le PCAD
            foreach (IRT_Data_Ballon_Decentralise cBall in a_RT_Data_PCAD.Ballon_Decentralise_Collection)
            {
                //..on parcours les groupes
                foreach (RT_Data_Batiment cBat in a_RT_Data_Projet.Batiment_Collection)
                    foreach (RT_Data_Zone cZ in cBat.Zone_Collection)
                        foreach (RT_Data_Groupe cGpe in cZ.Groupe_Collection)
                        {
                            //..pour trouver les Distributions hydraulique efs desservie par un asservheliocads
                            foreach (RT_Data_Emetteur_ECS cEmetteur in cGpe.Emetteur_ECS_Collection)
                                //..on parcours les distribs intergpe ECS
                                foreach (IRT_Data_Distribution_Intergroupe_ECS cDistEcs in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                                {
                                    //..identifie la distrib intergrp du groupe grace à l'ID
                                    if (cEmetteur.Distribution_Groupe_ECS.Id_Ballon == cBall.Index)
                                    {
                                        // Every solar loop of the PCAD is set from this zone once
                                        // the emitter's ECS distribution draws from this
                                        // decentralised tank.
                                        foreach (RT_Data_Boucle_Solaire_ProdCAD cBCl in a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection)
                                        {
                                            SetDeltaThetaReg(cZ, cBCl);
                                        }
                                    }
                                }

                            //..on parcours les emetteurs de chauffage
                            foreach (RT_Data_Emetteur cEmetteur in cGpe.Emetteur_Collection)
                            {
                                //..pour trouver les Distributions hydraulique efs desservie par un asservheliocads
                                foreach (IRT_Data_Distribution_Intergroupe_Chaud cDistch in a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection)
                                {
                                    // The null test must come before reading Id_Ballon. Since &&
                                    // short-circuits, an emitter without a heating distribution is
                                    // skipped instead of throwing. On a match, every solar loop of
                                    // the PCAD is set from this zone, not only loops tied to this
                                    // tank.
                                    if (cEmetteur.Is_emetteur_chaud == RT_Oui_Non.Oui && cEmetteur.Distribution_Groupe_Chaud != null && cEmetteur.Distribution_Groupe_Chaud.Id_Ballon == cBall.Index)
                                    {
                                        foreach (RT_Data_Boucle_Solaire_ProdCAD cBCl in a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection)
                                        {
                                            SetDeltaThetaReg(cZ, cBCl);
                                        }
                                    }
                                }

                            }
                        }
            }
        }


        private static void SetDeltaThetaReg(RT_Data_Zone lRT_Data_Zone, RT_Data_Boucle_Solaire_ProdCAD _bcl_solaireProdCAD)
        {
            // Same rule as the solar-source overload: 3 is kept as it is, and any other value
            // becomes 1 for Residentiel_collectif or Maison_individuelle and 3 otherwise. For
            // example, 2 in an office zone becomes 3, 2 in a house becomes 1, and 3 in a house
            // stays 3.
            if (_bcl_solaireProdCAD.delta_theta_reg != 3)//..valeur de défaut du delta_theta_reg est 3
            {
                if (lRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || lRT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                {
                    _bcl_solaireProdCAD.delta_theta_reg = 1d;
                }
                else
                {
                    _bcl_solaireProdCAD.delta_theta_reg = 3d;
                }
            }
        }

        private static void SetDeltaThetaReg(RT_Data_Zone lRT_Data_Zone, RT_Data_Source_Ballon_Base_Boucle_Solaire _bcl_Solaire)
        {
            // A value already at 3 is never changed, while any other value is rewritten from the
            // zone usage. Because this runs once per matched zone, a loop shared by a residential
            // and a non-residential zone ends at 3 whatever the visit order. For example, 5
            // followed by a residential zone gives 1, and a later non-residential zone then gives
            // 3. Once at 3, a residential zone leaves it there.
            if (_bcl_Solaire.delta_theta_reg != 3)//..valeur de défaut du delta_theta_reg est 3
            {
                if (lRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || lRT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                {
                    _bcl_Solaire.delta_theta_reg = 1d;
                }
                else
                {
                    _bcl_Solaire.delta_theta_reg = 3d;
                }
            }
        }
        #endregion

        #region Conversion des données pour la Services Distribution_Intragroupe_Service
        //--------------- Conversion des données après lecture dans la TRIDS pour la Services Distribution_Intragroupe_Service

        /// <summary>
        /// Converti les données TRIDS Data_Gestion_Regulation_CTA après lecture dans la TRIDS en données utilisables 
        /// par la Distribution_Intragroupe_Service soit COMETH_Data_Distribution_CTA
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution_CTA">Données TRIDS Data_Gestion_Regulation_CTA</param>
        /// <param name="interface_ventilation_mecanique_contenant_la_cta">Interface de la ventilation mécanique contenant la CTA</param>
        /// <returns>Données des distributions de la CTA</returns>
        internal COMETH_Data_Distribution_CTA_Chaud Convert_Data_Dist_CTA_Chaud(RT_Data_Distribution_CTA_Chaud aData_Gestion_Regulation_Distribution_CTA, IRT_Data_Ventilation_Mecanique interface_ventilation_mecanique_contenant_la_cta)
        {
            // Heating variant: takes the _Ch circulator and loss fields. Type_2nd is cast by
            // numeric value, so both enums must stay aligned.
            COMETH_Data_Distribution_CTA_Chaud cCometh_Dist_Cta_Ch = new COMETH_Data_Distribution_CTA_Chaud {
                Index = aData_Gestion_Regulation_Distribution_CTA.Index,
                Lvc = aData_Gestion_Regulation_Distribution_CTA.Lvc,
                Lhvc = aData_Gestion_Regulation_Distribution_CTA.Lhvc,
                Id_Et = aData_Gestion_Regulation_Distribution_CTA.Id_Et,
                Type_2nd = (RT_Type_2nd)aData_Gestion_Regulation_Distribution_CTA.Type_2nd,

                Pcirculateur = aData_Gestion_Regulation_Distribution_CTA.Pcirculateur_Ch,
                Umoyen_Vc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Vc_Ch,
                Umoyen_Hvc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Hvc_Ch,
                Pcirc_Vc = 0.5, // Valeur non saisie par l'utilisateur. On prend par défaut 0.5 W/ml.
                Gestion_Regulation_CTA_Chaud = Convert_Data_Gestion_Regulation_CTA_Chaud(aData_Gestion_Regulation_Distribution_CTA),
                IData_Ventilation_Mecanique = interface_ventilation_mecanique_contenant_la_cta
            };

            return cCometh_Dist_Cta_Ch;

        }

        /// <summary>
        /// Calcul_Theta_Max_Distribution_CTA_Ch: Récupére la valeur de température max parmi 
        /// l'ensemble des distributions de chaud vers la CTA
        /// </summary>
        /// <param name="aDist_CTA_Chaud_Collection">Collection de distribution de chauffage vers la CTA</param>
        /// <returns>temperature max des distribution de chaud vers la CTA</returns>
        internal double Calcul_Theta_Max_Distribution_CTA_Ch(COMETH_Data_Distribution_CTA_Chaud_Collection aDist_CTA_Chaud_Collection)
        {
            // i advances in step with the foreach, so each array slot holds one distribution in
            // collection order.
            int i = 0;
            double lmax = 0d;
            double[] ltheta_max = new double[aDist_CTA_Chaud_Collection.Count];

            foreach (COMETH_Data_Distribution_CTA_Chaud cDist_Cta_Ch in aDist_CTA_Chaud_Collection)
            {
                // For each distribution, the higher of the design departure temperature and the
                // design return plus the emitter delta.
                ltheta_max[i] = Math.Max(cDist_Cta_Ch.IGestion_Regulation_CTA_Chaud.Theta_Dep_Dim, (cDist_Cta_Ch.IGestion_Regulation_CTA_Chaud.Theta_Ret_Dim + cDist_Cta_Ch.IGestion_Regulation_CTA_Chaud.Delta_Theta_Em_Dim));
                i += 1;
            }

            // Seeded at -273 so that any real temperature replaces it. An empty collection returns
            // -273 rather than throwing. Example: departure 70, return 50 and delta 10 give
            // max(70, 60) = 70. A second distribution at 55, 45 and 15 gives 60, and the result is
            // 70.
            lmax = (-273d);
            for (int j = 0; j < ltheta_max.Length; j++)
                lmax = Math.Max(lmax, ltheta_max[j]);

            return lmax;
        }


        /// <summary>
        /// Converti les données TRIDS Data_Gestion_Regulation_CTA après lecture dans la TRIDS en données utilisables 
        /// par la Distribution_Intragroupe_Service soit COMETH_Data_Distribution_CTA
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution_CTA">Données TRIDS Data_Gestion_Regulation_CTA</param>
        /// <param name="interface_ventilation_mecanique_contenant_la_cta">Interface de la ventilation mécanique contenant la CTA</param>
        /// <returns>Données des distributions de la CTA</returns>
        internal COMETH_Data_Distribution_CTA_Froid Convert_Data_Dist_CTA_Froid(RT_Data_Distribution_CTA_Froid aData_Gestion_Regulation_Distribution_CTA, IRT_Data_Ventilation_Mecanique interface_ventilation_mecanique_contenant_la_cta)
        {
            // Cooling variant: takes the _Fr circulator and loss fields, with the same numeric
            // enum cast for Type_2nd.
            COMETH_Data_Distribution_CTA_Froid cCometh_Dist_Cta_Fr = new COMETH_Data_Distribution_CTA_Froid {
                Index = aData_Gestion_Regulation_Distribution_CTA.Index,
                Lvc = aData_Gestion_Regulation_Distribution_CTA.Lvc,
                Lhvc = aData_Gestion_Regulation_Distribution_CTA.Lhvc,
                Id_Et = aData_Gestion_Regulation_Distribution_CTA.Id_Et,
                Type_2nd = (RT_Type_2nd)aData_Gestion_Regulation_Distribution_CTA.Type_2nd,

                Pcirculateur = aData_Gestion_Regulation_Distribution_CTA.Pcirculateur_Fr,
                Umoyen_Vc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Vc_Fr,
                Umoyen_Hvc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Hvc_Fr,
                Pcirc_Vc = 0.5, // Valeur non saisie par l'utilisateur. On prend par défaut 0.5 W/ml.
                Gestion_Regulation_CTA_Froid = Convert_Data_Gestion_Regulation_CTA_Froid(aData_Gestion_Regulation_Distribution_CTA),
                IData_Ventilation_Mecanique = interface_ventilation_mecanique_contenant_la_cta
            };

            return cCometh_Dist_Cta_Fr;

        }

        /// <summary>
        /// Calcul_Theta_Max_Distribution_CTA_Fr: Récupére la valeur de température min parmi 
        /// l'ensemble des distributions de froid vers la CTA
        /// </summary>
        /// <param name="aDist_CTA_Froid_Collection">Collection de distribution de froid vers la CTA</param>
        /// <returns>temperature min des distribution de froid vers la CTA</returns>
        internal double Calcul_Theta_Max_Distribution_CTA_Fr(COMETH_Data_Distribution_CTA_Froid_Collection aDist_CTA_Froid_Collection)
        {
            int i = 0;
            double lmin = 0d;
            double[] ltheta_min = new double[aDist_CTA_Froid_Collection.Count];

            foreach (COMETH_Data_Distribution_CTA_Froid cDist_Cta_Fr in aDist_CTA_Froid_Collection)
            {
                // For each distribution, the lower of the design departure temperature and the
                // design return plus the emitter delta.
                ltheta_min[i] = Math.Min(cDist_Cta_Fr.IGestion_Regulation_CTA_Froid.Theta_Dep_Dim, (cDist_Cta_Fr.IGestion_Regulation_CTA_Froid.Theta_Ret_Dim + cDist_Cta_Fr.IGestion_Regulation_CTA_Froid.Delta_Theta_Em_Dim));
                i += 1;
            }

            // The minimum is seeded with the first element, so the collection must hold at least
            // one distribution. An empty one makes this read throw IndexOutOfRangeException
            // instead of returning a value. Example: departure 7, return 12 and delta 2 give
            // min(7, 14) = 7 for that distribution.
            lmin = ltheta_min[0];
            for (int j = 0; j < ltheta_min.Length; j++)
                lmin = Math.Min(lmin, ltheta_min[j]);
            return lmin;
        }
        /// <summary>
        /// Converti les données TRIDS Data_Dist_Hydraulique_Second_Chauff après lecture dans la TRIDS en données utilisables 
        /// par la Distribution_Intragroupe_Service soit COEMTH_Data_Dist_Hydraulique_Second
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution">Données Data_Dist_Hydraulique_Second_Chauff</param>
        /// <returns>Données de distribution de chaud</returns>
        internal COMETH_Data_Distribution_Groupe_Chaud Convert_Data_Distribution_Groupe_Chaud(RT_Data_Distribution_Groupe_Chaud aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The flow check applies only to hydraulic networks. Other secondary types pass with
            // any Qnom_Ch, including zero.
            if ((aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique) && (aData_Gestion_Regulation_Distribution.Qnom_Ch <= 0))
            {
                throw new InputDataException("Réseau de distribution d'eau de chauffage du groupe: le débit nominal d'eau chaude Qnom_ch (m3/h) a été saisi nul ou négatif.");
            }


            COMETH_Data_Distribution_Groupe_Chaud cCometh_Dist_Grp_Ch = new COMETH_Data_Distribution_Groupe_Chaud();

            cCometh_Dist_Grp_Ch.Index = aData_Gestion_Regulation_Distribution.Index;
            cCometh_Dist_Grp_Ch.Name = aData_Gestion_Regulation_Distribution.Name;
            cCometh_Dist_Grp_Ch.Lvc = aData_Gestion_Regulation_Distribution.Lvc;
            cCometh_Dist_Grp_Ch.Lhvc = aData_Gestion_Regulation_Distribution.Lhvc;
            cCometh_Dist_Grp_Ch.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            // The cast converts by underlying numeric value, so E_Type_2nd and RT_Type_2nd must
            // keep the same value for each member.
            cCometh_Dist_Grp_Ch.Type_2nd = (RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_2nd;

            // pour étude de sensibilité, la distribution est isolée du milieu ambiant
            cCometh_Dist_Grp_Ch.Pcirculateur = aData_Gestion_Regulation_Distribution.Pcirculateur_Ch;
            // Only the heating network study zeroes the loss coefficients. The circulator power is
            // still copied above, so pumping stays in the calculation.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Chauff)
            {
                cCometh_Dist_Grp_Ch.Umoyen_Vc = 0; // imposé pour l'étude
                cCometh_Dist_Grp_Ch.Umoyen_Hvc = 0; // imposé pour l'étude
            }
            else
            {
                cCometh_Dist_Grp_Ch.Umoyen_Vc = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Ch;
                cCometh_Dist_Grp_Ch.Umoyen_Hvc = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Ch;
            }
            cCometh_Dist_Grp_Ch.Pcirc_Vc = 0.5; // Valeur non saisie par l'utilisateur. On prend par défaut 0.5 W/ml. 
            cCometh_Dist_Grp_Ch.Gestion_Regulation_Chaud = Convert_Data_Gestion_Regulation_Chaud(aData_Gestion_Regulation_Distribution); // outil de gestion régulation chauffage

            return cCometh_Dist_Grp_Ch;

        }

        /// <summary>
        /// Calcul_Theta_Max_Distribution_Secondaire_Ch Récupére la valeur de température max parmi 
        /// l'ensemble des distributions de chaud vers les groupes
        /// </summary>
        /// <param name="aDist_Second_Chaud_Collection">Collection de distribution de chauffage vers les groupes</param>
        /// <returns>temperature max des distribution de chaud vers les groupes</returns>
        internal double Calcul_Theta_Max_Distribution_Secondaire_Ch(List<NORBEMEX_Data_Distribution_Groupe_Chaud> aDist_Second_Chaud_Collection)
        {
            int i = 0;
            double lmax = 0d;
            double[] ltheta_max = new double[aDist_Second_Chaud_Collection.Count];

            // The foreach casts each interface element to the concrete
            // COMETH_Data_Distribution_Groupe_Chaud. An element of any other implementation throws
            // InvalidCastException here.
            foreach (COMETH_Data_Distribution_Groupe_Chaud cDist_Second_Chauff in aDist_Second_Chaud_Collection)
            {
                ltheta_max[i] = Math.Max(cDist_Second_Chauff.Gestion_Regulation_Chaud.Theta_Dep_Dim, (cDist_Second_Chauff.Gestion_Regulation_Chaud.Theta_Ret_Dim + cDist_Second_Chauff.Gestion_Regulation_Chaud.Delta_Theta_Em_Dim));
                i += 1;
            }

            // Same seeding: an empty list returns -273, and otherwise the highest per-distribution
            // value is returned.
            lmax = (-273d);
            for (int j = 0; j < ltheta_max.Length; j++)
                lmax = Math.Max(lmax, ltheta_max[j]);
            return lmax;
        }

        /// <summary>
        /// Converti les données TRIDS Data_Distribution_Groupe_ECS après lecture dans la TRIDS en données utilisables 
        /// par la Distribution_Intragroupe_Service soit COMETH_Data_Distribution_Groupe_ECS
        /// </summary>
        /// <param name="a_RT_Data_Dist_Second_ECS">Données Data_Gestion_Regulation_ECS</param>
        /// <param name="aUsage">Usage du bâtiment</param>
        /// <param name="agr_em_e">Données gr_em_e</param>
        /// <returns>Données de distribution ECS des groupes</returns>
        internal COMETH_Data_Distribution_Groupe_ECS Convert_Data_Distribution_Groupe_ECS(RT_Data_Distribution_Groupe_ECS a_RT_Data_Dist_Second_ECS, RT_Usage aUsage, double agr_em_e, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            //..déclaration de nouvelle instance de distribution
            COMETH_Data_Distribution_Groupe_ECS cDist_Second_ECS = new COMETH_Data_Distribution_Groupe_ECS();

            //..affectation de la sortie de la collection de distribution
            cDist_Second_ECS.Index = a_RT_Data_Dist_Second_ECS.Index;
            cDist_Second_ECS.Name = a_RT_Data_Dist_Second_ECS.Name;

            //..pour le calcul des distributions, il est nécéssaire d'intervenir dans la typologie
            Typologie.Fabrique_Typologie cFabriqueTypologie = new Typologie.Fabrique_Typologie();

            // nb_bouc comes from the typology built for aUsage, so it depends on the usage alone
            // and not on the distribution data.
            Typologie.Typologie_Base cTypo_de_projet = cFabriqueTypologie.Create(aUsage);

            cDist_Second_ECS.nb_bouc = cTypo_de_projet.Get_Nb_Bouchon();
            // The length chosen below comes either from the usage profile or from the input. By
            // default, residential use gives 6 × agr_em_e / 80, so 400 gives 30. Tertiary use
            // gives 0.05 × agr_em_e, so 400 gives 20. An entered length is multiplied by
            // nb_dist_2nd_e, so 12 with 3 distributions gives 36.
            cTypo_de_projet = null;

            //..pour faire le calcul des distributions
            if (a_RT_Data_Dist_Second_ECS.delta_lvc == E_Valeur_Defaut_Distribution_Secondaire.Valeur_Par_Defaut)
            {
                //..au valeur par défaut, il faut utiliser le profil des distributions
                if (aUsage == RT_Usage.Maison_individuelle || aUsage == RT_Usage.Residentiel_collectif)
                {
                    //..usage résidentiel
                    cDist_Second_ECS.l_vc_2nd_e = 6 * agr_em_e / 80;
                }
                else
                {
                    //..usage tertiaire
                    cDist_Second_ECS.l_vc_2nd_e = 0.05 * agr_em_e;
                }
            }
            else
            {
                //..sinon, il prend les données p
                cDist_Second_ECS.l_vc_2nd_e = a_RT_Data_Dist_Second_ECS.l_vc_2nd_e * a_RT_Data_Dist_Second_ECS.nb_dist_2nd_e;
            }

            //..passage des variable de a_RT_Data_Dist_Second_ECS vers cDist_Second_ECS
            cDist_Second_ECS.Id_Et = a_RT_Data_Dist_Second_ECS.Id_Et;
            // The input diameter is in millimetres: 20 becomes 0.02 m.
            cDist_Second_ECS.d_int_2nd_e = a_RT_Data_Dist_Second_ECS.d_int_2nd_e / 1000; // convert in meter
            cDist_Second_ECS.l_hvc_2nd_e = a_RT_Data_Dist_Second_ECS.l_hvc_2nd_e;
            cDist_Second_ECS.nb_dist_2nd_e = a_RT_Data_Dist_Second_ECS.nb_dist_2nd_e;
            cDist_Second_ECS.Id_Ballon = a_RT_Data_Dist_Second_ECS.Id_Ballon;
            // Fixed at 53 for every distribution, whatever the usage, lengths or diameter.
            cDist_Second_ECS.theta_2nd_e = 53; //<-- sera calculer théoriquement lors du calcul du chauffage. elle depend de la température de base
            //='theta_2nd_e' valeur imposée. Il faudrait que elle meme soit le résultat des équations: 
            //=>'theta_2nd_e' = theta_base - er_100_2nd_e
            //=>'er_base_100_2nd_e' = 1/100*{(theta_base-'theta_ph')*'l_vc_2nd_e' + 0.039 * ('d_int_2nd_e'-'d_int_2nd_e'^2) * 'l_hvc_2nd_e'};

            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_ECS)
            {
                // Zeroing comes after the length choice, so the ECS network study overrides both
                // the default and the entered length. Placed earlier, that choice would restore a
                // length.
                cDist_Second_ECS.l_vc_2nd_e = 0;
                cDist_Second_ECS.l_hvc_2nd_e = 0;
            }

            return cDist_Second_ECS;
        }

        /// <summary>
        /// Converti les données TRIDS Data_Distribution_Groupe_Froid après lecture dans la TRIDS en données utilisables 
        /// par la Distribution_Intragroupe_Service soit COMETH_Data_Distribution_Groupe_Froid
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution">Données TRIDS Data_Distribution_Groupe_Froid</param>
        /// <param name="aType_Etude_Sensibilite">Type d'étude de sensibilité</param>
        /// <returns>Données de distribution de froid des groupes</returns>
        internal COMETH_Data_Distribution_Groupe_Froid Convert_Data_Distribution_Groupe_Froid(RT_Data_Distribution_Groupe_Froid aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The flow check applies only to hydraulic networks. Other secondary types pass with
            // any Qnom_Fr, including zero.
            if ((aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique) && (aData_Gestion_Regulation_Distribution.Qnom_Fr <= 0))
            {
                throw new InputDataException("Réseau de distribution d'eau de refroidissement du groupe: le débit nominal d'eau froide Qnom_fr (m3/h) a été saisi nul ou négatif.");
            }


            COMETH_Data_Distribution_Groupe_Froid cCometh_Dist_Grp_Fr = new COMETH_Data_Distribution_Groupe_Froid();
            cCometh_Dist_Grp_Fr.Index = aData_Gestion_Regulation_Distribution.Index;
            cCometh_Dist_Grp_Fr.Name = aData_Gestion_Regulation_Distribution.Name;
            cCometh_Dist_Grp_Fr.Lvc = aData_Gestion_Regulation_Distribution.Lvc;
            cCometh_Dist_Grp_Fr.Lhvc = aData_Gestion_Regulation_Distribution.Lhvc;
            cCometh_Dist_Grp_Fr.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            cCometh_Dist_Grp_Fr.Type_2nd = (RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_2nd;

            // pour étude de sensibilité, la distribution est isolée du milieu ambiant
            cCometh_Dist_Grp_Fr.Pcirculateur = aData_Gestion_Regulation_Distribution.Pcirculateur_Fr;
            // Only the cooling network study zeroes the loss coefficients. The circulator power is
            // still copied above.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Froid)
            {
                cCometh_Dist_Grp_Fr.Umoyen_Vc = 0; // imposé pour l'étude
                cCometh_Dist_Grp_Fr.Umoyen_Hvc = 0; // imposé pour l'étude
            }
            else
            {
                cCometh_Dist_Grp_Fr.Umoyen_Vc = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Fr;
                cCometh_Dist_Grp_Fr.Umoyen_Hvc = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Fr;
            }
            cCometh_Dist_Grp_Fr.Pcirc_Vc = 0.5; // Valeur non saisie par l'utilisateur. On prend par défaut 0.5 W/ml.

            cCometh_Dist_Grp_Fr.Gestion_Regulation_Froid = Convert_Data_Gestion_Regulation_Froid(aData_Gestion_Regulation_Distribution);
            cCometh_Dist_Grp_Fr.Index = aData_Gestion_Regulation_Distribution.Index;
            return cCometh_Dist_Grp_Fr;

        }

        /// <summary>
        /// Calcul_Theta_Max_Distribution_Secondaire_Fr Récupére la valeur de température min parmi 
        /// l'ensemble des distributions de froid vers les groupes
        /// </summary>
        /// <param name="aDist_Second_Froid_Collection">Collection de distribution de froid vers les groupes</param>
        /// <returns>temperature min des distribution de froid vers les groupes</returns>
        internal double Calcul_Theta_Max_Distribution_Secondaire_Fr(COMETH_Data_Distribution_Groupe_Froid_Collection aDist_Second_Froid_Collection)
        {
            int i = 0;
            double lmin = 0d;
            double[] ltheta_min = new double[aDist_Second_Froid_Collection.Count];

            foreach (COMETH_Data_Distribution_Groupe_Froid cDist_Second_Froid in aDist_Second_Froid_Collection)
            {
                ltheta_min[i] = Math.Min(cDist_Second_Froid.IGestion_Regulation_Froid.Theta_Dep_Dim, (cDist_Second_Froid.IGestion_Regulation_Froid.Theta_Ret_Dim + cDist_Second_Froid.IGestion_Regulation_Froid.Delta_Theta_Em_Dim));
                i += 1;
            }

            // An empty collection returns double.MaxValue, which the intergroup minimum then
            // ignores. With departures 7 and 6, and return plus delta 14 and 9, the result is 6.
            lmin = double.MaxValue;
            for (int j = 0; j < ltheta_min.Length; j++)
                lmin = Math.Min(lmin, ltheta_min[j]);
            return lmin;
        }
        #endregion

    }


}
