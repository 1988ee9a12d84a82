/*
 * Builds one calculation-engine generator object from a single combustion generator input record,
 * for every supported boiler, water heater, accumulator, warm-air and radiant type. A first pass
 * fixes the operating temperature bounds. A long type dispatch then sets local alpha/beta
 * coefficient pairs and power values, and creates the matching COMETH subtype with its fuel,
 * fluid, PCSI and fixed per-type constants. After that come the shared fields, the nominal and
 * intermediate efficiencies, Q_po_30, the nominal auxiliary power and an optional cogeneration
 * module, and each of these reads the locals set during dispatch. Any unsupported type or
 * forbidden combination of value statuses throws InputDataException, so the method returns only a
 * fully populated object.
 */
using RE2020.Core;
using System;

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Reads only the input record and local values, and returns a new object on each call.
        /// Default efficiencies come from alpha + beta × log10(P), where P is the capped power held
        /// in _pKaux_gEl. Entered values are used as given, scaled by 0.9 or 0.8, or capped,
        /// according to their status. The type dispatch must run before the efficiency and
        /// auxiliary steps because those steps read the coefficients it leaves behind.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Combustion(RT_Data_Generateur_Combustion a_RT_Data_Generateur_combustion)
        {
            // Declared without a value and typed as the base class. Every successful branch of the
            // type dispatch assigns a concrete subtype, and the final else throws, so the
            // common-field code after the dispatch always has an object to fill. Subtype-only
            // fields such as a_nom need an explicit cast.
            COMETH_Data_Generateur_Combustion metG;
            // These bounds are copied to Theta_Fonc_Min/Theta_Fonc_Max near the end. For
            // water-side generators _tOutMax also becomes Theta_max_av_IGen.
            double _tOutMin = 0;// tOut min = (tg)min
            double _tOutMax = 0;// tOut max = (tg)max
            // Any pair a branch does not set stays 0. They are read only by the default efficiency
            // formulas, so a 0/0 pair gives a default efficiency of 0. The Pint pair is zero for
            // every type whose R_Pint step is skipped later.
            double _alphaPn = 0, _alphaPint = 0, _betaPn = 0, _betaPint = 0;
            // Coefficients for the default Q_po_30. Wood boilers use them in a power law on
            // _pnQpo_gEl, and every other type uses them in a log10 law on _pKaux_gEl. When left
            // at 0 the default Q_po_30 works out to 0.
            double _alphaQponderee = 0, _betaQponderee = 0;

            // Threshold in percent for any entered R_pn or R_Pint, whether certified, justified or
            // declared. It is tested on the raw input, before the 0.9 or 0.8 factor. For example,
            // a justified 42 passes and is stored as 37.8, below the threshold itself.
            double rendement_faible = 40;

            // Power in kW, capped per type, that feeds the log10 of the default efficiencies, the
            // multiplier and log10 term of Q_po_30, and the auxiliary default. The cap is 400 for
            // gas and oil boilers, 70 for wood, 300 for warm air, and the raw Pn_gen for every
            // other type.
            double _pKaux_gEl = 0d;
            // Only the wood Q_po_30 power law reads this value, with its own 400 cap. It stays 0
            // for all other types.
            double _pnQpo_gEl = 0d;
            // Pair for the default nominal auxiliary power, W_aux_nom = alpha + beta × _pKaux_gEl.
            // It applies only to the types in the auxiliary selection further down. Gas and oil
            // boilers never use it.
            double _alphaKaux_gEl = 0d;
            double _betaKaux_gEl = 0d;

            // en Pn
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
            {
                // Wood boilers get fixed bounds. Unlike the fallback branch below, no measured
                // minimum is ever read for them.
                _tOutMax = 100; // tOut max = (tg)max = 100°C
                _tOutMin = 70; // tOut min = (tg)min = 70°C
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
            {
                // Warm-air, radiator, tube and panel types share a fixed 20–100 range, with no
                // measured override.
                _tOutMax = 100;
                _tOutMin = 20;
            }
            else // Gaz et Fuel
            {
                // This fallback catches every type not listed above: gas and oil boilers,
                // Chauffe_eau_gaz, both accumulators, and unknown values that are rejected later.
                // Every branch of this selection sets the maximum to 100.
                _tOutMax = 100;
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Theta_Min == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
                {
                    // A measured minimum replaces the per-type default exactly as entered, with no
                    // clamp against the 100 maximum.
                    _tOutMin = a_RT_Data_Generateur_combustion.Theta_Fonc_Min;
                }
                else
                {
                    if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                    {
                        _tOutMin = 30; // tOut min = (tg)min = 30
                    }
                    else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                    {
                        _tOutMin = 40;// tOut min = (tg)min = 40
                    }
                    else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                    {
                        _tOutMin = 50; // tOut min = (tg)min = 50
                    }
                    else
                    {
                        // Reached for water heaters and accumulators when no measured minimum is
                        // given, so their default lower bound is 20.
                        _tOutMin = 20;
                    }
                }
            }

            // All six gas and oil boilers must carry a measured Q_aux_nom. The auxiliary step
            // later leaves these types out of the default formula and copies Q_aux_nom directly,
            // so a default status would have no formula behind it. The check runs before any
            // object is created.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
            {
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Par_Defaut)
                {
                    throw new InputDataException("Chaudière gaz ou fioul : le Q_aux_nom (puissance d'auxiliaire à charge nominale) ne peut pas être définie par défaut. Rentrer une valeur", a_RT_Data_Generateur_combustion, "Valeur_Mesuree_Defaut_Q_aux_nom");
                }
            }

            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
            {
                //AnnexeC.2.4.a
                metG = new COMETH_Data_Generateur_ChaudiereGaz();
                // The gas kind picks the PCSI. The end-of-method test divides the larger
                // efficiency by this value and rejects any result above 100.
                metG.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                // Depends only on the Ventilation field. The branch below reads the same field to
                // pick the Q_po_30 coefficients.
                metG.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                metG.P_Qp_g_fonc = 0.3;
                metG.Id_Fl_Aval = E_Id_Fluide.Eau;
                metG.Id_En_Gen = E_Id_En_Gen.Gaz;

                // Only Presence_de_ventilation selects the 2.5/-0.8 pair, and every other value
                // falls to 1.75/-0.55. Trace with ventilation and Pn_gen 24: Q_po_30 = 24 × (2.5 −
                // 0.8 × 1.380) / 100 × 1000 ≈ 24 × 1.396 × 10 ≈ 335.
                if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.Presence_de_ventilation)
                {
                    _alphaQponderee = 2.5; // alpha = 2,5 pour ventilation standard
                    _betaQponderee = -0.8; //beta = -0,8 pour ventilation standard
                }
                else
                {
                    _alphaQponderee = 1.75; // alpha = 1,75 pour ventialtion faible
                    _betaQponderee = -0.55; // beta = -0,55 pour ventialtion faible
                }

                // The three sub-branches cover every type the outer test admits, so each gas
                // boiler gets a full coefficient set plus a_nom, Theta_mes_nom, a_int and
                // Theta_mes_int stored on the object. Default trace for a standard boiler at 24
                // kW: R_pn = 84 + 2 × log10(24) ≈ 86.76 and R_Pint = 80 + 3 × 1.380 ≈ 84.14.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                {
                    //Formule standard
                    _alphaPn = 84.0; // alpha_rendement_PN = 84 pour chaudière gaz standard
                    _betaPn = 2.0;  // beta_rendement_PN  = 2 pour chaudière gaz standard 
                    _alphaPint = 80.0; // alpha_rendement_PN = 80 pour chaudière gaz standard (rendement en PINT)
                    _betaPint = 3.0;  // beta_rendement_PN  = 3 pour chaudière gaz standard  (rendement en PINT)
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).a_nom = 0.04;
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).a_int = 0.05;
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).Theta_mes_int = 50;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                {
                    //Formule basse température
                    _alphaPn = 87.5;     // alpha_rendement_PN = 87,5 pour chaudière gaz basse temp.
                    _betaPn = 1.5;      // beta_rendement_PN  = 1,5 pour chaudière gaz basse temp.
                    _alphaPint = 87.5;     // alpha_rendement_PN = 87,5 pour chaudière gaz basse temp. (rendement en PINT)
                    _betaPint = 1.5;      // beta_rendement_PN  = 1,5 pour chaudière gaz basse temp.  (rendement en PINT)
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).a_nom = 0.04;
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).a_int = 0.05;
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).Theta_mes_int = 40;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation)
                {
                    //Formule Condensation
                    _alphaPn = 91.0;      // alpha_rendement_PN = 91 pour chaudière gaz condensation
                    // Condensation default trace at 24 kW: R_pn = 91 + 1.380 ≈ 92.38 and R_Pint =
                    // 97 + 1.380 ≈ 98.38. Both can still pass the PCSI check only if the gas PCSI
                    // keeps their ratio at or below 100.
                    _betaPn = 1.0;       // beta_rendement_PN  = 1 pour chaudière gaz condensation
                    _alphaPint = 97.0;    // alpha_rendement_PN = 97 pour chaudière gaz condensation (rendement en PINT)
                    _betaPint = 1.0;     // beta_rendement_PN  = 1 pour chaudière gaz condensation  (rendement en PINT)
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).a_nom = 0.2;
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).a_int = 0.2;
                    ((COMETH_Data_Generateur_ChaudiereGaz)metG).Theta_mes_int = 33;
                }

                // PN : Puissance nominale minimale utile à prendre en compte pour l'Eq. (D3) [kW]
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400)
                {
                    // Capping limits the log10 term to log10(400) ≈ 2.602. A 500 kW standard
                    // boiler therefore gets a default R_pn of 84 + 2 × 2.602 ≈ 89.2, the same as a
                    // 400 kW unit.
                    _pKaux_gEl = 400;
                }
                else
                {
                    _pKaux_gEl = a_RT_Data_Generateur_combustion.Pn_gen;
                }
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
            {
                // The oil branch repeats the gas coefficient tables exactly. What differs is the
                // fixed PCSI of 1.07 in place of the gas lookup and the Fioul energy id. With that
                // PCSI, the final check rejects any efficiency above 107.
                metG = new COMETH_Data_Generateur_ChaudiereFioul();
                metG.PCSI = 1.07;// kWh/kg
                metG.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                metG.P_Qp_g_fonc = 0.3;
                metG.Id_Fl_Aval = E_Id_Fluide.Eau;
                metG.Id_En_Gen = E_Id_En_Gen.Fioul;

                // The same ventilation rule as for gas: only Presence_de_ventilation gives
                // 2.5/-0.8.
                if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.Presence_de_ventilation)
                {
                    _alphaQponderee = 2.5; // alpha = 2,5 pour ventilation standard
                    _betaQponderee = -0.8; //beta = -0,8 pour ventilation standard
                }
                else
                {
                    _alphaQponderee = 1.75; // alpha = 1,75 pour ventialtion faible
                    _betaQponderee = -0.55; // beta = -0,55 pour ventialtion faible
                }
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
                {
                    //Formule standard
                    _alphaPn = 84.0; // alpha_rendement_PN = 84 pour chaudière fuel standard
                    _betaPn = 2.0;  // beta_rendement_PN  = 2 pour chaudière fuel standard

                    _alphaPint = 80.0; // alpha_rendement_PN = 80 pour chaudière fuel standard (rendement en PINT)
                    _betaPint = 3.0;  // beta_rendement_PN  = 3 pour chaudière fuel standard  (rendement en PINT)
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).a_nom = 0.04;
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).a_int = 0.05;
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).Theta_mes_int = 50;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature)
                {
                    //Formule basse température
                    _alphaPn = 87.5;     // alpha_rendement_PN = 87,5 pour chaudière fuel basse temp.
                    _betaPn = 1.5;      // beta_rendement_PN  = 1,5 pour chaudière fuel basse temp.

                    _alphaPint = 87.5;     // alpha_rendement_PN = 87,5 pour chaudière fuel basse temp. (rendement en PINT)
                    _betaPint = 1.5;      // beta_rendement_PN  = 1,5 pour chaudière fuel basse temp.  (rendement en PINT)
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).a_nom = 0.04;
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).a_int = 0.05;
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).Theta_mes_int = 40;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                {
                    //Formule Condensation
                    _alphaPn = 91.0;      // alpha_rendement_PN = 91 pour chaudière fuel condensation
                    _betaPn = 1.0;       // beta_rendement_PN  = 1 pour chaudière fuel condensation
                    _alphaPint = 97.0;    // alpha_rendement_PN = 97 pour chaudière fuel condensation (rendement en PINT)
                    _betaPint = 1.0;     // beta_rendement_PN  = 1 pour chaudière fuel condensation  (rendement en PINT)
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).a_nom = 0.2;
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).a_int = 0.2;
                    ((COMETH_Data_Generateur_ChaudiereFioul)metG).Theta_mes_int = 33;
                }

                // PN : Puissance nominale minimale utile à prendre en compte pour l'Eq. (D3) [kW]
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400)
                {
                    // The same 400 cap as for gas boilers, so oil and gas defaults match at equal
                    // power.
                    _pKaux_gEl = 400;
                }
                else
                {
                    _pKaux_gEl = a_RT_Data_Generateur_combustion.Pn_gen;
                }
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
            {
                // Class coefficients are resolved only when at least one of R_pn and R_Pint uses
                // the default status. If both are entered, the class is never read and an
                // unrecognised class does not throw. Classe_5 trace at 50 kW: R_pn = 87 + 1.699 ≈
                // 88.70 and R_Pint = 81.5 + 3 × 1.699 ≈ 86.60.
                if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Par_Defaut || a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Par_Defaut)
                {
                    if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_5)
                    {
                        _alphaPn = 87.0; // alpha_rendement_PN = 87 pour chaudière bois classe 5
                        _betaPn = 1.0;  // beta_rendement_PN  = 1 pour chaudière bois classe 5
                        _alphaPint = 81.5; // alpha_rendement_PN = 81,5 pour chaudière bois classe 5 (rendement en PINT)
                        _betaPint = 3.0;  // beta_rendement_PN  = 3 pour chaudière bois classe 5 (rendement en PINT)
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_4)
                    {
                        _alphaPn = 80.0; // alpha_rendement_PN = 80 pour chaudière bois classe 4
                        _betaPn = 2.0;  // beta_rendement_PN  = 2 pour chaudière bois classe 4
                        _alphaPint = 77.0; // alpha_rendement_PN = 77 pour chaudière bois classe 4 (rendement en PINT)
                        _betaPint = 3.0;  // beta_rendement_PN  = 3 pour chaudière bois classe 4 (rendement en PINT)
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_3)
                    {
                        _alphaPn = 67.0; // alpha_rendement_PN = 67 pour chaudière bois classe 3
                        _betaPn = 6.0;  // beta_rendement_PN  = 6 pour chaudière bois classe 3
                        _alphaPint = 68.0; // alpha_rendement_PN = 68 pour chaudière bois classe 3 (rendement en PINT)
                        _betaPint = 6.0;  // beta_rendement_PN  = 6 pour chaudière bois classe 3 (rendement en PINT)
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_2)
                    {
                        _alphaPn = 57.0; // alpha_rendement_PN = 57 pour chaudière bois classe 2
                        _betaPn = 6.0;  // beta_rendement_PN  = 6 pour chaudière bois classe 2
                        _alphaPint = 58.0; // alpha_rendement_PN = 58 pour chaudière bois classe 2 (rendement en PINT)
                        _betaPint = 6.0;  // beta_rendement_PN  = 6 pour chaudière bois classe 2 (rendement en PINT)
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_1)
                    {
                        _alphaPn = 47.0; // alpha_rendement_PN = 47 pour chaudière bois classe 1
                        _betaPn = 6.0;  // beta_rendement_PN  = 6 pour chaudière bois classe 1
                        _alphaPint = 48.0; // alpha_rendement_PN = 48 pour chaudière bois classe 1 (rendement en PINT)
                        _betaPint = 6.0;  // beta_rendement_PN  = 6 pour chaudière bois classe 1 (rendement en PINT)
                    }
                    else
                    {
                        throw new InputDataException("Le type de classe de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                // Loading-mode coefficients are needed only for the default Q_po_30, so a measured
                // value skips this lookup and its exception. Automatic loading at Pn_gen 100: 70 ×
                // 8 × 100^-0.28 / 100 × 1000 ≈ 560 × 0.2754 × 10 ≈ 1542.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Par_Defaut)
                {
                    if (a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Chaudiere_atmospherique_a_biomasse_a_chargement_manuel || a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Chaudiere_a_biomasse_assistee_par_ventilateur_a_chargement_manuel)
                    {
                        _alphaQponderee = 8.5;
                        _betaQponderee = -0.4;
                    }
                    else if (a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Chaudiere_a_biomasse_a_chargement_automatique)
                    {
                        _alphaQponderee = 8.0;
                        _betaQponderee = -0.28;
                    }
                    else
                    {
                        throw new InputDataException("Le type de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                // Resolved only for the default auxiliary status, so a measured Q_aux_nom bypasses
                // the lookup and its exception. Trace for Air_pulse_alimentation_automatique at
                // Pn_gen 100: _pKaux_gEl is 70, so W_aux_nom = 73.3 + 10.52 × 70 = 809.7. For
                // Tirage_naturel_alimentation_manuelle it is 0.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Par_Defaut)
                {
                    if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Tirage_naturel_alimentation_manuelle)
                    {
                        _alphaKaux_gEl = 0.0;
                        _betaKaux_gEl = 0.0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Air_pulse_alimentation_manuelle)
                    {
                        _alphaKaux_gEl = 73.3;
                        _betaKaux_gEl = 0.52;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Tirage_naturel_alimentation_automatique)
                    {
                        _alphaKaux_gEl = 0;
                        _betaKaux_gEl = 10.0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Air_pulse_alimentation_automatique)
                    {
                        _alphaKaux_gEl = 73.3;
                        _betaKaux_gEl = 10.52;
                    }
                    else { throw new InputDataException("Le type de ventilateur de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur"); }
                }

                // Prendre Pn pour l'Eq. (D3)
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400) // 400kW -> 400
                {
                    // This cap is separate from the 70 kW one below. At Pn_gen 250, _pnQpo_gEl is
                    // 250 while _pKaux_gEl is 70, so the Q_po_30 power law and its linear factor
                    // see different powers.
                    _pnQpo_gEl = 400.0;
                }
                else
                {
                    _pnQpo_gEl = a_RT_Data_Generateur_combustion.Pn_gen;
                }

                // For wood boilers this 70 cap limits the power used by both default efficiencies,
                // the linear factor of Q_po_30 and the auxiliary default.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 70) // 70kW -> 70
                {
                    _pKaux_gEl = 70.0;
                }
                else
                {
                    _pKaux_gEl = a_RT_Data_Generateur_combustion.Pn_gen;
                }

                // The object is created only after every coefficient lookup has passed, so a
                // rejected input never leaves a partly built wood generator. P_Qp_g_fonc is 0.25
                // here, against 0.3 for every other type.
                metG = new COMETH_Data_Generateur_ChaudiereBois();
                metG.PCSI = 1.3;
                metG.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                metG.P_Qp_g_fonc = 0.25;
                metG.Id_Fl_Aval = E_Id_Fluide.Eau;
                metG.Id_En_Gen = E_Id_En_Gen.Bois;

                // A wood boiler with no fuel type is rejected. TypeCombustibleBois is copied only
                // in this branch.
                if (a_RT_Data_Generateur_combustion.TypeCombustibleBois == RT_TypesCombustiblesBois.sansObjet)
                {
                    throw new InputDataException("Chaudière bois (" + a_RT_Data_Generateur_combustion.Name + "): le type de combustible bois n'est pas défini.", a_RT_Data_Generateur_combustion);
                }
                metG.TypeCombustibleBois = a_RT_Data_Generateur_combustion.TypeCombustibleBois;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz)
            {
                //AnnexeC.2.4.b
                if (a_RT_Data_Generateur_combustion.Pn_gen < 5)
                {
                    // The under-5 kW test comes first, so a small unit fitted with a
                    // micro-ventouse still gets 80. Every beta is 0, so the default R_pn does not
                    // depend on power: a chimney unit of any size from 5 kW up gets 82. The zero
                    // Pint pair is never read because this type skips the R_Pint step.
                    _alphaPn = 80.0;   // alpha_rendement_PN = 80 pour Radiateur gaz (kW < 5)
                    _betaPn = 0.0;    // beta_rendement_PN  =  0 pour Radiateur gaz (kW < 5)
                    _alphaPint = 0.0;    // alpha_rendement_PN = 0 pour radiateur à gaz <5kW
                    _betaPint = 0.0;    // beta_rendement_PN  = 0 pour radiateur à gaz <5kW
                }
                else if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Micro_ventouse)
                {
                    _alphaPn = 84.0; // alpha_rendement_PN = 84 pour Radiateur gaz (kW > 5 - ventouse)
                    _betaPn = 0.0;  // beta_rendement_PN  = 0 pour Radiateur gaz (kW > 5 - ventouse) 
                    _alphaPint = 0.0;    // alpha_rendement_PN = 0 pour Radiateur gaz (kW > 5 - ventouse)  (rendement en PINT)
                    _betaPint = 0.0;    // beta_rendement_PN  = 0 pour Radiateur gaz (kW > 5 - ventouse)  (rendement en PINT)
                }
                else
                {
                    _alphaPn = 82.0; // alpha_rendement_PN = 82 pour Radiateur gaz (kW > 5 - cheminée)
                    _betaPn = 0.0;  // beta_rendement_PN  =  0 pour Radiateur gaz (kW > 5 - cheminée) 
                    _alphaPint = 0.0;    // alpha_rendement_PN = 0 pour Radiateur gaz (kW > 5 - cheminée)  (rendement en PINT)
                    _betaPint = 0.0;    // beta_rendement_PN  =  0 pour Radiateur gaz (kW > 5 - cheminée)  (rendement en PINT)
                }
                // The defaults are additive: 40 for a micro-ventouse plus 40 for an emission-side
                // fan, with beta forced to 0. A micro-ventouse with a fan gets W_aux_nom 80 at any
                // power, and a chimney unit without a fan gets 0.
                if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Micro_ventouse)
                {
                    _alphaKaux_gEl = 40.0;
                }
                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Avec_ventilateur_cote_emission)
                {
                    _alphaKaux_gEl += 40;
                }
                _betaKaux_gEl = 0;

                metG = new COMETH_Data_Generateur_RadiateurGaz();
                metG.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                // Radiators, tubes and panels set P_Qp_g to 0 outright instead of deriving it from
                // Ventilation.
                metG.P_Qp_g = 0;
                metG.P_Qp_g_fonc = 0.3;
                metG.Id_Fl_Aval = E_Id_Fluide.Air;
                metG.Id_En_Gen = E_Id_En_Gen.Gaz;

                // Fmaj is set only when Evac_Fumee matches one of the tested values. For any other
                // value this method leaves Fmaj as the object already holds it.
                if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Micro_ventouse)
                {
                    metG.Fmaj = 1.02; // Fmaj = 1,02 pour Radiateur gaz (ventouse)
                }
                else if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Micro_ventouse)
                {
                    metG.Fmaj = 1.04;// Fmaj = 1,04 pour Radiateur gaz (micro-vnetouse)
                }
                else if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Cheminee)
                {
                    metG.Fmaj = 1.06;// Fmaj = 1,06 pour Radiateur atmosphérique gaz (chemniée)
                }

                // The power is not capped here. The Q_po_30 pair stays 0 for radiators, so the
                // default Q_po_30 = Pn × (0 + 0 × log) works out to 0.
                _pKaux_gEl = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
            {
                // The boundary belongs to the upper band: 9.99 kW gets 82 and 10 kW gets 84. Both
                // betas are 0, so there is no log term.
                if (a_RT_Data_Generateur_combustion.Pn_gen < 10)
                {
                    _alphaPn = 82.0; // alpha_rendement_PN = 82 pour Chauffe-eau (kW < 10)
                    _betaPn = 0.0;  // beta_rendement_PN  = 0 pour Chauffe-eau (kW < 10)
                    _alphaPint = 0.0;    // alpha_rendement_PN = 0 pour Chauffe-eau (kW < 10)  (rendement en PINT)
                    _betaPint = 0.0;    // beta_rendement_PN  = 0 pour Chauffe-eau (kW < 10)  (rendement en PINT)
                }
                else if (a_RT_Data_Generateur_combustion.Pn_gen >= 10)
                {
                    _alphaPn = 84.0; // alpha_rendement_PN = 84 pour Chauffe-eau (kW >= 10)
                    _betaPn = 0.0;  // beta_rendement_PN  = 0 pour Chauffe-eau (kW >= 10)
                    _alphaPint = 0.0;    // alpha_rendement_PN = 0 pour Chauffe-eau (kW >= 10)   (rendement en PINT)
                    _betaPint = 0.0;    // beta_rendement_PN  = 0 pour Chauffe-eau (kW >= 10)   (rendement en PINT)
                }
                // The default auxiliary power is 0, and with no Q_po_30 coefficients set, the
                // default Q_po_30 is also 0 for water heaters.
                _alphaKaux_gEl = 0.0;
                _betaKaux_gEl = 0.0;

                metG = new COMETH_Data_Generateur_ChauffeEauGaz();
                metG.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                metG.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                metG.P_Qp_g_fonc = 0.3;
                metG.Id_Fl_Aval = E_Id_Fluide.Eau;
                metG.Id_En_Gen = E_Id_En_Gen.Gaz;
                _pKaux_gEl = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation)
            {
                // Both pairs have beta 0, so the default Q_po_30 reduces to Pn × alpha / 100 ×
                // 1000. For an Autres_accumulateurs_gaz unit at 30 kW that gives 30 × 1.5 × 10 =
                // 450. An unrecognised accumulator kind throws only when Q_po_30 uses the default
                // status.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Par_Defaut)
                {
                    if (a_RT_Data_Generateur_combustion.Accumulateur_Gaz == E_Accumulateur_Gaz.Accumulateurs_gaz_appareils_de_plus_de_200litre_avec_temps_demontee_en_temperature_inferieure_45_mn)
                    {
                        // AnnexeC.2.4.d
                        _alphaQponderee = 1.70;
                        _betaQponderee = 0.0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Accumulateur_Gaz == E_Accumulateur_Gaz.Autres_accumulateurs_gaz)
                    {
                        _alphaQponderee = 1.50;
                        _betaQponderee = 0.0;
                    }
                    else
                    {
                        throw new InputDataException("Le type d'accumulateur gaz n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                // Accumulators reject both justified and declared R_pn later, so these constants
                // are used only when the status is default. A certified R_pn replaces them.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                {
                    _alphaPn = 84.0; // alpha_rendement_PN = 84 pour Accumulateur gaz standard
                    _betaPn = 0;     // beta_rendement_PN  = 0 pour Accumulateur gaz standard
                    _alphaPint = 0.0; // alpha_rendement_PN = 0 pour Accumulateur gaz standard (rendement en PINT)
                    _betaPint = 0;   // beta_rendement_PN  = 0 pour Accumulateur gaz standard
                }
                else
                {
                    _alphaPn = 98.0; // alpha_rendement_PN = 98 pour Accumulateur gaz à condensation
                    _betaPn = 0;     // beta_rendement_PN  = 0 pour Accumulateur gaz à condensation 
                    _alphaPint = 0.0; // alpha_rendement_PN = 0 pour Accumulateur gaz à condensation (rendement en PINT)
                    _betaPint = 0;   // beta_rendement_PN  = 0 pour Accumulateur gaz à condensation
                }
                _alphaKaux_gEl = 0.0;
                _betaKaux_gEl = 0;

                metG = new COMETH_Data_Generateur_AccumulateurGaz();
                metG.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                metG.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                metG.P_Qp_g_fonc = 0.3;
                metG.Id_Fl_Aval = E_Id_Fluide.Eau;
                metG.Id_En_Gen = E_Id_En_Gen.Gaz;
                _pKaux_gEl = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
            {
                // Warm-air units use fixed Q_po_30 coefficients regardless of the Ventilation
                // field, unlike the gas and oil boilers.
                _alphaQponderee = 2.5; // alpha = 2,5 pour Air chaud gaz/fuel hors embarqué
                _betaQponderee = -0.8; //beta = -0,8 pour Air chaud gaz/fuel hors embarqué

                // The default auxiliary power is linear in the capped power. At 50 kW it is 4 × 50
                // = 200 without an emission fan and 54 × 50 = 2700 with one. Because of the 300
                // cap, anything above 300 kW gives 16200 with a fan.
                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Sans_ventilateur_cote_emission)
                {
                    _alphaKaux_gEl = 0.0;
                    _betaKaux_gEl = 4.0;  // Pktdf = 4 x Pint
                }
                else
                {
                    _alphaKaux_gEl = 0.0;
                    _betaKaux_gEl = 54.0;  // Pktdf = 54 x Pint
                }

                // Every beta is 0, so default efficiencies are flat: 84/77 for standard units and
                // 90/83 for condensing units, at any power.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                {
                    _alphaPn = 84.0;// alpha_rendement_PN = 84 pour Air chaud gaz/fuel hors embarqué
                    _betaPn = 0.0; // beta_rendement_PN  = 0 pour Air chaud gaz/fuel hors embarqué
                    _alphaPint = 77.0; // alpha_rendement_PN = 77 pour Air chaud gaz/fuel hors embarqué (rendement en PINT)
                    _betaPint = 0.0; // beta_rendement_PN  = 0 pour Air chaud gaz/fuel hors embarqué
                }
                else
                {
                    _alphaPn = 90.0;// alpha_rendement_PN = 90 pour Air chaud gaz/fuel hors embarqué condensation
                    _betaPn = 0.0; // beta_rendement_PN  = 0 pour Air chaud gaz/fuel hors embarqué condensation
                    _alphaPint = 83.0; // alpha_rendement_PN = 83 pour Air chaud gaz/fuel hors embarqué condensation (rendement en PINT)
                    _betaPint = 0.0; // beta_rendement_PN  = 0 pour Air chaud gaz/fuel hors embarqué condensation
                }

                // The 300 kW cap here bounds the auxiliary default and the Q_po_30 terms. With the
                // fixed 2.5/-0.8 pair at 300 kW, Q_po_30 = 300 × (2.5 − 0.8 × 2.477) / 100 × 1000
                // ≈ 1554.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 300)
                {
                    _pKaux_gEl = 300; // Prendre Pn pour l'Eq. (D3)
                }
                else
                {
                    _pKaux_gEl = a_RT_Data_Generateur_combustion.Pn_gen;
                }
                metG = new COMETH_Data_Generateur_AirChaud();
                metG.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                metG.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                metG.P_Qp_g_fonc = 0.3;
                metG.Id_Fl_Aval = E_Id_Fluide.Air;
                metG.Id_En_Gen = E_Id_En_Gen.Gaz;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
            {
                // Auxiliaries stay 0 unless an emission-side fan is present. With a fan, W_aux_nom
                // = 54 × Pn_gen, uncapped, so a 30 kW tube gets 1620. The Q_po_30 pair is left at
                // 0.
                _alphaPn = 85.0; // alpha_rendement_PN = 85 pour Tube_radiant gaz, alpha_rendement_PN =  85
                _betaPn = 0.0;  // beta_rendement_PN  = 0 pour Tube_radiant gaz
                _alphaPint = 0.0; // alpha_rendement_PN = 0 pour Tube_radiant (rendement en PINT)
                _betaPint = 0.0;  // beta_rendement_PN  = 0 pour Tube_radiant
                _alphaKaux_gEl = 0.0;
                _betaKaux_gEl = 0.0;

                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Avec_ventilateur_cote_emission)
                {
                    _alphaKaux_gEl = 0.0;
                    _betaKaux_gEl = 54.0; // Pktdf = 54 x Pint
                }

                metG = new COMETH_Data_Generateur_TubeRadiantGaz();
                metG.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                metG.P_Qp_g = 0;
                metG.P_Qp_g_fonc = 0.3;
                metG.Id_Fl_Aval = E_Id_Fluide.Air;
                metG.Id_En_Gen = E_Id_En_Gen.Gaz;
                metG.Fmaj = 1.06; // Fmaj = 1,06 pour tube radiant gaz
                _pKaux_gEl = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
            {
                // This branch matches the tube branch except for a default R_pn of 90 and Fmaj 1,
                // so the same 54 × Pn_gen fan rule applies.
                _alphaPn = 90.0; // alpha_rendement_PN = 90 pour Panneau_radiant gaz, alpha_rendement_PN =  90 
                _betaPn = 0.0;  // beta_rendement_PN  = 0 pour Panneau_radiant gaz
                _alphaPint = 0.0; // alpha_rendement_PN = 0 pour Panneau_radiant (rendement en PINT)
                _betaPint = 0.0;  // beta_rendement_PN  = 0 pour Panneau_radiant
                _alphaKaux_gEl = 0.0;
                _betaKaux_gEl = 0.0;
                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Avec_ventilateur_cote_emission)
                {
                    _alphaKaux_gEl = 0.0;
                    _betaKaux_gEl = 54.0; // Pktdf = 54 x Pint
                }

                metG = new COMETH_Data_Generateur_PanneauRadiantGaz();
                metG.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                metG.P_Qp_g = 0;
                metG.P_Qp_g_fonc = 0.3;
                metG.Id_Fl_Aval = E_Id_Fluide.Air;
                metG.Id_En_Gen = E_Id_En_Gen.Gaz;
                metG.Fmaj = 1; // Fmaj = 1 pour Panneau radiant gaz
                _pKaux_gEl = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else
            {
                // Rejecting unknown types here is what guarantees metG is assigned before the
                // shared fields below.
                throw new InputDataException("Le type de votre générateur à combustion n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
            }

            // "common" to all generators
            metG.Combustible_Gaz = a_RT_Data_Generateur_combustion.Combustible_Gaz;
            metG.Index = a_RT_Data_Generateur_combustion.Index;
            metG.Name = a_RT_Data_Generateur_combustion.Name;
            // Water-side generators take the outlet maximum from _tOutMax, and air-side ones use a
            // literal 100. Every type branch sets _tOutMax to 100, so both paths give 100 in this
            // method. The lower bound is -273 for both.
            if (metG.Id_Fl_Aval == E_Id_Fluide.Eau)
            {
                metG.Theta_max_av_IGen = _tOutMax;
                metG.Theta_min_av_IGen = -273;
            }
            else
            {
                metG.Theta_max_av_IGen = 100;
                metG.Theta_min_av_IGen = -273;
            }
            metG.Nb_Temp_Aval = 2;
            metG.Rdim = a_RT_Data_Generateur_combustion.Rdim;
            metG.Idpriorite_Ch = a_RT_Data_Generateur_combustion.Idpriorite_Ch;
            // Set to 0 for every type, with no input field read, whereas the heating and hot-water
            // priorities are copied from the record.
            metG.Idpriorite_Fr = 0;
            metG.Idpriorite_Ecs = a_RT_Data_Generateur_combustion.Idpriorite_Ecs;
            // The enum field used for Id_Fou_Gen depends on the type group: field 4 for air and
            // radiant types, field 5 for water heaters and accumulators, field 1 for boilers. The
            // integer-to-enum cast does not validate, so an undefined value is passed through
            // unchanged.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
            {
                // on met l'id_fou_gen_4
                metG.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)a_RT_Data_Generateur_combustion.Id_Fou_Gen_4;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
            {
                // on met l'id_fou_gen_5
                metG.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)a_RT_Data_Generateur_combustion.Id_Fou_Gen_5;
                metG.Id_Saisonnier_ECS = a_RT_Data_Generateur_combustion.Id_Saisonnier_ECS;
            }
            else
            {
                metG.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)a_RT_Data_Generateur_combustion.Id_Fou_Gen_1;
            }
            metG.Generateur = a_RT_Data_Generateur_combustion.Generateur;
            metG.Theta_Fonc_Max = _tOutMax;
            metG.Theta_Fonc_Min = _tOutMin;
            metG.W_veille = a_RT_Data_Generateur_combustion.Q_veille;
            // Pint and Pn_gen are scaled by 1000 on the object, while _pKaux_gEl and the default
            // formulas keep the unscaled kW input. That is why the default Q_po_30 formulas
            // multiply by 1000 at their end.
            metG.Pint = a_RT_Data_Generateur_combustion.Pint * 1000;
            metG.Pn_Gen = a_RT_Data_Generateur_combustion.Pn_gen * 1000;
            metG.Id_Saisonnier_ECS = a_RT_Data_Generateur_combustion.Id_Saisonnier_ECS;

            // Forced to 0 for every combustion type, and no input is read for it.
            metG.P_abs_veilleuse = 0;

            // RENDEMENTS Pn
            if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee)
            {
                // The R_pn status chain is ordered: certified values are stored as entered,
                // justified ×0.9, declared ×0.8 under a cap, and any other status falls through to
                // the default formula. Each entered path applies the 40 threshold before any
                // scaling.
                if (a_RT_Data_Generateur_combustion.R_pn < rendement_faible)
                {
                    throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + rendement_faible.ToString() + "%.", a_RT_Data_Generateur_combustion, "R_pn");
                }

                metG.R_pn = a_RT_Data_Generateur_combustion.R_pn;
            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Justifiee)
            {
                // Water heaters and accumulators cannot take a justified R_pn. A justified 92 on
                // any other type is stored as 82.8.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                {
                    throw new InputDataException("Accumuluteur ou chauffe-eau gaz : le statut de valeur justifiée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");
                }
                if (a_RT_Data_Generateur_combustion.R_pn < rendement_faible)
                {
                    throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + rendement_faible.ToString() + "%.", a_RT_Data_Generateur_combustion, "R_pn");
                }

                metG.R_pn = 0.9 * a_RT_Data_Generateur_combustion.R_pn;
            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Declaree)
            {
                // Caps are chosen in order: 70 for wood, 86 for warm air, 86 for every other
                // non-radiant, non-water-heater, non-accumulator type, and rejection for water
                // heaters and accumulators. Radiators, tubes and panels keep 90.
                double _plafondRenda = 90;
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    _plafondRenda = 70;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                {
                    _plafondRenda = 86;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant
                && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Accumulateur_gaz_standard && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                {
                    _plafondRenda = 86;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                {
                    throw new InputDataException("Accumuluteur ou chauffe-eau gaz : le statut de valeur déclarée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");
                }
                if (a_RT_Data_Generateur_combustion.R_pn < rendement_faible)
                {
                    throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + rendement_faible.ToString() + "%.", a_RT_Data_Generateur_combustion, "R_pn");
                }
                // The cap only matters when 0.8 × R exceeds it, that is above 107.5 for a cap of
                // 86 or 87.5 for a cap of 70. A declared 95 on a gas boiler gives min(76, 86) =
                // 76, and a declared 90 on a wood boiler gives min(72, 70) = 70.
                metG.R_pn = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_pn, _plafondRenda);
            }
            else
            {
                // A cogeneration unit must enter at least a declared R_pn. The default formula is
                // refused for it here, and likewise for R_Pint below.
                if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
                {
                    throw new InputDataException("Cogénérateur: les valeurs par défaut de rendement thermique ne peuvent pas être utilisées pour un module de cogénération. Un rendement déclaré par le fabricant est a minima nécessaire.", a_RT_Data_Generateur_combustion, "R_pn");
                }
                // Uses the coefficients and capped power from the dispatch. At 1 kW the log term
                // is 0, so R_pn equals alpha. Math.Log10 of 0 is negative infinity, so a zero
                // Pn_gen does not give a finite default R_pn.
                metG.R_pn = _alphaPn + _betaPn * Math.Log10(_pKaux_gEl);
            }

            // RENDEMENTS Pint
            if (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant
            && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Chauffe_eau_gaz && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation
            && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Accumulateur_gaz_standard
            )
            {
                // This whole step is skipped for radiators, tubes, panels, water heaters and
                // accumulators. For those types the method never assigns R_Pint, and the final
                // PCSI and cogeneration checks use whatever value the object already holds. The
                // certified and justified paths mirror R_pn, with no per-type rejection.
                if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee)
                {
                    if (a_RT_Data_Generateur_combustion.R_Pint < rendement_faible)
                    {
                        throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + rendement_faible.ToString() + "%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                    metG.R_Pint = a_RT_Data_Generateur_combustion.R_Pint;
                }
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Justifiee)
                {
                    if (a_RT_Data_Generateur_combustion.R_Pint < rendement_faible)
                    {
                        throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + rendement_faible.ToString() + "%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                    metG.R_Pint = 0.9 * a_RT_Data_Generateur_combustion.R_Pint;
                }
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Declaree)
                {
                    // Pint caps are 93 by default, 60 for wood and 81 for warm air. Types that
                    // would need a rejection never reach this step. A declared 95 on a gas boiler
                    // gives min(76, 93) = 76, and a declared 80 on a wood boiler gives min(64, 60)
                    // = 60.
                    double _plafondRenda = 93;
                    if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                    {
                        _plafondRenda = 60;
                    }
                    else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                    {
                        _plafondRenda = 81;
                    }

                    if (a_RT_Data_Generateur_combustion.R_Pint < rendement_faible)
                    {
                        throw new InputDataException("Le calcul ne tolère pas des rendements inférieurs à " + rendement_faible.ToString() + "%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                    metG.R_Pint = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_Pint, _plafondRenda);
                }
                else
                {
                    if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
                    {
                        throw new InputDataException("Cogénérateur: les valeurs par défaut de rendement thermique ne peuvent pas être utilisées pour un module de cogénération. Un rendement déclaré par le fabricant est a minima nécessaire.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                    // Only types with non-zero Pint coefficients reach this line. For example, a
                    // Classe_3 wood boiler at 100 kW gets 68 + 6 × log10(70) ≈ 68 + 11.07 = 79.07,
                    // because of its 70 kW cap.
                    metG.R_Pint = _alphaPint + _betaPint * Math.Log10(_pKaux_gEl);
                }
            }


            // AUXILIAIRES
            if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
            {
                // A measured Q_po_30 is copied as entered, without the × 1000 that both default
                // formulas apply.
                metG.Q_po_30 = a_RT_Data_Generateur_combustion.Q_po_30;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
            {
                // Power law for wood: capped _pKaux_gEl × alpha × _pnQpo_gEl^beta / 100 × 1000.
                // With negative betas, a larger _pnQpo_gEl lowers the result.
                metG.Q_po_30 = _pKaux_gEl * _alphaQponderee * Math.Pow(_pnQpo_gEl, _betaQponderee) / 100 * 1000;
            }
            else
            {
                // Log10 law for every non-wood type. Radiators, water heaters, tubes and panels
                // have both coefficients at 0, so their default Q_po_30 is 0. Accumulators have
                // beta 0, so theirs is linear in power.
                metG.Q_po_30 = _pKaux_gEl * (_alphaQponderee + _betaQponderee * Math.Log10(_pKaux_gEl)) / 100 * 1000;
            }

            // This list names every type allowed a default auxiliary power and leaves out exactly
            // the six gas and oil boilers. Those boilers fall to the else branch and copy
            // Q_aux_nom, which the early check has already required to be measured.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
            {
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
                {
                    // donnée mesurée
                    metG.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
                }
                else
                {
                    // valeur par défaut
                    metG.W_aux_nom = _alphaKaux_gEl + _betaKaux_gEl * _pKaux_gEl;
                }
            }
            else
            {
                // valeur saisie
                metG.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
            }

            // Cogeneration data is attached only for non-radiant types flagged Oui. The efficiency
            // check after the PCS test reads Module_Cogeneration under the same condition, so this
            // block must run first or that check would dereference a missing module.
            if (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant
            && a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui
            )
            {
                // COGENERATEUR si définie
                metG.Is_Cogeneration = a_RT_Data_Generateur_combustion.Is_Cogeneration;
                metG.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge;
                metG.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                metG.Id_app_inte = a_RT_Data_Generateur_combustion.Id_app_inte;


                // The module is linked to metG before its fields are filled. The later check reads
                // R_Prelec and Pn_Prelec through metG.Module_Cogeneration.
                COMETH_Data_Module_Cogeneration cgeM = new();
                metG.Module_Cogeneration = cgeM;
                cgeM.Id_app_inte = (E_Type_Appoint)a_RT_Data_Generateur_combustion.Id_app_inte;


                cgeM.Pn_Prelec = a_RT_Data_Generateur_combustion.Pn_Prelec * 1000;
                // With a separate top-up, the module's thermal power may equal but not exceed
                // Pn_gen, and the comparison uses unscaled kW. For example, 30 against 25 throws.
                // With an integrated top-up, the module takes the full generator power, scaled by
                // 1000.
                if (a_RT_Data_Generateur_combustion.Id_app_inte == E_Cogeneration_Appoint_Separe_Integre.Appoint_separe)
                {
                    // la puissance du module de cogéné doit être inf à la puissance du générateur à combustion
                    if (a_RT_Data_Generateur_combustion.Pn_th_coge > a_RT_Data_Generateur_combustion.Pn_gen)
                    {
                        throw new InputDataException("La puissance du module de cogénération doit être inférieure à la puissance nominale de l'ensemble", a_RT_Data_Generateur_combustion, "Pn_th_coge");
                    }

                    cgeM.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge * 1000;
                }
                else
                {
                    cgeM.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_gen * 1000;
                }

                cgeM.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                cgeM.R_Prelec = a_RT_Data_Generateur_combustion.R_Prelec;

                // Both activation rates are fixed at 0.5, and no input field is read for them.
                cgeM.Taux_activ_coge = 0.5;
                cgeM.Taux_Ch_Activ_Coge = 0.5;
            }

            // Runs for every type after both efficiencies are set. For oil with PCSI 1.07, an R_pn
            // of 107 gives exactly 100 and passes, while 108 gives about 100.9 and throws. For
            // wood with PCSI 1.3, the limit is 130.
            if (Math.Max(metG.R_pn, metG.R_Pint) / metG.PCSI > 100)
            {
                throw new InputDataException("Générateur à combustion: la saisie des performances du générateur à combustion conduit à des rendements sur PCS égaux ou supérieurs à l’unité. Modifier les paramètres de rendement thermique.", a_RT_Data_Generateur_combustion);
            }

            if (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Radiateur_gaz && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Tube_radiant && a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Panneau_radiant
            && a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
            {
                // Trace with oil at Pn_gen 20, R_pn 90, R_Prelec 30 and Pn_Prelec 5: Pe_Coge =
                // 2000000 / 90 ≈ 22222, and the electrical term is min(6667, 5000) = 5000. The
                // total is 25000, giving 100 × 25000 / 22222 = 112.5. Divided by 1.07 that is ≈
                // 105.1, which is above 100 and throws.
                var Pe_Coge = 100 * metG.Pn_Gen / metG.R_pn;
                var Pe_Coge_int = 100 * metG.Pint / metG.R_Pint;
                var Pe_Pn_calcul_total = metG.Pn_Gen + Math.Min(0.01 * metG.Module_Cogeneration.R_Prelec * Pe_Coge, metG.Module_Cogeneration.Pn_Prelec);
                var Pe_Pint_calcul_total = metG.Pint + Math.Min(0.01 * metG.Module_Cogeneration.R_Prelec * Pe_Coge_int, metG.Module_Cogeneration.Pn_Prelec);

                double _rendementTotal_Pe_Pn = 100 * Pe_Pn_calcul_total / Pe_Coge;
                double _rendementTotal_Pe_Pint = 100 * Pe_Pint_calcul_total / Pe_Coge_int;

                if (Math.Max(_rendementTotal_Pe_Pn, _rendementTotal_Pe_Pint) / metG.PCSI > 100)
                {
                    throw new InputDataException("Cogénérateur: la saisie des performances conduit à des rendements globaux sur PCS égaux ou supérieurs à l’unité. Modifier les paramètres de rendement thermique et électrique.", a_RT_Data_Generateur_combustion);
                }
            }

            // The result leaves this method only after every type, status and ratio check has
            // passed, so callers never receive a partly validated generator.
            return metG;
        }
    }
}
