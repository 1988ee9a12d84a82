/*
 * Checks that the heating distributions attached to an air handling unit (CTA) agree with its
 * antigel, preheat and humidification settings, and fills the regulation temperature difference
 * delta_theta_reg of solar loops from the usage of the zones they serve. The check throws
 * InputDataException on the first rule the input breaks and changes nothing. The two
 * SetDeltaThetaRegBoucleSolaire overloads walk the project from buildings down to emitters and
 * pass each matching zone and solar loop to a SetDeltaThetaReg overload. Because a value of 3 is
 * never overwritten, the result for a loop serving several zones does not depend on the order in
 * which the zones are visited.
 */
using RT2012.Entree.Dis;
using RT2012.Entree.Emi;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using System;
using System.Linq;

namespace RT2012.Prepro_RT
{
    using RT2012.Entree.Bat;
    using RT2012.Extensions.Production_Stockage;

    partial class Prepro_RT_Service
    {

        #region Distribution CTA
        /// <summary>
        /// Compares the CTA's three Oui/Non settings with each heating distribution, then checks
        /// how many distributions claim each function, with a separate rule for each collection
        /// size. It returns normally only when every rule holds.
        /// </summary>
        private void TestCoherenceCtaChaud(
            RT_Data_Distribution_CTA_Chaud_Collection aDistribChaud,
            RT_Oui_Non aIsAntigel,
            RT_Oui_Non aIsPrechaud,
            RT_Oui_Non aIsChaudHR)
        {
            // Each flag starts true and is cleared as soon as one distribution has the same value
            // as the CTA for that function. A flag still true after the loop means no distribution
            // matches. With an empty collection all three stay true, so the antigel exception is
            // thrown.
            bool TestIsAntigel = true;
            bool TestIsPrechaud = true;
            bool TestIsChaudHR = true;
            foreach (RT_Data_Distribution_CTA_Chaud dist in aDistribChaud)
            {
                if (aIsAntigel == dist.Is_Antigel) TestIsAntigel = false;
                if (aIsPrechaud == dist.Is_Prechaud) TestIsPrechaud = false;
                if (aIsChaudHR == dist.Is_ChaudHR) TestIsChaudHR = false;
            }
            // Only the first failing test throws, in the order antigel, preheat, humidification.
            if (TestIsAntigel) throw new Extensions.InputDataException("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de l'antigel");
            if (TestIsPrechaud) throw new Extensions.InputDataException("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de la batterie de préchaud");
            if (TestIsChaudHR) throw new Extensions.InputDataException("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de l'humidification");

            // With one distribution only the matching test above applies, so that distribution
            // must equal the CTA on all three settings. With two distributions, it is an error for
            // both to be Oui for the same function.
            if (aDistribChaud.Count == 2)
            {
                if (((aDistribChaud[0].Is_Antigel == RT_Oui_Non.Oui && aDistribChaud[1].Is_Antigel == RT_Oui_Non.Oui) ||
                  (aDistribChaud[0].Is_Prechaud == RT_Oui_Non.Oui && aDistribChaud[1].Is_Prechaud == RT_Oui_Non.Oui) ||
                  (aDistribChaud[0].Is_ChaudHR == RT_Oui_Non.Oui && aDistribChaud[1].Is_ChaudHR == RT_Oui_Non.Oui)
                    ))
                    throw new Extensions.InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions",
                    aDistribChaud);
            }
            else if (aDistribChaud.Count == 3)
            {
                // With three distributions, a CTA set to Non for antigel forbids any distribution
                // from being Oui for it.
                if (aIsAntigel == RT_Oui_Non.Non)
                {
                    foreach (RT_Data_Distribution_CTA_Chaud dist in aDistribChaud)
                        if (dist.Is_Antigel == RT_Oui_Non.Oui)
                            throw new Extensions.InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions",
                    aDistribChaud);
                }
                else
                {
                    // The XOR of the first two equals the third exactly when none or two of the
                    // three are Oui. For example, Oui, Non, Non gives true == false, so nothing is
                    // thrown. Oui, Oui, Non gives false == false, so it throws.
                    if (((aDistribChaud[0].Is_Antigel == RT_Oui_Non.Oui) ^ (aDistribChaud[1].Is_Antigel == RT_Oui_Non.Oui)) == (aDistribChaud[2].Is_Antigel == RT_Oui_Non.Oui))
                        throw new Extensions.InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions",
                    aDistribChaud);
                }

