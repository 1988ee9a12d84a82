/*
 * Checks project input and converts distribution records into COMETH engine objects.
 * TestCoherenceCtaChaud rejects an air handling unit, with InputDataException, when its
 * antifreeze, (pre)heating or humidification flags disagree with its heating distributions or when
 * a function is marked on too many of them. The Convert_* methods each build a fresh engine
 * distribution object from one input record, and the Calcul_Theta_Max_* methods reduce a
 * collection of such objects to one extreme design temperature. Calcul_Clim_Fictive rebuilds the
 * output's list of uncomfortable groups and totals the surface of the non-climatised ones among
 * them. The SetDeltaThetaReg methods walk the project tree to find the solar loops serving each
 * zone and set their delta_theta_reg from the zone usage.
 */
using COMETH.Data.Entree.Dis.Data_Distribution_CTA;
using COMETH.Data.Entree.Dis.Data_Distribution_Groupe;
using COMETH.Data.Entree.Dis.Data_Emission;
using COMETH.Data.Entree.Dis.Data_Stockage_Distribution_ECS_Collectif;
using COMETH.Data.Sortie;
using COMETH.Data.Sortie.Cout_Energetique;
using COMETH.Extensions.Data.Cout_Energetique;
using COMETH.Extensions.Prepro;
using COMETH.More;
using COMETH.Moteur;
using COMETH.Moteur.Bat.Operation;
using COMETH.Moteur.Clim;
using COMETH.Moteur.Dis.Data_Distribution_CTA;
using COMETH.Moteur.Dis.Data_Distribution_Groupe;
using COMETH.Moteur.Dis.Data_Emission;
using COMETH.Moteur.Dis.Gestion_Regulation_Distribution_CTA;
using COMETH.Moteur.Gen;
using COMETH.Moteur.Gen.Data_Stockage_Distribution_ECS_Collectif;
using COMETH.Moteur.Tools;
using RE2020.Entree.Bat;
using RE2020.Entree.Dis;
using RE2020.Entree.Emi;
using RE2020.Entree.Gen;
using RE2020.Extensions;
using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.CTA;
using RE2020.Extensions.DHW;
using RE2020.Extensions.Distribution.ECS;
using RE2020.Extensions.Distribution_CTA;
using RE2020.Extensions.Distribution_Generale;
using RE2020.Extensions.Distribution_Groupe;
using RE2020.Extensions.Distribution_Groupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_Froid;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Helpers;
using RE2020.Extensions.Production_Stockage;
using RE2020.Extensions.Sortie;
using RE2020.Sortie;
using System;
using System.Collections.Generic;
using System.Linq;
using static COMETH.Enums;
using static COMETH.More.Helpers;
using static COMETH.Moteur.Bat.Helpers;
using static COMETH.Moteur.Enums;
using static COMETH.Moteur.Tools.ClimatologieTools;
using static RE2020.Extensions.Helpers.RT_CoefficientUTilhHelper;
using static RE2020.Extensions.Helpers.RT_CoefficientUTilhHelper.Codes;
using Data_Bilan_Besoin_En = COMETH.Data.Sortie.Data_Bilan_Besoin_En;
using Data_Bilan_Conso_Prim = COMETH.Data.Sortie.Data_Bilan_Conso_Prim;
using Data_Bilan_Prod_PV = COMETH.Data.Sortie.Data_Bilan_Prod_PV;
using Data_TelbeVanCVC = COMETH.Data.Sortie.Data_TelbeVanCVC;
using Data_Donnees_Apport_BBio = COMETH.Data.Sortie.Data_Donnees_Apport_BBio;
using Data_RTEX_Detail = COMETH.Data.Sortie.Data_RTEX_Detail;

