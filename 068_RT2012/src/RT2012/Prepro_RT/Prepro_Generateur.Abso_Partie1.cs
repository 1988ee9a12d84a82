/*
 * Fills a COMETH single-station gas thermodynamic generator record from an RT2012 non-reversible
 * absorption generator input. Identity, network links, priorities and performance figures are
 * copied first. Then the burner mode, flue-gas exchanger flag, Dfou0 and Deq are derived from the
 * input's statuses, service mode (heating, cooling or hot water) and system type. Last, the
 * part-load values LRcontmin and CCP_LRcontmin are adjusted by the status of the other data, and a
 * final burner check can override them. The later steps overwrite values set by earlier ones, so
 * their order sets the result.
 */
namespace RT2012.Prepro_RT
{
    using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
    using COMETH.Moteur.Gen.Generateur;
    using RT2012.Entree.Gen;

    internal partial class Prepro_Generateur
    {
        /// <summary>
        /// Writes into the caller's COMETH record and returns nothing. LRcontmin, CCP_LRcontmin,
        /// Paux0 and Pertes_40deg are copied raw here and may be replaced further down.
        /// </summary>
        private void Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(RT_Data_Generateur_Thermodynamique_Gaz_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste aData_Generateur_Thermodynamique)
        {
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            aData_Generateur_Thermodynamique.Name = aRT_Generateur_Thermodynamique.Name;
            aData_Generateur_Thermodynamique.Id_type = RT2012.Extensions.E_Generateur.Thermodynamique;//504
            aData_Generateur_Thermodynamique.Id_En_Gen = RT2012.Extensions.RT_Types_Energies.Gaz;
            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;
            aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
            aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
            // The RT Lim_Theta value is cast straight to E_Type_Lim_T, so the two enums must keep
            // the same underlying numbers.
            aData_Generateur_Thermodynamique.Type_Lim_T = (E_Type_Lim_T)aRT_Generateur_Thermodynamique.Lim_Theta;
            aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0;
            aData_Generateur_Thermodynamique.Pertes_40deg = aRT_Generateur_Thermodynamique.Pertes_40deg;
            // The copy holds the input divided by 100. With floating-point values, an input of 85
            // gives 0.85.
            aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100;
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;
            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
            aData_Generateur_Thermodynamique.Idpriorite_Ecs = aRT_Generateur_Thermodynamique.Idpriorite_Ecs;

            // Called with the RT input after the plain copies and before any derived field is set.
            Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);
            // A default burner status forces on/off burner cycling. A declared status casts the RT
            // burner value to the COMETH enum, which again relies on matching underlying numbers.
            if (aRT_Generateur_Thermodynamique.Statut_Bruleur == RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut.Valeur_par_defaut)
            {
                aData_Generateur_Thermodynamique.Fonctionnement_Bruleur = COMETH.Moteur.Gen.Generateur.E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur;
            }
            else
            {
                aData_Generateur_Thermodynamique.Fonctionnement_Bruleur = (COMETH.Moteur.Gen.Generateur.E_Fonctionnement_Bruleur)aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur;
            }
            // The flue-gas exchanger flag is set only for heating or hot water. For cooling, the
            // record keeps whatever value it already had.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                if (aRT_Generateur_Thermodynamique.Statut_Echangeur == RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut.Valeur_par_defaut)
                {
                    aData_Generateur_Thermodynamique.EchangeurEauFumees = false;
                }
                else
                {
                    aData_Generateur_Thermodynamique.EchangeurEauFumees = (aRT_Generateur_Thermodynamique.Echangeur_Eau_Ch_Fumee == RT2012.Extensions.RT_Oui_Non.OUI);
                }
            }
            // For heating and cooling, Dfou0 depends on the emitter type. An emitter not listed
            // here leaves Dfou0 unchanged. Hot water uses the single value 26 instead.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 32;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 19;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 6;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.systemes_a_air)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 2;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                aData_Generateur_Thermodynamique.Dfou0 = 26;
            }
            // Deq depends on the service mode and on that mode's absorption system type. For
            // example, heating with either air-water GAHP gives 0.5, and any other heating system
            // gives 1.3.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch == E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique || aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch == E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature)
                {
                    aData_Generateur_Thermodynamique.Deq = 0.5d;
                }
                else
                {
                    aData_Generateur_Thermodynamique.Deq = 1.3d;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Fr == E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau)
                {
                    aData_Generateur_Thermodynamique.Deq = 0.5d;
                }
                else
                {
                    aData_Generateur_Thermodynamique.Deq = 1.5d;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ecs == E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature)
                {
                    aData_Generateur_Thermodynamique.Deq = 2.1d;
                }
                else
                {
                    aData_Generateur_Thermodynamique.Deq = 2.9d;
                }
            }
            // With a justified status, the declared values are degraded. For example, LRcontmin
            // 0.5 becomes 0.6, CCP_LRcontmin 0.8 becomes 0.72, and Paux0 100 becomes 110. Any
            // status other than justified or default keeps the values copied above.
            if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == RT2012.Entree.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + 0.1;
                aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * 0.9;
                aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0 * 1.1;
                aData_Generateur_Thermodynamique.Pertes_40deg = aRT_Generateur_Thermodynamique.Pertes_40deg * 1.1;
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == RT2012.Entree.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                // Default values replace the copied part-load figures. This test reads the raw RT
                // burner field, not the burner mode derived above, so a default burner status with
                // a non-cycling declared value lands in the 0.7 or 0.65 branch.
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == RT2012.Entree.Gen.E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 1;
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 0.7;
                    }
                    // Heating and cooling share the default CCP_LRcontmin of 0.9.
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.9;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == RT2012.Entree.Gen.E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 1d;
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 0.7d;
                    }
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.9d;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    // Hot water has its own defaults: 0.65 without cycling, and 0.75 for
                    // CCP_LRcontmin.
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == RT2012.Entree.Gen.E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 1d;
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 0.65d;
                    }
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.75d;
                }
            }
            // Runs last and reads the derived COMETH burner mode. When the burner cycles on and
            // off, both part-load values are forced to 1, which overrides the justified and
            // default adjustments above. Moving this block earlier would let those adjustments
            // win.
            if (aData_Generateur_Thermodynamique.Fonctionnement_Bruleur == COMETH.Moteur.Gen.Generateur.E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
            {
                aData_Generateur_Thermodynamique.LRcontmin = 1;
                aData_Generateur_Thermodynamique.CCP_LRcontmin = 1;
            }
        }
    }
}
