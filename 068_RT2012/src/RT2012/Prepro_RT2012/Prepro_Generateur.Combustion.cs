/*
 * Converts one RT2012 combustion-generator input record into the COMETH engine's generator data
 * object. The single method first fixes operating temperature limits and rejects a default
 * auxiliary power for gas and oil boilers. It then branches on the generator type to create the
 * matching COMETH subtype, set its fixed parameters and load per-type regression coefficients into
 * locals. Shared code after the branch copies common fields, picks nominal and intermediate-load
 * efficiencies by their certified, justified, declared or default status, and derives standby
 * losses and auxiliary power from those locals. An optional cogeneration module is attached, and a
 * final efficiency-over-PCSI check runs before the object is returned.
 */
using System;
using System.Linq;
using COMETH.Data.Entree.Gen;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Generateur;
using RT2012;
using RT2012.Entree.Gen;
using RT2012.Extensions;

namespace RT2012.Prepro_RT2012
{
    static internal partial class Prepro_Generateur
    {
        /// <summary>
        /// Builds and returns a fully populated COMETH combustion generator, or throws
        /// RT_Data_Exception on unknown enum values, forbidden default or status choices,
        /// efficiencies below the minimum, an oversized cogeneration module, or an
        /// efficiency-over-PCSI ratio above 100. The type-specific branch must run before the
        /// shared tail, because the tail reads the coefficients and capped powers that the branch
        /// leaves in the locals declared below.
        /// </summary>
        static private COMETH.COMETH_Data_Generateur Create_Generateur_Combustion(RT_Data_Generateur_Combustion a_RT_Data_Generateur_combustion)
        {
            // Assigned in every generator branch. The final else throws, so the object is always
            // set once the shared tail is reached.
            COMETH.COMETH_Data_Generateur_Combustion l_COMETH_Data_Generateur_combustion;

            // Operating temperature bounds. They are copied to Theta_Fonc_Max/Min and, when the
            // downstream fluid is heating only, to Theta_max_av_IGen.
            double l_ThetaMax = 0;
            double l_ThetaMin = 0;
            // Regression coefficients for efficiency as a + b·log10(power), plus the capped
            // thermal power fed to those logarithms. Branches that do not set them leave them at
            // 0, which makes the matching default formula give 0 or a constant.
            double R_pnln0 = 0, R_pnln1 = 0, R_Pintln0 = 0, R_Pintln1 = 0, Pn_th_gen = 0;
            // Log-law coefficients for the default Q_po_30 of every type except wood.
            // Q_po_30_0/Q_po_30_100 below hold the wood power-law pair instead.
            double Q_po_30ln0 = 0, Q_po_30ln1 = 0;
            double Q_po_30_0 = 0;
            double Q_po_30_100 = 0;
            // Constant and per-power terms of the default auxiliary power, W_aux_nom = W_aux_nom_0
            // + W_aux_nom_100 · Pn_th_gen.
            double W_aux_nom_0 = 0;
            double W_aux_nom_100 = 0;
            // Used only by the wood branch, as the base of the power law in the wood Q_po_30
            // formula. It is capped at 400 while Pn_th_gen is capped at 70.
            double P_th_nom = 0;

            // Lower bound checked against every user-supplied R_pn and R_Pint before any 0.9 or
            // 0.8 reduction. A declared 45, for example, passes and then becomes 36.
            double rendementMin = 40;


            // Temperature limits: l_ThetaMax is 100 in every branch, so only l_ThetaMin varies by
            // type.
            if (a_RT_Data_Generateur_combustion.Generateur == RT2012.Entree.Gen.E_Mode_Generateur_Combustion.Chaudiere_bois)
            {
                l_ThetaMax = 100;
                l_ThetaMin = 70;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == RT2012.Entree.Gen.E_Mode_Generateur_Combustion.Radiateur_gaz ||
                    a_RT_Data_Generateur_combustion.Generateur == RT2012.Entree.Gen.E_Mode_Generateur_Combustion.Generateur_air_chaud_standard ||
                    a_RT_Data_Generateur_combustion.Generateur == RT2012.Entree.Gen.E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation ||
                    a_RT_Data_Generateur_combustion.Generateur == RT2012.Entree.Gen.E_Mode_Generateur_Combustion.Tube_radiant ||
                    a_RT_Data_Generateur_combustion.Generateur == RT2012.Entree.Gen.E_Mode_Generateur_Combustion.Panneau_radiant)
            {
                // The five air-side types (gas radiator, both warm-air generators, radiant tube
                // and radiant panel) share a fixed minimum of 20 and ignore any measured
                // Theta_Fonc_Min.
                l_ThetaMax = 100;
                l_ThetaMin = 20;
            }
            else
            {
                l_ThetaMax = 100;
                // Only the types outside wood and the five air-side types can use a measured
                // minimum temperature. Otherwise the boiler family sets the default: 30 for
                // condensing, 40 for low-temperature, 50 for standard, and 20 for the remaining
                // types.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Theta_Min == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
                {
                    l_ThetaMin = a_RT_Data_Generateur_combustion.Theta_Fonc_Min;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == Entree.Gen.E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                {
                    l_ThetaMin = 30;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature ||
                        a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                {
                    l_ThetaMin = 40;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard ||
                        a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                {
                    l_ThetaMin = 50;
                }
                else
                {
                    l_ThetaMin = 20;
                }
            }

            // Gas and oil boilers must supply a measured Q_aux_nom. That is why the
            // auxiliary-power step further down copies Q_aux_nom straight for them instead of
            // using the W_aux_nom_0/100 defaults.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
            {
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Mesuree_Defaut)
                {
                    throw new RT_Data_Exception("Chaudière gaz ou fioul : le Q_aux_nom (puissance d'auxiliaire à charge nominale) ne peut pas être définie par défaut. Rentrer une valeur", a_RT_Data_Generateur_combustion, "Valeur_Mesuree_Defaut_Q_aux_nom");
                }
            }



            // Gas boilers: creates the gas subtype, takes PCSI from the chosen gas and loads
            // coefficients by boiler class. The oil branch below uses the same coefficient tables
            // but a fixed PCSI.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
            {
                l_COMETH_Data_Generateur_combustion = new COMETH_Data_Generateur_ChaudiereGaz();
                ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g_fonc = 0.3;
                ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).Id_Fl_Aval = E_Id_Fluide.AU_CHAUFFAGE;
                ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).Id_En_Gen = RT_Types_Energies.GAZ;

                // The Q_po_30 log-law pair depends only on whether the unit has ventilation. Any
                // Ventilation value other than Sans_ventilation takes the 1.75/-0.55 pair.
                if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.Sans_ventilation)
                {
                    Q_po_30ln0 = 2.5;
                    Q_po_30ln1 = -0.8;
                }
                else
                {
                    Q_po_30ln0 = 1.75;
                    Q_po_30ln1 = -0.55;
                }
                // Per-class coefficients plus the a_nom/a_int and Theta_mes_nom/Theta_mes_int
                // values stored on the object. Standard uses 84/2 and 80/3, low-temperature uses
                // 87.5/1.5 for both pairs, and condensing uses 91/1 and 97/1.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_standard)
                {
                    R_Pintln0 = 84;
                    R_Pintln1 = 2;
                    R_pnln0 = 80;
                    R_pnln1 = 3;

                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).a_nom = 0.04;
                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).a_int = 0.05;
                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).Theta_mes_int = 50;
                    
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature)
                {
                    R_Pintln0 = 87.5;
                    R_Pintln1 = 1.5;
                    R_pnln0 = 87.5;
                    R_pnln1 = 1.5;

                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).a_nom = 0.04;
                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).a_int = 0.05;
                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).Theta_mes_int = 40;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation)
                {
                    R_Pintln0 = 91;
                    R_Pintln1 = 1;
                    R_pnln0 = 97;
                    R_pnln1 = 1;

                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).a_nom = 0.2;
                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).a_int = 0.2;
                    ((COMETH_Data_Generateur_ChaudiereGaz)l_COMETH_Data_Generateur_combustion).Theta_mes_int = 33;
                   
                }

                // Caps the power used in the logarithmic formulas at 400 while Pn_Gen keeps the
                // raw value. A 500 input gives Pn_th_gen = 400, so log10 yields 2.602.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400)
                {
                    Pn_th_gen = 400;
                }
                else
                {
                    Pn_th_gen = a_RT_Data_Generateur_combustion.Pn_gen;
                }


            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
            {
                // Oil boilers mirror the gas branch except for a fixed PCSI of 1.07 and the FIOUL
                // energy type.
                l_COMETH_Data_Generateur_combustion = new COMETH_Data_Generateur_ChaudiereFioul();
                ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).PCSI = 1.07;
                ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).P_Qp_g_fonc = 0.3;
                ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).Id_Fl_Aval = E_Id_Fluide.AU_CHAUFFAGE;
                ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).Id_En_Gen = RT_Types_Energies.FIOUL;

                // Same ventilation-dependent Q_po_30 pair as gas boilers.
                if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.Sans_ventilation)
                {
                    Q_po_30ln0 = 2.5;
                    Q_po_30ln1 = -0.8;
                }
                else
                {
                    Q_po_30ln0 = 1.75;
                    Q_po_30ln1 = -0.55;
                }

                // Same three coefficient sets and a/Theta_mes values as the gas classes of
                // matching name.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard)
                {
                    R_Pintln0 = 84;
                    R_Pintln1 = 2;
                    R_pnln0 = 80;
                    R_pnln1 = 3;

                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).a_nom = 0.04;
                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).a_int = 0.05;
                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).Theta_mes_int = 50;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature)
                {
                    R_Pintln0 = 87.5;
                    R_Pintln1 = 1.5;
                    R_pnln0 = 87.5;
                    R_pnln1 = 1.5;

                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).a_nom = 0.04;
                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).a_int = 0.05;
                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).Theta_mes_int = 40;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                {
                    R_Pintln0 = 91;
                    R_Pintln1 = 1;
                    R_pnln0 = 97;
                    R_pnln1 = 1;

                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).a_nom = 0.2;
                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).Theta_mes_nom = 70;
                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).a_int = 0.2;
                    ((COMETH_Data_Generateur_ChaudiereFioul)l_COMETH_Data_Generateur_combustion).Theta_mes_int = 33;
                }

                // Same 400 cap on the power used in the logarithms as for gas boilers.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400)
                {
                    Pn_th_gen = 400;
                }
                else
                {
                    Pn_th_gen = a_RT_Data_Generateur_combustion.Pn_gen;
                }
            }

            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
            {
                // Wood boilers load class coefficients only when R_Pint or R_pn is left at
                // default. With both certified, declared or justified, the class is never read and
                // no class error can occur.
                if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee_Defaut ||
                    a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee_Defaut)
                {
                    // Classes 5 down to 1 give lower intercepts. Class 3 to 1 use a slope of 6 for
                    // both pairs, and an unrecognised class throws.
                    if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_5)
                    {
                        R_Pintln0 = 85;
                        R_Pintln1 = 2;
                        R_pnln0 = 81.5;
                        R_pnln1 = 3;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_4)
                    {
                        R_Pintln0 = 80;
                        R_Pintln1 = 2;
                        R_pnln0 = 77;
                        R_pnln1 = 3;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_3)
                    {
                        R_Pintln0 = 67;
                        R_Pintln1 = 6;
                        R_pnln0 = 68;
                        R_pnln1 = 6;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_2)
                    {
                        R_Pintln0 = 57;
                        R_Pintln1 = 6;
                        R_pnln0 = 58;
                        R_pnln1 = 6;
                    }
                    else if (a_RT_Data_Generateur_combustion.Class_Chaud_Bois == E_Classe_Chaudiere_Bois.Classe_1)
                    {
                        R_Pintln0 = 47;
                        R_Pintln1 = 6;
                        R_pnln0 = 48;
                        R_pnln1 = 6;
                    }
                    else
                    {
                        throw new RT_Data_Exception("Le type de classe de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }


                // The wood standby loss uses a power law instead of a log law. The coefficients
                // depend on manual or automatic loading, and are only required, and only
                // validated, when Q_po_30 is left at default.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Mesuree_Defaut)
                {
                    if (a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Chaudiere_atmospherique_a_biomasse_a_chargement_manuel ||
                        a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Chaudiere_a_biomasse_assistee_par_ventilateur_a_chargement_manuel)
                    {
                        Q_po_30_0 = 8.5;
                        Q_po_30_100 = -0.4; // c'est -0.4 et non -0.04, merci rectificatif Arrêté RT2012 du 26 octobre 2010.
                    }
                    else if (a_RT_Data_Generateur_combustion.Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Chaudiere_a_biomasse_a_chargement_automatique)
                    {
                        Q_po_30_0 = 8;
                        Q_po_30_100 = -0.28;
                    }
                    else
                    {
                        throw new RT_Data_Exception("Le type de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                // Default auxiliary power for wood depends on natural draught versus forced air
                // and on manual versus automatic feed. With a measured Q_aux_nom the feed type is
                // not checked.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Mesuree_Defaut)
                {
                    if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Tirage_naturel_alimentation_manuelle)
                    {
                        W_aux_nom_0 = 0;
                        W_aux_nom_100 = 0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Air_pulse_alimentation_manuelle)
                    {
                        W_aux_nom_0 = 73.3;
                        W_aux_nom_100 = 0.52;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Tirage_naturel_alimentation_automatique)
                    {
                        W_aux_nom_0 = 0;
                        W_aux_nom_100 = 10;
                    }
                    else if (a_RT_Data_Generateur_combustion.Alim_Chaudiere_Bois == E_Chaudiere_Bois.Air_pulse_alimentation_automatique)
                    {
                        // With forced air and automatic feed at 30, the later formula gives 73.3 +
                        // 10.52·30 = 388.9. The 70 cap on Pn_th_gen limits this to 73.3 + 10.52·70
                        // = 809.7.
                        W_aux_nom_0 = 73.3;
                        W_aux_nom_100 = 10.52;
                    }
                    else
                    {
                        throw new RT_Data_Exception("Le type de ventilateur de chaudière bois n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                // The power-law base is capped at 400 separately from the efficiency power below.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 400)
                {
                    P_th_nom = 400;
                }
                else
                {
                    P_th_nom = a_RT_Data_Generateur_combustion.Pn_gen;
                }

                // Wood caps Pn_th_gen at 70, so both default efficiencies and the Q_po_30
                // multiplier stop growing above 70 even though Pn_Gen keeps the input.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 70)
                {
                    Pn_th_gen = 70;
                }
                else
                {
                    Pn_th_gen = a_RT_Data_Generateur_combustion.Pn_gen;
                }

                // Wood boilers are the only type here with P_Qp_g_fonc 0.25 instead of 0.3 and a
                // fixed PCSI of 1.30.
                l_COMETH_Data_Generateur_combustion = new COMETH_Data_Generateur_ChaudiereBois();
                ((COMETH_Data_Generateur_ChaudiereBois)l_COMETH_Data_Generateur_combustion).PCSI = 1.30;
                ((COMETH_Data_Generateur_ChaudiereBois)l_COMETH_Data_Generateur_combustion).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_ChaudiereBois)l_COMETH_Data_Generateur_combustion).P_Qp_g_fonc = 0.25;
                ((COMETH_Data_Generateur_ChaudiereBois)l_COMETH_Data_Generateur_combustion).Id_Fl_Aval = E_Id_Fluide.AU_CHAUFFAGE;
                ((COMETH_Data_Generateur_ChaudiereBois)l_COMETH_Data_Generateur_combustion).Id_En_Gen = RT_Types_Energies.BOIS;
            }

            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz)
            {
                // Gas radiators have flat efficiencies with no log term. Below 5 the intercept is
                // 80 whatever the ventilation. Only the R_Pintln0 intercept is set, and the other
                // three coefficients are 0.
                if (a_RT_Data_Generateur_combustion.Pn_gen < 5)
                {
                    R_Pintln0 = 80;
                    R_Pintln1 = 0;
                    R_pnln0 = 0;
                    R_pnln1 = 0;
                }
                else if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.Sans_ventilation)
                {
                    // At 5 or more the intercept depends on ventilation: 82 without and 84 with. A
                    // Ventilation value matching neither branch leaves all four coefficients at 0.
                    R_Pintln0 = 82;
                    R_Pintln1 = 0;
                    R_pnln0 = 0;
                    R_pnln1 = 0;
                }
                else if (a_RT_Data_Generateur_combustion.Ventilation == E_Ventilation_Generateur_Combustion.Presence_de_ventilation)
                {
                    R_Pintln0 = 84;
                    R_Pintln1 = 0;
                    R_pnln0 = 0;
                    R_pnln1 = 0;
                }


                // A constant 40 with no per-power term, so the default auxiliary power is 40
                // whatever the size.
                W_aux_nom_0 = 40;
                W_aux_nom_100 = 0;

                // Air-side types feed AU_CHAUFFAGE_ET_RAFFRAICHISSEMENT. This later makes
                // Theta_max_av_IGen take the fixed 100 rather than l_ThetaMax.
                l_COMETH_Data_Generateur_combustion = new COMETH_Data_Generateur_RadiateurGaz();
                ((COMETH_Data_Generateur_RadiateurGaz)l_COMETH_Data_Generateur_combustion).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_RadiateurGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_RadiateurGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g_fonc = 0.3;
                ((COMETH_Data_Generateur_RadiateurGaz)l_COMETH_Data_Generateur_combustion).Id_Fl_Aval = E_Id_Fluide.AU_CHAUFFAGE_ET_RAFFRAICHISSEMENT;
                ((COMETH_Data_Generateur_RadiateurGaz)l_COMETH_Data_Generateur_combustion).Id_En_Gen = RT_Types_Energies.GAZ;

                // Fmaj rises with the flue arrangement, from 1.02 to 1.04 to 1.06. An Evac_Fumee
                // value outside these three leaves Fmaj unset here.
                if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Sans_conduit_ni_amenee_d_air)
                {
                    ((COMETH_Data_Generateur_RadiateurGaz)l_COMETH_Data_Generateur_combustion).Fmaj = 1.02;
                }
                else if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Micro_ventouse)
                {
                    ((COMETH_Data_Generateur_RadiateurGaz)l_COMETH_Data_Generateur_combustion).Fmaj = 1.04;
                }
                else if (a_RT_Data_Generateur_combustion.Evac_Fumee == E_Evac_Fumee.Cheminee)
                {
                    ((COMETH_Data_Generateur_RadiateurGaz)l_COMETH_Data_Generateur_combustion).Fmaj = 1.06;
                }

                // Radiators use the raw input power with no cap, so Pn_gen of 0 makes the default
                // Q_po_30 0 and leaves the logarithm out of the flat efficiency.
                Pn_th_gen = a_RT_Data_Generateur_combustion.Pn_gen;

            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
            {
                // Gas water heaters below 10 kW get 82, and those of 10 kW and above get 84.
                if (a_RT_Data_Generateur_combustion.Pn_gen < 10)
                {
                    // Only the intercept is non-zero, so the default R_pn is a constant 82 or 84.
                    // Water heaters never get a default R_Pint, because the intermediate-load
                    // block skips them.
                    R_Pintln0 = 82;
                    R_Pintln1 = 0;
                    R_pnln0 = 0;
                    R_pnln1 = 0;
                }
                else
                {
                    R_Pintln0 = 84;
                    R_Pintln1 = 0;
                    R_pnln0 = 0;
                    R_pnln1 = 0;
                }

                // No default auxiliary power for water heaters, so without a measured Q_aux_nom,
                // W_aux_nom becomes 0.
                W_aux_nom_0 = 0;
                W_aux_nom_100 = 0;

                // Q_po_30ln0/1 are not set for water heaters, so a default Q_po_30 evaluates to 0.
                l_COMETH_Data_Generateur_combustion = new COMETH_Data_Generateur_ChauffeEauGaz();

                ((COMETH_Data_Generateur_ChauffeEauGaz)l_COMETH_Data_Generateur_combustion).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_ChauffeEauGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_ChauffeEauGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g_fonc = 0.3;
                ((COMETH_Data_Generateur_ChauffeEauGaz)l_COMETH_Data_Generateur_combustion).Id_Fl_Aval = E_Id_Fluide.AU_CHAUFFAGE;
                ((COMETH_Data_Generateur_ChauffeEauGaz)l_COMETH_Data_Generateur_combustion).Id_En_Gen = RT_Types_Energies.GAZ;
                // Uncapped.
                Pn_th_gen = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation)
            {
                // Accumulators have a constant standby-loss percentage (slope 0) that depends only
                // on size and heat-up category. It is validated only when Q_po_30 is left at
                // default.
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Mesuree_Defaut)
                {
                    if (a_RT_Data_Generateur_combustion.Accumulateur_Gaz == E_Accumulateur_Gaz.Accumulateurs_gaz_appareils_de_plus_de_200litre_avec_temps_demontee_en_temperature_inferieure_45_mn)
                    {
                        // With ln1 = 0, the default Q_po_30 is Pn·1.7/100·1000 = 17·Pn. A 10 input
                        // gives 170.
                        Q_po_30ln0 = 1.7;
                        Q_po_30ln1 = 0;
                    }
                    else if (a_RT_Data_Generateur_combustion.Accumulateur_Gaz == E_Accumulateur_Gaz.Autres_accumulateurs_gaz)
                    {
                        Q_po_30ln0 = 1.5;
                        Q_po_30ln1 = 0;
                    }
                    else
                    {
                        throw new RT_Data_Exception("Le type d'accumulateur gaz n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
                    }
                }

                // Standard accumulators get a flat 84 and condensing ones a flat 98 as the default
                // R_pn. No R_Pint is computed for accumulators.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard)
                {
                    R_Pintln0 = 84;
                    R_Pintln1 = 0;
                    R_pnln0 = 0;
                    R_pnln1 = 0;
                }
                else
                {
                    R_Pintln0 = 98;
                    R_Pintln1 = 0;
                    R_pnln0 = 0;
                    R_pnln1 = 0;
                }


                // No default auxiliary power for accumulators, so without a measured Q_aux_nom,
                // W_aux_nom becomes 0.
                W_aux_nom_0 = 0;
                W_aux_nom_100 = 0;

                l_COMETH_Data_Generateur_combustion = new COMETH_Data_Generateur_AccumulateurGaz();
                ((COMETH_Data_Generateur_AccumulateurGaz)l_COMETH_Data_Generateur_combustion).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_AccumulateurGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_AccumulateurGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g_fonc = 0.3;
                ((COMETH_Data_Generateur_AccumulateurGaz)l_COMETH_Data_Generateur_combustion).Id_Fl_Aval = E_Id_Fluide.AU_CHAUFFAGE;
                ((COMETH_Data_Generateur_AccumulateurGaz)l_COMETH_Data_Generateur_combustion).Id_En_Gen = RT_Types_Energies.GAZ;
                // Uncapped.
                Pn_th_gen = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
            {
                // Warm-air generators always use the unventilated Q_po_30 pair, whatever the
                // Ventilation field says.
                Q_po_30ln0 = 2.5;
                Q_po_30ln1 = -0.8;

                // The auxiliary power has no constant term. It scales with capped power at 4
                // without an emission-side fan and 54 with one, so 100 with a fan gives 5400.
                if (a_RT_Data_Generateur_combustion.Ventil_Emission == E_Ventil_Emission.Sans_ventilateur_cote_emission)
                {
                    W_aux_nom_0 = 0;
                    W_aux_nom_100 = 4;
                }
                else
                {
                    W_aux_nom_0 = 0;
                    W_aux_nom_100 = 54;
                }

                // Flat efficiencies with zero slopes. Standard gives R_pn 84 and R_Pint 77,
                // condensing gives 90 and 83.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                {
                    R_Pintln0 = 84;
                    R_Pintln1 = 0;
                    R_pnln0 = 77;
                    R_pnln1 = 0;
                }
                else
                {
                    R_Pintln0 = 90;
                    R_Pintln1 = 0;
                    R_pnln0 = 83;
                    R_pnln1 = 0;
                }

                // Warm-air generators cap the formula power at 300, unlike the 400 used for
                // boilers.
                if (a_RT_Data_Generateur_combustion.Pn_gen >= 300)
                {
                    Pn_th_gen = 300;
                }
                else
                {
                    Pn_th_gen = a_RT_Data_Generateur_combustion.Pn_gen;
                }

                // Gas PCSI lookup and the heating-and-cooling downstream fluid, like the other
                // air-side types.
                l_COMETH_Data_Generateur_combustion = new COMETH_Data_Generateur_AirChaud();
                ((COMETH_Data_Generateur_AirChaud)l_COMETH_Data_Generateur_combustion).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_AirChaud)l_COMETH_Data_Generateur_combustion).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_AirChaud)l_COMETH_Data_Generateur_combustion).P_Qp_g_fonc = 0.3;
                ((COMETH_Data_Generateur_AirChaud)l_COMETH_Data_Generateur_combustion).Id_Fl_Aval = E_Id_Fluide.AU_CHAUFFAGE_ET_RAFFRAICHISSEMENT;
                ((COMETH_Data_Generateur_AirChaud)l_COMETH_Data_Generateur_combustion).Id_En_Gen = RT_Types_Energies.GAZ;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
            {
                // Flat default R_pn of 85. R_Pint is not computed for radiant tubes.
                R_Pintln0 = 85;
                R_Pintln1 = 0;
                R_pnln0 = 0;
                R_pnln1 = 0;

                // The auxiliary power scales at 54 per unit of power, like a warm-air generator
                // with a fan, but with no cap on Pn_th_gen.
                W_aux_nom_0 = 0;
                W_aux_nom_100 = 54;

                l_COMETH_Data_Generateur_combustion = new COMETH_Data_Generateur_TubeRadiantGaz();
                ((COMETH_Data_Generateur_TubeRadiantGaz)l_COMETH_Data_Generateur_combustion).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_TubeRadiantGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_TubeRadiantGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g_fonc = 0.3;
                ((COMETH_Data_Generateur_TubeRadiantGaz)l_COMETH_Data_Generateur_combustion).Id_Fl_Aval = E_Id_Fluide.AU_CHAUFFAGE_ET_RAFFRAICHISSEMENT;
                ((COMETH_Data_Generateur_TubeRadiantGaz)l_COMETH_Data_Generateur_combustion).Id_En_Gen = RT_Types_Energies.GAZ;
                ((COMETH_Data_Generateur_TubeRadiantGaz)l_COMETH_Data_Generateur_combustion).Fmaj = 1.06;
                Pn_th_gen = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
            {
                // Flat default R_pn of 90. W_aux_nom_0/100 are not set here, so a default
                // Q_aux_nom yields 0.
                R_Pintln0 = 90;
                R_Pintln1 = 0;
                R_pnln0 = 0;
                R_pnln1 = 0;
                // Fmaj is fixed at 1 for panels, against 1.06 for radiant tubes.
                l_COMETH_Data_Generateur_combustion = new COMETH_Data_Generateur_PanneauRadiantGaz();
                ((COMETH_Data_Generateur_PanneauRadiantGaz)l_COMETH_Data_Generateur_combustion).PCSI = Get_PCSI_Gaz(a_RT_Data_Generateur_combustion.Combustible_Gaz);
                ((COMETH_Data_Generateur_PanneauRadiantGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g = Get_P_Qp_g(a_RT_Data_Generateur_combustion.Ventilation);
                ((COMETH_Data_Generateur_PanneauRadiantGaz)l_COMETH_Data_Generateur_combustion).P_Qp_g_fonc = 0.3;
                ((COMETH_Data_Generateur_PanneauRadiantGaz)l_COMETH_Data_Generateur_combustion).Id_Fl_Aval = E_Id_Fluide.AU_CHAUFFAGE_ET_RAFFRAICHISSEMENT;
                ((COMETH_Data_Generateur_PanneauRadiantGaz)l_COMETH_Data_Generateur_combustion).Id_En_Gen = RT_Types_Energies.GAZ;
                ((COMETH_Data_Generateur_PanneauRadiantGaz)l_COMETH_Data_Generateur_combustion).Fmaj = 1;
                // Uncapped. The default Q_po_30 is 0 because the Q_po_30ln pair stays 0.
                Pn_th_gen = a_RT_Data_Generateur_combustion.Pn_gen;
            }
            else
            {
                // Any Generateur value not matched above stops conversion here, before the shared
                // tail dereferences the uncreated object.
                throw new RT_Data_Exception("Le type de votre générateur à combustion n'est pas connu", a_RT_Data_Generateur_combustion, "Générateur");
            }

            // Shared tail: from here on, every type fills the same base fields.
            l_COMETH_Data_Generateur_combustion.Index = a_RT_Data_Generateur_combustion.Index;
            // Both branches set the lower bound to -273. Because l_ThetaMax is always 100, both
            // branches currently give an upper bound of 100 as well.
            if (l_COMETH_Data_Generateur_combustion.Id_Fl_Aval == E_Id_Fluide.AU_CHAUFFAGE)
            {
                l_COMETH_Data_Generateur_combustion.Theta_max_av_IGen = l_ThetaMax;
                l_COMETH_Data_Generateur_combustion.Theta_min_av_IGen = -273;
            }
            else
            {
                l_COMETH_Data_Generateur_combustion.Theta_max_av_IGen = 100;
                l_COMETH_Data_Generateur_combustion.Theta_min_av_IGen = -273;
            }
            // A fixed count of 2 for every type.
            l_COMETH_Data_Generateur_combustion.Nb_Temp_Aval = 2;
            l_COMETH_Data_Generateur_combustion.Rdim = a_RT_Data_Generateur_combustion.Rdim;
            l_COMETH_Data_Generateur_combustion.Idpriorite_Ch = a_RT_Data_Generateur_combustion.Idpriorite_Ch;
            // Cooling priority is forced to 0, while heating and hot-water priorities are copied
            // from the input.
            l_COMETH_Data_Generateur_combustion.Idpriorite_Fr = 0;
            l_COMETH_Data_Generateur_combustion.Idpriorite_Ecs = a_RT_Data_Generateur_combustion.Idpriorite_Ecs;

            // Chooses which of three input supply identifiers is used. Air-side types use
            // Id_Fou_Gen_4, accumulators and the water heater use Id_Fou_Gen_5, and boilers use
            // Id_Fou_Gen_1.
            if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
            {
                l_COMETH_Data_Generateur_combustion.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_4;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
            {
                l_COMETH_Data_Generateur_combustion.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_5;
            }
            else
            {
                l_COMETH_Data_Generateur_combustion.Id_Fou_Gen = a_RT_Data_Generateur_combustion.Id_Fou_Gen_1;
            }
            // Casts one enum to another by underlying integer value. The RT and COMETH
            // enumerations must keep the same numeric values for each member, or the wrong type is
            // passed silently.
            l_COMETH_Data_Generateur_combustion.Generateur = (COMETH.Moteur.Gen.Generateur.E_Mode_Generateur_Combustion)a_RT_Data_Generateur_combustion.Generateur;
            l_COMETH_Data_Generateur_combustion.Theta_Fonc_Max = l_ThetaMax;
            l_COMETH_Data_Generateur_combustion.Theta_Fonc_Min = l_ThetaMin;
            l_COMETH_Data_Generateur_combustion.W_veille = a_RT_Data_Generateur_combustion.Q_veille;

            // Both powers are multiplied by 1000 for the engine, the same factor applied later to
            // Q_po_30, Pn_Prelec and Pn_th_coge. Pn_Gen gets the uncapped input, not Pn_th_gen.
            l_COMETH_Data_Generateur_combustion.Pint = a_RT_Data_Generateur_combustion.Pint * 1000;
            l_COMETH_Data_Generateur_combustion.Pn_Gen = a_RT_Data_Generateur_combustion.Pn_gen * 1000;

            //Rendement à charge nominale
            if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee)
            {
                // A certified R_pn is used unchanged after the minimum check.
                if (a_RT_Data_Generateur_combustion.R_pn < rendementMin)
                {
                    throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à " + rendementMin + "%.", a_RT_Data_Generateur_combustion, "R_pn");
                }
                l_COMETH_Data_Generateur_combustion.R_pn = a_RT_Data_Generateur_combustion.R_pn;
            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Justifiee)
            {
                // Accumulators and water heaters cannot use a justified R_pn. Other types keep 90
                // % of the input, so 95 becomes 85.5.
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation ||
                   a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard ||
                   a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                {
                    throw new RT_Data_Exception("Accumuluteur ou chauffe-eau gaz : le statut de valeur justifiée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");
                }
                if (a_RT_Data_Generateur_combustion.R_pn < rendementMin)
                {
                    throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à " + rendementMin + "%.", a_RT_Data_Generateur_combustion, "R_pn");
                }
                l_COMETH_Data_Generateur_combustion.R_pn = 0.9 * a_RT_Data_Generateur_combustion.R_pn;

            }
            else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_pn == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Declaree)
            {
                // A declared R_pn is reduced to 80 % and then capped by type: 90 by default, 70
                // for wood, and 86 for warm-air and radiant types. A declared 95 on a gas boiler
                // gives min(76, 90) = 76, and on wood gives min(76, 70) = 70.
                double R_pnmax = 90;
                if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                {
                    R_pnmax = 70;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation ||
                    a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                {
                    R_pnmax = 86;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz ||
                        a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant ||
                        a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
                {
                    R_pnmax = 86;
                }
                else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation ||
                   a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard ||
                   a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz)
                {
                    // Accumulators and water heaters cannot declare R_pn, so they have only the
                    // certified and default routes.
                    throw new RT_Data_Exception("Accumuluteur ou chauffe-eau gaz : le statut de valeur déclarée pour le Rendement à charge nominale n'est pas autorisé.", a_RT_Data_Generateur_combustion, "Valeur_Certifiee_Defaut_R_pn");
                }
                if (a_RT_Data_Generateur_combustion.R_pn < rendementMin)
                {
                    throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à " + rendementMin + "%.", a_RT_Data_Generateur_combustion, "R_pn");
                }
                l_COMETH_Data_Generateur_combustion.R_pn = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_pn, R_pnmax);
            }
            else
            {
                // The default nominal efficiency evaluates the R_Pintln0/R_Pintln1 pair at
                // Pn_th_gen. A 24 condensing gas boiler gives 91 + 1·log10(24) = 91 + 1.380 =
                // 92.38. A zero Pn_th_gen with a non-zero slope yields negative infinity from
                // Math.Log10.
                l_COMETH_Data_Generateur_combustion.R_pn = R_Pintln0 + R_Pintln1 * Math.Log10(Pn_th_gen);
            }

            //Rendement à charge intermédiaire
            if (!(a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz ||
                 a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant ||
                 a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant ||
                 a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz ||
                 a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation ||
                 a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard))
            {
                if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Certifiee)
                {
                    if (a_RT_Data_Generateur_combustion.R_Pint < rendementMin)
                    {
                        throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à " + rendementMin + "%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                    l_COMETH_Data_Generateur_combustion.R_Pint = a_RT_Data_Generateur_combustion.R_Pint;
                }
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Justifiee)
                {
                    if (a_RT_Data_Generateur_combustion.R_Pint < rendementMin)
                    {
                        throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à " + rendementMin + "%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                    // A justified R_Pint keeps 90 % of the input, so 90 becomes 81.
                    l_COMETH_Data_Generateur_combustion.R_Pint = 0.9 * a_RT_Data_Generateur_combustion.R_Pint;
                }
                else if (a_RT_Data_Generateur_combustion.Valeur_Certifiee_Defaut_R_Pint == E_Valeur_Declaree_Justifiee_Certifiee_Defaut.Valeur_Declaree)
                {
                    // A declared R_Pint is reduced to 80 % and capped at 93, 60 for wood or 81 for
                    // warm-air. A declared 90 on a gas boiler gives min(72, 93) = 72.
                    double R_Pintmax = 93;
                    if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
                    {
                        R_Pintmax = 60;
                    }
                    else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation ||
                        a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard)
                    {
                        R_Pintmax = 81;
                    }
                    if (a_RT_Data_Generateur_combustion.R_Pint < rendementMin)
                    {
                        throw new RT_Data_Exception("Le calcul ne tolère pas des rendements inférieurs à " + rendementMin + "%.", a_RT_Data_Generateur_combustion, "R_Pint");
                    }
                    l_COMETH_Data_Generateur_combustion.R_Pint = Math.Min(0.8 * a_RT_Data_Generateur_combustion.R_Pint, R_Pintmax);
                }
                else
                {
                    // The default intermediate-load efficiency evaluates the R_pnln0/R_pnln1 pair.
                    // A 24 standard gas boiler gives 80 + 3·1.380 = 84.14.
                    l_COMETH_Data_Generateur_combustion.R_Pint = R_pnln0 + R_pnln1 * Math.Log10(Pn_th_gen);
                }
            }


            // A measured Q_po_30 is copied as entered. Unlike every computed default below, it is
            // not multiplied by 1000.
            if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_po_30 == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
            {
                l_COMETH_Data_Generateur_combustion.Q_po_30 = a_RT_Data_Generateur_combustion.Q_po_30;
            }
            else if (a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois)
            {
                // Wood standby loss as a power law. With manual loading at 30, 8.5·30^-0.4 =
                // 8.5·0.2565 = 2.180 %, and 30·2.180/100·1000 = 654.
                l_COMETH_Data_Generateur_combustion.Q_po_30 = Pn_th_gen * Q_po_30_0 * Math.Pow(P_th_nom, Q_po_30_100) / 100 * 1000;
            }
            else
            {
                // Log-law standby loss. An unventilated 24 gas boiler gives 2.5 − 0.8·1.380 =
                // 1.396 %, then 24·1.396/100·1000 = 335.
                l_COMETH_Data_Generateur_combustion.Q_po_30 = Pn_th_gen * (Q_po_30ln0 + Q_po_30ln1 * Math.Log10(Pn_th_gen)) / 100 * 1000;
            }

            // Every type except the six gas and oil boilers may take the default auxiliary power.
            // The boilers always copy Q_aux_nom, which the earlier check forces to be measured.
            if(a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation || 
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Accumulateur_gaz_standard ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Chauffe_eau_gaz ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Generateur_air_chaud_standard ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz ||
                a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant)
            {
                if (a_RT_Data_Generateur_combustion.Valeur_Mesuree_Defaut_Q_aux_nom == E_Valeur_Mesuree_Defaut.Valeur_Mesuree)
                {
                    l_COMETH_Data_Generateur_combustion.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
                }
                else
                {
                    // Default auxiliary power from the per-type pair set in the branch above,
                    // evaluated at the capped Pn_th_gen.
                    l_COMETH_Data_Generateur_combustion.W_aux_nom = W_aux_nom_0 + W_aux_nom_100 * Pn_th_gen;
                }
            }
            else
            {
                  l_COMETH_Data_Generateur_combustion.W_aux_nom = a_RT_Data_Generateur_combustion.Q_aux_nom;
            }

            // Radiant and radiator types never get a cogeneration module, even when
            // Is_Cogeneration is Oui.
            if (!(a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Radiateur_gaz ||
                 a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Tube_radiant ||
                 a_RT_Data_Generateur_combustion.Generateur == E_Mode_Generateur_Combustion.Panneau_radiant)
                 && a_RT_Data_Generateur_combustion.Is_Cogeneration == RT_Oui_Non.Oui)
            {
                // The module is attached before its fields are filled, so it is the same object
                // that receives the values below.
                COMETH_Data_Module_Cogeneration l_module_cogeneration = new COMETH_Data_Module_Cogeneration();
                l_COMETH_Data_Generateur_combustion.Module_Cogeneration = l_module_cogeneration;
                // Same integer-value enum cast as the generator type, so E_Type_Appoint values
                // must stay aligned across the two enums.
                l_module_cogeneration.Id_app_inte = (COMETH.Moteur.Gen.Generateur.E_Type_Appoint)a_RT_Data_Generateur_combustion.Id_app_inte;
                l_module_cogeneration.Pn_Prelec = a_RT_Data_Generateur_combustion.Pn_Prelec * 1000;

                // With an integrated backup, the module's own thermal power must not exceed the
                // whole unit's Pn_gen. Equal values are accepted, and the comparison uses the
                // unscaled inputs.
                if (a_RT_Data_Generateur_combustion.Id_app_inte == E_Type_Appoint.Appoint_integre)
                {
                    if (a_RT_Data_Generateur_combustion.Pn_th_coge > a_RT_Data_Generateur_combustion.Pn_gen)
                    {
                        throw new RT_Data_Exception("La puissance du module de cogénération doit être inférieure à la puissance nominale de l'ensemble", a_RT_Data_Generateur_combustion, "Pn_th_coge");
                    }
                    l_module_cogeneration.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_th_coge * 1000;
                }
                else
                {
                    // Without an integrated backup, the module is given the whole unit's nominal
                    // power.
                    l_module_cogeneration.Pn_th_coge = a_RT_Data_Generateur_combustion.Pn_gen * 1000;
                }
                l_module_cogeneration.R_activ_Prelec = a_RT_Data_Generateur_combustion.R_activ_Prelec;
                l_module_cogeneration.R_Prelec = a_RT_Data_Generateur_combustion.R_Prelec;
                // Both activation rates are fixed at 0.5 rather than read from input.
                l_module_cogeneration.Taux_activ_coge = 0.5;
                l_module_cogeneration.Taux_Ch_Activ_Coge = 0.5;
            }

            //Verifie qu'il n'y a pas rendement supérieur à 100%
            if (Math.Max(l_COMETH_Data_Generateur_combustion.R_pn, l_COMETH_Data_Generateur_combustion.R_Pint) / l_COMETH_Data_Generateur_combustion.PCSI > 100)
            {
                throw new RT_Data_Exception("La saisie des performances du générateur à combustion conduit à des rendements sur PCS égaux ou supérieurs à l’unité", a_RT_Data_Generateur_combustion);
            }
            // The returned object is typed as the COMETH base, but its runtime type is the subtype
            // chosen by the generator branch.
            return l_COMETH_Data_Generateur_combustion;
        }
    }
}