namespace RE2020.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// Tester si la consommation des CTA chaudes correspond aux distributions
        /// </summary>
        /// <param name="aDistribChaud">Collection des distributions raccordées à la CTA</param>
        /// <param name="aIsAntigel">Présence d'une fonction d'antigel</param>
        /// <param name="aIsPrechaud">Présence d'une fonction de (pré)chauffage</param>
        /// <param name="aIsChaudHR">Présence d'une fonction d'humidification</param>
        private void TestCoherenceCtaChaud(RT_Data_Distribution_CTA_Chaud_Collection aDistribChaud,
            RT_Oui_Non aIsAntigel, RT_Oui_Non aIsPrechaud, RT_Oui_Non aIsChaudHR)
        {
            // 2.4.0.7
            bool _BAcheterCtaAntigel_IdDistAntigel = true;
            // Each flag starts true and is cleared as soon as one distribution carries the same
            // Oui/Non value as the unit for that function, so a flag still true after the loop
            // means no distribution matches, e.g. unit Is_Antigel Oui while every distribution
            // says Non. With an empty collection all three flags stay true and the antifreeze
            // exception is thrown.
            bool _BAcheterCtaPrechaud_IdDistPrechaud = true;
            bool _BAcheterCtaChaudhr_IdDistChaudhr = true;

            // This loop only requires at least one distribution to agree with the unit; how many
            // distributions say Oui is checked further down, by count.
            foreach (RT_Data_Distribution_CTA_Chaud aDistCta in aDistribChaud)
            {
                //Test Gestion_Regulation : Is_Antigel
                if (aIsAntigel == aDistCta.Is_Antigel)
                    _BAcheterCtaAntigel_IdDistAntigel = false;
                //Test Gestion_Regulation : Is_Prechaud
                if (aIsPrechaud == aDistCta.Is_Prechaud)
                    _BAcheterCtaPrechaud_IdDistPrechaud = false;
                //Test Gestion_Regulation : Is_ChaudHR
                if (aIsChaudHR == aDistCta.Is_ChaudHR)
                    _BAcheterCtaChaudhr_IdDistChaudhr = false;
            }

            //Deux valeurs possibles : 0 ou 1.
            if (_BAcheterCtaAntigel_IdDistAntigel)
                throw new InputDataException("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de l'antigel");
            // The three agreement tests run in a fixed order, so when several functions disagree
            // only the first one (antifreeze, then (pre)heating, then humidification) is reported.
            if (_BAcheterCtaPrechaud_IdDistPrechaud)
                throw new InputDataException("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de la batterie de (pré)chaud");
            // Humidification is checked last, so its message appears only when antifreeze and
            // (pre)heating both agree.
            if (_BAcheterCtaChaudhr_IdDistChaudhr)
                throw new InputDataException("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de l'humidification");

            // The count checks run only once all three agreement tests pass; a single distribution
            // needs nothing more, and more than three distributions are rejected at the end of
            // this chain without the per-function tests.
            if (aDistribChaud.Count == 2) //Nombre de distributions possible : deux OU trois, 4.4.A.13)
            {
                // With two distributions, a function marked Oui on both is rejected whatever the
                // unit says; one Oui and one Non, or two Non, pass here.
                if ((aDistribChaud[0].Is_Antigel == RT_Oui_Non.Oui && aDistribChaud[1].Is_Antigel == RT_Oui_Non.Oui) ||
                    (aDistribChaud[0].Is_Prechaud == RT_Oui_Non.Oui && aDistribChaud[1].Is_Prechaud == RT_Oui_Non.Oui) ||
                    (aDistribChaud[0].Is_ChaudHR == RT_Oui_Non.Oui && aDistribChaud[1].Is_ChaudHR == RT_Oui_Non.Oui))
                {
                    // The collection itself is handed to the exception along with the message.
                    throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions",aDistribChaud);
                }
            }
            else if (aDistribChaud.Count == 3) //Nombre de distributions possible : deux OU trois.
            {
                // With three distributions each function is checked on its own: when the unit
                // lacks it, any distribution marked Oui is rejected.
                if (aIsAntigel == RT_Oui_Non.Non) //3.4.A.13)
                {
                    foreach (RT_Data_Distribution_CTA_Chaud aData_Distribution_CTA_Chaud in aDistribChaud)
                    {
                        if (aData_Distribution_CTA_Chaud.Is_Antigel == RT_Oui_Non.Oui)
                            throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions",aDistribChaud);
                    }
                }
                else
                {
                    // When the unit has antifreeze, (a XOR b) == c is true when none or exactly
                    // two of the three are marked Oui, and that throws. Trace: (Oui, Non, Non)
                    // gives true == false, no throw; (Oui, Oui, Non) gives false == false, throw;
                    // (Non, Non, Non) gives false == false, throw.
                    if ((aDistribChaud[0].Is_Antigel == RT_Oui_Non.Oui ^ aDistribChaud[1].Is_Antigel == RT_Oui_Non.Oui) == (aDistribChaud[2].Is_Antigel == RT_Oui_Non.Oui))
                        throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions",aDistribChaud);
                }

                // Same rule as for antifreeze, applied to the (pre)heating flag.
                if (aIsPrechaud == RT_Oui_Non.Non) //3.4.A.13)
                {
                    foreach (RT_Data_Distribution_CTA_Chaud aData_Distribution_CTA_Chaud in aDistribChaud)
                    {
                        if (aData_Distribution_CTA_Chaud.Is_Prechaud == RT_Oui_Non.Oui)
                            throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", aDistribChaud);
                    }
                }
                else
                {
                    // Same XOR test as for antifreeze, on Is_Prechaud of the three distributions
                    // in collection order.
                    if ((aDistribChaud[0].Is_Prechaud == RT_Oui_Non.Oui ^ aDistribChaud[1].Is_Prechaud == RT_Oui_Non.Oui) == (aDistribChaud[2].Is_Prechaud == RT_Oui_Non.Oui))
                        throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", aDistribChaud);
                }

                // Same rule again, for the humidification flag.
                if (aIsChaudHR == RT_Oui_Non.Non) //3.4.A.13)
                {
                    foreach (RT_Data_Distribution_CTA_Chaud aData_Distribution_CTA_Chaud in aDistribChaud)
                    {
                        if (aData_Distribution_CTA_Chaud.Is_ChaudHR == RT_Oui_Non.Oui)
                            throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions",aDistribChaud);
                    }
                }
                else
                {
                    // Same XOR test, on Is_ChaudHR.
                    if ((aDistribChaud[0].Is_ChaudHR == RT_Oui_Non.Oui ^ aDistribChaud[1].Is_ChaudHR == RT_Oui_Non.Oui) == (aDistribChaud[2].Is_ChaudHR == RT_Oui_Non.Oui))
                        throw new InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction ((pré)chauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", aDistribChaud);
                }
            }
            else if (aDistribChaud.Count > 3)
                throw new InputDataException("Il y a plus de 3 distributions de chaud pour la même CTA. Il ne peut y en avoir qu'au maximum 3 ((pré)chauffage, humidification et antigel).", aDistribChaud);
        }

        /// <summary>
        /// Works in stages: it sorts group indices by usage, replaces
        /// aRT_Data_Projet_Sortie.Groupe_Inconf_Collection with the output groups above 350
        /// degree-hours, then, only in regulatory study modes with at least one non-climatised
        /// group, totals SU (or SHAB) of the non-climatised groups found in that list. The
        /// uncomfortable list is written before any early return, so it is set in every mode; the
        /// surface total stays local to the method.
        /// </summary>
        private void Calcul_Clim_Fictive(RT_Data_Projet aProjet, RT_Data_Sortie_Projet aRT_Data_Projet_Sortie)
        {
            // Indices of groups in detached house or apartment building zones.
            List<int> L_Id_Groupe_Logement = new List<int>();
            List<int> L_Id_Groupe_Autre    = new List<int>();
            // Indices of groups in office or school, retail, teaching, localised hospital and
            // student housing zones.
            List<int> L_Id_Groupe_Bureau   = new List<int>();

            #region Lister les indx des groupe_logement, bureau
            // A zone whose usage matches neither branch adds no index to either list.
            foreach (RT_Data_Batiment lRT_Data_Batiment in aProjet.Batiment_Collection)
            {
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    if (lRT_Data_Zone.Usage == RT_Usage.MaisonIndiv || lRT_Data_Zone.Usage == RT_Usage.ImmeubleCollectif)
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            L_Id_Groupe_Logement.Add(lRT_Data_Groupe.Index);
                        }
                    }
                    else if (lRT_Data_Zone.Usage == RT_Usage.BureauxOuBatimentScolaire
                                 || lRT_Data_Zone.Usage == RT_Usage.Commerce
                                 || lRT_Data_Zone.Usage == RT_Usage.Enseignement
                                 || lRT_Data_Zone.Usage == RT_Usage.StructureSanitaireAvecHebergementHopitalLocalise
                                 || lRT_Data_Zone.Usage == RT_Usage.LogementEtudiant
                             )
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            L_Id_Groupe_Bureau.Add(lRT_Data_Groupe.Index);
                        }
                    }
                }
            }
            #endregion

            // A new list replaces whatever was there, so calling the method again does not keep
            // groups from an earlier run.
            aRT_Data_Projet_Sortie.Groupe_Inconf_Collection = new List<RT_Data_Sortie_D.RT_Data_Sortie_Groupe_D>();
            foreach (RT_Data_Sortie_D.RT_Data_Sortie_Batiment_D lBatiment in aRT_Data_Projet_Sortie.Data_Sortie_Batiment_D_Collection)
            {
                foreach (RT_Data_Sortie_D.RT_Data_Sortie_Zone_D lZone in lBatiment.Data_Sortie_Zone_D_Collection)
                {
                    // Groups are read from the output tree (building, zone, group), not from the
                    // input project; they are matched to input groups by Index further down.
                    foreach (RT_Data_Sortie_D.RT_Data_Sortie_Groupe_D lGroupe_D in lZone.Data_Sortie_Groupe_D_Collection)
                    {
                        //350 DH
                        if (lGroupe_D.O_NbDegresHeures > 350)
                        {
                            // The comparison is strict: a group at exactly 350 degree-hours is not
                            // listed, one at 351 is.
                            aRT_Data_Projet_Sortie.Groupe_Inconf_Collection.Add(lGroupe_D);
                        }
                    }
                }
            }

            #region Faire un gros if ( d'entrée on n'est pas prévu pour les études uniquement
            bool is_Logement_Or_Bureau_Inconf = false; // il n'y aura aucune climatisation fictive si les groupes de type bureau et logement ne sont pas inconf ... on ne comptera pas les autres groupe car on ne sait pas ce qu'ils sont.
            // Only the two regulatory study modes can continue past this block; every other mode
            // returns at the check below.
            if (aProjet.Simu.Mode == RT_Mode_de_calcul.Etude_Reglementaire
                || aProjet.Simu.Mode == RT_Mode_de_calcul.Etude_Reglementaire_Sensibilite)
            {
                is_Logement_Or_Bureau_Inconf = true;
            }
            // Starts true and is cleared by the first group, within the eight usages tested below,
            // whose Is_Climatise is Non; it stays true when every such group is climatised or when
            // there is none.
            bool _BGeneseConf_Toutes_Zone_Non_Clim = true;
            foreach (RT_Data_Batiment aBat in aProjet.Batiment_Collection)
            {
                foreach (RT_Data_Zone aZone in aBat.Zone_Collection)
                {
                    if (aZone.Usage == RT_Usage.MaisonIndiv 
                        || aZone.Usage == RT_Usage.ImmeubleCollectif
                        || aZone.Usage == RT_Usage.BureauxOuBatimentScolaire
                        || aZone.Usage == RT_Usage.Commerce
                        || aZone.Usage == RT_Usage.Enseignement
                        || aZone.Usage == RT_Usage.StructureSanitaireAvecHebergementLarge
                        || aZone.Usage == RT_Usage.StructureSanitaireAvecHebergementHopitalLocalise
                        || aZone.Usage == RT_Usage.LogementEtudiant)
                    {
                        foreach (RT_Data_Groupe aGroupe in aZone.Groupe_Collection)
                        {
                            // A single non-climatised group anywhere in these usages is enough to
                            // clear the flag.
                            if (aGroupe.Is_Climatise == RT_Oui_Non.Non)
                            {
                                _BGeneseConf_Toutes_Zone_Non_Clim = false;
                            }
                        }
                    }
                }
            }

            // A project with no non-climatised group in these usages gets no fictive cooling, even
            // in a regulatory mode.
            if (_BGeneseConf_Toutes_Zone_Non_Clim)
            {
                is_Logement_Or_Bureau_Inconf = false;
            }

            // Going past this point therefore needs both a regulatory mode and at least one
            // non-climatised group.
            if (!is_Logement_Or_Bureau_Inconf)
                return;
            #endregion

            // Surface of the groups that are both non-climatised and in the uncomfortable list.
            double aSHAB_Clim_Fictive = 0;

            foreach (RT_Data_Batiment aBat in aProjet.Batiment_Collection)
            {
                foreach (RT_Data_Zone aZone in aBat.Zone_Collection)
                {
                    // Same eight usages as the climatisation test above.
                    if (aZone.Usage == RT_Usage.MaisonIndiv 
                        || aZone.Usage == RT_Usage.ImmeubleCollectif
                        || aZone.Usage == RT_Usage.BureauxOuBatimentScolaire
                        || aZone.Usage == RT_Usage.Commerce
                        || aZone.Usage == RT_Usage.Enseignement
                        || aZone.Usage == RT_Usage.StructureSanitaireAvecHebergementLarge
                        || aZone.Usage == RT_Usage.StructureSanitaireAvecHebergementHopitalLocalise
                        || aZone.Usage == RT_Usage.LogementEtudiant)
                    {
                        foreach (RT_Data_Groupe aGroupe in aZone.Groupe_Collection)
                        {
                            // Find compares the output group Index with the input group Index, so
                            // this relies on both trees using the same numbering; a non-climatised
                            // group at or below 350 degree-hours is skipped.
                            if (aGroupe.Is_Climatise == RT_Oui_Non.Non && aRT_Data_Projet_Sortie.Groupe_Inconf_Collection.Find(x => x.Index == aGroupe.Index) != null)
                            {
                                // SU takes priority over SHAB: a group with SU 0 and SHAB 80 adds
                                // 80, one with SU 60 and SHAB 80 adds 60.
                                if (aGroupe.SU > 0)
                                {
                                    aSHAB_Clim_Fictive += aGroupe.SU;
                                }
                                else if (aGroupe.SHAB > 0)
                                {
                                    aSHAB_Clim_Fictive += aGroupe.SHAB;
                                }
                                else
                                {
                                    // A group counted here must have a positive surface; with both
                                    // SU and SHAB at zero or below the run stops with a plain
                                    // Exception, not an InputDataException.
                                    throw new Exception(string.Format("Le groupe d'id {0} n'a pas de surface définie (SHAB et SU sont nulles", aGroupe.Index));
                                }
                            }
                        }
                    }
                }
            }
            // The total can only be zero when no group matched, since each matched group adds a
            // positive surface.
            if (aSHAB_Clim_Fictive == 0)
                return;

        }

        /// <summary>
        /// Méthode d'affectation des données de distribution CTA chaud
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution_CTA">Data distribution entrée</param>
        /// <param name="interface_ventilation_mecanique_contenant_la_cta">Interface permettant le lien avec la CTA</param>
        /// <returns></returns>
        internal COMETH_Data_Distribution_CTA_Chaud Convert_Data_Dist_CTA_Chaud(RT_Data_Distribution_CTA_Chaud aData_Gestion_Regulation_Distribution_CTA, IRT_Data_Ventilation_Mecanique interface_ventilation_mecanique_contenant_la_cta)
        {
            // A new engine object is built on each call.
            COMETH_Data_Distribution_CTA_Chaud aCOMETH_Data_Distribution_CTA = new COMETH_Data_Distribution_CTA_Chaud();

            //Gestion Regulation 
            aCOMETH_Data_Distribution_CTA.Index = aData_Gestion_Regulation_Distribution_CTA.Index;
            aCOMETH_Data_Distribution_CTA.Lvc = aData_Gestion_Regulation_Distribution_CTA.Lvc;
            aCOMETH_Data_Distribution_CTA.Lhvc = aData_Gestion_Regulation_Distribution_CTA.Lhvc;
            aCOMETH_Data_Distribution_CTA.Id_Et = aData_Gestion_Regulation_Distribution_CTA.Id_Et;
            aCOMETH_Data_Distribution_CTA.Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            // The heating-side variants (_Ch) of circulator power and both mean U values are
            // copied; the cooling converter below reads the _Fr variants instead.
            aCOMETH_Data_Distribution_CTA.Pcirculateur = aData_Gestion_Regulation_Distribution_CTA.Pcirculateur_Ch;
            aCOMETH_Data_Distribution_CTA.Umoyen_Vc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Vc_Ch;
            aCOMETH_Data_Distribution_CTA.Umoyen_Hvc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Hvc_Ch;
            // Pcirc_Vc is set to 0.5 whatever the input, as in the cooling and group converters.
            aCOMETH_Data_Distribution_CTA.Pcirc_Vc = 0.5; //Donnée de sortie uniquement 
            //CTA Chaud 
            aCOMETH_Data_Distribution_CTA.Gestion_Regulation_CTA_Chaud = Convert_Data_Gestion_Regulation_CTA_Chaud(aData_Gestion_Regulation_Distribution_CTA);
            // Keeps a reference to the ventilation unit that holds this distribution.
            aCOMETH_Data_Distribution_CTA.IData_Ventilation_Mecanique = interface_ventilation_mecanique_contenant_la_cta;

            return aCOMETH_Data_Distribution_CTA;
        }

        /// <summary>
        /// Méthode de calcul du Tmax de distribution des CTA chaud
        /// </summary>
        /// <param name="aDist_CTA_Chaud_Collection">Collection des distributions des CTA de chaud du batiment</param>
        /// <returns></returns>
        internal double Calcul_Theta_Max_Distribution_CTA_Ch(COMETH_Data_Distribution_CTA_Chaud_Collection aDist_CTA_Chaud_Collection)
        {
            // Each distribution contributes the larger of its design flow temperature and its
            // design return plus emission drop, and the largest of these is returned. Example:
            // (flow 70, return 50, drop 15) gives 70, (55, 45, 20) gives 65, so the result is 70.
            int indx = 0;
            double _val = 0;
            double[] _Liste_des_Tmax_dep = new double[aDist_CTA_Chaud_Collection.Count];
            foreach (var item in aDist_CTA_Chaud_Collection)
            {
                _Liste_des_Tmax_dep[indx] = Math.Max(item.IGestion_Regulation_CTA_Chaud.Theta_Dep_Dim, item.IGestion_Regulation_CTA_Chaud.Theta_Ret_Dim + item.IGestion_Regulation_CTA_Chaud.Delta_Theta_Em_Dim);
                indx += 1;
            }
            // -273 lies below any physical temperature in degrees Celsius, so a real element
            // replaces it; an empty collection returns -273 itself.
            _val = -273; // on initialise à la valeur correspondant à 0° mais doit être en Kelvin 
            for (int i = 0; i < _Liste_des_Tmax_dep.Length; i++)
                _val = Math.Max(_val, _Liste_des_Tmax_dep[i]); //prendre la plus grande valeur de Tmax de départ CTA_Chaud
            return _val;
        }
        // Distribution CTA Froid
        /// <summary>
        /// Méthode d'attribution des données de distribution CTA froid 
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution_CTA">Data distribution entrée</param>
        /// <param name="interface_ventilation_mecanique_contenant_la_cta">Interface permettant le lien avec la CTA</param>
        /// <returns></returns>
        internal COMETH_Data_Distribution_CTA_Froid Convert_Data_Dist_CTA_Froid(RT_Data_Distribution_CTA_Froid aData_Gestion_Regulation_Distribution_CTA, IRT_Data_Ventilation_Mecanique interface_ventilation_mecanique_contenant_la_cta)
        {
            // Mirror of the heating converter, reading the cooling-side _Fr variants and
            // converting the cooling regulation data.
            COMETH_Data_Distribution_CTA_Froid aCOMETH_Data_Distribution_CTA = new COMETH_Data_Distribution_CTA_Froid();
            //Gestion Regulation 
            aCOMETH_Data_Distribution_CTA.Index = aData_Gestion_Regulation_Distribution_CTA.Index;
            aCOMETH_Data_Distribution_CTA.Lvc = aData_Gestion_Regulation_Distribution_CTA.Lvc;
            aCOMETH_Data_Distribution_CTA.Lhvc = aData_Gestion_Regulation_Distribution_CTA.Lhvc;
            aCOMETH_Data_Distribution_CTA.Id_Et = aData_Gestion_Regulation_Distribution_CTA.Id_Et;
            aCOMETH_Data_Distribution_CTA.Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            aCOMETH_Data_Distribution_CTA.Pcirculateur = aData_Gestion_Regulation_Distribution_CTA.Pcirculateur_Fr;
            aCOMETH_Data_Distribution_CTA.Umoyen_Vc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Vc_Fr;
            aCOMETH_Data_Distribution_CTA.Umoyen_Hvc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Hvc_Fr;
            // Same fixed 0.5 as in the heating converter.
            aCOMETH_Data_Distribution_CTA.Pcirc_Vc = 0.5; //Donnée de sortie uniquement 
            //CTA Froid
            aCOMETH_Data_Distribution_CTA.Gestion_Regulation_CTA_Froid = Convert_Data_Gestion_Regulation_CTA_Froid(aData_Gestion_Regulation_Distribution_CTA);
            aCOMETH_Data_Distribution_CTA.IData_Ventilation_Mecanique = interface_ventilation_mecanique_contenant_la_cta;

            return aCOMETH_Data_Distribution_CTA;
        }
      /// <summary>
      /// Méthode de calcul du Tmax de distribution des CTA froid
      /// </summary>
      /// <param name="aDist_CTA_Froid_Collection">Collection des distributions des CTA de froid du batiment</param>
      /// <returns></returns>
        internal double Calcul_Theta_Max_Distribution_CTA_Fr(COMETH_Data_Distribution_CTA_Froid_Collection aDist_CTA_Froid_Collection)
        {
            // For cooling the extreme is the lowest: each distribution gives the smaller of its
            // design flow temperature and its design return plus emission drop, and the minimum
            // over all is returned. Example: (7, 12, 5) gives 7, (9, 14, -6) gives 8, so the
            // result is 7.
            int indx = 0;
            double _val = 0;
            double[] _Liste_des_Tmax_dep = new double[aDist_CTA_Froid_Collection.Count];
            foreach (var item in aDist_CTA_Froid_Collection)
            {
                _Liste_des_Tmax_dep[indx] = Math.Min(item.IGestion_Regulation_CTA_Froid.Theta_Dep_Dim, item.IGestion_Regulation_CTA_Froid.Theta_Ret_Dim + item.IGestion_Regulation_CTA_Froid.Delta_Theta_Em_Dim);
                indx += 1;
            }
            // Seeding with the first element needs at least one distribution; with an empty
            // collection this read throws IndexOutOfRangeException. The loop then compares element
            // 0 with itself, which leaves the value unchanged.
            _val = _Liste_des_Tmax_dep[0];
            for (int i = 0; i < _Liste_des_Tmax_dep.Length; i++)
                _val = Math.Min(_val, _Liste_des_Tmax_dep[i]); //prendre la plus petite valeur de départ CTA_Froid
            return _val;
        }

        /// <summary>
        /// Attribution des données de distribution groupe de chaud
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution">Data distribution groupe chaud</param>
        /// <returns></returns>
        internal COMETH_Data_Distribution_Groupe_Chaud Convert_Data_Distribution_Groupe_Chaud(RT_Data_Distribution_Groupe_Chaud aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The input check comes before any copy, so an invalid record throws before the new
            // object is filled.
            COMETH_Data_Distribution_Groupe_Chaud aData_Distribution_Groupe_Chaud = new COMETH_Data_Distribution_Groupe_Chaud();

            // Qnom_Ch is checked only for the AutreFluide secondary type; for other types any
            // value passes.
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.AutreFluide
                && aData_Gestion_Regulation_Distribution.Qnom_Ch <= 0)
                throw new InputDataException("Réseau de distribution d'eau de chauffage du groupe: le débit nominal d'eau chaude Qnom_ch (m3/h) a été saisi nul ou négatif.");

            aData_Distribution_Groupe_Chaud.Index = aData_Gestion_Regulation_Distribution.Index;
            aData_Distribution_Groupe_Chaud.Name = aData_Gestion_Regulation_Distribution.Name;
            
            //Gestion Regulation
            aData_Distribution_Groupe_Chaud.Lvc = aData_Gestion_Regulation_Distribution.Lvc;
            aData_Distribution_Groupe_Chaud.Lhvc = aData_Gestion_Regulation_Distribution.Lhvc;
            aData_Distribution_Groupe_Chaud.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            aData_Distribution_Groupe_Chaud.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            aData_Distribution_Groupe_Chaud.Pcirculateur = aData_Gestion_Regulation_Distribution.Pcirculateur_Ch;

            // In this sensitivity study both mean U values of the engine object are zero, while
            // every other field is still copied from the input.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.SensBatiNBPasDePertesReseaux)
            {
                aData_Distribution_Groupe_Chaud.Umoyen_Vc = 0;
                aData_Distribution_Groupe_Chaud.Umoyen_Hvc = 0;
            }
            else
            {
                // In every other study type the heating-side mean U values are copied as entered.
                aData_Distribution_Groupe_Chaud.Umoyen_Vc = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Ch;
                aData_Distribution_Groupe_Chaud.Umoyen_Hvc = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Ch;
            }

            // Same fixed 0.5 as the CTA converters.
            aData_Distribution_Groupe_Chaud.Pcirc_Vc = 0.5;
            //Group Chaud
            aData_Distribution_Groupe_Chaud.Gestion_Regulation_Chaud = Convert_Data_Gestion_Regulation_Chaud(aData_Gestion_Regulation_Distribution);

            return aData_Distribution_Groupe_Chaud;
        }
        /// <summary>
        /// Same reduction as Calcul_Theta_Max_Distribution_CTA_Ch, over group heating distributions
        /// read through Gestion_Regulation_Chaud. Each item is cast with as to
        /// COMETH_Data_Distribution_Groupe_Chaud, so an item of another type yields null and a
        /// NullReferenceException; an empty list returns -273.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_Secondaire_Ch(List<NORBEMEX_Data_Distribution_Groupe_Chaud> aDist_Second_Chaud_Collection)
        {
            int indx = 0;
            double _val = 0;
            double[] _Liste_des_Tmax_dep = new double[aDist_Second_Chaud_Collection.Count];
            foreach (NORBEMEX_Data_Distribution_Groupe_Chaud item in aDist_Second_Chaud_Collection)
            {
                _Liste_des_Tmax_dep[indx] = Math.Max((item as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud.Theta_Dep_Dim, (item as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud.Theta_Ret_Dim + (item as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud.Delta_Theta_Em_Dim);
                indx += 1;
            }
            _val = -273; // on initialise à la valeur correspondant à 0° mais doit être en Kelvin 
            for (int i = 0; i < _Liste_des_Tmax_dep.Length; i++)
                _val = Math.Max(_val, _Liste_des_Tmax_dep[i]); //prendre la plus grande valeur de Tmax de départ
            return _val; //calcule de Tmax_dep_sec_Ch
        }
            /// <summary>
            /// Attribution du delta theta reg de centrales solaire de prod
            /// </summary>
            /// <param name="a_RT_Data_Projet">
            /// Projet RT
            /// </param>
            /// <param name="aRT_Data_Generation">
            /// générateur
            /// </param>
        private void SetDeltaThetaRegBoucleSolaire(RT_Data_Projet a_RT_Data_Projet, RT_Data_Generation aRT_Data_Generation)
        {
            // Finds the ECS emitters fed by this generation: an emitter matches when its group
            // distribution's Id_Dist_Primaire equals an intergroup ECS distribution Index whose
            // Id_Gen equals the generation Index. On each match every source of every ECS
            // production-storage of the generation is visited, not only those linked to that
            // emitter, and solar loop sources take delta_theta_reg from the matched emitter's
            // zone.
            foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
            {
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        foreach (RT_Data_Emetteur_ECS lRT_Data_Emetteur_ECS in lRT_Data_Groupe.Emetteur_ECS_Collection)
                        {
                            foreach (IRT_Data_Distribution_Intergroupe_ECS a_IRT_Data_Distribution_Intergroupe_ECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                            {
                                if (lRT_Data_Emetteur_ECS.Distribution_Groupe_ECS.Id_Dist_Primaire == a_IRT_Data_Distribution_Intergroupe_ECS.Index)
                                {
                                    if (a_IRT_Data_Distribution_Intergroupe_ECS.Id_Gen == aRT_Data_Generation.Index)
                                    {
                                        foreach (IRT_Data_Production_Stockage lIRT_Data_Production_Stockage in aRT_Data_Generation.Production_Stockage_ECS_Collection)
                                        {
                                            // Each source gets its storage's Index as
                                            // Id_Parent_Production_Stockage; the two casts on the
                                            // next line assume each source is an
                                            // IRT_Data_Generateur and each storage an
                                            // IRT_Data_Ballon_Base, and throw InvalidCastException
                                            // otherwise.
                                            foreach (IRT_Data_Source_Ballon_Base aIRT_Data_Source_Ballon_Base in lIRT_Data_Production_Stockage.Source_Ballon_Base_Collection)
                                            {
                                                ((IRT_Data_Generateur)aIRT_Data_Source_Ballon_Base).Id_Parent_Production_Stockage = ((IRT_Data_Ballon_Base)lIRT_Data_Production_Stockage).Index;
                                                if (aIRT_Data_Source_Ballon_Base is RT_Data_Source_Ballon_Base_Boucle_Solaire)
                                                {
                                                    // Because a value of 3 is never overwritten, one
                                                    // non-housing zone reaching this source fixes it at
                                                    // 3, whatever zones follow.
                                                    SetDeltaThetaReg(lRT_Data_Zone, aIRT_Data_Source_Ballon_Base as RT_Data_Source_Ballon_Base_Boucle_Solaire);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Attribution du Delta theta reg sur les centrales de type Boucle_Solaire_PCAD
        /// </summary>
        /// <param name="a_RT_Data_Projet">
        /// Projet RT
        /// </param>
        /// <param name="a_RT_Data_PCAD">
        /// centralle de type Boucle_Solaire_PCAD
        /// </param>
        private void SetDeltaThetaRegBoucleSolaire(RT_Data_Projet a_RT_Data_Projet, RT_Data_PCAD a_RT_Data_PCAD)
        {
            // Links each decentralised tank of the PCAD to the zones whose emitters draw from it,
            // through Id_Ballon on the group ECS or group heating distribution, and applies that
            // zone's usage to every Boucle_Solaire_ProdCAD of the PCAD.
            foreach (IRT_Data_Ballon_Decentralise aBallon_Decentr in a_RT_Data_PCAD.Ballon_Decentralise_Collection)
            {
                foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                {
                    foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            foreach (RT_Data_Emetteur_ECS lRT_Data_Emetteur_ECS in lRT_Data_Groupe.Emetteur_ECS_Collection)
                            {
                                // The intergroup ECS distribution of this loop is not part of the
                                // condition, so the update repeats once per such distribution and
                                // happens only when the project has at least one; repeats change
                                // nothing, since SetDeltaThetaReg gives the same result for the
                                // same zone.
                                foreach (IRT_Data_Distribution_Intergroupe_ECS a_IRT_Data_Distribution_Intergroupe_ECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                                {
                                    if (lRT_Data_Emetteur_ECS.Distribution_Groupe_ECS.Id_Ballon == aBallon_Decentr.Index)
                                    {
                                        //affectations des données dans la centrale boucle solaire prodcad associé
                                        foreach (RT_Data_Boucle_Solaire_ProdCAD aRT_Data_Boucle_Solaire_ProdCAD in a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection)
                                        {
                                            SetDeltaThetaReg(lRT_Data_Zone, aRT_Data_Boucle_Solaire_ProdCAD);
                                        }
                                    }
                                }
                            }
                            // Heating emitters are checked too, but only those flagged
                            // Is_emetteur_chaud Oui with a group heating distribution set.
                            foreach (RT_Data_Emetteur aRT_Data_Emetteur in lRT_Data_Groupe.Emetteur_Collection)
                            {
                                // As with ECS, the intergroup heating distribution is not part of
                                // the condition; the update runs once per distribution and not at
                                // all when the project has none.
                                foreach (IRT_Data_Distribution_Intergroupe_Chaud a_IRT_Data_Distribution_Intergroupe_Chaud in a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection)
                                {
                                    if (aRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui && aRT_Data_Emetteur.Distribution_Groupe_Chaud != null)
                                    {
                                        if (aRT_Data_Emetteur.Distribution_Groupe_Chaud.Id_Ballon == aBallon_Decentr.Index)
                                        {
                                            //affectations des données dans la centrale boucle solaire prodcad associé
                                            foreach (RT_Data_Boucle_Solaire_ProdCAD aRT_Data_Boucle_Solaire_ProdCAD in a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection)
                                            {
                                                SetDeltaThetaReg(lRT_Data_Zone, aRT_Data_Boucle_Solaire_ProdCAD);
                                            }
                                        }   
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Affectation des bonnes valeurs de delta theta en fonction des types d'usage
        /// </summary>
        /// <param name="lRT_Data_Zone">
        /// Zone
        /// </param>
        /// <param name="_bcl_solaireProdCAD">
        /// La boucle solaire en cours
        /// </param>
        private static void SetDeltaThetaReg(RT_Data_Zone lRT_Data_Zone, RT_Data_Boucle_Solaire_ProdCAD _bcl_solaireProdCAD)
        {
            // Once delta_theta_reg is 3 it is left alone; otherwise housing zones (house or
            // apartment building) set 1 and any other usage sets 3. Trace: from 0, a housing zone
            // gives 1, a later office zone gives 3, and a housing zone after that keeps 3. A value
            // of 1 can still move to 3, never the other way.
            if (_bcl_solaireProdCAD.delta_theta_reg != 3)
            {
                if (lRT_Data_Zone.Usage == RT_Usage.ImmeubleCollectif || lRT_Data_Zone.Usage == RT_Usage.MaisonIndiv)
                {
                    _bcl_solaireProdCAD.delta_theta_reg = 1;
                }
                else
                {
                    _bcl_solaireProdCAD.delta_theta_reg = 3;
                }
            }
        }
        /// <summary>
        /// Affectation des bonnes valeurs de delta theta en fonction des types d'usage
        /// </summary>
        /// <param name="lRT_Data_Zone">
        /// Zone
        /// </param>
        /// <param name="_bcl_Solaire">
        /// La boucle solaire en cours
        /// </param>
        private static void SetDeltaThetaReg(RT_Data_Zone lRT_Data_Zone, RT_Data_Source_Ballon_Base_Boucle_Solaire _bcl_Solaire)
        {
            // Same rule as the PCAD overload, applied to a solar loop source attached to a storage
            // tank.
            if (_bcl_Solaire.delta_theta_reg != 3)
            {
                if (lRT_Data_Zone.Usage == RT_Usage.ImmeubleCollectif || lRT_Data_Zone.Usage == RT_Usage.MaisonIndiv)
                {
                    _bcl_Solaire.delta_theta_reg = 1;
                }
                else
                {
                    _bcl_Solaire.delta_theta_reg = 3;
                }
            }
        }

    }
}