                // Same three-distribution rule as for antigel, applied to the preheat battery.
                if (aIsPrechaud == RT_Oui_Non.Non)
                {
                    foreach (RT_Data_Distribution_CTA_Chaud dist in aDistribChaud)
                        if (dist.Is_Prechaud == RT_Oui_Non.Oui)
                            throw new Extensions.InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions",
                    aDistribChaud);
                }
                else
                {
                    if (((aDistribChaud[0].Is_Prechaud == RT_Oui_Non.Oui) ^ (aDistribChaud[1].Is_Prechaud == RT_Oui_Non.Oui)) == (aDistribChaud[2].Is_Prechaud == RT_Oui_Non.Oui))
                        throw new Extensions.InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions",
                    aDistribChaud);
                }

                // Same three-distribution rule again, applied to humidification.
                if (aIsChaudHR == RT_Oui_Non.Non)
                {
                    foreach (RT_Data_Distribution_CTA_Chaud dist in aDistribChaud)
                        if (dist.Is_ChaudHR == RT_Oui_Non.Oui)
                            throw new Extensions.InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions",
                    aDistribChaud);
                }
                else
                {
                    if (((aDistribChaud[0].Is_ChaudHR == RT_Oui_Non.Oui) ^ (aDistribChaud[1].Is_ChaudHR == RT_Oui_Non.Oui)) == (aDistribChaud[2].Is_ChaudHR == RT_Oui_Non.Oui))
                        throw new Extensions.InputDataException("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions",
                    aDistribChaud);
                }


            }
            else if (aDistribChaud.Count > 3)
                throw new Extensions.InputDataException("Il y a plus de 3 distributions de chaud pour la même CTA. Il ne peut y en avoir qu'au maximum 3 (préchauffage, humidification et antigel).",
                    aDistribChaud);
        }
        #endregion

        #region Boucle solaire

        /// <summary>
        /// Generation variant. A zone is linked to the generation when one of its hot-water
        /// emitters has a primary intergroup distribution whose Id_Gen is this generation's Index.
        /// Every solar-loop tank source of that generation is then set from that zone, so one loop
        /// can be set many times, once per linked emitter and distribution.
        /// </summary>
        private void SetDeltaThetaRegBoucleSolaire(RT_Data_Projet a_RT_Data_Projet, RT_Data_Generation aRT_Data_Generation)
        {
            foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
            {
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        foreach (RT_Data_Emetteur_ECS lRT_Data_Emetteur_ECS in lRT_Data_Groupe.Emetteur_ECS_Collection)
                        {
                            // Recherche la distribution intergroupe associée
                            foreach (Extensions.Distribution_Intergroupe_ECS.IRT_Data_Distribution_Intergroupe_ECS lRT_Data_Distribution in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                            {
                                // The emitter's group distribution names its primary intergroup
                                // distribution by Index. Any number of distributions with that
                                // Index all match.
                                if (lRT_Data_Emetteur_ECS.Distribution_Groupe_ECS.Id_Dist_Primaire == lRT_Data_Distribution.Index)
                                {
                                    // Vérifie que le distribution possède la génération
                                    if (lRT_Data_Distribution.Id_Gen == aRT_Data_Generation.Index)
                                    {
                                        // All production/storage entries of the generation are
                                        // visited, not only the one the emitter's distribution
                                        // feeds.
                                        foreach (Extensions.Production_Stockage.IRT_Data_Production_Stockage lProd_Stock in aRT_Data_Generation.Production_Stockage_ECS_Collection)
                                        {
                                            foreach (Extensions.IRT_Data_Source_Ballon_Base lSource_Ballon_Base in lProd_Stock.Source_Ballon_Base_Collection)
                                            {
                                                if (lSource_Ballon_Base is Entree.Gen.RT_Data_Source_Ballon_Base_Boucle_Solaire)
                                                {
                                                    // The cast cannot give null here because of the type
                                                    // test just above.
                                                    SetDeltaThetaReg(lRT_Data_Zone, lSource_Ballon_Base as Entree.Gen.RT_Data_Source_Ballon_Base_Boucle_Solaire);
                                                }
                                                else if (lSource_Ballon_Base is Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire)
                                                {
                                                    // Rien à faire pour les boucles solaire v. 20150325
                                                }
                                            }
                                        }
                                    }
                                }
                            } // Fin de boucle 6è niveau
                        } // Fin de boucle 5è niveau

                    } // Fin de boucle 4è niveau

                } // Fin de boucle 3è niveau

            } // Fin de boucle 2è niveau

        }

        /// <summary>
        /// Decentralised-tank variant. Every solar loop of the PCAD is set from each zone whose
        /// hot-water or heating emitters draw on one of the PCAD's tanks.
        /// Plug-in solar loops are left as they are, as in the generation variant.
        /// </summary>
        private void SetDeltaThetaRegBoucleSolaire(RT_Data_Projet a_RT_Data_Projet, RT_Data_PCAD a_RT_Data_PCAD)
        {
            // The whole building tree is walked once for each decentralised tank of the PCAD. A
            // zone is matched when one of its emitters names that tank by Index.
            foreach (Extensions.IRT_Data_Ballon_Decentralise lRT_Data_Ballon_Decentralise in a_RT_Data_PCAD.Ballon_Decentralise_Collection)
            {
                foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                {
                    foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            foreach (RT_Data_Emetteur_ECS lRT_Data_Emetteur_ECS in lRT_Data_Groupe.Emetteur_ECS_Collection)
                            {
                                // Recherche la distribution intergroupe associée
                                foreach (Extensions.Distribution_Intergroupe_ECS.IRT_Data_Distribution_Intergroupe_ECS lRT_Data_Distribution in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                                {
                                    // This test does not read lRT_Data_Distribution, so its body
                                    // runs once per intergroup hot-water distribution. When that
                                    // collection is empty nothing is set. The repeats pass the
                                    // same zone and loop, so they give the same value.
                                    if (lRT_Data_Emetteur_ECS.Distribution_Groupe_ECS.Id_Ballon == lRT_Data_Ballon_Decentralise.Index)
                                    {
                                        // OfType keeps only the RT_Data_Boucle_Solaire_ProdCAD
                                        // items of the collection. Every such loop of the PCAD is
                                        // set from the zone, whichever tank it is attached to.
                                        foreach (RT_Data_Boucle_Solaire_ProdCAD lRT_Data_Boucle_Solaire_ProdCAD in a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection.OfType<RT_Data_Boucle_Solaire_ProdCAD>())
                                        {
                                            SetDeltaThetaReg(lRT_Data_Zone, lRT_Data_Boucle_Solaire_ProdCAD);
                                        }
                                    }
                                } // Fin de boucle 6è niveau
                            } // Fin de boucle 5è niveau
                              // Nouveau Sept 2016
                            foreach (RT_Data_Emetteur lRT_Data_Emetteur in lRT_Data_Groupe.Emetteur_Collection)
                            {
                                // Only heating emitters take part. Each of them is tested against
                                // the heating intergroup distributions in the same way as the
                                // hot-water emitters above.
                                if (lRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                                {
                                    foreach (Extensions.Distribution_Intergroupe_Chaud.IRT_Data_Distribution_Intergroupe_Chaud lRT_Data_Distribution in a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection)
                                    {
                                        // The group heating distribution may be null. The null
                                        // test comes first, so Id_Ballon is never read on null.
                                        if (lRT_Data_Emetteur.Distribution_Groupe_Chaud != null && lRT_Data_Emetteur.Distribution_Groupe_Chaud.Id_Ballon == lRT_Data_Ballon_Decentralise.Index)
                                        {
                                            foreach (RT_Data_Boucle_Solaire_ProdCAD lRT_Data_Boucle_Solaire_ProdCAD in a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection.OfType<RT_Data_Boucle_Solaire_ProdCAD>())
                                            {
                                                SetDeltaThetaReg(lRT_Data_Zone, lRT_Data_Boucle_Solaire_ProdCAD);
                                            }
                                        }
                                    }
                                }
                            }
                        } // Fin de boucle 4è niveau
                    } // Fin de boucle 3è niveau

                } // Fin de boucle 2è niveau

            } // Fin de boucle 1er niveau
        }

        /// <summary>
        /// Gestion des BES et Régulation
        /// </summary>
        /// <param name="lRT_Data_Zone"></param>
        /// <param name="_bcl_solaireProdCAD"></param>
        private static void SetDeltaThetaReg(RT_Data_Zone lRT_Data_Zone, Entree.Gen.RT_Data_Boucle_Solaire_ProdCAD _bcl_solaireProdCAD)
        {
            // A value of 3 is kept as it is. Any other value becomes 1 for primary school or
            // office zones and 3 for any other usage. For example, starting from 0, a Bureaux zone
            // gives 1, then a Hotel zone gives 3, and a later Bureaux zone leaves it at 3. So the
            // final value is 1 only when every zone applied is a school or office zone and the
            // loop did not start at 3.
            if (_bcl_solaireProdCAD.delta_theta_reg != 3)
            {
                if (lRT_Data_Zone.Usage == RT_Usage.Ecole_Primaire || lRT_Data_Zone.Usage == RT_Usage.Bureaux)
                {
                    _bcl_solaireProdCAD.delta_theta_reg = 1;
                }
                else
                {//   RT_Usage.Tertiaire, RT_Usage.Hotel
                    _bcl_solaireProdCAD.delta_theta_reg = 3;
                }
            }
        }

        /// <summary>
        /// Gestion des BES et Régulation
        /// </summary>
        /// <param name="lRT_Data_Zone"></param>
        /// <param name="_bcl_Solaire"></param>
        private static void SetDeltaThetaReg(RT_Data_Zone lRT_Data_Zone, Entree.Gen.RT_Data_Source_Ballon_Base_Boucle_Solaire _bcl_Solaire)
        {
            // Same rule as the overload above, applied to a solar-loop tank source of a
            // generation: 3 stays, school or office gives 1, and any other usage gives 3.
            if (_bcl_Solaire.delta_theta_reg != 3)
            {
                if (lRT_Data_Zone.Usage == RT_Usage.Ecole_Primaire || lRT_Data_Zone.Usage == RT_Usage.Bureaux)
                {
                    _bcl_Solaire.delta_theta_reg = 1;
                }
                else
                {//   RT_Usage.Tertiaire, RT_Usage.Hotel
                    _bcl_Solaire.delta_theta_reg = 3;
                }
            }
        }
        #endregion


    }
}
