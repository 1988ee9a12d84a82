/*
 * Converts one combustion generator description from the RT input model into the matching COMETH
 * calculation object handed to the engine. A single method branches on the generator kind to
 * choose temperature bounds, default-formula coefficients and a power cap, all held in local
 * variables. It then creates the concrete COMETH subtype and fills its kind-specific fields,
 * copies the attributes common to every generator, and derives efficiencies, standby losses and
 * auxiliary power either from the user's values or from those coefficients. Invalid input
 * combinations throw RT_Data_Exception naming the offending field. The branching section must set
 * the locals before the efficiency and loss section reads them.
 */
using System;
using System.Linq;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT
{
    /// <summary>
    /// Classe de prétraitement des Composants RT en objet de calcul transmis au moteur de calcul
    /// </summary>
    internal partial class Prepro_Generateur
    {

        /// <summary>
        /// Returns the filled COMETH generator or throws RT_Data_Exception. It never returns null,
        /// because every unrecognised generator kind reaches the final else of the kind branching
        /// and throws. Input powers are in kW and are multiplied by 1000 wherever the engine
        /// receives W. The steps run in a fixed order: temperature bounds, the boiler auxiliary
        /// check, kind-specific setup, common fields, then efficiencies and losses that read the
        /// coefficients and v_RMAX set earlier.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Combustion(RT_Data_Generateur_Combustion a_RT_Data_Generateur_combustion)
        {
            // Held as the base type so the common section can fill shared fields for every
            // subtype. Kind-specific fields are set through casts inside each branch, where the
            // concrete type is known.
            COMETH_Data_Generateur_Combustion v_cometh_generateur = null;

            //========================		
            // Théta max est de 100° pour les générateurs à combustion
            double v_Theta_max = 0;
            //Théta mini, dépend du type de générateur
            double v_Theta_min = 0;
            //Variables internes on les remplira en fonction du type de combustible ou en fonction de leur attribution par l'utilisateur
            double v_R_pn_a = 0;
            // Each a/b pair feeds one default formula. Efficiencies use a + b·log10(v_RMAX).
            // Q_po_30 is a percentage of v_RMAX, in log form or, for wood, in power form.
            // W_aux_nom uses a + b·v_RMAX. Any pair a branch does not set keeps its starting value
            // of zero.
            double v_R_pn_b = 0;
            double v_R_pint_a = 0;
            double v_R_pint_b = 0;
            double v_Q_po_30_a = 0;
            double v_Q_po_30_b = 0;
            double v_Q_aux_nom_a = 0;
            double v_Q_aux_nom_b = 0;
            //Puissance nominale plafonnée utilisée dans les formules par défaut (kW)
            double v_RMAX = 0;
            //Puissance nominale plafonnée à 400 kW (chaudière bois)
            double v_RendNomInt = 0;

            //********************************************************************************************************************
            //Calcul en fonction du type de générateur

            //Température maximale
            //--------------------
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
            {
                // Wood boilers use a fixed 70 °C floor; the user's Theta_Fonc_Min is never read
                // for them.
                v_Theta_max = 100;
                v_Theta_min = 70;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
            {
                // Air-side and radiant gas appliances get a fixed 20 °C floor and also ignore the
                // user's Theta_Fonc_Min.
                v_Theta_max = 100;
                v_Theta_min = 20;
            }
            else
            {
                // Every kind reaching this branch shares the same 100 °C maximum as the others;
                // only the minimum varies by kind.
                v_Theta_max = 100;
                // For these kinds a measured minimum from the input takes precedence over the
                // per-kind default. Otherwise condensing boilers get 30, low-temperature boilers
                // 40, standard boilers 50, and the remaining kinds 20.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Theta_Min == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
                {//saisi
                    // The measured value is cast to double with no range check at this point.
                    v_Theta_min = (double)a_RT_Data_Generateur_combustion.Theta_Fonc_Min;
                }
                else if(a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                {
                    v_Theta_min = 30;
                }
                else if(a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature ||
                 a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                {
                    v_Theta_min = 40;
                }
                else if ( a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                {
                    v_Theta_min = 50;
                }
                else
                {
                    // Reached by the gas water heater and the gas accumulators, which have no
                    // kind-specific default floor.
                    v_Theta_min = 20;
                }
            }

            //Charactéristiques incontournables pour chaudière fioul ou chaudière gaz
            //-----------------------------------------------------------------------
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
            {
                // Gas and oil boilers have no default auxiliary formula: the later W_aux_nom step
                // copies their Q_aux_nom exactly as entered. Rejecting the Defaut status here,
                // before any object is built, stops an unset value from being passed on as an
                // auxiliary power.
                if ((a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Defaut))
                {//probleme d'incoherence, Q_aux de 0 peut ecraser un Q_aux mesuré
                    throw new RT_Data_Exception("Chaudière gaz ou fioul : le Q_aux_nom (puissance d'auxiliaire à charge nominale) ne peut pas être définie par défaut. Rentrer une valeur", a_RT_Data_Generateur_combustion, "Valeur_Mesuree_Defaut_Q_aux_nom");
                }
            }

            //Paramétrage en fonction du type de générateur
            //---------------------------------------------
            #region Calcul type de generateur
            //Chaudières gaz
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation)
            {
                // PCSI for gas appliances comes from the gas type through Get_PCSI_Gaz, whereas
                // oil and wood use fixed ratios of 1.07 and 1.3. The final check divides the
                // better efficiency by this value. P_Qp_g depends on the Ventilation input, and
                // P_Qp_g_fonc is fixed at 0.3.
                v_cometh_generateur = new COMETH_Data_Generateur_ChaudiereGaz();

                //Pouvoir comburivore intégré dans le calcul de PCSI Gaz
                ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).P_Qp_g_fonc = 0.3;

                //Id Fluide et energie
                ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).Id_Fl_Aval = E_Id_Fluide.Eau;
                ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).Id_En_Gen = RT_Types_Energies.Gaz;

                // en fonction de la ventilation
                switch (a_RT_Data_Generateur_combustion.Ventilation)
                {
                    // Standby-loss coefficients for the log formula. Ventilee and any other value
                    // fall into the default branch. Example for a 24 kW Ventilee boiler: 1.75 −
                    // 0.55·log10(24) = 1.75 − 0.759 ≈ 0.991 % of power. The Q_po_30 step turns
                    // this into 24·0.991/100·1000 ≈ 238 W, unless Q_po_30 was entered as measured.
                    case E_Ventilation.Ventilation_par_balayage:
                        v_Q_po_30_a = 2.5;
                        v_Q_po_30_b = -0.8;
                        break;
                    case E_Ventilation.Ventilee:
                    default:
                        v_Q_po_30_a = 1.75;
                        v_Q_po_30_b = -0.55;
                        break;
                }

                // en fonction de la catégorie de chaudière
                switch (a_RT_Data_Generateur_combustion.Generateur)
                {
                    // Each boiler class sets the efficiency-formula coefficients plus the
                    // a_nom/a_int and Theta_mes_nom/Theta_mes_int values on the gas object.
                    // Example, a 24 kW condensing boiler with default statuses: R_pn = 91 +
                    // log10(24) ≈ 92.38 and R_Pint = 97 + log10(24) ≈ 98.38. The intermediate test
                    // temperature drops from 50 (standard) to 40 (low temperature) to 33
                    // (condensing).
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_standard:
                        v_R_pn_a = 84;
                        v_R_pn_b = 2;

                        v_R_pint_a = 80;
                        v_R_pint_b = 3;

                        // coefficient pour éviter les erreurs mineures
                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).a_nom = 0.04;
                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).Theta_mes_nom = 70;

                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).a_int = 0.05;
                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).Theta_mes_int = 50;
                        break;
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature:
                        v_R_pn_a = 87.5;
                        v_R_pn_b = 1.5;

                        v_R_pint_a = 87.5;
                        v_R_pint_b = 1.5;

                        // coefficient pour éviter les erreurs mineures
                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).a_nom = 0.04;
                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).Theta_mes_nom = 70;

                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).a_int = 0.05;
                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).Theta_mes_int = 40;
                        break;
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation:
                        v_R_pn_a = 91;
                        v_R_pn_b = 1;

                        v_R_pint_a = 97;
                        v_R_pint_b = 1;

                        // coefficient pour éviter les erreurs mineures
                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).a_nom = 0.2;
                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).Theta_mes_nom = 70;

                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).a_int = 0.2;
                        ((COMETH_Data_Generateur_ChaudiereGaz)v_cometh_generateur).Theta_mes_int = 33;
                        break;
                }

                // la puissance saisie est ramenée à 400kW

                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400) 
                {
                    // Powers of 400 kW and above are capped at 400 for every default formula. For
                    // example, 650 kW uses log10(400) ≈ 2.60 instead of log10(650) ≈ 2.81. Pint
                    // and Pn_Gen sent to the engine keep the uncapped input.
                    v_RMAX = 400;
                }
                else
                {
                    v_RMAX = a_RT_Data_Generateur_combustion.Pn_gen;
                }
            }
            
            // Chaudière fioul-------------------------------
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
            {
                // Uses the same coefficient tables as the gas boilers, but builds the oil subtype
                // with a fixed PCSI and energy Fioul. No gas-type lookup is made.
                v_cometh_generateur = new COMETH_Data_Generateur_ChaudiereFioul();

                switch (a_RT_Data_Generateur_combustion.Generateur)
                {
                    // The oil efficiency coefficients, a_nom/a_int values and test temperatures
                    // are identical, class by class, to those in the gas boiler switch.
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_standard:
                        v_R_pn_a = 84;
                        v_R_pn_b = 2;

                        v_R_pint_a = 80;
                        v_R_pint_b = 3;

                        // coefficient pour éviter les erreurs mineures
                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).a_nom = 0.04;
                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).Theta_mes_nom = 70;

                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).a_int = 0.05;
                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).Theta_mes_int = 50;
                        break;
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature:
                        v_R_pn_a = 87.5;
                        v_R_pn_b = 1.5;

                        v_R_pint_a = 87.5;
                        v_R_pint_b = 1.5;

                        // coefficient pour éviter les erreurs mineures
                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).a_nom = 0.04;
                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).Theta_mes_nom = 70;

                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).a_int = 0.05;
                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).Theta_mes_int = 40;
                        break;
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation:
                        v_R_pn_a = 91;
                        v_R_pn_b = 1;

                        v_R_pint_a = 97;
                        v_R_pint_b = 1;

                        // coefficient pour éviter les erreurs mineures
                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).a_nom = 0.2;
                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).Theta_mes_nom = 70;

                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).a_int = 0.2;
                        ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).Theta_mes_int = 33;
                        break;
                }
                // Pouvoir comburivore
                ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).PCSI = 1.07;
                ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).P_Qp_g_fonc = 0.3;

                // en fonction de la ventilation
                switch (a_RT_Data_Generateur_combustion.Ventilation)
                {
                    // Same ventilation coefficients as the gas boiler branch.
                    case E_Ventilation.Ventilation_par_balayage:
                        v_Q_po_30_a = 2.5;
                        v_Q_po_30_b = -0.8;
                        break;
                    case E_Ventilation.Ventilee:
                    default:
                        v_Q_po_30_a = 1.75;
                        v_Q_po_30_b = -0.55;
                        break;
                }

                // Id Fluide et energie
                ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).Id_Fl_Aval = E_Id_Fluide.Eau;
                ((COMETH_Data_Generateur_ChaudiereFioul)v_cometh_generateur).Id_En_Gen = RT_Types_Energies.Fioul;

                // la puissance saisie est ramenée à 400kW
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400)
                {
                    // Same 400 kW cap as for gas boilers, applied only to the default formulas.
                    v_RMAX = 400;
                }
                else
                {
                    v_RMAX = a_RT_Data_Generateur_combustion.Pn_gen;
                }
            }

            //Chaudière bois
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
            {

                //Param Chaudière bois----------
                if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Defaut ||
                    a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Defaut)
                {
                    // en fonction de la classe
                    switch (a_RT_Data_Generateur_combustion.Class_Chaud_Bois)
                    {
                        // Class coefficients are loaded when either efficiency status is Defaut,
                        // which covers every path that later reads them through the default
                        // formulas. Example, class 5 at 30 kW: R_pn = 87 + log10(30) ≈ 88.48 and
                        // R_Pint = 81.5 + 3·1.477 ≈ 85.93.
                        case E_Classe_Chaudiere_Bois.Classe_5:
                            v_R_pn_a = 87;
                            v_R_pn_b = 1;

                            v_R_pint_a = 81.5;
                            v_R_pint_b = 3;
                            break;
                        case E_Classe_Chaudiere_Bois.Classe_4:
                            v_R_pn_a = 80;
                            v_R_pn_b = 2;

                            v_R_pint_a = 77;
                            v_R_pint_b = 3;
                            break;
                        case E_Classe_Chaudiere_Bois.Classe_3:
                            v_R_pn_a = 67;
                            v_R_pn_b = 6;

                            v_R_pint_a = 68;
                            v_R_pint_b = 6;
                            break;
                        case E_Classe_Chaudiere_Bois.Classe_2:
                            v_R_pn_a = 57;
                            v_R_pn_b = 6;

                            v_R_pint_a = 58;
                            v_R_pint_b = 6;
                            break;
                        case E_Classe_Chaudiere_Bois.Classe_1:
                            v_R_pn_a = 47;
                            v_R_pn_b = 6;

                            v_R_pint_a = 48;
                            v_R_pint_b = 6;
                            break;
                        default:
                            // Reached only when at least one efficiency uses the default. If both
                            // efficiencies are certified, justified or declared, the class value
                            // is never checked.
                            throw new RT_Data_Exception("Le type de classe de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }

                }

                // Wood standby losses use a power law instead of the log form: Q_po_30 = v_RMAX ·
                // a · v_RendNomInt^b / 100 · 1000. Example, automatic loading at 30 kW:
                // 30·8·30^−0.28 ≈ 240·0.386 ≈ 92.6, which gives about 926 W. The coefficients are
                // set, and the loading type checked, only when Q_po_30 is Defaut.
                if ( a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Defaut )
                {
                    switch (a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois)
                    {
                        case E_Chargement_Chaudiere_Bois.Chaudiere_atmospherique_a_biomasse_a_chargement_manuel:
                        case E_Chargement_Chaudiere_Bois.Chaudiere_a_biomasse_assistee_par_ventilateur_a_chargement_manuel:
                            v_Q_po_30_a = 8.5;
                            v_Q_po_30_b = -0.4;
                            break;
                        case E_Chargement_Chaudiere_Bois.Chaudiere_a_biomasse_a_chargement_automatique:
                            v_Q_po_30_a = 8;
                            v_Q_po_30_b = -0.28;
                            break;
                        default:
                            throw new RT_Data_Exception("Le type de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                // The default auxiliary power is a + b·v_RMAX in W. With forced air and automatic
                // feed at 30 kW that is 73.3 + 10.52·30 ≈ 388.9 W. Natural draught with manual
                // feed gives 0 W at any power.
                if ( a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Defaut )
                {
                    switch (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois)
                    {
                        case E_Chaudiere_Bois.Tirage_naturel_alimentation_manuelle:
                            v_Q_aux_nom_a = 0;
                            v_Q_aux_nom_b = 0;
                            break;
                        case E_Chaudiere_Bois.Air_pulse_alimentation_manuelle:
                            v_Q_aux_nom_a = 73.3;
                            v_Q_aux_nom_b = 0.52;
                            break;
                        case E_Chaudiere_Bois.Tirage_naturel_alimentation_automatique:
                            v_Q_aux_nom_a = 0;
                            v_Q_aux_nom_b = 10;
                            break;
                        case E_Chaudiere_Bois.Air_pulse_alimentation_automatique:
                            v_Q_aux_nom_a = 73.3;
                            v_Q_aux_nom_b = 10.52;
                            break;
                        default:
                            throw new RT_Data_Exception("Le type de ventilateur de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                //la puissance est ramenée à 400 kW
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400)
                {
                    // v_RendNomInt holds the power capped at 400 kW. It is used only as the base
                    // of the wood Q_po_30 power law.
                    v_RendNomInt = 400;
                }
                else
                {
                    v_RendNomInt = a_RT_Data_Generateur_combustion.Pn_gen;
                }

                // la puissance saisie est ramenée à 70kW
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 70)
                {
                    // For wood, v_RMAX is capped much lower, at 70 kW. It drives both efficiency
                    // formulas, the Q_po_30 multiplier and the auxiliary power. A 500 kW boiler
                    // therefore uses 70 in the log terms but 400 as the power-law base.
                    v_RMAX = 70;
                }
                else
                {
                    v_RMAX = a_RT_Data_Generateur_combustion.Pn_gen;
                }

                //Cométh objet
                v_cometh_generateur = new COMETH_Data_Generateur_ChaudiereBois();
                //Pouvoir comburivore
                ((COMETH_Data_Generateur_ChaudiereBois)v_cometh_generateur).PCSI = 1.3;
                ((COMETH_Data_Generateur_ChaudiereBois)v_cometh_generateur).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_ChaudiereBois)v_cometh_generateur).P_Qp_g_fonc = 0.25;
                //Id Fluide et energie
                ((COMETH_Data_Generateur_ChaudiereBois)v_cometh_generateur).Id_Fl_Aval = E_Id_Fluide.Eau;
                ((COMETH_Data_Generateur_ChaudiereBois)v_cometh_generateur).Id_En_Gen = RT_Types_Energies.Bois;
                ((COMETH_Data_Generateur_ChaudiereBois)v_cometh_generateur).TypeCombustibleBois = a_RT_Data_Generateur_combustion.TypeCombustibleBois;
            }
            //Radiateur gaz
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz)
            {

                // The efficiency is flat (b = 0): 80 below 5 kW whatever the flue, otherwise 84
                // with a ventouse flue and 82 with any other. Intermediate efficiency is never
                // computed for this kind.
                if (a_RT_Data_Generateur_combustion.Pn_gen < 5)
                {
                    v_R_pn_a = 80;
                    v_R_pn_b = 0;
                }
                else if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Ventouse)
                {
                    v_R_pn_a = 84;
                    v_R_pn_b = 0;
                }
                else
                {
                    v_R_pn_a = 82;
                    v_R_pn_b = 0;
                }

                // Auxiliary power adds up: 40 W for a ventouse flue plus 40 W for an emission-side
                // fan, so the default is 0, 40 or 80 W. b is then forced to zero, so the value
                // does not scale with power.
                if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Ventouse)
                {
                    v_Q_aux_nom_a = 40;
                }
                // ventilateur côté émission
                switch (a_RT_Data_Generateur_combustion.Ventil_Emission)
                {
                    case E_Ventil_Emission.Avec_ventilateur_cote_emission:
                        v_Q_aux_nom_a += 40;
                        break;
                }

                //Pas de consommation d'eau au balayage. Technologie atmosphérique
                v_Q_aux_nom_b = 0;

                // Attention la puissance objet est en W
                v_cometh_generateur = new COMETH_Data_Generateur_RadiateurGaz();
                //Pouvoir comburivore
                ((COMETH_Data_Generateur_RadiateurGaz)v_cometh_generateur).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_RadiateurGaz)v_cometh_generateur).P_Qp_g = 0;
                ((COMETH_Data_Generateur_RadiateurGaz)v_cometh_generateur).P_Qp_g_fonc = 0.3;
                //Id Fluide et energie
                ((COMETH_Data_Generateur_RadiateurGaz)v_cometh_generateur).Id_Fl_Aval = E_Id_Fluide.Air;
                ((COMETH_Data_Generateur_RadiateurGaz)v_cometh_generateur).Id_En_Gen = RT_Types_Energies.Gaz;

                //juin 2018 correction coefficient sur taux de renoulvellement
                switch (a_RT_Data_Generateur_combustion.Evac_Fumee)
                {
                    // Fmaj is set per flue type to 1.02, 1.04 or 1.06; any other flue value leaves
                    // Fmaj unset here.
                    case E_Evac_Fumee.Ventouse:
                            ((COMETH_Data_Generateur_RadiateurGaz)v_cometh_generateur).Fmaj = 1.02;
                            break;
                    case E_Evac_Fumee.Micro_ventouse:
                        ((COMETH_Data_Generateur_RadiateurGaz)v_cometh_generateur).Fmaj = 1.04;
                        break;
                    case E_Evac_Fumee.Cheminee:
                        ((COMETH_Data_Generateur_RadiateurGaz)v_cometh_generateur).Fmaj = 1.06;
                        break;
                }
                // No cap applies to gas radiators, so v_RMAX is the raw input power. No Q_po_30
                // coefficients are set for this kind, so a defaulted Q_po_30 comes out as 0 W.
                v_RMAX = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            //Chauffe eau gaz
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
            {
                // Flat efficiency of 82 below 10 kW and 84 from 10 kW up. There is no intermediate
                // efficiency and no standby coefficients, so a defaulted Q_po_30 also computes to
                // 0 W.
                if (a_RT_Data_Generateur_combustion.Pn_gen < 10)
                {
                    v_R_pn_a = 82;
                    v_R_pn_b = 0;
                }
                else if (a_RT_Data_Generateur_combustion.Pn_gen >= 10)
                {
                    v_R_pn_a = 84;
                    v_R_pn_b = 0;
                }
                //Attention la puissance d'entrée est affichée en kW
                v_RMAX = a_RT_Data_Generateur_combustion.Pn_gen;

                v_Q_aux_nom_a = 0; // en w
                v_Q_aux_nom_b = 0; // en w

                // With zero auxiliary coefficients, a defaulted W_aux_nom is 0 W later on; a
                // measured value still overrides it.
                v_cometh_generateur = new COMETH_Data_Generateur_ChauffeEauGaz();
                //Pouvoir comburivore
                ((COMETH_Data_Generateur_ChauffeEauGaz)v_cometh_generateur).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_ChauffeEauGaz)v_cometh_generateur).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_ChauffeEauGaz)v_cometh_generateur).P_Qp_g_fonc = 0.3;
                //Id Fluide et energie
                ((COMETH_Data_Generateur_ChauffeEauGaz)v_cometh_generateur).Id_Fl_Aval = E_Id_Fluide.Eau;
                ((COMETH_Data_Generateur_ChauffeEauGaz)v_cometh_generateur).Id_En_Gen = RT_Types_Energies.Gaz;
            }
            //Accumulateur gaz
            else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard) |
                     (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation))
            {

                // Standby coefficients are needed, and the accumulator class checked, only when
                // Q_po_30 is Defaut. With b = 0 the default reduces to a fixed percentage of
                // Pn_gen: 1.7 % or 1.5 %. For example, 30 kW · 1.5 / 100 · 1000 = 450 W.
                if ((a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Defaut))
                {
                    if (a_RT_Data_Generateur_combustion.Accumulateur_Gaz == E_Accumulateur_Gaz.Accumulateurs_gaz_appareils_de_plus_de_200litre_avec_temps_demontee_en_temperature_inferieure_45_mn)
                    {
                        v_Q_po_30_a = 1.7;
                        v_Q_po_30_b = 0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Accumulateur_Gaz == E_Accumulateur_Gaz.Autres_accumulateurs_gaz)
                    {
                        v_Q_po_30_a = 1.5;
                        v_Q_po_30_b = 0;
                    }
                    else
                    {
                        throw new RT_Data_Exception("Le type d'accumulateur gaz n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                // Flat nominal efficiency: 84 for the standard accumulator, 98 for the condensing
                // one, which is the only other kind that reaches this branch.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                {
                    v_R_pn_a = 84;
                    v_R_pn_b = 0;
                }
                else
                {
                    v_R_pn_a = 98;
                    v_R_pn_b = 0;
                }

                v_Q_aux_nom_a = 0; //en w
                v_Q_aux_nom_b = 0; //en w

                //Attention la puissance d'entrée est affichée en kW
                v_RMAX = a_RT_Data_Generateur_combustion.Pn_gen;

                // As for the water heater, v_RMAX is not capped and the auxiliary power defaults
                // to 0 W.
                v_cometh_generateur = new COMETH_Data_Generateur_AccumulateurGaz();
                //Pouvoir comburivore
                ((COMETH_Data_Generateur_AccumulateurGaz)v_cometh_generateur).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_AccumulateurGaz)v_cometh_generateur).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_AccumulateurGaz)v_cometh_generateur).P_Qp_g_fonc = 0.3;
                //Id Fluide et energie
                ((COMETH_Data_Generateur_AccumulateurGaz)v_cometh_generateur).Id_Fl_Aval = E_Id_Fluide.Eau;
                ((COMETH_Data_Generateur_AccumulateurGaz)v_cometh_generateur).Id_En_Gen = RT_Types_Energies.Gaz;
            }

            //Générateur air chaud
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation ||
                     a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
            {
                // Air heaters always use these standby coefficients, whatever the Ventilation
                // input. At 100 kW: 2.5 − 0.8·2 = 0.9 %, giving 900 W.
                v_Q_po_30_a = 2.5;
                v_Q_po_30_b = -0.8;

                // consommation du réseau d'air 
                //Plus consommation d'eau au balayage sauf générateur bivalent
                switch (a_RT_Data_Generateur_combustion.Ventil_Emission)
                {
                    // Auxiliary power scales with power: 4 W per kW without an emission-side fan
                    // and 54 W per kW with one, so 5400 W at 100 kW. Any other enum value keeps
                    // both coefficients at zero.
                    case E_Ventil_Emission.Sans_ventilateur_cote_emission:
                        v_Q_aux_nom_a = 0;
                        v_Q_aux_nom_b = 4;
                        break;
                    case E_Ventil_Emission.Avec_ventilateur_cote_emission:
                        v_Q_aux_nom_a = 0;
                        v_Q_aux_nom_b = 54;
                        break;
                }

                switch (a_RT_Data_Generateur_combustion.Generateur)
                {
                    // Flat efficiencies because b is zero: 84 nominal and 77 intermediate for
                    // standard units, 90 and 83 for condensing ones.
                    case E_Mode_Generateur_Combustion.Generateur_air_chaud_standard:
                        v_R_pn_a = 84;
                        v_R_pn_b = 0;

                        v_R_pint_a = 77;
                        v_R_pint_b = 0;
                        break;
                    case E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation:
                        v_R_pn_a = 90;
                        v_R_pn_b = 0;

                        v_R_pint_a = 83;
                        v_R_pint_b = 0;
                        break;
                }

                //la puissance saisie est ramenée à 300kW
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 300)
                {//ImporRT14003  et ImporRT35146
                    // Air heaters are capped at 300 kW rather than the 400 kW used for boilers.
                    v_RMAX = 300;
                }
                else
                {
                    v_RMAX = a_RT_Data_Generateur_combustion.Pn_gen;
                }

                v_cometh_generateur = new COMETH_Data_Generateur_AirChaud();
                // Pouvoir comburivore
                ((COMETH_Data_Generateur_AirChaud)v_cometh_generateur).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_AirChaud)v_cometh_generateur).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_AirChaud)v_cometh_generateur).P_Qp_g_fonc = 0.3;
                // Id Fluide et energie
                ((COMETH_Data_Generateur_AirChaud)v_cometh_generateur).Id_Fl_Aval = E_Id_Fluide.Air;
                ((COMETH_Data_Generateur_AirChaud)v_cometh_generateur).Id_En_Gen = RT_Types_Energies.Gaz;
            }

            //Tube radiant
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
            {
                // Tube radiant: flat efficiency of 85, no power cap and no standby coefficients,
                // so a defaulted Q_po_30 is 0 W. Fmaj is fixed at 1.06 whatever the flue.
                v_R_pn_a = 85;
                v_R_pn_b = 0;

                //Attention la puissance d'entrée est affichée en kW
                v_RMAX = a_RT_Data_Generateur_combustion.Pn_gen;

                v_Q_aux_nom_a = 0;
                v_Q_aux_nom_b = 0;

                //Réseau doit passer en fonction du vent d'emission
                switch (a_RT_Data_Generateur_combustion.Ventil_Emission)
                {
                    // Auxiliary power exists only with an emission-side fan, at 54 W per kW of
                    // v_RMAX; otherwise it stays 0 W.
                    case E_Ventil_Emission.Avec_ventilateur_cote_emission:
                        v_Q_aux_nom_a = 0;
                        v_Q_aux_nom_b = 54;
                        break;
                }

                //Tube radiant, attention la puissance objet est en W
                v_cometh_generateur = new COMETH_Data_Generateur_TubeRadiantGaz();
                //Pouvoir comburivore
                ((COMETH_Data_Generateur_TubeRadiantGaz)v_cometh_generateur).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_TubeRadiantGaz)v_cometh_generateur).P_Qp_g = 0;
                ((COMETH_Data_Generateur_TubeRadiantGaz)v_cometh_generateur).P_Qp_g_fonc = 0.3;
                //Id Fluide et energie
                ((COMETH_Data_Generateur_TubeRadiantGaz)v_cometh_generateur).Id_Fl_Aval = E_Id_Fluide.Air;
                ((COMETH_Data_Generateur_TubeRadiantGaz)v_cometh_generateur).Id_En_Gen = RT_Types_Energies.Gaz;
                ((COMETH_Data_Generateur_TubeRadiantGaz)v_cometh_generateur).Fmaj = 1.06;
            }

            //Panel radiant
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
            {
                // The radiant panel follows the tube branch, with a flat efficiency of 90 and an
                // Fmaj of 1.
                v_R_pn_a = 90;
                v_R_pn_b = 0;

                // attention la puissance d'entrée est affichée en kW
                v_RMAX = a_RT_Data_Generateur_combustion.Pn_gen;

                v_Q_aux_nom_a = 0;
                v_Q_aux_nom_b = 0;

                switch (a_RT_Data_Generateur_combustion.Ventil_Emission)
                {
                    case E_Ventil_Emission.Avec_ventilateur_cote_emission:
                        v_Q_aux_nom_a = 0;
                        v_Q_aux_nom_b = 54;
                        break;
                }

                //Panel radiant, attention la puissance objet est en W
                v_cometh_generateur = new COMETH_Data_Generateur_PanneauRadiantGaz();
                //Pouvoir comburivore
                ((COMETH_Data_Generateur_PanneauRadiantGaz)v_cometh_generateur).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_PanneauRadiantGaz)v_cometh_generateur).P_Qp_g = 0;
                ((COMETH_Data_Generateur_PanneauRadiantGaz)v_cometh_generateur).P_Qp_g_fonc = 0.3;
                //Id Fluide et energie
                ((COMETH_Data_Generateur_PanneauRadiantGaz)v_cometh_generateur).Id_Fl_Aval = E_Id_Fluide.Air;
                ((COMETH_Data_Generateur_PanneauRadiantGaz)v_cometh_generateur).Id_En_Gen = RT_Types_Energies.Gaz;
                ((COMETH_Data_Generateur_PanneauRadiantGaz)v_cometh_generateur).Fmaj = 1;
            }
            else
            {
                // Any kind not matched above, including values outside the enum, ends here. This
                // guarantees the common section below always works on a non-null object.
                throw new RT_Data_Exception("Le type de votre générateur à combustion n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
            }
            #endregion

            //Stockage des données dans l'objet Cometh pour les cas cités précédemment ou ceux non explicités (les 5 types de générateur des onglets)
            //-------------------------------------------------------------------------------------

            // reprise des attributs communs
            v_cometh_generateur.Combustible_Gaz = a_RT_Data_Generateur_combustion.Combustible_Gaz;
            // These identifying attributes are copied unchanged for every kind.
            v_cometh_generateur.Index = a_RT_Data_Generateur_combustion.Index;
            v_cometh_generateur.Name = a_RT_Data_Generateur_combustion.Name;

            // température amont à l'ECS
            if (v_cometh_generateur.Id_Fl_Aval == E_Id_Fluide.Eau)
            {
                // Water-side generators take the 100 °C maximum chosen earlier, while air-side
                // ones get 100 directly. Both branches set the lower bound to −273, which places
                // no practical lower limit.
                v_cometh_generateur.Theta_max_av_IGen = v_Theta_max;
                v_cometh_generateur.Theta_min_av_IGen = -273;
            }
            else     // Theta max amont est de 100 pour un générateur air
            {
                v_cometh_generateur.Theta_max_av_IGen = 100;
                v_cometh_generateur.Theta_min_av_IGen = -273;
            }
            //Le nombre de températures amont est forcément à 2
            v_cometh_generateur.Nb_Temp_Aval = 2;
            //Reprise de la dimension
            v_cometh_generateur.Rdim = a_RT_Data_Generateur_combustion.Rdim;
            //Affectation des indices
            v_cometh_generateur.Idpriorite_Ch = a_RT_Data_Generateur_combustion.Idpriorite_Ch;
            v_cometh_generateur.Idpriorite_Fr = 0; //Presqu'inutilisé en RT (sauf en affichage)
            v_cometh_generateur.Idpriorite_Ecs = a_RT_Data_Generateur_combustion.Idpriorite_Ecs;

            //Affectation des fondations
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz |
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation |
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard |
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant |
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
            {
                // Id_Fou_Gen is filled from one of three input fields: Id_Fou_Gen_4 for air and
                // radiant appliances, Id_Fou_Gen_5 for water heaters and accumulators, and
                // Id_Fou_Gen_1 for all boilers, including wood. The single | operators evaluate
                // every comparison but give the same result as ||.
                v_cometh_generateur.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_4;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation |
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard |
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
            {
                v_cometh_generateur.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_5;
            }
            else
            {
                v_cometh_generateur.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_1;
            }

            //Affectation du type de générateur
            v_cometh_generateur.Generateur = (COMETH.Moteur.Gen.Generateur.E_Mode_Generateur_Combustion)a_RT_Data_Generateur_combustion.Generateur;

            // Températures
            v_cometh_generateur.Theta_Fonc_Max = v_Theta_max;
            // Theta_Fonc_Min is the bound chosen at the start. A measured input value therefore
            // reaches the engine only for the kinds handled in that first else branch.
            v_cometh_generateur.Theta_Fonc_Min = v_Theta_min;

            // Puissances
            v_cometh_generateur.W_veille = a_RT_Data_Generateur_combustion.Q_veille; // On laisse celui renseigné car il n'y a actuellement pas de valeur déclarée ou certifiée
            // Pint and Pn_Gen go to the engine in W without the caps applied to v_RMAX. For
            // example, 650 kW becomes 650000 even though the default formulas used 400.
            v_cometh_generateur.Pint = a_RT_Data_Generateur_combustion.Pint * 1000; // Puissance utile intermédiaire
            v_cometh_generateur.Pn_Gen = a_RT_Data_Generateur_combustion.Pn_gen * 1000; // Puissance nominale (W)
            // P_abs_veilleuse is always set to zero for combustion generators here.
            v_cometh_generateur.P_abs_veilleuse = 0;

            // Rendements -------------

            #region Calculs de rendement
            // Calcul du Rendement nominal par le interfaces

            // Le rendement ne peut pas être inférieur à 40%, 
            double v_Rmin_autorise = 40;

            // == SI la valeur est certifiée + la donnée est certifiée
            if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee)
            {
                // A certified value is used unchanged once it passes the 40 % floor. Values of 40
                // and above, even over 100, pass this test and are caught only by the PCS check at
                // the end.
                if (a_RT_Data_Generateur_combustion.R_pn < v_Rmin_autorise)
                {
                    throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à "+v_Rmin_autorise+"%.", a_RT_Data_Generateur_combustion, "R_pn");
                }
                else
                {
                    v_cometh_generateur.R_pn = a_RT_Data_Generateur_combustion.R_pn;
                }
            }
            // == SI la valeur est certifiée + la donnée est justifiée
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Justifiee)
            {
                // les accumulateurs E ou G justifié ne sont pas autorisé
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                {
                    // Water heaters and accumulators may use only a certified or default nominal
                    // efficiency; the justified and declared statuses both throw.
                    throw new RT_Data_Exception("Accumuluteur ou chauffe-eau gaz : le statut de valeur justifiée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");
                }
                else
                {
                    // The justified value is scaled by 0.9 after the floor check; a justified 95
                    // becomes 85.5.
                    if (a_RT_Data_Generateur_combustion.R_pn < v_Rmin_autorise)
                    {
                        throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à " + v_Rmin_autorise + "%.", a_RT_Data_Generateur_combustion, "R_pn");
                    }
                    else
                    {
                        // la donnée justifiée a un coef de 0.9
                        v_cometh_generateur.R_pn = 0.9 * a_RT_Data_Generateur_combustion.R_pn;
                    }
                }
            }
            // == SI la valeur est certifiée + la donnée est déclarée
            // Le rendement déclaré ne peut dépasser 90%
            // Le rendement déclaré ne peut pas dépasser 86% pour les générateur à air (pour toutes les économies)
            // Le rendement déclaré ne peut pas dépasser 70% pour les chaudières à bois (pour toutes les économies)

            // la donnée déclarée a un coef de 0.8

            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Declaree)
            {
                // Declared ceilings: 90 by default, 70 for wood, and 86 for air heaters and
                // radiant appliances. The result is min(0.8·R_pn, ceiling). A declared 110 on an
                // air heater gives min(88, 86) = 86; a declared 95 on a gas boiler gives min(76,
                // 90) = 76.
                double v_R_pn_valeur_max = 90;
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    v_R_pn_valeur_max = 70;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                {
                    v_R_pn_valeur_max = 86;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
                {
                    v_R_pn_valeur_max = 86;
                }
                else if(a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                {
                    throw new RT_Data_Exception("Accumuluteur ou chauffe-eau gaz : le statut de valeur déclarée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");
                }

                // The 40 % floor is tested on the raw input, before the 0.8 factor, so a declared
                // 45 passes and becomes 36.
                if (a_RT_Data_Generateur_combustion.R_pn < v_Rmin_autorise)
                {
                    throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à " + v_Rmin_autorise + "%.", a_RT_Data_Generateur_combustion, "R_pn");
                }
                else
                {
                    // le minimum entre le rendement max et le 0.8 * le rendement
                     v_cometh_generateur.R_pn = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_pn, v_R_pn_valeur_max);
                }
            }
            else   // par défaut
            {
                // The default nominal efficiency comes from the branch coefficients. For the flat
                // kinds b is 0, so the result is simply a. For kinds without a cap, v_RMAX is
                // Pn_gen itself.
                v_cometh_generateur.R_pn = v_R_pn_a + v_R_pn_b * Math.Log10(v_RMAX);
            }

            // Calcul du Rendement intermediaire par le interfaces
            if (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz &&
                    a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant &&
                    a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant &&
                    a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Chauffe_eau_gaz &&
                    a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation &&
                    a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                {

                // demande de changement : on ramène la valeur à 40%

                // == SI la valeur est certifiée + la donnée est certifiée
                if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee)
                {
                    // Only boilers and air heaters get R_Pint here; the six excluded kinds are not
                    // assigned one. The statuses and the 40 % floor on the raw input work as for
                    // R_pn, but no kind is refused the justified or declared status.
                    if (a_RT_Data_Generateur_combustion.R_Pint < v_Rmin_autorise)
                    {
                        throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à " + v_Rmin_autorise + "%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                    else
                    {
                        v_cometh_generateur.R_Pint = a_RT_Data_Generateur_combustion.R_Pint;
                    }
                }
                // == SI la valeur est certifiée + la donnée est justifiée
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Justifiee)
                {
                    // pas d'exception la donnée justifiée s'applique avec son coefficient

                    if (a_RT_Data_Generateur_combustion.R_Pint < v_Rmin_autorise)
                    {
                        // The justified value is scaled by 0.9 after the floor check, as for R_pn.
                        throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à " + v_Rmin_autorise + "%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                    else
                    {
                        // la donnée justifiée a un coef de 0.9
                        v_cometh_generateur.R_Pint = 0.9 * a_RT_Data_Generateur_combustion.R_Pint;
                    }
                }
                // == SI la valeur est certifiée + la donnée est déclarée
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Declaree)
                {
                    // Declared ceilings for R_Pint are 93 by default, 60 for wood and 81 for air
                    // heaters. A declared 100 on a gas boiler gives min(80, 93) = 80.
                    double v_Rint_valeur_max = 93;
                    if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                    {
                        v_Rint_valeur_max = 60;
                    }
                    else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                    {
                        v_Rint_valeur_max = 81;
                    }

                    if (a_RT_Data_Generateur_combustion.R_Pint < v_Rmin_autorise)
                    {
                        throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à " + v_Rmin_autorise + "%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                    else
                    {
                        // le minimum entre le rendement max et le 0.8 * le rendement
                        v_cometh_generateur.R_Pint = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_Pint, v_Rint_valeur_max);
                    }
                }
                else     // par défaut
                {
                    // Uses the same v_RMAX as R_pn; for wood that is the 70 kW cap. A 30 kW class
                    // 4 wood boiler gets 77 + 3·log10(30) ≈ 81.43.
                    v_cometh_generateur.R_Pint = v_R_pint_a + v_R_pint_b * Math.Log10(v_RMAX);
                }
            }
            #endregion

            //Q_po_30 est ramené en W pour les calculs cometh
            if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)// On tient des valeurs déclarées
            {
                // A measured Q_po_30 is copied as entered, with no ×1000 applied, unlike both
                // default formulas below.
                v_cometh_generateur.Q_po_30 = a_RT_Data_Generateur_combustion.Q_po_30;
            }
            else
            {
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    // Example, a 500 kW automatic wood boiler: 70 · 8 · 400^−0.28 ≈ 560 · 0.187 ≈
                    // 104.6, then /100·1000 ≈ 1046 W.
                    v_cometh_generateur.Q_po_30 = (v_RMAX * v_Q_po_30_a * Math.Pow(v_RendNomInt, v_Q_po_30_b) / 100) * 1000; // pour les chaudière bois : Il faut prendre Pn nominal plafonné, soit 400kW max
                }
                else
                {
                    // Log form used by all the other kinds. The gas radiator, water heater,
                    // radiant tube and radiant panel set no Q_po_30 coefficients, so their default
                    // is 0 W.
                    v_cometh_generateur.Q_po_30 = (v_RMAX * (v_Q_po_30_a + v_Q_po_30_b * Math.Log10(v_RMAX)) / 100) * 1000;
                }
            }

            //Q_aux_nom est exprimé en W pour les calculs cometh
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
            {
                // The default formula applies only to the kinds listed. Gas and oil boilers take
                // the else branch, and the earlier check makes sure their status there is not
                // Defaut.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
                {
                    v_cometh_generateur.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
                }
                else
                {
                    // a + b·v_RMAX with v_RMAX in kW. An air heater with an emission fan capped at
                    // 300 kW gives 54·300 = 16200 W.
                    v_cometh_generateur.W_aux_nom = v_Q_aux_nom_a + v_Q_aux_nom_b * v_RMAX;
                }
            }
            else
            {
                v_cometh_generateur.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom; // déjà en W;
            }

            //Affectation des cogénérations------------------------------------
            if (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz &&
                a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant &&
                a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant &&
                a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
             /*On ne doit pas passer ici pour les radiateur gaz et tube radiant et panneau radiant */
            {
                // Cogeneration data is copied only when Is_Cogeneration is Oui and the kind is not
                // a gas radiator, radiant tube or radiant panel. Otherwise neither these fields
                // nor Module_Cogeneration are set here.
                v_cometh_generateur.Is_Cogeneration = a_RT_Data_Generateur_combustion.Is_Cogeneration;
                // The generator-level Pn_th_coge and R_activ_Prelec keep the raw input values;
                // only the module receives converted powers.
                v_cometh_generateur.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge;
                v_cometh_generateur.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;

                v_cometh_generateur.Id_app_inte = a_RT_Data_Generateur_combustion.Id_app_inte;

                // Module de cogénération RT
                COMETH_Data_Module_Cogeneration v_new_data_coge_RT = new COMETH_Data_Module_Cogeneration();
                v_cometh_generateur.Module_Cogeneration = v_new_data_coge_RT;

                v_new_data_coge_RT.Id_app_inte = a_RT_Data_Generateur_combustion.Id_app_inte;
                // Même attribut de puissance électrique (kW)
                v_new_data_coge_RT.Pn_Prelec = a_RT_Data_Generateur_combustion.Pn_Prelec * 1000; // COmpatibilité avec le moteur
                // En fonction de l'architecture
                // ---- Cogénérateur indépendant : utilise la valeur intégrée par l'utilisateur, plafonné à la valeur
                if (a_RT_Data_Generateur_combustion.Id_app_inte == E_Cogeneration_Appoint_Separe_Integre.Appoint_Separe)
                {
                    // With a separate backup, the module's thermal power must not exceed the whole
                    // generator's power, both compared in kW; equal values pass. The accepted
                    // value is passed to the module in W.
                    if (a_RT_Data_Generateur_combustion.Pn_th_coge > a_RT_Data_Generateur_combustion.Pn_gen)
                    {
                        throw new RT_Data_Exception("La puissance du module de cogénération doit être inférieure à la puissance nominale de l'ensemble", a_RT_Data_Generateur_combustion, "Pn_th_coge");
                    }
                    else
                    {
                        // ---- Cogénérateur indépendant, le champ devait être vide on prend la valeur nominale du module
                        v_new_data_coge_RT.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge * 1000; // Compatibilité avec le moteur
                    }
                }
                else // -------- Cogénérateur intégré ==> doit être vide
                {
                    // With an integrated backup, the module gets the full generator power in W and
                    // the entered Pn_th_coge is not used.
                    v_new_data_coge_RT.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_gen * 1000; // Compatibilité avec le moteur
                }
                v_new_data_coge_RT.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                v_new_data_coge_RT.R_Prelec = a_RT_Data_Generateur_combustion.R_Prelec;
                // Both activation rates are fixed at 0.5 instead of being read from the input.
                v_new_data_coge_RT.Taux_activ_coge = 0.5;
                v_new_data_coge_RT.Taux_Ch_Activ_Coge = 0.5;
            }

            // This final check works on the computed results, not the inputs: the better of R_pn
            // and R_Pint divided by PCSI must not exceed 100. With oil (PCSI 1.07), a certified
            // R_Pint of 108 gives 108 / 1.07 ≈ 100.9 and throws, while 98.38 gives about 91.9 and
            // passes.
            if (Math.Max(v_cometh_generateur.R_pn, v_cometh_generateur.R_Pint) / v_cometh_generateur.PCSI > 100)
            {
                throw new RT_Data_Exception("La saisie des performances du générateur à combustion conduit à des rendements sur PCS égaux ou supérieurs à l’unité", a_RT_Data_Generateur_combustion);
            }

            return v_cometh_generateur;

        }

    }
}
