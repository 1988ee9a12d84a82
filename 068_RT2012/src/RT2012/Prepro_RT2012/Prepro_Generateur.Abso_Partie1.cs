/*
 * Maps one non-reversible gas absorption heat pump description from the RT input model onto the
 * engine's single-post gas thermodynamic generator. The method first copies identifiers,
 * priorities and performance figures and fixes the generator type and energy. It then derives
 * burner operation, the flue-gas exchanger flag, Dfou0 and Deq from the service mode and the
 * declared system. Next it reworks LRcontmin, CCP_LRcontmin, Paux0 and Pertes_40deg according to
 * the status of the other data. Last, it forces both load-ratio values to 1.0 when the target
 * burner runs in on/off cycles. Later blocks overwrite earlier ones, so the order of the blocks
 * decides the final values.
 */
using System;

using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT = RT2012.Entree;
using COMETH.Data.Entree;
using COMETH.Data.Entree.Gen.Data_Generateur;
using Statut = RT2012.Entree.E_Valeur_Certifie_Justifiee_Defaut;
using RT2012.Entree.Gen;

namespace RT2012.Prepro_RT2012
{
    /// <summary>
    /// Prepro générateur
    /// </summary>
    internal static partial class Prepro_Generateur
    {
        /// <summary>
        /// Copie le générateur thermodynamique à gaz à absorption vers le générateur thermodynamique à gaz monoposte du moteur
        /// </summary>
        /// <param name="aRT_Generateur_Thermodynamique">Générateur à copier</param>
        /// <param name="aData_Generateur_Thermodynamique">Générateur cible</param>
        private static void Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_Gaz_NonReversible aRT_Generateur_Thermodynamique, COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz.COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste aData_Generateur_Thermodynamique)
        {
            // Type and energy are fixed here whatever the source holds, so every generator passing
            // through this method reaches the engine as a gas-fired absorption heat pump.
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            aData_Generateur_Thermodynamique.Id_type = COMETH.Moteur.Gen.Generateur.E_Generateur.PAC_A_Absorption;
            aData_Generateur_Thermodynamique.Id_En_Gen = RT_Types_Energies.Gaz;
            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;

            // These values are copied as declared, but the status block further down may replace
            // or scale them, and the on/off burner block at the end may replace LRcontmin and
            // CCP_LRcontmin again.
            aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
            aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
            // The cast carries the underlying integer across, so the RT limit enum and the
            // engine's E_Type_Lim_T must keep the same numeric value for each member.
            aData_Generateur_Thermodynamique.Type_Lim_T = (COMETH.Moteur.Gen.Generateur.E_Type_Lim_T)aRT_Generateur_Thermodynamique.Lim_Theta;
            aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0;
            aData_Generateur_Thermodynamique.Pertes_40deg = aRT_Generateur_Thermodynamique.Pertes_40deg;
            aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp;
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;
            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
            aData_Generateur_Thermodynamique.Idpriorite_Ecs = aRT_Generateur_Thermodynamique.Idpriorite_Ecs;
            
            // A standard burner status ignores the declared operation and assumes on/off cycles.
            // Any other status casts the declared RT value by its integer, which relies on both
            // burner enums sharing their numbering.
            if (aRT_Generateur_Thermodynamique.Statut_Bruleur == RT_Valeur_Declaree_Defaut.Standard)
            {
                aData_Generateur_Thermodynamique.Fonctionnement_Bruleur = COMETH.Moteur.Gen.Generateur.E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur;
            }
            else
            {
                aData_Generateur_Thermodynamique.Fonctionnement_Bruleur = (COMETH.Moteur.Gen.Generateur.E_Fonctionnement_Bruleur)aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur;
            }

            // The flue-gas exchanger flag is only set for heating or hot-water service; for
            // cooling the target keeps whatever value it already held.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage
                || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                if (aRT_Generateur_Thermodynamique.Statut_Echangeur == RT_Valeur_Declaree_Defaut.Standard)
                {
                    aData_Generateur_Thermodynamique.EchangeurEauFumees = false;
                }
                else
                {
                    aData_Generateur_Thermodynamique.EchangeurEauFumees = (aRT_Generateur_Thermodynamique.Echangeur_Eau_Ch_Fumee == RT_Oui_Non.Oui);
                }
            }

