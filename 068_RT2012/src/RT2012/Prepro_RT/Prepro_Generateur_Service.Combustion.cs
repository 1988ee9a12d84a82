/*
 * Turns one entered combustion generator into the calculation object, handling gas and oil
 * boilers, wood boilers, gas radiators, gas water heaters, gas storage units, warm-air units,
 * radiant tubes and radiant panels. The method first sets the operating temperature bounds. It
 * then runs one type chain that creates the typed object and fills locals with default
 * coefficients and a capped power. Only afterwards does it resolve R_pn, R_Pint, the standby loss
 * Q_po_30 and the auxiliary power from those locals, according to each value's measured,
 * certified, justified, declared or default status, so these later steps depend on the chain
 * having run for the same type. A cogeneration module is attached when requested, two final checks
 * compare the resulting efficiencies with PCSI, and any rejected entry raises InputDataException
 * so that no object is returned.
 */
using System;
using System.ComponentModel.Composition.Hosting;
using System.Linq;
using COMETH.Data.Entree;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Extensions.Enums;
using RT2012.Entree;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT
{
    partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Converts a combustion generator's input into calculation data. It first picks the
        /// temperatures and default coefficients for the type, then creates the typed object, then
        /// resolves each efficiency, the standby loss and the auxiliary power from measured,
        /// certified or default values. Finally it checks consistency on gross value. An
        /// inconsistent or unknown entry throws InputDataException.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Combustion(RT_Data_Generateur_Combustion a_RT_Data_Generateur_combustion)
        {
            // Held through the base type so the shared fields below can be set once. Each branch
            // of the type chain either assigns a new typed object or throws, which is what makes
            // the variable definitely assigned after the chain.
            COMETH_Data_Generateur_Combustion l_COMETH_Data_Generateur;
            // The two temperature bounds are chosen before the type chain. They are written to the
            // object only near the end, together with the downstream temperature bounds.
            Double l_Theta_Fonc_Max = 0.0;
            Double l_Theta_Fonc_Min = 0.0;
            // Default efficiency coefficients: a default efficiency is str + cte × log10(P), with
            // P in kW. Types that set cte to 0 get a flat value of str, and types that never touch
            // the intermediate-load pair keep 0 for it.
            Double l_R_Pint_str = 0.0;
            Double l_R_Pint_cte = 0.0;
            Double l_R_pn_str = 0.0;
            Double l_R_pn_cte = 0.0;
            // Standby-loss coefficients. Boilers, warm-air units and storage units use a + b ×
            // log10(P) percent of P, while wood uses a × P^b percent. A type that leaves both at 0
            // gets a zero default loss.
            Double l_Q_po_30_a = 0.0;
            Double l_Q_po_30_b = 0.0;
            // Auxiliary-power coefficients for the default a + b × P, giving W with P in kW. Here
            // a is a fixed part and b scales with power.
            Double l_W_aux_charge_nom_a = 0.0;
            Double l_W_aux_charge_nom_b = 0.0;
            // Power in kW fed to the default formulas, capped per type: 400 for gas and oil
            // boilers, 70 for wood, 300 for warm-air units, and uncapped elsewhere. Every branch
            // of the chain sets it, and the unknown-type branch throws instead.
            Double l_Puissance_nominale = 0.0;
            // Read only for wood boilers, as the base of the power law in the standby loss. It has
            // its own 400 kW cap.
            Double l_Puissance_Q_po_30 = 0.0;
            // Floor, in percent, for any entered efficiency. It is checked on the value as typed,
            // before any 0.9 or 0.8 reduction: exactly 40 passes and 39.9 throws.
            var Rendement_Min = 40.0;

            // Calculs des paramètres par défaut (tout générateur à combustion)
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
            {
                // Wood boilers get fixed bounds of 100 and 70. Their entered minimum and its
                // measured status are not read.
                l_Theta_Fonc_Max = 100.0;
                l_Theta_Fonc_Min = 70.0;
            }
            else if (
                (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation)
                )
            {
                // Warm-air and radiant types share a minimum of 20, again without reading the
                // entered value.
                l_Theta_Fonc_Max = 100.0;
                l_Theta_Fonc_Min = 20.0;
            }
            else
            {
                // This branch takes every remaining type. Besides gas and oil boilers, it also
                // covers the gas water heater and both gas storage types, which end at 20 unless a
                // measured minimum is given.
                l_Theta_Fonc_Max = 100.0;

                // For boilers, a measured minimum operating temperature overrides the per-type
                // default. Wood, warm-air and radiant types ignore the entered value.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Theta_Min == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
                {
                    // A measured minimum is copied as entered, with no range check.
                    l_Theta_Fonc_Min = a_RT_Data_Generateur_combustion.Theta_Fonc_Min;
                }
                else
                {
                    if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation)
                        || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation))
                    {
                        // Condensing boilers default to 30, low-temperature ones to 40 and
                        // standard ones to 50. Gas and oil share each value.
                        l_Theta_Fonc_Min = 30.0;
                    }
                    else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature)
                        || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature))
                    {
                        l_Theta_Fonc_Min = 40.0;
                    }
                    else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
                        || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard))
                    {
                        l_Theta_Fonc_Min = 50.0;
                    }
                    else
                    {
                        // Reached by the water heater and the two storage types, which default to
                        // 20.
                        l_Theta_Fonc_Min = 20.0;
                    }
                }
            }

            // Runs before any object is created, so a gas or oil boiler with a default auxiliary
            // status is rejected before other work. The six types tested here are exactly those
            // that later fall into the else branch of the auxiliary-power step.
            if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation))
            {
                // Puissance auxiliaires charge nominale reseignée
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Par_Defaut)
                {
                    // Gas and oil boilers have no default auxiliary power, so a measured Q_aux_nom
                    // is mandatory. Without this check, W_aux_nom would take an unfilled value
                    // further down.
                    throw new InputDataException("Chaudière gaz ou fioul : le Q_aux_nom (puissance d'auxiliaire à charge nominale) ne peut pas être définie par défaut. Rentrer une valeur", a_RT_Data_Generateur_combustion, "Valeur_Mesuree_Defaut_Q_aux_nom");
                }
            }

            // Création générateur
            if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                )
            {
                // The as-casts below reach the subtype's own fields. They cannot yield null,
                // because the object was just created as that subtype.
                l_COMETH_Data_Generateur = new COMETH_Data_Generateur_ChaudiereGaz();
                // PCSI converts efficiencies from net to gross value. It is used by the check at
                // the end of this method.
                l_COMETH_Data_Generateur.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                // P_Qp_g comes from the fan setting through Get_P_Qp_g, while P_Qp_g_fonc is a
                // fixed 0.3 for every gas and oil boiler.
                l_COMETH_Data_Generateur.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                l_COMETH_Data_Generateur.P_Qp_g_fonc = 0.3;
                l_COMETH_Data_Generateur.Id_Fl_Aval = E_Id_Fluide.Eau;
                l_COMETH_Data_Generateur.Id_En_Gen = RT_Types_Energies.Gaz;

                // The standby-loss pair depends only on whether a fan is present, not on the
                // boiler type. Example without a fan at 24 kW: 2.5 − 0.8 × 1.380 ≈ 1.40 percent,
                // so 24 × 1.40 / 100 × 1000 ≈ 335 W.
                if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.Absence_de_ventilateur)
                {
                    l_Q_po_30_a = 2.5;
                    l_Q_po_30_b = -0.8;
                }
                else
                {
                    l_Q_po_30_a = 1.75;
                    l_Q_po_30_b = -0.55;
                }

                // Per-type default efficiency coefficients, plus the four type-specific values
                // stored on the boiler object. Example for a standard boiler at 24 kW: R_pn = 84 +
                // 2 × 1.380 ≈ 86.8 and R_Pint = 80 + 3 × 1.380 ≈ 84.1.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                {
                    l_R_pn_str = 84.0;
                    l_R_pn_cte = 2.0;
                    l_R_Pint_str = 80.0;
                    l_R_Pint_cte = 3.0;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).a_nom = 0.04;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).Theta_mes_nom = 70.0;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).a_int = 0.05;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).Theta_mes_int = 50.0;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                {
                    // Low-temperature boilers use the same coefficients at both loads, so their
                    // two defaults are equal at any power.
                    l_R_pn_str = 87.5;
                    l_R_pn_cte = 1.5;
                    l_R_Pint_str = 87.5;
                    l_R_Pint_cte = 1.5;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).a_nom = 0.04;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).Theta_mes_nom = 70.0;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).a_int = 0.05;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).Theta_mes_int = 40.0;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation)
                {
                    // Condensing boilers have a higher intermediate-load default than nominal-load
                    // default. At 24 kW, R_Pint = 97 + 1.380 ≈ 98.4, against R_pn = 91 + 1.380 ≈
                    // 92.4.
                    l_R_pn_str = 91.0;
                    l_R_pn_cte = 1.0;
                    l_R_Pint_str = 97.0;
                    l_R_Pint_cte = 1.0;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).a_nom = 0.2;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).Theta_mes_nom = 70.0;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).a_int = 0.2;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereGaz).Theta_mes_int = 33.0;
                }

                // Calcul de la puissance du générateur pour forfaits
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400)
                {
                    // The default-value formulas use the rated power capped at 400 kW, so larger
                    // boilers get the 400 kW efficiency and losses.
                    l_Puissance_nominale = 400.0;
                }
                else
                {
                    // Below 400 kW the entered power is used as is. Example at 500 kW: log10(400)
                    // ≈ 2.602, so a standard boiler's default R_pn is 84 + 2 × 2.602 ≈ 89.2, the
                    // same as at 400 kW.
                    l_Puissance_nominale = a_RT_Data_Generateur_combustion.Pn_gen;
                }
            }
            else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature)
                )
            {
                // The oil branch mirrors the gas branch except for the subtype, the fixed PCSI and
                // the energy type.
                l_COMETH_Data_Generateur = new COMETH_Data_Generateur_ChaudiereFioul();
                // A fixed PCSI is used for oil, while gas takes its value from the gas type.
                l_COMETH_Data_Generateur.PCSI = 1.07;
                l_COMETH_Data_Generateur.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                l_COMETH_Data_Generateur.P_Qp_g_fonc = 0.3;
                l_COMETH_Data_Generateur.Id_Fl_Aval = E_Id_Fluide.Eau;
                l_COMETH_Data_Generateur.Id_En_Gen = RT_Types_Energies.Fioul;

                // Same fan-dependent standby-loss pair as the gas branch.
                if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.Absence_de_ventilateur)
                {
                    l_Q_po_30_a = 2.5;
                    l_Q_po_30_b = -0.8;
                }
                else
                {
                    l_Q_po_30_a = 1.75;
                    l_Q_po_30_b = -0.55;
                }

                // Same coefficient table as the gas boilers, row for row, including the four
                // values stored on the object.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
                {
                    l_R_pn_str = 84.0;
                    l_R_pn_cte = 2.0;
                    l_R_Pint_str = 80.0;
                    l_R_Pint_cte = 3.0;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).a_nom = 0.04;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).Theta_mes_nom = 70.0;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).a_int = 0.05;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).Theta_mes_int = 50.0;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature)
                {
                    l_R_pn_str = 87.5;
                    l_R_pn_cte = 1.5;
                    l_R_Pint_str = 87.5;
                    l_R_Pint_cte = 1.5;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).a_nom = 0.04;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).Theta_mes_nom = 70.0;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).a_int = 0.05;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).Theta_mes_int = 40.0;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                {
                    l_R_pn_str = 91.0;
                    l_R_pn_cte = 1.0;
                    l_R_Pint_str = 97.0;
                    l_R_Pint_cte = 1.0;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).a_nom = 0.2;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).Theta_mes_nom = 70.0;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).a_int = 0.2;
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereFioul).Theta_mes_int = 33.0;
                }

                // Calcul de la puissance du générateur pour forfaits
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400)
                {
                    // Same 400 kW cap as for gas boilers.
                    l_Puissance_nominale = 400.0;
                }
                else
                {
                    l_Puissance_nominale = a_RT_Data_Generateur_combustion.Pn_gen;
                }
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
            {
                // Default class coefficients are only looked up when one of the two efficiencies
                // is at its default. An unknown class then throws, even if the other efficiency is
                // certified.
                if ((a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Par_Defaut)
                    || (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Par_Defaut))
                {
                    // Coefficients are picked from the class alone. Example for class 5 at 30 kW:
                    // R_pn = 87 + 1.477 ≈ 88.5 and R_Pint = 81.5 + 3 × 1.477 ≈ 85.9. At 100 kW,
                    // the 70 kW cap set below gives R_pn = 87 + 1.845 ≈ 88.8.
                    if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_5)
                    {
                        l_R_pn_str = 87;
                        l_R_pn_cte = 1;
                        l_R_Pint_str = 81.5;
                        l_R_Pint_cte = 3;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_4)
                    {
                        l_R_pn_str = 80;
                        l_R_pn_cte = 2;
                        l_R_Pint_str = 77;
                        l_R_Pint_cte = 3;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_3)
                    {
                        // Classes 1 to 3 share cte 6 at both loads, and their base values step by
                        // 10 points per class.
                        l_R_pn_str = 67;
                        l_R_pn_cte = 6;
                        l_R_Pint_str = 68;
                        l_R_Pint_cte = 6;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_2)
                    {
                        l_R_pn_str = 57;
                        l_R_pn_cte = 6;
                        l_R_Pint_str = 58;
                        l_R_Pint_cte = 6;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_1)
                    {
                        l_R_pn_str = 47;
                        l_R_pn_cte = 6;
                        l_R_Pint_str = 48;
                        l_R_Pint_cte = 6;
                    }
                    else
                    {
                        throw new InputDataException("Le type de classe de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                // The default standby loss depends on the loading mode. An unknown mode only
                // throws when the default is actually needed.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Par_Defaut)
                {
                    // Both manual-loading modes share one pair, and automatic loading has its own.
                    // Example for manual loading at 100 kW: 8.5 × 100^−0.4 ≈ 1.35 percent, applied
                    // to the 70 kW cap, so 70 × 1.35 / 100 × 1000 ≈ 943 W.
                    if ((a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Chaudiere_atmospherique_a_biomasse_a_chargement_manuel)
                        || (a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Chaudiere_a_biomasse_assistee_par_ventilateur_a_chargement_manuel))
                    {
                        l_Q_po_30_a = 8.5;
                        l_Q_po_30_b = -0.4;
                    }
                    else if (a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Chaudiere_a_biomasse_a_chargement_automatique)
                    {
                        l_Q_po_30_a = 8.0;
                        l_Q_po_30_b = -0.28;
                    }
                    else
                    {
                        throw new InputDataException("Le type de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Par_Defaut)
                {
                    // Four draught and feed combinations set the auxiliary pair, and natural
                    // draught with manual feed gives 0 W. Example for forced air with automatic
                    // feed at 100 kW: 73.3 + 10.52 × 70 = 809.7 W, since P is capped at 70 here.
                    if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Tirage_naturel_alimentation_manuelle)
                    {
                        l_W_aux_charge_nom_a = 0.0;
                        l_W_aux_charge_nom_b = 0.0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Air_pulse_alimentation_manuelle)
                    {
                        l_W_aux_charge_nom_a = 73.3;
                        l_W_aux_charge_nom_b = 0.520;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Tirage_naturel_alimentation_automatique)
                    {
                        l_W_aux_charge_nom_a = 0.0;
                        l_W_aux_charge_nom_b = 10.0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Air_pulse_alimentation_automatique)
                    {
                        l_W_aux_charge_nom_a = 73.3;
                        l_W_aux_charge_nom_b = 10.52;
                    }
                    else
                    {
                        throw new InputDataException("Le type de ventilateur de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                // This is the power used as the base of the power law for standby losses, capped
                // at 400 kW. The formula multiplier uses a 70 kW cap instead, set just below.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400)
                {
                    // Above 400 kW the base of the power law stops growing, so the loss percentage
                    // stays at its 400 kW value.
                    l_Puissance_Q_po_30 = 400.0;
                }
                else
                {
                    l_Puissance_Q_po_30 = a_RT_Data_Generateur_combustion.Pn_gen;
                }

                // Calcul de la puissance du générateur pour formule
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 70)
                {
                    // This 70 kW cap is the P used by every wood default: the R_pn and R_Pint
                    // logarithms, the Q_po_30 multiplier and the auxiliary a + b × P.
                    l_Puissance_nominale = 70.0;
                }
                else
                {
                    l_Puissance_nominale = a_RT_Data_Generateur_combustion.Pn_gen;
                }


                // The wood object is created after its coefficients are chosen. The order does not
                // matter, because those values stay in locals until the common steps below.
                l_COMETH_Data_Generateur = new COMETH_Data_Generateur_ChaudiereBois();
                // This is the largest fixed PCSI in the method, so the gross-value check at the
                // end lets a wood efficiency reach 130 before throwing, against about 107 for oil.
                l_COMETH_Data_Generateur.PCSI = 1.30;
                l_COMETH_Data_Generateur.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                // Wood uses 0.25, where every other combustion type uses 0.3.
                l_COMETH_Data_Generateur.P_Qp_g_fonc = 0.25;
                l_COMETH_Data_Generateur.Id_Fl_Aval = E_Id_Fluide.Eau;
                l_COMETH_Data_Generateur.Id_En_Gen = RT_Types_Energies.Bois;


                // The wood fuel type must be defined, because the calculation needs it downstream.
                if (a_RT_Data_Generateur_combustion.TypeCombustibleBois == RT2012.Entree.Gen.RT_TypesCombustiblesBois.sansObjet)
                {
                    // This throw happens after the object exists, but the object is never
                    // returned. The entry's Name is placed in the message.
                    throw new InputDataException($"Chaudière bois ({a_RT_Data_Generateur_combustion.Name}): le type de combustible bois n'est pas défini.", a_RT_Data_Generateur_combustion);
                }
                else
                {
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_ChaudiereBois).TypeCombustibleBois = (RT2012.Extensions.Enums.RT_TypesCombustiblesBois)a_RT_Data_Generateur_combustion.TypeCombustibleBois;
                }
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz)
            {
                // Calcul de la puissance du générateur pour forfaits
                if (a_RT_Data_Generateur_combustion.Pn_gen < 5)
                {
                    // Radiators set only R_pn_str, so the default R_pn is flat. It is 80 below 5
                    // kW; otherwise it is 84 with Micro_ventouse and 82 with any other flue.
                    l_R_pn_str = 80;
                    l_R_pn_cte = 0;
                    l_R_Pint_str = 0;
                    l_R_Pint_cte = 0;
                }
                else
                {
                    if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Micro_ventouse)
                    {
                        l_R_pn_str = 84;
                        l_R_pn_cte = 0;
                        l_R_Pint_str = 0;
                        l_R_Pint_cte = 0;
                    }
                    else
                    {
                        l_R_pn_str = 82;
                        l_R_pn_cte = 0;
                        l_R_Pint_str = 0;
                        l_R_Pint_cte = 0;
                    }
                }

                // An individual flue adds 40 W of auxiliary power and the TertaiFr emission fan
                // adds another 40 W. The total is fixed, not scaled by power.
                if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Micro_ventouse)
                {
                    // l_W_aux_charge_nom_a starts at 0 from its declaration, so the two additions
                    // give 0, 40 or 80 W. Example: Micro_ventouse with an emission fan gives 40 +
                    // 40 = 80 W, since b is set to 0 just below.
                    l_W_aux_charge_nom_a = 40;
                }

                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Avec_ventilateur_cote_emission)
                {
                    l_W_aux_charge_nom_a += 40;
                }

                l_W_aux_charge_nom_b = 0;

                l_COMETH_Data_Generateur = new COMETH_Data_Generateur_RadiateurGaz();
                l_COMETH_Data_Generateur.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                // Radiators, radiant tubes and radiant panels set P_Qp_g to 0 directly instead of
                // calling Get_P_Qp_g.
                l_COMETH_Data_Generateur.P_Qp_g = 0;
                l_COMETH_Data_Generateur.P_Qp_g_fonc = 0.3;
                // Air as the downstream fluid sends this type to the air-side branch when the
                // downstream temperature bounds are set.
                l_COMETH_Data_Generateur.Id_Fl_Aval = E_Id_Fluide.Air;
                l_COMETH_Data_Generateur.Id_En_Gen = RT_Types_Energies.Gaz;

                // Fmaj is only set for the three flue types. Any other value leaves the object's
                // initial value.
                if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Micro_ventouse)
                {
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_RadiateurGaz).Fmaj = 1.02;
                }
                else if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Cheminee)
                {
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_RadiateurGaz).Fmaj = 1.04;
                }
                else if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Tout_type)
                {
                    (l_COMETH_Data_Generateur as COMETH_Data_Generateur_RadiateurGaz).Fmaj = 1.06;
                }

                // No power cap for radiators. With every cte at 0, the power only matters for the
                // standby-loss default, whose coefficients stay 0 here.
                l_Puissance_nominale = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
            {
                // Calcul de la puissance du générateur pour forfaits
                if (a_RT_Data_Generateur_combustion.Pn_gen < 10)
                {
                    // The two tests split the range at 10 kW: 9.9 kW gives a flat default R_pn of
                    // 82, and 10 kW gives 84.
                    l_R_pn_str = 82;
                    l_R_pn_cte = 0;
                    l_R_Pint_str = 0;
                    l_R_Pint_cte = 0;
                }
                else if (a_RT_Data_Generateur_combustion.Pn_gen >= 10)
                {
                    l_R_pn_str = 84;
                    l_R_pn_cte = 0;
                    l_R_Pint_str = 0;
                    l_R_Pint_cte = 0;
                }

                // Water heaters leave both the auxiliary pair and the standby-loss pair at 0.
                // Their default W_aux_nom and Q_po_30 therefore come out as 0 for a positive
                // power.
                l_W_aux_charge_nom_a = 0;
                l_W_aux_charge_nom_b = 0;

                // The water heater keeps the fan-dependent P_Qp_g, unlike the air-side radiant
                // types.
                l_COMETH_Data_Generateur = new COMETH_Data_Generateur_ChauffeEauGaz();
                l_COMETH_Data_Generateur.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                l_COMETH_Data_Generateur.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                l_COMETH_Data_Generateur.P_Qp_g_fonc = 0.3;
                l_COMETH_Data_Generateur.Id_Fl_Aval = E_Id_Fluide.Eau;
                l_COMETH_Data_Generateur.Id_En_Gen = RT_Types_Energies.Gaz;

                l_Puissance_nominale = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation))
            {
                // Pertes à l'arrêt
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Par_Defaut)
                {
                    // The default loss is a flat percentage because b is 0: 1.7 for the first
                    // listed storage kind and 1.5 for Autres_accumulateurs_gaz. Example at 30 kW:
                    // 30 × 1.5 / 100 × 1000 = 450 W.
                    if (a_RT_Data_Generateur_combustion.Accumulateur_Gaz == E_Accumulateur_Gaz.Accumulateurs_gaz_appareils_de_plus_de_200litre_avec_temps_demontee_en_temperature_inferieure_45_mn)
                    {
                        l_Q_po_30_a = 1.7;
                        l_Q_po_30_b = 0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Accumulateur_Gaz == E_Accumulateur_Gaz.Autres_accumulateurs_gaz)
                    {
                        l_Q_po_30_a = 1.5;
                        l_Q_po_30_b = 0;
                    }
                    else
                    {
                        throw new InputDataException("Le type d'accumulateur gaz n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                // Calcul de la puissance du générateur pour forfaits
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                {
                    // Flat defaults of 84 for standard and 98 for condensing. Any R_Pint status is
                    // ignored for these types, because the intermediate-load step skips them.
                    l_R_pn_str = 84;
                    l_R_pn_cte = 0;
                    l_R_Pint_str = 0;
                    l_R_Pint_cte = 0;
                }
                else
                {
                    l_R_pn_str = 98;
                    l_R_pn_cte = 0;
                    l_R_Pint_str = 0;
                    l_R_Pint_cte = 0;
                }

                l_W_aux_charge_nom_a = 0;
                l_W_aux_charge_nom_b = 0;

                l_COMETH_Data_Generateur = new COMETH_Data_Generateur_AccumulateurGaz();
                l_COMETH_Data_Generateur.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                l_COMETH_Data_Generateur.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                l_COMETH_Data_Generateur.P_Qp_g_fonc = 0.3;
                l_COMETH_Data_Generateur.Id_Fl_Aval = E_Id_Fluide.Eau;
                l_COMETH_Data_Generateur.Id_En_Gen = RT_Types_Energies.Gaz;

                l_Puissance_nominale = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard))
            {
                // Pertes à l'arrêt
                l_Q_po_30_a = 2.5;
                l_Q_po_30_b = -0.8;

                // Warm-air auxiliary power is purely per kW: 4 W/kW without an emission fan and 54
                // with one. Example with a fan at 100 kW: 54 × 100 = 5400 W; above 300 kW the cap
                // holds it at 16200 W.
                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Sans_ventilateur_cote_emission)
                {
                    l_W_aux_charge_nom_a = 0;
                    l_W_aux_charge_nom_b = 4;
                }
                else
                {
                    l_W_aux_charge_nom_a = 0;
                    l_W_aux_charge_nom_b = 54;
                }

                // Flat efficiencies, since cte is 0: 84 and 77 for standard units, 90 and 83 for
                // condensing units, at any power.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                {
                    l_R_pn_str = 84;
                    l_R_pn_cte = 0;
                    l_R_Pint_str = 77;
                    l_R_Pint_cte = 0;
                }
                else
                {
                    l_R_pn_str = 90;
                    l_R_pn_cte = 0;
                    l_R_Pint_str = 83;
                    l_R_Pint_cte = 0;
                }

                // Calcul de la puissance du générateur pour forfaits
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 300)
                {
                    // The 300 kW cap affects the warm-air standby loss and auxiliary default. It
                    // leaves the flat efficiencies unchanged.
                    l_Puissance_nominale = 300.0;
                }
                else
                {
                    l_Puissance_nominale = a_RT_Data_Generateur_combustion.Pn_gen;
                }

                l_COMETH_Data_Generateur = new COMETH_Data_Generateur_AirChaud();
                l_COMETH_Data_Generateur.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                l_COMETH_Data_Generateur.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                l_COMETH_Data_Generateur.P_Qp_g_fonc = 0.3;
                l_COMETH_Data_Generateur.Id_Fl_Aval = E_Id_Fluide.Air;
                l_COMETH_Data_Generateur.Id_En_Gen = RT_Types_Energies.Gaz;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
            {
                // Radiant tubes get a flat default R_pn of 85 and no default auxiliary power
                // unless an emission fan is fitted.
                l_R_pn_str = 85.0;
                l_R_pn_cte = 0;
                l_R_Pint_str = 0;
                l_R_Pint_cte = 0;
                l_W_aux_charge_nom_a = 0;
                l_W_aux_charge_nom_b = 0;

                // Radiant tubes get 54 W per kW of auxiliary power only with the TertaiFr emission
                // fan, otherwise zero.
                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Avec_ventilateur_cote_emission)
                {
                    l_W_aux_charge_nom_a = 0;
                    l_W_aux_charge_nom_b = 54;
                }

                l_COMETH_Data_Generateur = new COMETH_Data_Generateur_TubeRadiantGaz();
                l_COMETH_Data_Generateur.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                l_COMETH_Data_Generateur.P_Qp_g = 0;
                l_COMETH_Data_Generateur.P_Qp_g_fonc = 0.3;
                l_COMETH_Data_Generateur.Id_Fl_Aval = E_Id_Fluide.Air;
                l_COMETH_Data_Generateur.Id_En_Gen = RT_Types_Energies.Gaz;
                (l_COMETH_Data_Generateur as COMETH_Data_Generateur_TubeRadiantGaz).Fmaj = 1.06;

                l_Puissance_nominale = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
            {
                // Radiant panels follow the tube pattern, with a flat default R_pn of 90.
                l_R_pn_str = 90.0;
                l_R_pn_cte = 0;
                l_R_Pint_str = 0;
                l_R_Pint_cte = 0;
                l_W_aux_charge_nom_a = 0;
                l_W_aux_charge_nom_b = 0;

                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Avec_ventilateur_cote_emission)
                {
                    l_W_aux_charge_nom_a = 0;
                    l_W_aux_charge_nom_b = 54;
                }

                l_COMETH_Data_Generateur = new COMETH_Data_Generateur_PanneauRadiantGaz();
                l_COMETH_Data_Generateur.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                l_COMETH_Data_Generateur.P_Qp_g = 0;
                l_COMETH_Data_Generateur.P_Qp_g_fonc = 0.3;
                l_COMETH_Data_Generateur.Id_Fl_Aval = E_Id_Fluide.Air;
                l_COMETH_Data_Generateur.Id_En_Gen = RT_Types_Energies.Gaz;
                (l_COMETH_Data_Generateur as COMETH_Data_Generateur_PanneauRadiantGaz).Fmaj = 1.0;

                l_Puissance_nominale = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else
            {
                // Any other type value is rejected here, before any shared field is set.
                throw new InputDataException("Le type de votre générateur à combustion n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
            }

            // Copied for every type, including oil and wood, by casting between the two enums'
            // underlying values.
            l_COMETH_Data_Generateur.Combustible_Gaz = (RT2012.Extensions.Enums.E_Combustible_Gaz)a_RT_Data_Generateur_combustion.Combustible_Gaz;
            l_COMETH_Data_Generateur.Index = a_RT_Data_Generateur_combustion.Index;
            l_COMETH_Data_Generateur.Name = a_RT_Data_Generateur_combustion.Name;

            // Water-side generators cap the downstream temperature at the maximum operating
            // temperature. Air-side ones use 100. The lower bound of -273 effectively leaves the
            // minimum unbounded.
            if (l_COMETH_Data_Generateur.Id_Fl_Aval == E_Id_Fluide.Eau)
            {
                // Every branch of the method sets l_Theta_Fonc_Max to 100, so both paths store 100
                // here.
                l_COMETH_Data_Generateur.Theta_max_av_IGen = l_Theta_Fonc_Max;
                l_COMETH_Data_Generateur.Theta_min_av_IGen = -273.0;
            }
            else
            {
                l_COMETH_Data_Generateur.Theta_max_av_IGen = 100.0;
                l_COMETH_Data_Generateur.Theta_min_av_IGen = -273.0;
            }
            // Fixed at 2 for all combustion types.
            l_COMETH_Data_Generateur.Nb_Temp_Aval = 2;
            l_COMETH_Data_Generateur.Rdim = a_RT_Data_Generateur_combustion.Rdim;
            l_COMETH_Data_Generateur.Idpriorite_Ch = a_RT_Data_Generateur_combustion.Idpriorite_Ch;
            // Only the heating and hot-water priorities come from the entry. This one is set to 0
            // for every combustion generator.
            l_COMETH_Data_Generateur.Idpriorite_Fr = 0;
            l_COMETH_Data_Generateur.Idpriorite_Ecs = a_RT_Data_Generateur_combustion.Idpriorite_Ecs;
            // The supplier id field is picked by family: radiant and warm-air types, then water
            // heaters and storage units, then boilers.
            if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation))
            {
                // The three Id_Fou_Gen fields are cast by underlying value to one shared enum.
                // Only the field matching the type family is read, and the other two are ignored.
                l_COMETH_Data_Generateur.Id_Fou_Gen = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)a_RT_Data_Generateur_combustion.Id_Fou_Gen_4;
            }
            else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation))
            {
                l_COMETH_Data_Generateur.Id_Fou_Gen = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)a_RT_Data_Generateur_combustion.Id_Fou_Gen_5;
            }
            else
            {
                // Gas boilers, oil boilers and wood boilers take Id_Fou_Gen_1.
                l_COMETH_Data_Generateur.Id_Fou_Gen = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)a_RT_Data_Generateur_combustion.Id_Fou_Gen_1;
            }

            l_COMETH_Data_Generateur.Generateur = a_RT_Data_Generateur_combustion.Generateur;
            // The bounds chosen at the top are stored here, after the type chain has run.
            l_COMETH_Data_Generateur.Theta_Fonc_Max = l_Theta_Fonc_Max;
            l_COMETH_Data_Generateur.Theta_Fonc_Min = l_Theta_Fonc_Min;
            // Q_veille is copied without the kW-to-W factor that is applied to Pint and Pn_gen
            // just below.
            l_COMETH_Data_Generateur.W_veille = a_RT_Data_Generateur_combustion.Q_veille;
            // Pint and Pn_gen are entered in kW and stored in W.
            l_COMETH_Data_Generateur.Pint = a_RT_Data_Generateur_combustion.Pint * 1000.0;
            l_COMETH_Data_Generateur.Pn_Gen = a_RT_Data_Generateur_combustion.Pn_gen * 1000.0;      // Conversion de kW en W
            l_COMETH_Data_Generateur.P_abs_veilleuse = 0.0;     // Plus besoin de renseigner

            // Calcul de R_pn
            if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee)
            {
                // A certified value is used as entered once it passes the 40 percent floor. It has
                // no upper cap here, only the PCSI check at the end.
                if (a_RT_Data_Generateur_combustion.R_pn < Rendement_Min) throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_pn");
                l_COMETH_Data_Generateur.R_pn = a_RT_Data_Generateur_combustion.R_pn;
            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Justifiee)
            {
                // Water heaters and storage units accept only a certified or default R_pn. A
                // justified status throws before the floor is checked.
                if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation))
                {
                    throw new InputDataException("Accumuluteur ou chauffe-eau gaz : le statut de valeur justifiée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");
                }

                // Example: a justified 92 is stored as 0.9 × 92 = 82.8.
                if (a_RT_Data_Generateur_combustion.R_pn < Rendement_Min) throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_pn");
                // A justified value keeps only 90% of the entered efficiency. The 40% floor
                // applies to the value as entered, not to the reduced one.
                l_COMETH_Data_Generateur.R_pn = 0.9 * a_RT_Data_Generateur_combustion.R_pn;
            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Declaree)
            {
                // Same restriction for the declared status: water heaters and storage units cannot
                // use it.
                if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation))
                {
                    throw new InputDataException("Accumuluteur ou chauffe-eau gaz : le statut de valeur déclarée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");
                }

                // Per-type cap on a declared R_pn: 70 for wood, 86 for warm-air units, 90 for
                // radiators, tubes and panels, and 86 for the gas and oil boilers that reach the
                // last branch.
                Double l_R_pn_max;
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    l_R_pn_max = 70;
                }
                else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard))
                {
                    l_R_pn_max = 86;
                }
                else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
                    )
                {
                    l_R_pn_max = 90;
                }
                else
                {
                    l_R_pn_max = 86;
                }

                // Example: a declared 95 gives min(76, 86) = 76 on a gas boiler, and a declared
                // 110 on a radiant panel gives min(88, 90) = 88.
                if (a_RT_Data_Generateur_combustion.R_pn < Rendement_Min) throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_pn");
                // A declared value keeps 80% of the entered efficiency and is capped per type.
                // Example: wood at 95 gives min(76, 70) = 70.
                l_COMETH_Data_Generateur.R_pn = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_pn, l_R_pn_max);
            }
            else
            {
                // Cogeneration cannot use the default formula, so a manufacturer value of at least
                // the declared status is required.
                if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
                {
                    // Rejects default efficiencies for cogeneration. Otherwise the default formula
                    // below applies to any status not matched above. Example: an oil condensing
                    // boiler at 24 kW gets 91 + 1 × log10(24) ≈ 92.4.
                    throw new InputDataException("Cogénérateur: les valeurs par défaut de rendement thermique ne peuvent pas être utilisées pour un module de cogénération. Un rendement déclaré par le fabricant est a minima nécessaire.", a_RT_Data_Generateur_combustion, "R_pn");
                }
                // Calcul Valeur forfaitaire http://www.rt2012.developpement-durable.gouv.fr/IMG/pdf/Methode_ch2_equipements-20130503.pdf
                l_COMETH_Data_Generateur.R_pn = l_R_pn_str + l_R_pn_cte * Math.Log10(l_Puissance_nominale);
            }

            // Calcul de R_Pint
            if ((a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation)
                )
            {
                // Only gas and oil boilers, wood boilers and warm-air units reach this step. The
                // six other types leave R_Pint at the object's initial value, which still enters
                // the Math.Max of the PCSI check.
                if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee)
                {
                    // Same 40 percent floor as for R_pn, and a certified R_Pint is used as
                    // entered.
                    if (a_RT_Data_Generateur_combustion.R_Pint < Rendement_Min) throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    l_COMETH_Data_Generateur.R_Pint = a_RT_Data_Generateur_combustion.R_Pint;
                }
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Justifiee)
                {
                    if (a_RT_Data_Generateur_combustion.R_Pint < Rendement_Min) throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    // Example: a justified 95 is stored as 85.5. Unlike R_pn, no type is barred
                    // from the justified or declared status here, since the barred types never
                    // reach this block.
                    l_COMETH_Data_Generateur.R_Pint = 0.9 * a_RT_Data_Generateur_combustion.R_Pint;
                }
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Declaree)
                {
                    // Declared R_Pint caps are 60 for wood, 81 for warm-air units and 93 for gas
                    // and oil boilers. Example: a declared 110 on a condensing gas boiler gives
                    // min(88, 93) = 88.
                    Double l_R_Pint_max;
                    if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                    {
                        l_R_Pint_max = 60;
                    }
                    else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation)
                        || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard))
                    {
                        l_R_Pint_max = 81;
                    }
                    else
                    {
                        l_R_Pint_max = 93;
                    }
                    if (a_RT_Data_Generateur_combustion.R_Pint < Rendement_Min) throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Rendement_Min}%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    // The same 80% reduction and per-type cap applies at intermediate load. Wood
                    // is capped at 60, warm-air and condensing radiant tube at 81, and everything
                    // else at 93.
                    l_COMETH_Data_Generateur.R_Pint = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_Pint, l_R_Pint_max);
                }
                else
                {
                    if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        // Same cogeneration rule as for R_pn. Example of the default that follows:
                        // a standard gas boiler at 400 kW or more gets 80 + 3 × 2.602 ≈ 87.8.
                        throw new InputDataException("Cogénérateur: les valeurs par défaut de rendement thermique ne peuvent pas être utilisées pour un module de cogénération. Un rendement déclaré par le fabricant est a minima nécessaire.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                    // Calcul Valeur forfaitaire http://www.rt2012.developpement-durable.gouv.fr/IMG/pdf/Methode_ch2_equipements-20130503.pdf
                    l_COMETH_Data_Generateur.R_Pint = l_R_Pint_str + l_R_Pint_cte * Math.Log10(l_Puissance_nominale);
                }
            }

            // Calcul de Q_po_30
            if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
            {
                // A measured loss is copied as entered, with no conversion, whereas the defaults
                // below are converted to W.
                l_COMETH_Data_Generateur.Q_po_30 = a_RT_Data_Generateur_combustion.Q_po_30;
            }
            else
            {
                // Wood is the only type that uses the power law and the separate
                // l_Puissance_Q_po_30 base.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    // Wood boilers use a power law, a × P^b percent of P, in kW, converted to W. P
                    // (l_Puissance_nominale) is capped at 70 kW, while the exponent base
                    // (l_Puissance_Q_po_30) is capped at 400 kW. Example: an automatic-loading
                    // boiler at 50 kW gives 8.0 × 50^-0.28 ≈ 2.67%, so 50 × 2.67 / 100 × 1000 ≈
                    // 1335 W.
                    l_COMETH_Data_Generateur.Q_po_30 = l_Puissance_nominale * l_Q_po_30_a * Math.Pow(l_Puissance_Q_po_30, l_Q_po_30_b) / 100 * 1000;
                }
                else
                {
                    // Other types use a log law, (a + b·log10 P) percent of P, in kW, converted to
                    // W. Example: a fan-assisted gas boiler at 24 kW gives 1.75 − 0.55 × 1.38 ≈
                    // 0.99%, so about 238 W. For types that set no coefficients (the default is
                    // 0), the result is 0. P must be above zero.
                    l_COMETH_Data_Generateur.Q_po_30 = l_Puissance_nominale * (l_Q_po_30_a + l_Q_po_30_b * Math.Log10(l_Puissance_nominale)) / 100 * 1000;
                }
            }

            // Calcul de W_aux_nom
            if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz)
                )
            {
                // These types derive auxiliary power from a + b·P when no measured value is given.
                // Example: a wood boiler with automatic silo feed at 50 kW gives 73.3 + 0.52 × 50
                // = 99.3 W. Gas and oil boilers always take Q_aux_nom as entered, because the
                // check near the top already rejects a default status for them.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
                {
                    // A measured auxiliary power is copied as entered, without a kW-to-W factor.
                    l_COMETH_Data_Generateur.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
                }
                else
                {
                    // Example for a radiator with Micro_ventouse and no emission fan: 40 + 0 × P =
                    // 40 W. For water heaters and storage units, both coefficients are 0, so the
                    // default is 0 W.
                    l_COMETH_Data_Generateur.W_aux_nom = l_W_aux_charge_nom_a + l_W_aux_charge_nom_b * l_Puissance_nominale;
                }
            }
            else
            {
                // Reached only by the six gas and oil boiler types, whose status the check at the
                // top forces to measured.
                l_COMETH_Data_Generateur.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
            }

            // Cogeneration
            if ((a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant)
                )
            {
                // Outside this block, Is_Cogeneration is not copied. The object keeps its initial
                // value for entries without cogeneration and for the three radiant types.
                if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
                {
                    // Données d'entrées
                    l_COMETH_Data_Generateur.Is_Cogeneration = a_RT_Data_Generateur_combustion.Is_Cogeneration;
                    // The generator-level Pn_th_coge stays in the entered unit, whereas the
                    // module's copy below is converted to W.
                    l_COMETH_Data_Generateur.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge;
                    l_COMETH_Data_Generateur.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                    // R_activ_Prelec and Id_app_inte are copied both to the generator and, below,
                    // to the module.
                    l_COMETH_Data_Generateur.Id_app_inte = a_RT_Data_Generateur_combustion.Id_app_inte;

                    // Module de Cogeneration
                    COMETH_Data_Module_Cogeneration l_COMETH_Data_Module_Cogeneration = new COMETH_Data_Module_Cogeneration();
                    // The module is attached before its fields are filled. The generator holds a
                    // reference to it, so the later assignments are visible through
                    // Module_Cogeneration.
                    l_COMETH_Data_Generateur.Module_Cogeneration = l_COMETH_Data_Module_Cogeneration;
                    // Cast by underlying value from the entry's appoint enum to the module's enum.
                    l_COMETH_Data_Module_Cogeneration.Id_app_inte = (RT2012.Extensions.E_Type_Appoint)a_RT_Data_Generateur_combustion.Id_app_inte;
                    // Electrical power is entered in kW and stored in W. It caps the electrical
                    // output in the final cogeneration check.
                    l_COMETH_Data_Module_Cogeneration.Pn_Prelec = a_RT_Data_Generateur_combustion.Pn_Prelec * 1000.0;       // Conversion de kW en W

                    // Puissance nominale séparé ou intégré
                    if (a_RT_Data_Generateur_combustion.Id_app_inte == E_Cogeneration_Appoint_Separe_Integre.Appoint_separe)
                    {
                        // A separate backup unit requires the cogeneration thermal power to be no
                        // greater than the whole unit's power. An integrated unit takes Pn_gen as
                        // its cogeneration power.
                        if (a_RT_Data_Generateur_combustion.Pn_th_coge > a_RT_Data_Generateur_combustion.Pn_gen) throw new InputDataException("La puissance du module de cogénération doit être inférieure à la puissance nominale de l'ensemble", a_RT_Data_Generateur_combustion, "Pn_th_coge");
                        // Example: 15 kW against a Pn_gen of 20 kW passes and stores 15000 W. 20
                        // kW also passes, since only a strictly larger value throws.
                        l_COMETH_Data_Module_Cogeneration.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge * 1000.0;      // Conversion de kW en W
                    }
                    else
                    {
                        // Example: an integrated unit with a Pn_gen of 20 kW stores 20000 W here,
                        // whatever Pn_th_coge was entered.
                        l_COMETH_Data_Module_Cogeneration.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_gen * 1000.0;      // Conversion de kW en W
                    }
                    l_COMETH_Data_Module_Cogeneration.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                    // R_Prelec is read as a percentage of fuel input by the final cogeneration
                    // check.
                    l_COMETH_Data_Module_Cogeneration.R_Prelec = a_RT_Data_Generateur_combustion.R_Prelec;
                    // Both activation rates are fixed at 0.5 and are not read from the entry.
                    l_COMETH_Data_Module_Cogeneration.Taux_activ_coge = 0.5;
                    l_COMETH_Data_Module_Cogeneration.Taux_Ch_Activ_Coge = 0.5;
                }
            }

            // Test chaudière Pci sur PCs trop fort
            if (Math.Max(l_COMETH_Data_Generateur.R_pn, l_COMETH_Data_Generateur.R_Pint) / l_COMETH_Data_Generateur.PCSI > 100) throw new InputDataException("Générateur à combustion: la saisie des performances du générateur à combustion conduit à des rendements sur PCS égaux ou supérieurs à l’unité. Modifier les paramètres de rendement thermique.", a_RT_Data_Generateur_combustion);

            // Test cogenerateur
            if ((a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant)
                && a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
            {
                // Only reached when cogeneration is on. It rebuilds the fuel input from the final
                // R_pn and R_Pint (percent), adds the electrical output (R_Prelec percent of that
                // input, capped by Pn_Prelec) to the thermal output, and checks the combined
                // efficiency. Example: Pn_Gen 20000 W and R_pn 90 give an input of about 22222 W.
                // With R_Prelec 25 and Pn_Prelec 5000, the electrical part is min(5556, 5000) =
                // 5000, so the combined efficiency is about 112.5%.
                var pn_chd_coge = 100.0 * l_COMETH_Data_Generateur.Pn_Gen / l_COMETH_Data_Generateur.R_pn;
                // Intermediate-load counterpart: Pint in W divided by R_Pint in percent gives the
                // fuel input at that load. Example: Pint 6000 W and R_Pint 100 give 6000 W.
                var pn_chv_coge = 100.0 * l_COMETH_Data_Generateur.Pint / l_COMETH_Data_Generateur.R_Pint;
                // Module_Cogeneration is assigned in the cogeneration block above, for the same types.
                var pn_chd_total = l_COMETH_Data_Generateur.Pn_Gen + Math.Min(0.01 * l_COMETH_Data_Generateur.Module_Cogeneration.R_Prelec * pn_chd_coge, l_COMETH_Data_Generateur.Module_Cogeneration.Pn_Prelec);
                // The Pn_Prelec cap applies to each load separately. With R_Prelec 25 and
                // Pn_Prelec 5000, the 6000 W input above yields min(1500, 5000) = 1500 W, for a
                // total of 7500 W.
                var pn_chv_total = l_COMETH_Data_Generateur.Pint + Math.Min(0.01 * l_COMETH_Data_Generateur.Module_Cogeneration.R_Prelec * pn_chv_coge, l_COMETH_Data_Generateur.Module_Cogeneration.Pn_Prelec);
                // Combined efficiency in percent at each load. For the intermediate example, 100 ×
                // 7500 / 6000 = 125.
                var rendement_chd = 100.0 * pn_chd_total / pn_chd_coge;
                var rendement_chv = 100.0 * pn_chv_total / pn_chv_coge;
                // This compares the combined efficiency with the gross-to-net factor, as the
                // single-generator check above does. 112.5 / 1.07 is about 105, which is rejected.
                if (Math.Max(rendement_chd, rendement_chv) / l_COMETH_Data_Generateur.PCSI > 100) throw new InputDataException("Cogénérateur: la saisie des performances conduit à des rendements globaux sur PCS égaux ou supérieurs à l’unité. Modifier les paramètres de rendement thermique et électrique.", a_RT_Data_Generateur_combustion);
            }

            // Returned through the base type, while its runtime type is the subtype chosen by the
            // type chain.
            return l_COMETH_Data_Generateur;
        }
    }
}
