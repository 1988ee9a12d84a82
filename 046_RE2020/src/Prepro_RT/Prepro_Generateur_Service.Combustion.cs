/*
 * Converts one combustion generator entry into the engine's generator object, and the Generateur
 * value decides which concrete engine subtype is created. Control runs in fixed stages. First come
 * the operating temperatures and a boiler check on Q_aux_nom. Next, one type branch creates the
 * object and fills locals with default-formula coefficient pairs and a capped working power.
 * Shared fields follow, then R_pn, R_Pint, Q_po_30 and W_aux_nom taken from their value statuses,
 * and finally the cogeneration module and two PCS ratio checks. The locals declared at the top
 * carry state between stages, so a coefficient pair a branch leaves unset enters the later default
 * formula as 0. Get_PCSI_Gaz and Get_P_Qp_g, from the same partial class, supply the fuel and
 * ventilation values.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using RE2020.Entree.Gen;
using RE2020.Extensions;
using RE2020.Extensions.Enums;

namespace RE2020.Prepro_RT
{
    internal partial class Prepro_Generateur_Service
    {
        //******************************************************
        private COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur Create_Generateur_Combustion(RT_Data_Generateur_Combustion a_RT_Data_Generateur_combustion)
        {
            // Builds the engine's generator object from the user's combustion generator entry. It
            // first picks default coefficients and operating temperatures by generator type. It
            // then turns certified, justified, declared or default efficiencies into engine
            // values. Every inconsistent or unknown choice throws InputDataException instead of
            // returning a partial object.
            COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_Combustion COMETH_Data_Generateur_combustion;
            // Maximum operating temperature. The first stage sets it and it is copied to the
            // engine near the end. For water-side generators it also becomes Theta_max_av_IGen.
            double Theta_Fonc_Max = 0;
            // Minimum operating temperature. It is fixed for wood and air-side types, and
            // otherwise taken from the measured entry or a per-boiler default.
            double Theta_Fonc_Min = 0;
            // Working power used in every default formula, in the same unit as the entered Pn_gen
            // (before the factor 1000). Boilers cap it at 400, wood at 70 and air heaters at 300.
            // The other types use Pn_gen as entered.
            double Pn_Gen_Fonc = 0;
            // Each _ult/_coef pair holds the constant term and the slope of one default formula.
            // For efficiencies the formula is _ult + _coef * log10(Pn_Gen_Fonc).
            double R_pn_ult = 0;
            // Slope of the log10 term for the default nominal efficiency. A 0 makes the default
            // flat.
            double R_pn_coef = 0;
            // Constant term of the default intermediate-load efficiency. Types without an
            // intermediate-load efficiency leave it at 0, and it is never used for them.
            double R_Pint_ult = 0;
            double R_Pint_coef = 0;
            // Constant term of the standby-loss factor. It is used in a log10 law, except for
            // wood, where Q_po_30_coef becomes the exponent of a power law.
            double Q_po_30_ult = 0;
            // Slope or exponent for the standby-loss factor. Types that never set the Q_po_30 pair
            // get a default Q_po_30 of Pn_Gen_Fonc * 0, that is 0.
            double Q_po_30_coef = 0;
            // Constant part of the default auxiliary power, computed later as W_aux_Nom_ult +
            // W_aux_Nom_coef * Pn_Gen_Fonc. This applies only to non-boiler types.
            double W_aux_Nom_ult = 0;
            // Per-unit-of-power part of the default auxiliary power. It is multiplied by the
            // capped Pn_Gen_Fonc, not by the raw Pn_gen.
            double W_aux_Nom_coef = 0;
            // Wood-only power, capped at 400. It is the base of the power law in the wood standby
            // formula, while Pn_Gen_Fonc (capped at 70) is the multiplier.
            double Pn_Gen_Bois = 0;
            // This is the lowest efficiency, in percent, accepted for any entered R_pn or R_Pint.
            double Abs_Coef = 40;
            // Power cap for boiler default formulas and for Pn_Gen_Bois. An entry of exactly 400
            // gives 400 from either side of the comparison.
            double Pn_Gen_ChaudNorm = 400;
            // Cap applied to Pn_Gen_Fonc for wood only. A wood unit at 100 therefore evaluates its
            // efficiency defaults at log10(70).
            double Pn_Gen_Pac = 70;

            //******************************
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bois)
            {
                // Wood limits are fixed at 100 and 70, so a measured Theta_Fonc_Min on a wood
                // entry is ignored.
                Theta_Fonc_Max = 100;
                Theta_Fonc_Min = 70;
            }
            else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Radiateur_Gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationNaturelle)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationForcee)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_TubeRadiant_gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_PanneauRadiantGaz))
            {
                // Air-side emitters get a fixed band from 20 to 100, whatever
                // Valeur_Mesuree_Defaut_Theta_Min says.
                Theta_Fonc_Max = 100;
                Theta_Fonc_Min = 20;
            }
            else
            {
                // The maximum is 100 in every branch of this block, so the engine always receives
                // Theta_Fonc_Max = 100.
                Theta_Fonc_Max = (double)100;

                // A measured minimum temperature is honoured only for types outside the wood and
                // air-side group. Those types have fixed limits set above.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Theta_Min == E_Valeur_Mesuree_Defaut.Valeur_Mesuree_Defaut_MESURE)
                    Theta_Fonc_Min = a_RT_Data_Generateur_combustion.Theta_Fonc_Min;
                else
                {
                    // Default minimum operating temperatures are 30 for condensing, 40 for
                    // low-temperature and 50 for standard boilers, and 20 for the remaining types.
                    if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Cond_Gaz
                        || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Cond_Fioul)
                    {
                        // The gas water heater and both gas storage heaters fall through to the
                        // final default of 20. An unknown generator type also gets 20 here, but
                        // the type dispatch below rejects it before anything is stored.
                        Theta_Fonc_Min = 30;
                    }
                    else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bas_Temp_Gaz
                            || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bas_Temp_Fioul)
                    {
                        Theta_Fonc_Min = 40;
                    }
                    else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Std_Gaz
                        || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Std_Fioul)
                    {
                        Theta_Fonc_Min = 50;
                    }
                    else
                        Theta_Fonc_Min = 20;
                }
            }

            // Q_aux_Nom
            if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Std_Fioul)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bas_Temp_Fioul)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Cond_Fioul)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Std_Gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bas_Temp_Gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Cond_Gaz))
            {
                // The six gas and oil boilers have no default auxiliary power: later they store
                // Q_aux_nom as entered. So the default status is refused here, before any engine
                // object exists.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Mesuree_Defaut_DEFAUT)//0= défaut
                    throw new InputDataException("Chaudière gaz ou fioul : le Q_aux_nom (puissance d'auxiliaire à charge nominale) ne peut pas être définie par défaut. Rentrer une valeur",
                                                                  a_RT_Data_Generateur_combustion, "Valeur_Mesuree_Defaut_Q_aux_nom");
            }

            //------------------------------------
            // Chaudière gaz
            if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bas_Temp_Gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Cond_Gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Std_Gaz))
            {
                // The casts to COMETH_Data_Generateur_ChaudiereGaz in the sub-branches below
                // depend on this concrete type being created first.
                COMETH_Data_Generateur_combustion = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz();

                // PCSI comes from the chosen gas fuel. The final check divides the stored
                // efficiencies by it, so it bounds how high R_pn or R_Pint may go.
                COMETH_Data_Generateur_combustion.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                // P_Qp_g depends on the ventilation setting. The same setting also selects the
                // standby curve just below.
                COMETH_Data_Generateur_combustion.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                // The operating share P_Qp_g_fonc is 0.3 for every type in this method except
                // wood, which uses 0.25.
                COMETH_Data_Generateur_combustion.P_Qp_g_fonc = (double)0.3;
                // A water downstream fluid makes the temperature stage later store Theta_Fonc_Max
                // as Theta_max_av_IGen.
                COMETH_Data_Generateur_combustion.Id_Fl_Aval = E_Id_Fluide.ID_Fl_Eau;
                // The oil and wood branches set their own energy ids, and all other branches reuse
                // ID_EN_Chaudiere_Gaz.
                COMETH_Data_Generateur_combustion.Id_En_Gen = E_Id_En_Gen.ID_EN_Chaudiere_Gaz;

                // Natural ventilation gets a steeper standby curve. Example at 24: natural gives
                // 2.5 - 0.8 * 1.38 = 1.40, while other ventilation gives 1.75 - 0.55 * 1.38 =
                // 0.99.
                if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.Ventil_Naturelle)
                {
                    Q_po_30_ult = 2.5;
                    Q_po_30_coef = -0.8;
                }
                else
                {
                    Q_po_30_ult = 1.75;
                    Q_po_30_coef = -0.55;
                }

                //--------------------------------
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Std_Gaz)
                {
                    // Standard gas boiler default R_pn is 84 + 2 * log10(P). Example at 24: 84 + 2
                    // * 1.380 = 86.76.
                    R_pn_ult = 84;
                    R_pn_coef = 2;

                    R_Pint_ult = 80;
                    R_Pint_coef = 3;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).a_nom = 0.04;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).Theta_mes_nom = 70;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).a_int = 0.05;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).Theta_mes_int = 50;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bas_Temp_Gaz)
                {
                    // Low-temperature boilers use the same law, 87.5 + 1.5 * log10(P), for both
                    // loads. Example at 24: 87.5 + 2.07 = 89.57 for R_pn and R_Pint alike.
                    R_pn_ult = 87.5;
                    R_pn_coef = 1.5;
                    R_Pint_ult = 87.5;
                    R_Pint_coef = 1.5;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).a_nom = 0.04;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).Theta_mes_nom = 70;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).a_int = 0.05;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).Theta_mes_int = 40;

                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Cond_Gaz)
                {
                    R_pn_ult = 91;//87.5 puis 91 en juin 2018
                    R_pn_coef = 1;//1.5 puis 1 en juin 2018
                    // Condensing R_Pint default is 97 + log10(P), which is above R_pn. Example at
                    // 24: 98.38, and this higher value is the one the final PCS check tests
                    // through Math.Max.
                    R_Pint_ult = 97;
                    R_Pint_coef = 1;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).a_nom = 0.2;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).Theta_mes_nom = 70;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).a_int = 0.2;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereGaz)(COMETH_Data_Generateur_combustion)).Theta_mes_int = 33;
                }

                // Caps the power used only by the default formulas. The engine's Pn_Gen further
                // down is still built from the uncapped entry, so a 500 entry gives Pn_Gen 500000
                // but evaluates log10(400).
                if (a_RT_Data_Generateur_combustion.Pn_gen >= Pn_Gen_ChaudNorm)
                    Pn_Gen_Fonc = Pn_Gen_ChaudNorm;
                else
                    Pn_Gen_Fonc = a_RT_Data_Generateur_combustion.Pn_gen;
            }//Fin Chaudière gaz

            //--------------------------------------------
            // Chaudière fioul
            else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Std_Fioul)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bas_Temp_Fioul)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Cond_Fioul))
            {
                // Oil boilers follow the same layout as gas boilers. Only the engine subtype, a
                // fixed PCSI and the energy id differ.
                COMETH_Data_Generateur_combustion = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul();
                // PCSI is fixed at 1.07 for oil rather than read from the gas fuel choice, so
                // Combustible_Gaz has no effect on it.
                COMETH_Data_Generateur_combustion.PCSI = 1.07;
                COMETH_Data_Generateur_combustion.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                COMETH_Data_Generateur_combustion.P_Qp_g_fonc = (double)0.3;
                COMETH_Data_Generateur_combustion.Id_Fl_Aval = E_Id_Fluide.ID_Fl_Eau;
                // This is one of only two ids other than ID_EN_Chaudiere_Gaz set in this method;
                // wood sets the other.
                COMETH_Data_Generateur_combustion.Id_En_Gen = E_Id_En_Gen.ID_EN_Chaudiere_Fuel;

                // Same standby curves as gas boilers: 2.5 - 0.8 log10(P) for natural ventilation,
                // 1.75 - 0.55 log10(P) otherwise.
                if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.Ventil_Naturelle)
                {
                    Q_po_30_ult = 2.5;
                    Q_po_30_coef = -0.8;
                }
                else
                {
                    Q_po_30_ult = 1.75;
                    Q_po_30_coef = -0.55;
                }

                //-------------------------------------
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Std_Fioul)
                {
                    // Each oil class copies the matching gas boiler row (R_pn, R_Pint, a_nom,
                    // a_int and both measurement temperatures), so a change to one family usually
                    // needs the same change in the other.
                    R_pn_ult = 84;
                    R_pn_coef = 2;

                    R_Pint_ult = 80;
                    R_Pint_coef = 3;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).a_nom = 0.04;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).Theta_mes_nom = 70;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).a_int = 0.05;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).Theta_mes_int = 50;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bas_Temp_Fioul)
                {
                    R_pn_ult = 87.5;
                    R_pn_coef = 1.5;
                    R_Pint_ult = 87.5;
                    R_Pint_coef = 1.5;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).a_nom = 0.04;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).Theta_mes_nom = 70;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).a_int = 0.05;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).Theta_mes_int = 40;

                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Cond_Fioul)
                {
                    // Example for condensing oil at 24: R_pn 92.38 and R_Pint 98.38. Divided by
                    // PCSI 1.07 this gives about 91.9, well under the final limit of 100.
                    R_pn_ult = 91;//87.5 puis 91 en juin 2018
                    R_pn_coef = 1;//1.5 puis 1 en juin 2018
                    R_Pint_ult = 97;
                    R_Pint_coef = 1;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).a_nom = 0.2;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).Theta_mes_nom = 70;

                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).a_int = 0.2;
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereFioul)COMETH_Data_Generateur_combustion).Theta_mes_int = 33;
                }

                // Same 400 cap as the gas boilers. It affects only the default formulas and the
                // power-scaled standby and auxiliary values.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= Pn_Gen_ChaudNorm)
                    Pn_Gen_Fonc = Pn_Gen_ChaudNorm;
                else
                    Pn_Gen_Fonc = a_RT_Data_Generateur_combustion.Pn_gen;
            }//Fin Chaudière fioul

            //---------------------------------------
            // Chaudière bois
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bois)
            {
                // Wood default efficiencies come from the star class. They are chosen when either
                // R_pn or R_Pint is left at default, so the class must be known even if the other
                // value is certified. Example for 5 stars at 100 (capped to 70): R_pn = 87 +
                // log10(70) = 88.85.
                if ((a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee_Defaut_DEFAUT)
                    || (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee_Defaut_DEFAUT))//0=défaut
                {
                    if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.CHAUD_BOIS_5_etoiles)
                    {
                        // Five-star defaults for R_Pint: 81.5 + 3 * log10(P). At 100, capped to
                        // 70, that is 81.5 + 5.54 = 87.04.
                        R_pn_ult = 87;
                        R_pn_coef = 1;

                        R_Pint_ult = 81.5;
                        R_Pint_coef = 3;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.CHAUD_BOIS_4_etoiles)
                    {
                        // Four-star example at 100 (capped to 70): R_pn = 80 + 2 * 1.845 = 83.69
                        // and R_Pint = 77 + 3 * 1.845 = 82.54.
                        R_pn_ult = 80;
                        R_pn_coef = 2;

                        R_Pint_ult = 77;
                        R_Pint_coef = 3;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.CHAUD_BOIS_3_etoiles)
                    {
                        // Three stars and below share the slope 6. Example at 70: R_pn = 67 + 6 *
                        // 1.845 = 78.07.
                        R_pn_ult = 67;
                        R_pn_coef = 6;

                        R_Pint_ult = 68.0;
                        R_Pint_coef = 6;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.CHAUD_BOIS_2_etoiles)
                    {
                        // The two-star and one-star rows each sit ten points below the class
                        // above. R_Pint stays one point above R_pn in both.
                        R_pn_ult = 57.0;
                        R_pn_coef = 6.0;

                        R_Pint_ult = 58.0;
                        R_Pint_coef = 6.0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.CHAUD_BOIS_1_etoile)
                    {
                        // One-star example at 20: R_pn = 47 + 6 * 1.301 = 54.81, above the 40
                        // floor that applies only to entered values.
                        R_pn_ult = 47.0;
                        R_pn_coef = 6.0;

                        R_Pint_ult = 48.0;
                        R_Pint_coef = 6.0;
                    }
                    else
                        throw new InputDataException("Le type de classe de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                }

                //------------------------------
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Mesuree_Defaut_DEFAUT)//0=défaut
                {
                    // The loading type is read only when Q_po_30 is left at default. With a
                    // measured Q_po_30, an unknown loading type passes unnoticed.
                    if (a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Manuel || a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Manuel_Intermittent)
                    {
                        Q_po_30_ult = (double)8.5;
                        Q_po_30_coef = -0.4;
                    }
                    else if (a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Automatique)
                    {
                        // Automatic loading example at 100: 8.0 * 100^-0.28 = 2.203, then 70 *
                        // 2.203 / 100 * 1000 is about 1542.
                        Q_po_30_ult = (double)8.0;
                        Q_po_30_coef = -0.28;
                    }
                    else
                        throw new InputDataException("Le type de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                }

                //-------------------------------
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Mesuree_Defaut_DEFAUT)//0= défaut
                {
                    // With Naturel, both terms are 0, so the default auxiliary power is 0 at any
                    // power.
                    if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Naturel)
                    {
                        W_aux_Nom_ult = 0;
                        W_aux_Nom_coef = 0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Forcee_Hg)
                    {
                        // Forcee_Hg default: 73.3 + 0.52 * P with P capped at 70. Example at 30:
                        // 73.3 + 15.6 = 88.9.
                        W_aux_Nom_ult = 73.3;
                        W_aux_Nom_coef = 0.52;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Forcee_Bg)
                    {
                        // Forcee_Bg default has no constant term. Example at 30: 10 * 30 = 300,
                        // and at 100 the cap gives 700.
                        W_aux_Nom_ult = 0;
                        W_aux_Nom_coef = 10;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Forcee_Bg_et_Hg)
                    {
                        // The combined fan row is the sum of the top-only and bottom-only rows
                        // (73.3 + 0, 0.52 + 10). Example at 30: 73.3 + 10.52 * 30 = 388.9.
                        W_aux_Nom_ult = 73.3;
                        W_aux_Nom_coef = 10.52;
                    }
                    else
                        throw new InputDataException("Le type de ventilateur de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                }

                // The 400 cap here feeds only the power-law base in the wood standby formula.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= Pn_Gen_ChaudNorm)
                    Pn_Gen_Bois = Pn_Gen_ChaudNorm;
                else
                    Pn_Gen_Bois = a_RT_Data_Generateur_combustion.Pn_gen;

                // Efficiency and auxiliary defaults for wood use this smaller cap. Both the log10
                // terms and the W_aux multiplier therefore stop growing above 70.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= Pn_Gen_Pac)
                    Pn_Gen_Fonc = Pn_Gen_Pac;
                else
                    Pn_Gen_Fonc = a_RT_Data_Generateur_combustion.Pn_gen;

                // The wood object is created only after every coefficient choice. Each unknown
                // class, loading or fan type above throws before anything is allocated.
                COMETH_Data_Generateur_combustion = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereBois();
                // Wood uses a fixed PCSI of 1.3. In the final check, R_pn or R_Pint may then reach
                // 130 before the entry is rejected.
                COMETH_Data_Generateur_combustion.PCSI = 1.3;
                COMETH_Data_Generateur_combustion.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                // Wood is the only type with an operating share of 0.25 instead of 0.3.
                COMETH_Data_Generateur_combustion.P_Qp_g_fonc = (double)0.25;
                COMETH_Data_Generateur_combustion.Id_Fl_Aval = E_Id_Fluide.ID_Fl_Eau;
                COMETH_Data_Generateur_combustion.Id_En_Gen = E_Id_En_Gen.ID_EN_Chaudiere_Bois;
                // The wood fuel type must be set; an empty choice stops the conversion.
                if (a_RT_Data_Generateur_combustion.TypeCombustibleBois == RT_TypesCombustiblesBois.VIDE_RT)
                {
                    // The message includes the entry's Name, and no field name is passed, unlike
                    // most other errors here.
                    throw new InputDataException($"Chaudière bois ({a_RT_Data_Generateur_combustion.Name}): le type de combustible bois n'est pas défini.", a_RT_Data_Generateur_combustion);
                }
                ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChaudiereBois)(COMETH_Data_Generateur_combustion)).TypeCombustibleBois = a_RT_Data_Generateur_combustion.TypeCombustibleBois;
            }//Fin chaudière bois
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Radiateur_Gaz)
            {
                //-------------------------------- 
                if (a_RT_Data_Generateur_combustion.Pn_gen < 5)
                {
                    // Below 5 the flue type is not consulted. The nominal efficiency is a flat 80
                    // (slope 0), so the log10 of the uncapped power has no effect.
                    R_pn_ult = 80;
                    R_pn_coef = 0;

                    // The R_Pint pair is never used for radiators, because the R_Pint stage skips
                    // this type.
                    R_Pint_ult = 0;//Pas définit pour les radiateurs
                    R_Pint_coef = 0;//Pas définit pour les radiateurs
                }
                else
                {
                    // From 5 up, flue type N gives 84 and any other flue type gives 82, both flat.
                    if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Evac_Fumee_Type_N)
                    {
                        R_pn_ult = 84;
                        R_pn_coef = 0;

                        R_Pint_ult = 0;//Pas définit pour les radiateurs
                        R_Pint_coef = 0;//Pas définit pour les radiateurs
                    }
                    else
                    {
                        R_pn_ult = 82;
                        R_pn_coef = 0;

                        R_Pint_ult = 0;//Pas définit pour les radiateurs
                        R_Pint_coef = 0;//Pas définit pour les radiateurs
                    }
                }

                // Radiator auxiliary power is flat: 40 for flue type N, plus 40 for an optional
                // fan. The result is 0, 40 or 80, independent of power.
                if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Evac_Fumee_Type_N)
                {
                    // The N flue adds its 40 before the fan test below adds to it. The order
                    // matters because the fan step uses +=.
                    W_aux_Nom_ult = 40;
                }

                // A flue other than N with an optional fan gives 40, and flue N with the fan gives
                // 80.
                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Ventilateur_Optionel)
                {
                    W_aux_Nom_ult += 40;
                }

                // With a zero slope, the default auxiliary power does not depend on Pn_Gen_Fonc,
                // so leaving radiator power uncapped has no effect here.
                W_aux_Nom_coef = 0;

                // The radiator branch never sets the Q_po_30 pair, so a default Q_po_30 for
                // radiators comes out as 0.
                COMETH_Data_Generateur_combustion = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_RadiateurGaz();
                COMETH_Data_Generateur_combustion.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                // Radiators, radiant tubes and panels get a P_Qp_g of 0 instead of the
                // ventilation-based value.
                COMETH_Data_Generateur_combustion.P_Qp_g = (double)0;
                // The operating share stays 0.3 even though P_Qp_g itself is forced to 0 for this
                // type.
                COMETH_Data_Generateur_combustion.P_Qp_g_fonc = (double)0.3;
                // An air-side fluid makes the temperature stage store a fixed 100 as
                // Theta_max_av_IGen instead of Theta_Fonc_Max.
                COMETH_Data_Generateur_combustion.Id_Fl_Aval = E_Id_Fluide.ID_Fl_Air;
                COMETH_Data_Generateur_combustion.Id_En_Gen = E_Id_En_Gen.ID_EN_Chaudiere_Gaz;

                // Fmaj depends on the flue type: 1.02 for N, 1.04 for N_V, 1.06 for C. Any other
                // flue type leaves Fmaj unset here.
                if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Evac_Fumee_Type_N)
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_RadiateurGaz)(COMETH_Data_Generateur_combustion)).Fmaj = (double)1.02;
                else if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Evac_Fumee_Type_N_V)
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_RadiateurGaz)(COMETH_Data_Generateur_combustion)).Fmaj = (double)1.04;
                else if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Evac_Fumee_Type_C)
                    ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_RadiateurGaz)(COMETH_Data_Generateur_combustion)).Fmaj = (double)1.06;

                // Radiator power is not capped, because none of its default formulas has a
                // power-dependent term except the standby formula, whose coefficients are 0.
                Pn_Gen_Fonc = a_RT_Data_Generateur_combustion.Pn_gen;
            }//Fin radiateur gaz
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_ChauffeEauGaz)
            {
                // Gas water heaters get a flat nominal efficiency of 82 below 10 and 84 from 10
                // up.
                if (a_RT_Data_Generateur_combustion.Pn_gen < 10)
                {
                    // Below 10 the flat default is 82. The R_Pint pair is filled only for
                    // uniformity and is never read for water heaters.
                    R_pn_ult = 82;
                    R_pn_coef = 0;
                    R_Pint_ult = 0;//Pas défini pour le cumulus gaz
                    R_Pint_coef = 0;//Pas défini pour le cumulus gaz
                }
                else if (a_RT_Data_Generateur_combustion.Pn_gen >= 10)
                {
                    // Example: 9.9 gives 82 and 10 gives 84. The step is sharp, with no log10
                    // blending.
                    R_pn_ult = 84;
                    R_pn_coef = 0;
                    R_Pint_ult = 0;//Pas défini pour le cumulus gaz
                    R_Pint_coef = 0;//Pas défini pour le cumulus gaz
                }

                // Water heaters have no auxiliary default term, so a default Q_aux_nom status
                // yields 0.
                W_aux_Nom_ult = 0;
                W_aux_Nom_coef = 0;

                // This branch never sets the Q_po_30 pair, so a default Q_po_30 for gas water
                // heaters is 0.
                COMETH_Data_Generateur_combustion = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_ChauffeEauGaz();
                COMETH_Data_Generateur_combustion.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                COMETH_Data_Generateur_combustion.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                COMETH_Data_Generateur_combustion.P_Qp_g_fonc = (double)0.3;
                COMETH_Data_Generateur_combustion.Id_Fl_Aval = E_Id_Fluide.ID_Fl_Eau;
                COMETH_Data_Generateur_combustion.Id_En_Gen = E_Id_En_Gen.ID_EN_Chaudiere_Gaz;
                // The power is used uncapped. Since every slope here is 0, it only scales the
                // (zero) standby term.
                Pn_Gen_Fonc = a_RT_Data_Generateur_combustion.Pn_gen;
            }//Fin Chauffe eau gaz
            else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_statique)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_catalytique))//Accumulateur gaz
            {
                // Storage heater standby defaults have no power term (coefficient 0), so Q_po_30
                // scales linearly with power.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Mesuree_Defaut_DEFAUT)//0=défaut
                {
                    // The standby row is chosen by Accumulateur_Gaz, not by Generateur, so the two
                    // fields can disagree. Example: a static storage heater at 5 with
                    // Atmo_statique gives 5 * 1.7 / 100 * 1000 = 85.
                    if (a_RT_Data_Generateur_combustion.Accumulateur_Gaz == E_Accumulateur_Gaz.Atmo_statique)
                    {
                        Q_po_30_ult = 1.7;
                        Q_po_30_coef = 0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Accumulateur_Gaz == E_Accumulateur_Gaz.Atmo_catalytique)
                    {
                        Q_po_30_ult = 1.5;
                        Q_po_30_coef = 0;
                    }
                    else
                        throw new InputDataException("Le type d'accumulateur gaz n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                }

                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_statique)
                {
                    // The static storage heater's nominal efficiency is a flat 84.
                    R_pn_ult = 84;
                    R_pn_coef = 0;

                    R_Pint_ult = 0;//Pas défini pour Accu gaz
                    R_Pint_coef = 0;//Pas défini pour Accu gaz
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_catalytique)
                {
                    // The catalytic storage heater's nominal efficiency is a flat 98, the highest
                    // default in this method.
                    R_pn_ult = 98;
                    R_pn_coef = 0;

                    R_Pint_ult = 0;//Pas défini pour Accu gaz
                    R_Pint_coef = 0;//Pas défini pour Accu gaz
                }

                // Storage heaters have no default auxiliary power, so a default status yields 0.
                W_aux_Nom_ult = 0;
                W_aux_Nom_coef = 0;

                // Storage heaters still use the ventilation-based P_Qp_g and a water downstream
                // fluid, unlike the radiant types.
                COMETH_Data_Generateur_combustion = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_AccumulateurGaz();
                COMETH_Data_Generateur_combustion.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                COMETH_Data_Generateur_combustion.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                COMETH_Data_Generateur_combustion.P_Qp_g_fonc = (double)0.3;
                COMETH_Data_Generateur_combustion.Id_Fl_Aval = E_Id_Fluide.ID_Fl_Eau;
                COMETH_Data_Generateur_combustion.Id_En_Gen = E_Id_En_Gen.ID_EN_Chaudiere_Gaz;
                // The uncapped power is used. With coefficient 0 the standby term is exactly
                // proportional to it.
                Pn_Gen_Fonc = a_RT_Data_Generateur_combustion.Pn_gen;
            }//Fin Accumulateur gaz

            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationForcee
                            || a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationNaturelle)
            {
                // Air heaters always get this standby curve, with no test on the Q_po_30 status.
                // Example at 50: 50 * (2.5 - 0.8 * 1.699) / 100 * 1000 is about 570.
                Q_po_30_ult = 2.5;
                Q_po_30_coef = -0.8;

                // For air heaters, auxiliary power is linear in power. Example at 50: an
                // integrated fan gives 4 * 50 = 200, any other fan setting gives 54 * 50 = 2700.
                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Ventilateur_Integre)
                {
                    W_aux_Nom_ult = 0;
                    W_aux_Nom_coef = 4;
                }
                else
                {
                    W_aux_Nom_ult = 0;
                    W_aux_Nom_coef = 54;
                }

                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationNaturelle)
                {
                    // Natural ventilation air heaters get flat efficiencies of 84 nominal and 77
                    // intermediate.
                    R_pn_ult = 84;
                    R_pn_coef = 0;
                    R_Pint_ult = 77;
                    R_Pint_coef = 0;
                }
                else
                {
                    // Forced ventilation air heaters get flat efficiencies of 90 nominal and 83
                    // intermediate.
                    R_pn_ult = 90;
                    R_pn_coef = 0;
                    R_Pint_ult = 83;
                    R_Pint_coef = 0;
                }

                // Air heater formulas are capped at 300 instead of the 400 used for boilers.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 300)
                    Pn_Gen_Fonc = 300;
                else
                    Pn_Gen_Fonc = a_RT_Data_Generateur_combustion.Pn_gen;

                // Air heaters use the ventilation-based P_Qp_g, unlike the radiant types, which
                // force it to 0.
                COMETH_Data_Generateur_combustion = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_AirChaud();
                COMETH_Data_Generateur_combustion.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                COMETH_Data_Generateur_combustion.P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                COMETH_Data_Generateur_combustion.P_Qp_g_fonc = (double)0.3;
                // Air heaters are on the air side, so their maximum downstream temperature is the
                // fixed 100.
                COMETH_Data_Generateur_combustion.Id_Fl_Aval = E_Id_Fluide.ID_Fl_Air;
                COMETH_Data_Generateur_combustion.Id_En_Gen = E_Id_En_Gen.ID_EN_Chaudiere_Gaz;
            }//Fin AirChaud

            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_TubeRadiant_gaz)
            {
                // Radiant tubes have a single flat nominal efficiency of 85, whatever the power or
                // flue.
                R_pn_ult = 85;
                R_pn_coef = 0;

                R_Pint_ult = 0;//Pas défini pour Tube radiant
                R_Pint_coef = 0;//Pas défini pour Tube radiant

                // The zero pair is the default, and only an optional fan replaces it.
                W_aux_Nom_ult = 0;
                W_aux_Nom_coef = 0;

                // An optional fan on a radiant tube or panel adds 54 per unit of power, and
                // without one the auxiliary power stays 0.
                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Ventilateur_Optionel)
                {
                    W_aux_Nom_ult = 0;
                    W_aux_Nom_coef = 54;
                }

                // Neither the radiant tube branch nor the panel branch sets the Q_po_30 pair, so a
                // default Q_po_30 for them is 0.
                COMETH_Data_Generateur_combustion = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_TubeRadiantGaz();
                COMETH_Data_Generateur_combustion.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                // P_Qp_g is forced to 0 here, as for gas radiators.
                COMETH_Data_Generateur_combustion.P_Qp_g = 0;
                COMETH_Data_Generateur_combustion.P_Qp_g_fonc = (double)0.3;
                COMETH_Data_Generateur_combustion.Id_Fl_Aval = E_Id_Fluide.ID_Fl_Air;
                COMETH_Data_Generateur_combustion.Id_En_Gen = E_Id_En_Gen.ID_EN_Chaudiere_Gaz;

                ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_TubeRadiantGaz)(COMETH_Data_Generateur_combustion)).Fmaj = (double)1.06;
                // Uncapped power. It matters only through the optional fan term, 54 * Pn_gen.
                Pn_Gen_Fonc = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            //-----------------------------------------
            // PanneauRadiantGaz                        
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_PanneauRadiantGaz)
            {
                // Radiant panels have a flat nominal efficiency of 90.
                R_pn_ult = 90;
                R_pn_coef = 0;

                R_Pint_ult = 0;//Pas défini pour Panneau
                R_Pint_coef = 0;//Pas défini pour Panneau

                W_aux_Nom_ult = 0;
                W_aux_Nom_coef = 0;

                // The optional fan rule is the same as for radiant tubes: 54 per unit of power.
                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Ventilateur_Optionel)
                {
                    W_aux_Nom_ult = 0;
                    W_aux_Nom_coef = 54;
                }

                // Panels differ from tubes in efficiency (90 against 85) and in Fmaj (1.0 against
                // 1.06).
                COMETH_Data_Generateur_combustion = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_PanneauRadiantGaz();
                COMETH_Data_Generateur_combustion.PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                COMETH_Data_Generateur_combustion.P_Qp_g = 0;
                COMETH_Data_Generateur_combustion.P_Qp_g_fonc = (double)0.3;
                COMETH_Data_Generateur_combustion.Id_Fl_Aval = E_Id_Fluide.ID_Fl_Air;
                COMETH_Data_Generateur_combustion.Id_En_Gen = E_Id_En_Gen.ID_EN_Chaudiere_Gaz;

                ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_PanneauRadiantGaz)(COMETH_Data_Generateur_combustion)).Fmaj = (double)1.0;
                // Uncapped power, as for the other radiant and radiator types.
                Pn_Gen_Fonc = a_RT_Data_Generateur_combustion.Pn_gen;

            }
            else
            {
                // Any generator type not handled above is rejected, so no object leaves this
                // method without a type-specific setup.
                throw new InputDataException("Le type de votre générateur à combustion n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
            }

            // Every type branch above either creates the engine object or throws, so it is always
            // assigned from here on.
            COMETH_Data_Generateur_combustion.Combustible_Gaz = a_RT_Data_Generateur_combustion.Combustible_Gaz;
            ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur)(COMETH_Data_Generateur_combustion)).Index = a_RT_Data_Generateur_combustion.Index;
            ((COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur)(COMETH_Data_Generateur_combustion)).Name = a_RT_Data_Generateur_combustion.Name;

            // Attribution de Theta_max et Theta_min
            if (COMETH_Data_Generateur_combustion.Id_Fl_Aval == E_Id_Fluide.ID_Fl_Eau)
            {
                // Theta_Fonc_Max is 100 on every path above, so both branches currently store the
                // same maximum.
                COMETH_Data_Generateur_combustion.Theta_max_av_IGen = Theta_Fonc_Max;
                // The lower bound is -273 on both fluid sides. Only the maximum depends on the
                // fluid.
                COMETH_Data_Generateur_combustion.Theta_min_av_IGen = (double)-273;
            }
            else
            {
                COMETH_Data_Generateur_combustion.Theta_max_av_IGen = (double)100;
                COMETH_Data_Generateur_combustion.Theta_min_av_IGen = (double)-273;
            }

            // Every combustion generator is given two downstream temperatures.
            COMETH_Data_Generateur_combustion.Nb_Temp_Aval = 2;

            // Rdim and the heating and hot water priorities are passed through unchanged.
            COMETH_Data_Generateur_combustion.Rdim = a_RT_Data_Generateur_combustion.Rdim;
            COMETH_Data_Generateur_combustion.Idpriorite_Ch = a_RT_Data_Generateur_combustion.Idpriorite_Ch;
            // Cooling priority is always 0 for these generators. Only the heating and hot water
            // priorities come from the input.
            COMETH_Data_Generateur_combustion.Idpriorite_Fr = 0;
            COMETH_Data_Generateur_combustion.Idpriorite_Ecs = a_RT_Data_Generateur_combustion.Idpriorite_Ecs;

            // The supply identifier comes from one of three input fields depending on the
            // generator family. Air-side emitters use _4, storage and water heaters use _5, and
            // all boilers use _1.
            if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Radiateur_Gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationNaturelle)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationForcee)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_TubeRadiant_gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_PanneauRadiantGaz))
                COMETH_Data_Generateur_combustion.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_4;
            else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_catalytique)
                        || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_statique)
                        || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_ChauffeEauGaz))
                COMETH_Data_Generateur_combustion.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_5;
            else
                COMETH_Data_Generateur_combustion.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_1;

            // The input generator type is kept on the engine object alongside the concrete subtype
            // chosen above.
            COMETH_Data_Generateur_combustion.Generateur = a_RT_Data_Generateur_combustion.Generateur;
            // These are the values from the first stage. For wood and air-side types they are the
            // fixed limits, not the entered ones.
            COMETH_Data_Generateur_combustion.Theta_Fonc_Max = Theta_Fonc_Max;
            COMETH_Data_Generateur_combustion.Theta_Fonc_Min = Theta_Fonc_Min;
            // The standby power goes through without the factor 1000 applied to Pint and Pn_Gen.
            COMETH_Data_Generateur_combustion.W_veille = a_RT_Data_Generateur_combustion.Q_veille;
            // Pint and Pn_gen are multiplied by 1000 for the engine. Q_veille and Q_aux_nom are
            // passed on without scaling.
            COMETH_Data_Generateur_combustion.Pint = a_RT_Data_Generateur_combustion.Pint * 1000;
            // This is the uncapped entry times 1000, unlike Pn_Gen_Fonc. The cogeneration check
            // later divides it by R_pn.
            COMETH_Data_Generateur_combustion.Pn_Gen = a_RT_Data_Generateur_combustion.Pn_gen * 1000;
            // The pilot-flame consumption is always 0 for these generators.
            COMETH_Data_Generateur_combustion.P_abs_veilleuse = 0.0;

            //--------------------------
            if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee_Defaut_CERTIFIE) //SAISIE CERTIFIEE
            {
                // A certified value is stored as entered, after the 40% floor check.
                if (a_RT_Data_Generateur_combustion.R_pn < Abs_Coef)
                    throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Abs_Coef.ToString()}%.", a_RT_Data_Generateur_combustion, "R_pn");

                // Certified R_pn has no upper cap here. Only the final check against PCSI limits
                // it.
                COMETH_Data_Generateur_combustion.R_pn = a_RT_Data_Generateur_combustion.R_pn;
            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee_Defaut_KEYMARK) //SAISIE JUSTIFIEE
            {
                // Justified status is refused for storage and water heaters. Certified status is
                // accepted for them, because that branch has no such test.
                if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_catalytique)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_statique)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_ChauffeEauGaz))
                    throw new InputDataException("Accumuluteur ou chauffe-eau gaz : le statut de valeur justifiée pour le Rendement à charge nominale n'est pas autorisé.",
                                                                  a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");

                // The floor is tested on the raw entry, before the 0.9 factor.
                if (a_RT_Data_Generateur_combustion.R_pn < Abs_Coef)
                    throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Abs_Coef.ToString()}%.", a_RT_Data_Generateur_combustion, "R_pn");

                // A justified value counts for 90% of the entered figure, with no upper cap. The
                // 40% floor is tested on the entered value, so an entry of 40 is stored as 36.
                COMETH_Data_Generateur_combustion.R_pn = (double)0.9 * a_RT_Data_Generateur_combustion.R_pn;
            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee_Defaut_DECLARE) //SAISIE DECLAREE
            {
                // These are the caps for declared R_pn: wood 70, air heaters 86, gas radiators,
                // radiant tubes and panels keep 90, and all other accepted types (the gas and oil
                // boilers) get 86. The last branch only catches types not named in the earlier
                // tests.
                double PSMaxR_pn = 90;

                // The cap stays at 90 only for gas radiators, radiant tubes and panels. The final
                // else-if gives 86 to every other type that reaches it.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bois)
                    PSMaxR_pn = 70;
                else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationForcee)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationNaturelle))
                    PSMaxR_pn = 86;
                else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_ChauffeEauGaz)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_catalytique)
                    || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_statique))
                    throw new InputDataException("Accumuluteur ou chauffe-eau gaz : le statut de valeur déclarée pour le Rendement à charge nominale n'est pas autorisé.",
                                                                  a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");
                else if ((a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_Radiateur_Gaz)
                    && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_TubeRadiant_gaz)
                    && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_PanneauRadiantGaz))
                    PSMaxR_pn = 86;

                // The type tests above run first, so a storage or water heater with declared
                // status is rejected on its status even when R_pn is below 40.
                if (a_RT_Data_Generateur_combustion.R_pn < Abs_Coef)
                    throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Abs_Coef.ToString()}%.", a_RT_Data_Generateur_combustion, "R_pn");

                // A declared value counts for 80% of the entered figure and is then capped.
                // Example for a gas boiler (cap 86): 95 gives 76, while 112 gives 89.6 and is cut
                // to 86.
                COMETH_Data_Generateur_combustion.R_pn = Math.Min((double)0.8 * a_RT_Data_Generateur_combustion.R_pn, PSMaxR_pn);
            }
            else//Saisie par défaut
            {
                // Default R_pn is R_pn_ult + R_pn_coef * log10(Pn_Gen_Fonc). Example for a gas
                // condensing boiler at 24: 91 + 1 * 1.38 = 92.38. At 500 the power is capped at
                // 400, giving 91 + 2.60 = 93.60. Pn_Gen_Fonc must be positive, because
                // Math.Log10(0) is negative infinity.
                if (a_RT_Data_Generateur_combustion.Is_Cogeneration != RT_Oui_Non.Oui)
                    COMETH_Data_Generateur_combustion.R_pn = R_pn_ult + R_pn_coef * Math.Log10(Pn_Gen_Fonc);
                else
                {
                    // Cogenerateur
                    throw new InputDataException("Cogénérateur: les valeurs par défaut de rendement thermique ne peuvent pas être utilisées pour un module de cogénération. Un rendement déclaré par le fabricant est a minima nécessaire.",
                                                              a_RT_Data_Generateur_combustion, "R_pn");
                }
            }

            // R_Pint is only filled for types that have an intermediate-load efficiency. Gas
            // radiators, radiant tubes and panels, gas water heaters and storage heaters get no
            // R_Pint from this method.
            if ((a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_Radiateur_Gaz)
            && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_TubeRadiant_gaz)
            && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_PanneauRadiantGaz)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_ChauffeEauGaz)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_catalytique)
                && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_statique))
            {
                //SAISIE CERTIFIEE
                if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee_Defaut_CERTIFIE) 
                {
                    // Certified R_Pint is stored as entered, with the same 40% floor as R_pn.
                    if (a_RT_Data_Generateur_combustion.R_Pint < Abs_Coef)
                        throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Abs_Coef.ToString()}%.", a_RT_Data_Generateur_combustion, "R_Pint");

                    // No upper cap is applied to certified R_Pint. Example: 105 on a gas boiler is
                    // stored as is, and only the final PCS check can reject it.
                    COMETH_Data_Generateur_combustion.R_Pint = a_RT_Data_Generateur_combustion.R_Pint;
                }

                //SAISIE JUSTIFIEE
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee_Defaut_KEYMARK) 
                {
                    // The floor is again tested on the raw entry, so 40 passes and is stored as
                    // 36.
                    if (a_RT_Data_Generateur_combustion.R_Pint < Abs_Coef)
                        throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Abs_Coef.ToString()}%.", a_RT_Data_Generateur_combustion, "R_Pint");

                    // Justified R_Pint uses the same 90% factor as R_pn, without a cap.
                    COMETH_Data_Generateur_combustion.R_Pint = (double)0.9 * a_RT_Data_Generateur_combustion.R_Pint;
                }
                //SAISIE DECLAREE
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee_Defaut_DECLARE) 
                {
                    // These are the caps for declared R_Pint: wood 60, air heaters 81, all others
                    // 93. Example: a declared 120 gives 96, which is capped to 93.
                    double PSMaxR_Pint = 93;
                    
                    // Declared R_Pint caps are wood 60 and air heaters 81, and every other type
                    // reaching this stage keeps 93.
                    if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bois)
                        PSMaxR_Pint = 60;
                    else if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationForcee)
                                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationNaturelle))
                        PSMaxR_Pint = 81;

                    // Declared R_Pint has no status restriction by type, because the types that
                    // would be refused never enter this stage.
                    if (a_RT_Data_Generateur_combustion.R_Pint < Abs_Coef)
                        throw new InputDataException($"Le calcul ne tolère pas des rendements inférieurs à {Abs_Coef.ToString()}%.", a_RT_Data_Generateur_combustion, "R_Pint");

                    // Example for wood: a declared 70 gives 56, under the cap of 60, while 80
                    // gives 64 and is cut to 60.
                    COMETH_Data_Generateur_combustion.R_Pint = Math.Min((double)0.8 * a_RT_Data_Generateur_combustion.R_Pint, PSMaxR_Pint);
                }
                //SAISIE PAR DEFAUT
                else 
                {
                    // Default R_pn at intermediate load uses the same log law as R_pn, with the
                    // R_Pint coefficients. Example for a standard boiler at 24: 80 + 3 * 1.38 =
                    // 84.14. A cogeneration module never falls back to these defaults.
                    if (a_RT_Data_Generateur_combustion.Is_Cogeneration != RT_Oui_Non.Oui)
                        COMETH_Data_Generateur_combustion.R_Pint = R_Pint_ult + R_Pint_coef * Math.Log10(Pn_Gen_Fonc);
                    else
                    {
                        // Cogenerateur
                        throw new InputDataException("Cogénérateur: les valeurs par défaut de rendement thermique ne peuvent pas être utilisées pour un module de cogénération. Un rendement déclaré par le fabricant est a minima nécessaire.",
                                                                  a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                }
            }

            // A measured Q_po_30 is stored unscaled, whereas the default formulas below include
            // the factor 1000.
            if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Mesuree_Defaut_MESURE)
                COMETH_Data_Generateur_combustion.Q_po_30 = a_RT_Data_Generateur_combustion.Q_po_30;
            else
            {
                // For wood, the load factor uses a power law on the power capped at 400,
                // multiplied by the power capped at 70. Example: manual loading at 100 gives 8.5 *
                // 100^-0.4 = 1.347. Then 70 * 1.347 / 100 * 1000 is about 943.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bois)
                    COMETH_Data_Generateur_combustion.Q_po_30 = (double)Pn_Gen_Fonc * Q_po_30_ult * Math.Pow(Pn_Gen_Bois, Q_po_30_coef) / 100 * 1000;
                else
                    COMETH_Data_Generateur_combustion.Q_po_30 = Pn_Gen_Fonc * (Q_po_30_ult + Q_po_30_coef * Math.Log10(Pn_Gen_Fonc)) / 100 * 1000;
            }
            // The listed types are every non-boiler type. The six gas and oil boilers take the
            // else branch, where the earlier check has already ensured a measured value.
            if ((a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_statique)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AccumulateurGaz_catalytique)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Bois)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_ChauffeEauGaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationNaturelle)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_AirChaud_VentilationForcee)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_Radiateur_Gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_TubeRadiant_gaz)
                || (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_Combustion_PanneauRadiantGaz))
            {
                // These types may use a default for auxiliary power, computed as W_aux_Nom_ult +
                // W_aux_Nom_coef * Pn_Gen_Fonc.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Mesuree_Defaut_MESURE)
                    COMETH_Data_Generateur_combustion.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
                else //valeur par défaut
                    COMETH_Data_Generateur_combustion.W_aux_nom = W_aux_Nom_ult + W_aux_Nom_coef * Pn_Gen_Fonc;
            }
            else
            {
                // The value is stored without the factor 1000, like the measured Q_aux_nom of the
                // other types.
                COMETH_Data_Generateur_combustion.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom; //en W on met ce qui a été entré

            }

            // The same three radiant and radiator types are skipped again before the cogeneration
            // consistency check at the end.
            if ((a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_Radiateur_Gaz)
            && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_TubeRadiant_gaz)
            && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_PanneauRadiantGaz))
            {
                // Cogeneration data is attached only for types other than gas radiators, radiant
                // tubes and panels.
                if (a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
                {
                    // The cogeneration fields are copied onto the generator and also onto a new
                    // module object that it owns.
                    COMETH_Data_Generateur_combustion.Is_Cogeneration = a_RT_Data_Generateur_combustion.Is_Cogeneration;
                    COMETH_Data_Generateur_combustion.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge;
                    COMETH_Data_Generateur_combustion.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                    COMETH_Data_Generateur_combustion.Id_app_inte = a_RT_Data_Generateur_combustion.Id_app_inte;
                    COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Module_Cogeneration L_Module_Cogeneration = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Module_Cogeneration();
                    COMETH_Data_Generateur_combustion.Module_Cogeneration = L_Module_Cogeneration;
                    L_Module_Cogeneration.Id_app_inte = a_RT_Data_Generateur_combustion.Id_app_inte;
                    // Electric power is scaled by 1000, like Pn_Gen and Pint, so the cap in the
                    // later comparison uses the same scale.
                    L_Module_Cogeneration.Pn_Prelec = a_RT_Data_Generateur_combustion.Pn_Prelec * 1000;

                    // Any other Id_app_inte value takes the else branch and uses the whole Pn_gen.
                    if (a_RT_Data_Generateur_combustion.Id_app_inte == COMETH.Extensions.Enums.E_Cogeneration_Appoint_Separe_Integre.Appoint_Separe)
                    {
                        // With a separate back-up, the module's own thermal power must not exceed
                        // the whole unit's Pn_gen. With an integrated back-up, the module is given
                        // the full Pn_gen.
                        if (a_RT_Data_Generateur_combustion.Pn_th_coge > a_RT_Data_Generateur_combustion.Pn_gen)
                            throw new InputDataException("La puissance du module de cogénération doit être inférieure à la puissance nominale de l'ensemble",
                                                                              a_RT_Data_Generateur_combustion, "Pn_th_coge");

                        // The module power is scaled by 1000 only after the comparison, which is
                        // made on the entered scale.
                        L_Module_Cogeneration.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge * 1000;
                    }
                    else
                        L_Module_Cogeneration.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_gen * 1000;

                    // The activation efficiency goes to both the generator and the module,
                    // unscaled.
                    L_Module_Cogeneration.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                    // R_Prelec is a percentage. The check below multiplies it by 0.01.
                    L_Module_Cogeneration.R_Prelec = a_RT_Data_Generateur_combustion.R_Prelec;
                    // Both activation rates are fixed at 0.5 for every cogeneration module.
                    L_Module_Cogeneration.Taux_activ_coge = (double)0.5;
                    // This fixed value is set for every module, whatever the entry says.
                    L_Module_Cogeneration.Taux_Ch_Activ_Coge = (double)0.5;
                }
            }

            // Rejects the entry when the larger of R_pn and R_Pint, divided by PCSI, goes above
            // 100. Example for oil with PCSI 1.07: R_pn 107 gives exactly 100 and passes, while
            // 108 gives about 100.9 and is rejected. This runs after all efficiency factors and
            // caps, so it tests the stored values, not the entered ones.
            if ((Math.Max(COMETH_Data_Generateur_combustion.R_pn, COMETH_Data_Generateur_combustion.R_Pint) / COMETH_Data_Generateur_combustion.PCSI) > 100)
                throw new InputDataException(@"Générateur à combustion: la saisie des performances du générateur à combustion conduit à des rendements sur PCS égaux ou supérieurs à l’unité. Modifier les paramètres de rendement thermique.",
                                                  a_RT_Data_Generateur_combustion);

            // The combined check runs only when a cogeneration module was attached, that is, under
            // the same type exclusion and Is_Cogeneration test used earlier.
            if ((a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_Radiateur_Gaz)
            && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_TubeRadiant_gaz)
            && (a_RT_Data_Generateur_combustion.Generateur != E_Mode_Generateur_Combustion.Generateur_Combustion_PanneauRadiantGaz)
            && a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
            {
                // The fuel input is worked back from thermal output and efficiency. Pn_Gen 20000
                // at R_pn 90 gives about 22222 on the same scale.
                double Pn_Gen_Gaz = 100 * COMETH_Data_Generateur_combustion.Pn_Gen / COMETH_Data_Generateur_combustion.R_pn;
                // Intermediate-load fuel input, built the same way from Pint and R_Pint. Example:
                // Pint 10000 at R_Pint 95 gives about 10526.
                double Pint_Gaz = 100 * COMETH_Data_Generateur_combustion.Pint / COMETH_Data_Generateur_combustion.R_Pint;

                // The electric output is the R_Prelec percentage of the fuel input, limited to the
                // module's rated Pn_Prelec, and is added to the thermal output. Example: 25% of
                // 22222 is 5556, limited to Pn_Prelec 5000, so Pn_totale is 25000.
                double Pn_totale = COMETH_Data_Generateur_combustion.Pn_Gen + Math.Min(0.01 * COMETH_Data_Generateur_combustion.Module_Cogeneration.R_Prelec *  Pn_Gen_Gaz,
                                                                                       COMETH_Data_Generateur_combustion.Module_Cogeneration.Pn_Prelec);
                // The same electric limit Pn_Prelec applies at intermediate load as at nominal
                // load.
                double Pint_totale = COMETH_Data_Generateur_combustion.Pint + Math.Min(0.01 * COMETH_Data_Generateur_combustion.Module_Cogeneration.R_Prelec *  Pint_Gaz,
                                                                                       COMETH_Data_Generateur_combustion.Module_Cogeneration.Pn_Prelec);
                // Combined efficiency counts heat plus electricity against the same fuel input. In
                // the example above, 100 * 25000 / 22222 = 112.5.
                double R_pn_totale = 100 * Pn_totale / Pn_Gen_Gaz;
                // Example: with Pint_Gaz 10526, R_Prelec 25% and Pn_Prelec 5000, the electric
                // share is 2632 and Pint_totale is 12632. That gives 100 * 12632 / 10526, about
                // 120.
                double R_Pint_totale = 100 * Pint_totale / Pint_Gaz;

                // The combined efficiencies face the same limit of 100 on PCS. Example for gas
                // with a PCSI of 1.11: 112.5 / 1.11 is about 101.4, which would be rejected.
                if ((Math.Max(R_pn_totale, R_Pint_totale) / COMETH_Data_Generateur_combustion.PCSI) > 100)
                    throw new InputDataException(@"Cogénérateur: la saisie des performances conduit à des rendements globaux sur PCS égaux ou supérieurs à l’unité. Modifier les paramètres de rendement thermique et électrique.",
                                                  a_RT_Data_Generateur_combustion);
            }
            // The returned object is always one of the seven concrete subtypes created in the type
            // branches. Every rejection leaves by exception.
            return COMETH_Data_Generateur_combustion;
        }
    }
}