            #region Prise en compte du type de distribution chauffage / refroidissement pour le cumul des émetteurs

            // For heating and cooling, Dfou0 follows emitter inertia, from 32 for floors and
            // ceilings built into the structure down to 2 for air systems. An emitter type
            // matching none of the four tests leaves Dfou0 unassigned here, as does any mode
            // outside the three handled.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage
                || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 32.0;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 19.0;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 6.0;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.systemes_a_air)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 2.0;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                // Hot-water service uses a fixed Dfou0 whatever the emitter type.
                aData_Generateur_Thermodynamique.Dfou0 = 26;
            }
            #endregion

            #region Données pour le calcul de rendement

            // Deq is picked from the mode and the absorption system declared for that mode.
            // Air-water systems get 0.5 in heating and cooling, every other heating system gets
            // 1.3 and every other cooling system gets 1.5. Hot water uses 2.1 for high-temperature
            // GAHP and 2.9 otherwise.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch == E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique
                    || aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch == E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature)
                {
                    aData_Generateur_Thermodynamique.Deq = 0.5;
                }
                else
                {
                    aData_Generateur_Thermodynamique.Deq = 1.3;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Fr == E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau)
                {
                    aData_Generateur_Thermodynamique.Deq = 0.5;
                }
                else
                {
                    aData_Generateur_Thermodynamique.Deq = 1.5;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ecs == E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature)
                {
                    aData_Generateur_Thermodynamique.Deq = 2.1;
                }
                else
                {
                    aData_Generateur_Thermodynamique.Deq = 2.9;
                }
            }

            #endregion

            #region 335

            // Justified values are shifted from the declared ones: LRcontmin gains 0.1 and the
            // others are scaled. For example, LRcontmin 0.3, CCP_LRcontmin 0.8 and Paux0 100
            // become 0.4, 0.72 and 110. Any status other than justified or default keeps the
            // copies made at the top.
            if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == Statut.Valeur_Justifiee)
            {
                aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + 0.1;
                aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * 0.9;
                aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0 * 1.1;
                aData_Generateur_Thermodynamique.Pertes_40deg = aRT_Generateur_Thermodynamique.Pertes_40deg * 1.1;
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == Statut.Valeur_Par_Defaut)
            {
                // Chauffage
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    // The default branch tests the source's declared burner operation, not the
                    // target value set above. It only sets LRcontmin and CCP_LRcontmin, leaving
                    // Paux0 and Pertes_40deg as copied. Whenever the target ends in on/off cycles,
                    // the last block replaces both values anyway.
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == RT.Gen.E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 1.0;
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 0.7;
                    }
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.9;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // Cooling takes the same defaults as heating: 1.0 or 0.7 for LRcontmin
                    // depending on burner operation, and 0.9 for CCP_LRcontmin.
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == RT.Gen.E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 1.0;
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 0.7;
                    }
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.9;
                }
                // ECS
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    // Hot water uses lower defaults than heating and cooling: 0.65 for LRcontmin
                    // when the burner does not cycle on and off, and 0.75 for CCP_LRcontmin. A
                    // mode outside the three tested keeps the copied values.
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == RT.Gen.E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 1.0;
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 0.65;
                    }

                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.75;
                }
            }

            #endregion

            #region Arret bruleur : Surcharge taux de charge

            // This test reads the target's burner operation, so it also applies when a standard
            // burner status forced on/off cycles above. It then overrides whatever the copy,
            // justified or default steps produced; for example, a justified LRcontmin of 0.4 ends
            // as 1.0.
            if (aData_Generateur_Thermodynamique.Fonctionnement_Bruleur == COMETH.Moteur.Gen.Generateur.E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
            {
                aData_Generateur_Thermodynamique.LRcontmin = 1.0;
                aData_Generateur_Thermodynamique.CCP_LRcontmin = 1.0;
            }

            #endregion
        }
    }
}
