/*
 * Turns RT descriptions of storage tanks (production-stockage entries, centralised and
 * decentralised PCAD tanks) into COMETH assemblage objects for the simulation. Each public
 * Create_Assemblage_* method follows the same path. It validates its input and builds the common
 * assemblage through Create_Assemblage_Ballon, which adds the main storage tank and any ECS
 * exchanger. It then attaches base and appoint generator assemblages, fills the tank zone volumes
 * v_z and builds thermostat regulations. Each regulation gets its own empty v_z array from a
 * Remplit_Gestion_Regulation_* method, so the tank's v_z must be computed before it is copied into
 * them. The only shared state is the constant zone count, and most rejected input raises
 * InputDataException.
 */
using RE2020.Core;
using System;
using System.Collections.Generic;

namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Stateless builder: no field changes after construction, so one instance can serve several
    /// calls. Each call returns newly allocated COMETH objects, except the PCAD extension builder,
    /// which fills and returns the object it was given.
    /// </summary>
    internal class Prepro_Ballon_Service

    {
        /// <summary>
        /// Zone count used for every tank, regulation array and zone-size table, because Get_N_zone
        /// returns it whatever tank is passed. The zone-size methods only have layouts for 1 and 4
        /// and throw NotSupportedException for any other value. The z_reg_base, z_appoint and
        /// z_reg_appoint checks also compare against this count.
        /// </summary>
        private const int m_n_zone = 4;
        /// <summary>
        /// Crée le ballon de stockage
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        private COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Base(RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds the main tank from the entered data. UA_S comes from one of three sources:
            // the certified value as entered, the justified value raised by 10 %, or a default
            // formula chosen by Nature_Ballon from the volume V_tot in litres. The sensitivity
            // study then lowers whichever value was chosen by a further 10 %.
            COMETH_Data_Ballon_Stockage l_Ballon_Stockage =
               new COMETH_Data_Ballon_Stockage();
            // Fixed name for the main tank. The extension builder sets no name, and the appoint
            // builder uses Ballon_Stockage_Appoint.
            l_Ballon_Stockage.Name = "Ballon_Stockage_Base";
            //==============  Caractéristique du ballon de stockage    
            l_Ballon_Stockage.b_sto_e = a_RT_Data_Ballon.b_sto_e;
            l_Ballon_Stockage.hech_base = a_RT_Data_Ballon.hech_base;
            // With a solar loop as base, hech_appoint is not copied and keeps the value given by
            // the COMETH_Data_Ballon_Stockage constructor.
            if (a_RT_Data_Ballon.Type_prod_stockage != RT_Type_Ballon.Base_plus_boucle_solaire)
            {
                l_Ballon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;
            }
            double dUAs = 0.0;
            if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut ==
                RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee_Ballon)
            {
                dUAs = a_RT_Data_Ballon.UA_S;
            }
            else if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Justifiee_Ballon)
            {
                // Justified values get a 10 % margin over the entered one: an entered UA_S of 2.0
                // becomes 2.2 before any sensitivity reduction.
                dUAs = 1.1 * a_RT_Data_Ballon.UA_S;
            }
            else
            {
                // Default values depend only on nature and V_tot. Example for a vertical tank of
                // at least 75 L with V_tot = 200: 200^(2/3) ≈ 34.20, times 0.0663 ≈ 2.268, plus
                // 0.224 ≈ 2.492, times 0.9259… ≈ 2.307.
                switch (a_RT_Data_Ballon.Nature_Ballon)
                {
                    case RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Horizontal:
                        // Horizontal tanks are linear in volume. V_tot = 150 gives 0.939 + 0.0104
                        // × 150 = 2.499, then ≈ 2.314 after the factor.
                        dUAs = 0.9259259259259259 * (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot);
                        break;
                    case RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Superieur_ou_Egal_75L:
                        dUAs = 0.9259259259259259 * (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Inferieur_75L:
                        dUAs = 0.9259259259259259 * (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Autre_Ballon:
                        // Power law with exponent 0.55 and no constant term. V_tot = 300 gives
                        // 300^0.55 ≈ 23.03, times 0.189 ≈ 4.35, then ≈ 4.03 after the factor.
                        dUAs = 0.9259259259259259 * (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.55));
                        break;
                    case RT_Nature_Ballon.Ballon_Solaire:
                        // Solar tanks use a square-root law without the 0.9259… factor that the
                        // other natures get. V_tot = 400 gives 0.16 × 20 = 3.2.
                        dUAs = 0.16 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.5);
                        break;
                    default:
                        // Any other nature falls back to the entered UA_S, handled as if it were
                        // certified.
                        dUAs = a_RT_Data_Ballon.UA_S;
                        break;
                }
            }
            // Applied after the source has been chosen, so a justified value ends at 1.1 × 0.9 =
            // 0.99 times the entered one, and a default value of 2.307 ends at about 2.076.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs)
            {
                dUAs = 0.9 * dUAs;
            }

            // Valeur 0.9259259259259259 pour passage de UA en W/K en UAs en Wh/K/j
            l_Ballon_Stockage.UA_S = dUAs;

            // The maximum tank temperature is passed on unchanged.
            // Remplit_Gestion_Regulation_Appoint later compares the setpoint with this same input
            // value, except in the separate-storage configuration.
            l_Ballon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max;

            l_Ballon_Stockage.n_zone = m_n_zone;
            // Every zone starts at 50 °C. The array length must equal the n_zone set on the line
            // above, and both come from m_n_zone.
            l_Ballon_Stockage.Theta_initiale_z = new double[m_n_zone];
            for (int iZone = 0; iZone < m_n_zone; iZone++)
            {
                l_Ballon_Stockage.Theta_initiale_z[iZone] = 50.0;
            }
            return l_Ballon_Stockage;
        }

        /// <summary>
        /// Crée le ballon de stockage
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        private COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Base_Extension(IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Same UA_S rules, sensitivity reduction and start temperatures as
            // Create_Ballon_Stockage_Base, but read through the decentralised-tank interface.
            // Unlike that method, it assigns no Name. Any change to the default formulas has to be
            // made in all three tank builders to keep them in step.
            COMETH_Data_Ballon_Stockage l_Ballon_Stockage =
               new RE2020.Core.COMETH_Data_Ballon_Stockage();
            l_Ballon_Stockage = new RE2020.Core.COMETH_Data_Ballon_Stockage();
            //==============  Caractéristique du ballon de stockage    
            l_Ballon_Stockage.b_sto_e = a_RT_Data_Ballon.b_sto_e;
            l_Ballon_Stockage.hech_base = a_RT_Data_Ballon.hech_base;
            if (a_RT_Data_Ballon.Type_prod_stockage != RT_Type_Ballon.Base_plus_boucle_solaire)
            {
                l_Ballon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;
            }
            double dUAs = 0.0;
            if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut ==
                RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee_Ballon)
            {
                dUAs = a_RT_Data_Ballon.UA_S;
            }
            else if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Justifiee_Ballon)
            {
                dUAs = 1.1 * a_RT_Data_Ballon.UA_S;
            }
            else
            {
                switch (a_RT_Data_Ballon.Nature_Ballon)
                {
                    case RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Horizontal:
                        dUAs = 0.9259259259259259 * (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot);
                        break;
                    case RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Superieur_ou_Egal_75L:
                        dUAs = 0.9259259259259259 * (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Inferieur_75L:
                        dUAs = 0.9259259259259259 * (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Autre_Ballon:
                        dUAs = 0.9259259259259259 * (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.55));
                        break;
                    case RT_Nature_Ballon.Ballon_Solaire:
                        dUAs = 0.16 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.5);
                        break;
                    default:
                        dUAs = a_RT_Data_Ballon.UA_S;
                        break;
                }
            }
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs)
            {
                dUAs = 0.9 * dUAs;
            }

            // Valeur 0.9259259259259259 pour passage de UA en W/K en UAs en Wh/K/j
            l_Ballon_Stockage.UA_S = dUAs;

            l_Ballon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max;

            l_Ballon_Stockage.n_zone = m_n_zone;
            l_Ballon_Stockage.Theta_initiale_z = new double[m_n_zone];
            for (int iZone = 0; iZone < m_n_zone; iZone++)
            {
                l_Ballon_Stockage.Theta_initiale_z[iZone] = 50.0;
            }
            return l_Ballon_Stockage;
        }

        /// <summary>
        /// Crée le ballon de stockage
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        private COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Appoint(RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds the second, separate appoint tank used by Create_Assemblage_Ballon_AS_Ballon.
            // It reads the _appoint fields (UA_S_appoint, V_tot_appoint, Theta_Max_appoint) and
            // always copies hech_appoint, whatever the tank type. It then applies the same UA_S
            // selection, 10 % sensitivity reduction and 50 °C start temperatures as the main tank.
            COMETH_Data_Ballon_Stockage l_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            l_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();

            l_Ballon_Stockage.Name = "Ballon_Stockage_Appoint";
            //==============  Caractéristique du ballon de stockage    
            l_Ballon_Stockage.hech_base = a_RT_Data_Ballon.hech_base;
            l_Ballon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;
            double dUAs = 0.0;

            RT_Valeur_Certifiee_Justifiee_Defaut_Ballon typeParametreCertification = a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut;
            RT_Nature_Ballon typeParametreNature = a_RT_Data_Ballon.Nature_Ballon;
            // Only the separate-storage configuration has its own certification status and nature
            // for the appoint tank. In any other configuration the main tank's status and nature
            // are applied to the appoint UA and volume.
            if (a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.Base_plus_appoint_dans_stockage_separe)
            {
                typeParametreCertification = a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut_Appoint;
                typeParametreNature = a_RT_Data_Ballon.Nature_Ballon_Appoint;
            }
            if (typeParametreCertification ==
                RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee_Ballon)
            {
                // A certified appoint UA is taken as entered. The justified branch below adds 10
                // %, as for the main tank.
                dUAs = a_RT_Data_Ballon.UA_S_appoint;
            }
            else if (typeParametreCertification == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Justifiee_Ballon)
            {
                dUAs = 1.1 * a_RT_Data_Ballon.UA_S_appoint;
            }
            else
            {
                switch (typeParametreNature)
                {
                    case RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Horizontal:
                        // Same default formulas as the main tank, evaluated on V_tot_appoint
                        // instead of V_tot.
                        dUAs = 0.9259259259259259 * (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot_appoint);
                        break;
                    case RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Superieur_ou_Egal_75L:
                        dUAs = 0.9259259259259259 * (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Inferieur_75L:
                        dUAs = 0.9259259259259259 * (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Autre_Ballon:
                        dUAs = 0.9259259259259259 * (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 0.55));
                        break;
                    case RT_Nature_Ballon.Ballon_Solaire:
                        dUAs = 0.16 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 0.5);
                        break;
                    default:
                        dUAs = a_RT_Data_Ballon.UA_S_appoint;
                        break;
                }
            }
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs)
            {
                dUAs = 0.9 * dUAs;
            }

            // Valeur 0.9259259259259259 pour passage de UA en W/K en UAs en Wh/K/j
            l_Ballon_Stockage.UA_S = dUAs;

            // The appoint tank's own maximum. In the separate-storage configuration,
            // Remplit_Gestion_Regulation_Appoint also uses it as the ceiling for the setpoint.
            l_Ballon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max_appoint;

            l_Ballon_Stockage.n_zone = m_n_zone;
            l_Ballon_Stockage.Theta_initiale_z = new double[m_n_zone];
            for (int iZone = 0; iZone < m_n_zone; iZone++)
            {
                l_Ballon_Stockage.Theta_initiale_z[iZone] = 50.0;
            }
            return l_Ballon_Stockage;
        }

        /// <summary>
        /// Créé l'échangeur de chaleur externe au ballon
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        private COMETH_Data_Echangeur_Externe Create_Echangeur_Externe_ECS(RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            // Builds the external ECS exchanger and its primary circulator data from the tank
            // entry. Create_Assemblage_Ballon calls it only for technical-water accumulators with
            // an external exchanger.
            COMETH_Data_Echangeur_Externe l_COMETH_Data_Echangeur = new COMETH_Data_Echangeur_Externe();

            //==Index
            l_COMETH_Data_Echangeur.Index = a_RT_Data_Ballon.Index; // index du ballon de stockage auquel l'échangeur est associé
            l_COMETH_Data_Echangeur.Name = "Ech_Externe_ECS_" + a_RT_Data_Ballon.Name; // Nom de l'échangeur
            //==Echangeur externe au ballon
            if ((a_RT_Data_Ballon.qv_prim_ECS <= 0) || (a_RT_Data_Ballon.Pech_ECS <= 0)
                || (a_RT_Data_Ballon.Pw_circ_prim_ECS <= 0))
            {
                throw new InputDataException("Production-stockage: les paramètres de l'échangeur externe ECS, Pprep_ECS, qv_prim_ECS et  Pw_circ_prim_ECS, doivent être strictement positifs.");
            }
            // Nominal thermal power goes to Pth_ech. The same Pech_ECS also drives the UA of the
            // immersed exchanger in Create_Echangeur_Interne_ECS.
            l_COMETH_Data_Echangeur.Pth_ech = a_RT_Data_Ballon.Pech_ECS; // Puissance thermique nominale de l'échangeur
            l_COMETH_Data_Echangeur.qv_prim_nom = a_RT_Data_Ballon.qv_prim_ECS;
            // The minimum primary flow is fixed at 30 % of nominal: qv_prim_ECS = 2.0 gives 0.6.
            l_COMETH_Data_Echangeur.qv_prim_min = 0.3 * a_RT_Data_Ballon.qv_prim_ECS;
            // Is_Circ_Vitesse_Variable is only ever set to true here. For any other circulator
            // type it keeps its constructor value.
            if (a_RT_Data_Ballon.Type_Circulateur_Prep_ECS == E_Gest_Circ_ECS.Vitesse_Variable)
            {
                l_COMETH_Data_Echangeur.Is_Circ_Vitesse_Variable = true;
            }
            l_COMETH_Data_Echangeur.Pw_circ_prim = a_RT_Data_Ballon.Pw_circ_prim_ECS;
            // A separate loop return sets z_retour_boucle to 3, otherwise 1. Pw_circ_prim_RB is
            // copied in both cases, so the exchanger receives it even without a separate return.
            if (a_RT_Data_Ballon.Is_Retour_Boucle_Separe == RT_Oui_Non.Oui)
            {
                l_COMETH_Data_Echangeur.Is_Retour_Boucle_Separe = true;
                l_COMETH_Data_Echangeur.z_retour_boucle = 3;
                l_COMETH_Data_Echangeur.Pw_circ_prim_RB = a_RT_Data_Ballon.Pw_circ_prim_RB;
            }
            else
            {
                l_COMETH_Data_Echangeur.Is_Retour_Boucle_Separe = false;
                l_COMETH_Data_Echangeur.z_retour_boucle = 1;
                l_COMETH_Data_Echangeur.Pw_circ_prim_RB = a_RT_Data_Ballon.Pw_circ_prim_RB;
            }
            return l_COMETH_Data_Echangeur;
        }

        /// <summary>
        /// Créé l'échangeur de chaleur interne au ballon
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        private COMETH_Data_Echangeur_Interne Create_Echangeur_Interne_ECS(RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            // Builds the immersed ECS exchanger. UAech is derived from Pech_ECS and the setpoint
            // Theta_Cons through a logarithmic law that uses fixed temperature differences of 40
            // and 15 K. The exchanger spans relative heights 0 to 1 of the tank.
            COMETH_Data_Echangeur_Interne l_COMETH_Data_Echangeur = new COMETH_Data_Echangeur_Interne();
            double l_Cpw = 46426.96; //Wh/kg/K
            double l_Pw = 998.0; //kg/m3
            double l_DeltaTheta_Souhaite = 40.0;
            double l_DeltaTheta_echm = 15.0;

            //==Index
            l_COMETH_Data_Echangeur.Index = a_RT_Data_Ballon.Index; // index du ballon de stockage auquel l'échangeur est associé
            l_COMETH_Data_Echangeur.Name = "Echangeur_Interne_ECS"; // Nom de l'échangeur
            //==Echangeur interne au ballon
            if (a_RT_Data_Ballon.Pech_ECS <= 0)
            {
                throw new InputDataException("Production-stockage: la puissance thermique nominale de l'échangeur interne ECS, Pprep_ECS, doit être strictement positive.");
            }
            // Worked example with Pech_ECS = 10 and Theta_Cons = 60: dDebitEauFroide = 10000 /
            // 46426.96 ≈ 0.2154, dNUT = 40 / (60 − 15) ≈ 0.889, dEffect = −ln(0.111) ≈ 2.197, and
            // UAech ≈ 0.2154 × 998 × 1.163 × 2.197 ≈ 549.3.
            double dDebitEauFroide = (1000 * a_RT_Data_Ballon.Pech_ECS) / (l_Cpw);
            // dNUT must stay below 1 for the logarithm to be finite, which needs Theta_Cons above
            // 55. At exactly 55, dEffect becomes positive infinity. Between 15 and 55, Math.Log
            // receives a negative value and returns NaN. The setpoint checks in the regulation
            // builders run only after Create_Assemblage_Ballon has built this exchanger.
            double dNUT = l_DeltaTheta_Souhaite / (a_RT_Data_Ballon.Theta_Cons - l_DeltaTheta_echm);
            double dEffect = -Math.Log(1 - dNUT);
            l_COMETH_Data_Echangeur.UAech = dDebitEauFroide * l_Pw * 1.163 * dEffect;
            // The exchanger covers the whole tank height. The checks that follow enforce 0 ≤
            // h_bas_ech_rel ≤ h_haut_ech_rel ≤ 1 on the values set here.
            l_COMETH_Data_Echangeur.h_bas_ech_rel = 0.0;
            l_COMETH_Data_Echangeur.h_haut_ech_rel = 1.0;
            if ((l_COMETH_Data_Echangeur.h_bas_ech_rel < 0) || (l_COMETH_Data_Echangeur.h_bas_ech_rel > 1) ||
                (l_COMETH_Data_Echangeur.h_haut_ech_rel < 0) || (l_COMETH_Data_Echangeur.h_haut_ech_rel > 1))
            {
                throw new InputDataException("Production-stockage: les hauteurs relatives du bas (h_bas_ech_rel) et du haut (h_haut_ech_rel) de l'échangeur interne doivent être comprises entre 0 et 1.");
            }
            if (l_COMETH_Data_Echangeur.h_bas_ech_rel > l_COMETH_Data_Echangeur.h_haut_ech_rel)
            {
                throw new InputDataException("Production-stockage: la hauteur relative du bas de l'échangeur interne (h_bas_ech_rel) doit être inférieure à celle du haut de l'échangeur (h_haut_ech_rel).");
            }
            // Same loop-return zone rule as the external exchanger: 3 with a separate return, 1
            // otherwise.
            if (a_RT_Data_Ballon.Is_Retour_Boucle_Separe == RT_Oui_Non.Oui)
            {
                l_COMETH_Data_Echangeur.Is_Retour_Boucle_Separe = true;
                l_COMETH_Data_Echangeur.z_retour_boucle = 3;
            }
            else
            {
                l_COMETH_Data_Echangeur.Is_Retour_Boucle_Separe = false;
                l_COMETH_Data_Echangeur.z_retour_boucle = 1;
            }
            return l_COMETH_Data_Echangeur;
        }

        /// <summary>
        /// Renvoie le nombre de zones du ballon
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        /// <returns></returns>
        public int Get_N_zone(IRT_Data_Ballon a_RT_Data_Ballon)
        {
            // The argument is not read, so every tank type gets m_n_zone zones.
            return m_n_zone;
        }

        /// <summary>
        /// calcul du coefficient de l'échangeur hydraulique en fonction du volume du ballon
        /// </summary>
        /// <param name="aV_Ballon">Volume du ballon en L</param>
        /// <returns>UA</returns>
        public double Calcul_Coefficient_Echangeur_Hydraulique(double aV_Ballon)
        {
            // The hydraulic exchanger UA is 6 per litre of volume. aV_Ballon = 200 gives 1200, and
            // the default aVtot of 0 in the assemblage builders gives 0.
            Double pdUAHxVtot = 6 * aV_Ballon; // formule après correction de l'erreur de la Th-BCE 2020 dans pUAc_GTax
            return pdUAHxVtot;
        }

        /// <summary>
        /// Crée un assemblage avec l'échangeur du ballon et un générateur adjacent de base
        /// </summary>
        /// <param name="aCollect_Ori_Alpha"></param>
        /// <param name="aCollect_Ori_Beta"></param>
        /// <returns>l'assemblage créé</returns>
        public COMETH_Data_Assemblage_Echangeur_Generateur_Ballon
            Create_Assemblage_Echangeur_Generateur_Base(IRT_Data_Production_Stockage a_RT_Data_Production_Stockage, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Generation generationParentData, double aVtot = 0.0)
        {
            // At most one base source is accepted. For RT_Data_Production_Stockage the exception
            // carries the data object, and for the extension interface the message names the entry
            // instead.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count > 1)
            {
                if (a_RT_Data_Production_Stockage is RT_Data_Production_Stockage ecs)
                    throw new InputDataException(a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur de base du ballon ont été saisies, alors qu'au plus une est autorisée", ecs);
                else
                {
                    if (a_RT_Data_Production_Stockage is IData_Production_Stockage_Extension extension)
                    {
                        throw new InputDataException("Erreur dans l'E.D de type production stockage nommé :" + a_RT_Data_Production_Stockage.Name + ", "
                            + a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur de base du ballon ont été saisies, alors qu'au plus une est autorisée");
                    }
                }
            }
            COMETH_Data_Assemblage_Echangeur_Generateur_Ballon l_COMETH_Data_Assemblage_Ballon = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();

            //============= Echangeur générateur de base adjacent au ballon =====        
            Prepro_Generateur_Service l_Prepro_Generateur_Service = new Prepro_Generateur_Service();
            // Indexing [0] needs a non-empty base collection. The callers in this class run
            // Test_Production_Stockage_ECS first, which requires exactly one base source.
            // Generator building, orientations and calculation mode are delegated to
            // Prepro_Generateur_Service.
            l_COMETH_Data_Assemblage_Ballon.Generateur_ECS = l_Prepro_Generateur_Service.Create_Generateur(a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection[0], aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, generationParentData);
            // Tank inputs are connected through the lower-part exchanger. For other input types,
            // the connection keeps its constructor value.
            if (a_RT_Data_Production_Stockage is RT_Data_Ballon_Base)
            {
                l_COMETH_Data_Assemblage_Ballon.Type_Raccordement_Generateur_Ballon = RT_Raccordement_Generateur_Ballon.Echangeur_Partie_Basse;
                if (l_COMETH_Data_Assemblage_Ballon.Type_Raccordement_Generateur_Ballon == RT_Raccordement_Generateur_Ballon.Piquages_Haut_Et_Bas)
                {
                    if ((a_RT_Data_Production_Stockage as RT_Data_Ballon_Base).Type_prod_stockage == RT_Type_Ballon.Base_plus_appoint_integre)
                    {
                        throw new InputDataException("Production_Stockage: le raccordement au générateur de base par piquages haut et bas (paramètre Type_Raccordement_Base_Ballon) n'est pas disponible en configuration Type_prod_stockage = Base plus appoint intégré.", a_RT_Data_Production_Stockage as RT_Data_Production_Stockage);
                    }
                }
            }

            // A solar loop as base source gets a hydraulic exchanger coefficient of zero. Any
            // other source gets 6 × aVtot, using the volume passed by the caller.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection[0] is RT_Data_Source_Ballon_Base_Boucle_Solaire)
            {
                l_COMETH_Data_Assemblage_Ballon.Echangeur_Ballon.UA_hx_Vtot = 0.0;
            }
            else
            {
                l_COMETH_Data_Assemblage_Ballon.Echangeur_Ballon.UA_hx_Vtot = Calcul_Coefficient_Echangeur_Hydraulique(aVtot);
            }

            return l_COMETH_Data_Assemblage_Ballon;
        }

        /// <summary>
        /// Crée un assemblage avec l'échangeur du ballon et un générateur adjacent d'appoint
        /// </summary>
        /// <returns>l'assemblage créé</returns>
        public COMETH_Data_Assemblage_Echangeur_Generateur_Ballon
                            Create_Assemblage_Echangeur_Generateur_Appoint(IRT_Data_Production_Stockage a_RT_Data_Production_Stockage, double aVtot = 0.0)
        {
            // At most one appoint source is accepted, and only the first is used. It goes through
            // the shorter Create_Generateur overload with null as second argument, so no
            // orientations, mode or parent generation are passed.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection.Count > 1)
            {
                throw new InputDataException(a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur d'appoint du ballon ont été saisies, alors qu'au plus une est autorisée", (a_RT_Data_Production_Stockage as RT_Data_Production_Stockage));
            }
            COMETH_Data_Assemblage_Echangeur_Generateur_Ballon l_COMETH_Data_Assemblage_Ballon = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();

            //============= Echangeur générateur d'appoint adjacent au ballon =====        
            Prepro_Generateur_Service l_Prepro_Generateur_Service = new Prepro_Generateur_Service();
            l_COMETH_Data_Assemblage_Ballon.Generateur_ECS = l_Prepro_Generateur_Service.Create_Generateur(a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection[0], null);
            // The appoint is always connected through the lower-part exchanger. Its coefficient
            // uses V_tot for integrated and SSC tanks and V_tot_appoint for the separate appoint
            // tank, as passed by each caller.
            l_COMETH_Data_Assemblage_Ballon.Type_Raccordement_Generateur_Ballon = RT_Raccordement_Generateur_Ballon.Echangeur_Partie_Basse;
            l_COMETH_Data_Assemblage_Ballon.Echangeur_Ballon.UA_hx_Vtot = Calcul_Coefficient_Echangeur_Hydraulique(aVtot);
            return l_COMETH_Data_Assemblage_Ballon;
        }

        /// <summary>
        /// Création d'un ballon seul
        /// </summary>
        private COMETH_Data_Assemblage_Ballon Create_Assemblage_Ballon(RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds the part shared by every assemblage: identifiers, fixed group data, the main
            // storage tank at index 0 of Ballon_Stockage_Collection and, for technical-water
            // accumulators, the ECS exchanger. Callers must then set Nb_Source, f_aux, the
            // generator assemblages, the zone sizes and the regulations.
            COMETH_Data_Assemblage_Ballon l_COMETH_Data_Assemblage_Ballon = new COMETH_Data_Assemblage_Ballon();

            l_COMETH_Data_Assemblage_Ballon.Index = a_RT_Data_Ballon.Index;
            // Enum-to-enum cast through the underlying integer, so the values of
            // RT_Id_FouGen_Mode1 and RT_Types_Fonctionnements_Generateur must stay aligned.
            l_COMETH_Data_Assemblage_Ballon.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)a_RT_Data_Ballon.Id_Fou_Sto;


            // Fixed group values. The public builders other than the PCAD extension one also set
            // Theta_max_av_IGen and Nb_Temp_Aval to the same 1000 and 2 on their outer assemblage.
            l_COMETH_Data_Assemblage_Ballon.Rdim = 1;
            l_COMETH_Data_Assemblage_Ballon.Theta_max_av_IGen = 1000.0;
            l_COMETH_Data_Assemblage_Ballon.Nb_Temp_Aval = 2;
            l_COMETH_Data_Assemblage_Ballon.Id_type = E_Generateur.Production_Stockage;
            // SSC tanks allow one assemblage at most: nb_assembl = 2 on either SSC type throws.
            if ((a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.SSC_avec_appoint_chauffage_par_systeme_independant)
                || (a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.SSC_avec_appoint_chauffage_raccorde))
            {
                if ((a_RT_Data_Ballon.nb_assembl > 1) && (a_RT_Data_Ballon != null))
                {
                    throw new InputDataException("Conformément à la méthode Th-BCE 2012, le nombre d'assemblage SSC ne peut dépasser 1", a_RT_Data_Ballon);
                }
            }
            // Only production-stockage entries keep their entered nb_assembl. Any other derived
            // tank type is counted as a single assemblage.
            if (a_RT_Data_Ballon is RT_Data_Production_Stockage a_RT_Data_Production)
            {
                l_COMETH_Data_Assemblage_Ballon.nb_assembl = a_RT_Data_Ballon.nb_assembl;
            }
            else
            {
                l_COMETH_Data_Assemblage_Ballon.nb_assembl = 1;
            }
            // The tank added here sits at index 0, which the callers later use as
            // Ballon_Stockage_Collection[0] when setting v_z.
            l_COMETH_Data_Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Base(a_RT_Data_Ballon, aType_Etude_Sensibilite));
            // The injection and drawing zones are fixed to 1 and 4, independent of the input.
            l_COMETH_Data_Assemblage_Ballon.zinj_ecs = 1;
            l_COMETH_Data_Assemblage_Ballon.zp_ecs = 4;
            // The two accumulator types are tested separately. For any other type neither
            // exchanger is created, and both properties keep their constructor values.
            if (a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Accumulateur_Eau_Technique_Echangeur_Externe)
            {
                l_COMETH_Data_Assemblage_Ballon.Data_Echangeur_Externe_ECS = new COMETH_Data_Echangeur_Externe();
                l_COMETH_Data_Assemblage_Ballon.Data_Echangeur_Externe_ECS = Create_Echangeur_Externe_ECS(a_RT_Data_Ballon);
            }
            if (a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Accumulateur_Eau_Technique_Echangeur_Immerge)
            {
                l_COMETH_Data_Assemblage_Ballon.Data_Echangeur_Interne_ECS = new COMETH_Data_Echangeur_Interne();
                l_COMETH_Data_Assemblage_Ballon.Data_Echangeur_Interne_ECS = Create_Echangeur_Interne_ECS(a_RT_Data_Ballon);
            }
            return l_COMETH_Data_Assemblage_Ballon;
        }

        /// <summary>
        /// Extension counterpart of Create_Assemblage_Ballon. It copies f_aux from the input and
        /// builds the tank with Create_Ballon_Stockage_Base_Extension, but never adds an ECS
        /// exchanger or sets zinj_ecs and zp_ecs. The SSC limit applies only when the input is also
        /// an RT_Data_Ballon_Base.
        /// </summary>
        private COMETH_Data_Assemblage_Ballon Create_Assemblage_Ballon_Extension(IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon l_COMETH_Data_Assemblage_Ballon = new COMETH_Data_Assemblage_Ballon();

            l_COMETH_Data_Assemblage_Ballon.Index = a_RT_Data_Ballon.Index;
            l_COMETH_Data_Assemblage_Ballon.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)a_RT_Data_Ballon.Id_Fou_Sto;


            l_COMETH_Data_Assemblage_Ballon.Rdim = 1;
            l_COMETH_Data_Assemblage_Ballon.Theta_max_av_IGen = 1000.0;
            l_COMETH_Data_Assemblage_Ballon.Nb_Temp_Aval = 2;
            l_COMETH_Data_Assemblage_Ballon.Id_type = E_Generateur.Production_Stockage;
            // f_aux comes straight from the input here, whereas with Create_Assemblage_Ballon each
            // caller sets it afterwards.
            l_COMETH_Data_Assemblage_Ballon.f_aux = a_RT_Data_Ballon.f_aux;
            if ((a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.SSC_avec_appoint_chauffage_par_systeme_independant)
                || (a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.SSC_avec_appoint_chauffage_raccorde))
            {
                if ((a_RT_Data_Ballon.nb_assembl > 1) && (a_RT_Data_Ballon is RT_Data_Ballon_Base))
                {
                    throw new InputDataException("Conformément à la méthode Th-BCE 2012, le nombre d'assemblage SSC ne peut dépasser 1");
                }
            }
            if (a_RT_Data_Ballon is RT_Data_Production_Stockage a_RT_Data_Production)
            {
                l_COMETH_Data_Assemblage_Ballon.nb_assembl = a_RT_Data_Ballon.nb_assembl;
            }
            else
            {
                l_COMETH_Data_Assemblage_Ballon.nb_assembl = 1;
            }
            // The tank lands at index 0, as in Create_Assemblage_Ballon, so the PCAD extension
            // builder can address it the same way.
            l_COMETH_Data_Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Base_Extension(a_RT_Data_Ballon, aType_Etude_Sensibilite));
            return l_COMETH_Data_Assemblage_Ballon;
        }

        /// <summary>
        /// Test de cohérence des données saisies dans la production-stockage
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage_ECS"></param>
        private void Test_Production_Stockage_ECS(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS)
        {
            // Cross-checks a production-stockage entry before any assemblage is built. The
            // empty-collection test comes first, so the later Source_Ballon_Base_Collection[0]
            // accesses cannot go out of range.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
            {
                throw new InputDataException("Vous devez saisir une source de chaleur de base pour le ballon. Rajouter un des éléments dérivant de RT_Data_Source_Ballon_Base", a_RT_Data_Production_Stockage_ECS);
            }
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count > 1)
            {
                // More than one base source throws here.
                // Create_Assemblage_Echangeur_Generateur_Base, called afterwards by the same
                // builders, therefore sees exactly one.
                throw new InputDataException("Ballon " + a_RT_Data_Production_Stockage_ECS.Name + "(Id: " + a_RT_Data_Production_Stockage_ECS.Index.ToString() + "): le ballon a plus de deux générateurs de base");
            }
            // For an electric thermodynamic base source, the generator's Id_FouGen_Mod must match
            // the tank's Id_Fou_Sto. A heating tank with an ECS generator, an ECS tank with a
            // heating generator, and any cooling generator are all refused.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0] is RT_Data_Source_Ballon_Base_Thermodynamique_Elec l_RT_Data_Source_Thermodynamique_Elec)
            {
                // The mode is read from the generator held by the source, so M_Generateur must be
                // set on such a source.
                E_Id_FouGen_Mode7 generateur_mode = l_RT_Data_Source_Thermodynamique_Elec.M_Generateur.Id_FouGen_Mod;
                if ((a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage) & (generateur_mode == E_Id_FouGen_Mode7.ECS))
                {
                    if (a_RT_Data_Production_Stockage_ECS != null)
                        throw new InputDataException("Vous avec connnecté un générateur thermodynamique d'ECS à une production stockage visant à faire du chauffage. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique", a_RT_Data_Production_Stockage_ECS);
                    else
                    {
                        if (a_RT_Data_Production_Stockage_ECS is IData_Production_Stockage_Extension extension)
                        {
                            throw new InputDataException("Erreur dans l'E.D de type production stockage nommé :" + a_RT_Data_Production_Stockage_ECS.Name + ",Vous avec connnecté un générateur thermodynamique d'ECS à une production stockage visant à faire du chauffage. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique");
                        }
                    }
                }
                if ((a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.ECS) & (generateur_mode == E_Id_FouGen_Mode7.Chauffage))
                {
                    throw new InputDataException("Vous avec connnecté un générateur thermodynamique de chauffage à une production stockage visant à faire de l'ECS. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique", a_RT_Data_Production_Stockage_ECS);
                }
                if (generateur_mode == E_Id_FouGen_Mode7.Refroidissement)
                {
                    throw new InputDataException("Vous avec connnecté un générateur thermodynamique de refroidissement à une production stockage. Les productions avec stockage n'ont pas de mode refroidissement dans la RE2020.", a_RT_Data_Production_Stockage_ECS);
                }
            }

            // Vérification de F_aux
            if ((a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie) & (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base_plus_appoint_integre))
            {
                // Applies only to an entered f_aux on an integrated appoint. The interval is open,
                // so 0.5 passes while 0 and 1 throw.
                if (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)
                {
                    throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
                }
            }

            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
            {
                throw new InputDataException("Vous n'avez mis aucun générateur de base dans votre ballon. Veuillez en rajouter un", a_RT_Data_Production_Stockage_ECS);
            }

            // A solar loop as base source is refused when the tank type is
            // Base_plus_boucle_solaire. The message asks for a base-plus-appoint type instead.
            if ((a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0] is RT_Data_Source_Ballon_Base_Boucle_Solaire) & (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base_plus_boucle_solaire))
            {
                throw new InputDataException("Vous avez rentré une boucle solaire en source de base du ballon. Il vous faut alors spécifier dans le ballon que vous êtes en base plus appoint", a_RT_Data_Production_Stockage_ECS, "Type_Stockage");
            }
            // For a separate instantaneous appoint, the appoint is defined in the generation, so
            // any appoint source on the tank throws.
            if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base_plus_appoint_separe_instantanne)
            {
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count != 0)
                {
                    throw new InputDataException("Pour l'assemblage base plus appoint séparé instantané, vous devez définir l'appoint au niveau de la génération");
                }
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
                {
                    throw new InputDataException("Pour l'assemblage base plus appoint séparé instantané, vous devez définir un générateur de base");
                }
            }
            // The appoint collection may be null here. When it exists, one appoint on a solar-loop
            // type throws, and so does more than one appoint on any type.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection != null)
            {
                if ((a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count == 1) && (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base_plus_boucle_solaire))
                {
                    throw new InputDataException("Vous avez rentré une générateur d'appoint dans un ballon. Pour assurer la cohérence des données, veuillez précisier dans le ballon que vous être en base plus appoint", a_RT_Data_Production_Stockage_ECS, "Type_Stockage");
                }
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count > 1)
                {
                    throw new InputDataException("Ballon " + a_RT_Data_Production_Stockage_ECS.Index.ToString() + ": le ballon a plus de deux générateurs d'appoint");
                }
            }
            // Any function other than pure ECS is reserved for the two SSC types, the only ones
            // allowed to provide heating.
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto != RT_Id_FouGen_Mode1.ECS)
            {
                if ((a_RT_Data_Production_Stockage_ECS.Type_prod_stockage != RT_Type_Ballon.SSC_avec_appoint_chauffage_par_systeme_independant)
                    && (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage != RT_Type_Ballon.SSC_avec_appoint_chauffage_raccorde))
                {
                    throw new InputDataException("Ballon de stockage: seuls  les production-stockage de type SSC peuvent assurer une fonction chauffage. Modifier la valeur de la balise Id_Fou_Sto. ", a_RT_Data_Production_Stockage_ECS);
                }
            }
        }

        /// <summary>
        /// Calcul de la taille de la première zone (bas du ballon) et dernière zone du ballon (bas du ballon)
        /// en fonction du volume du ballon disponible pour le stockage
        /// </summary>
        /// <param name="af_aux"></param>
        /// <param name="a_RT_Data_Ballon"></param>
        /// <returns></returns>
        private double[] Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(IRT_Data_Ballon a_RT_Data_Ballon, double af_aux)
        {
            // Returns zone volumes in m³ from V_tot in litres. With four zones, f_aux × V_tot is
            // split equally between indices 2 and 3 and the remainder between 0 and 1. For
            // example, V_tot = 300 and f_aux = 0.3 give 0.105, 0.105, 0.045 and 0.045, summing to
            // 0.3 m³.
            int n_zone = Get_N_zone(a_RT_Data_Ballon);
            double[] retour_taille_zone_tableau = new double[n_zone];
            switch (n_zone)
            {
                case 1:
                    // The single-zone layout takes the whole volume, converted from litres to m³.
                    retour_taille_zone_tableau[0] = a_RT_Data_Ballon.V_tot / 1000.0;
                    break;
                case 4:
                    // V_bas is the f_aux share of the volume, still in litres. It is halved and
                    // converted to m³ for each of its two zones.
                    double l_V_bas_Ballon = af_aux * a_RT_Data_Ballon.V_tot;
                    retour_taille_zone_tableau[0] = (a_RT_Data_Ballon.V_tot - l_V_bas_Ballon) / 2 / 1000.0;
                    retour_taille_zone_tableau[1] = (a_RT_Data_Ballon.V_tot - l_V_bas_Ballon) / 2 / 1000.0;
                    retour_taille_zone_tableau[2] = l_V_bas_Ballon / 2 / 1000.0;
                    retour_taille_zone_tableau[3] = l_V_bas_Ballon / 2 / 1000.0;
                    break;
                default:
                    // Only one and four zones have a layout; any other m_n_zone throws.
                    throw new NotSupportedException();

            }
            return retour_taille_zone_tableau;
        }

        /// <summary>
        /// Calcul de la taille de la première zone (bas du ballon) et dernière zone du ballon (bas du ballon)
        /// en fonction du volume du ballon d'appoint disponible pour le stockage
        /// </summary>
        /// <param name="af_aux_appoint">Ratio de division du ballon d'appoint séparé 0.5 par défaut</param>
        /// <param name="a_RT_Data_Ballon"></param>
        /// <returns></returns>
        private double[] Calcul_Taille_Zone_Ballon_BA_Ballon_Appoint(RT_Data_Ballon_Base a_RT_Data_Ballon, double af_aux_appoint)
        {
            // Same split applied to V_tot_appoint, used for the separate appoint tank with
            // af_aux_appoint = 0.5. For example, V_tot_appoint = 100 gives four zones of 0.025 m³.
            int n_zone = Get_N_zone(a_RT_Data_Ballon);
            double[] retour_taille_zone_tableau = new double[n_zone];
            switch (n_zone)
            {
                case 1:
                    retour_taille_zone_tableau[0] = a_RT_Data_Ballon.V_tot_appoint / 1000.0;
                    break;
                case 4:
                    double l_V_bas_Ballon = af_aux_appoint * a_RT_Data_Ballon.V_tot_appoint;
                    retour_taille_zone_tableau[0] = (a_RT_Data_Ballon.V_tot_appoint - l_V_bas_Ballon) / 2.0 / 1000.0;
                    retour_taille_zone_tableau[1] = (a_RT_Data_Ballon.V_tot_appoint - l_V_bas_Ballon) / 2.0 / 1000.0;
                    retour_taille_zone_tableau[2] = l_V_bas_Ballon / 2.0 / 1000.0;
                    retour_taille_zone_tableau[3] = l_V_bas_Ballon / 2.0 / 1000.0;
                    break;
                default:
                    throw new NotSupportedException();

            }
            return retour_taille_zone_tableau;
        }
        /// <summary>
        /// Calcul de la taille des zones du ballon base seule 
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        /// <returns></returns>
        private double[] Calcul_Taille_Zone_Ballon_BaseSeule(RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            // Equal split of V_tot over all zones: V_tot = 200 gives 0.05 for each of the four
            // zones.
            int n_zone = Get_N_zone(a_RT_Data_Ballon);
            double[] retour_taille_zone_tableau = new double[n_zone];
            for (int i = 0; i < n_zone; i++)
            {
                retour_taille_zone_tableau[i] = a_RT_Data_Ballon.V_tot / (n_zone * 1000); // en m3
            }
            return retour_taille_zone_tableau;
        }

        /// <summary>
        /// Fills the base-generator thermostat. Only the first regulation entry of the input is
        /// passed on, wrapped as an extension. When that entry does not implement
        /// IData_Gestion_Regulation_Thermostat_Ballon_Extension, the as cast gives null to the
        /// wrapper.
        /// </summary>
        private void Remplit_Gestion_Regulation_Base(COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon, IRT_Data_Ballon a_RT_Data_Ballon)
        {
            if (a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection != null && a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 0)
            {
                IRT_Data_Gestion_Regulation_Thermostat_Ballon iRT_Data_Regulation = a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0];

                aCOMETH_Gestion_Regulation_Thermostat_Ballon.Data_Gestion_Regulation_Thermostat_Ballon_Extension = new COMETH_Data_Serialisable<IData_Gestion_Regulation_Thermostat_Ballon_Extension>(iRT_Data_Regulation as IData_Gestion_Regulation_Thermostat_Ballon_Extension);
            }

            // Only technical-water accumulators take the entered setpoint. Every other tank is
            // regulated at 55 °C, which the next check accepts.
            if ((a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Accumulateur_Eau_Technique_Echangeur_Externe) ||
                (a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Accumulateur_Eau_Technique_Echangeur_Immerge))
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = a_RT_Data_Ballon.Theta_Cons;
            }
            else
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = 55.0; // °C
            }
            // A setpoint below 55 °C is refused for ECS and combined heating/ECS tanks, while
            // heating-only tanks may go lower.
            if (aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c < 55.0)
            {
                if ((a_RT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.ECS) || (a_RT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage_et_ECS))
                {
                    throw new InputDataException("Production-Stockage ECS (index:" + a_RT_Data_Ballon.Index.ToString() + ", nom: " + a_RT_Data_Ballon.Index.ToString() + "): la température de consigne doit être définie supérieure ou égale à 55°C. Sa valeur actuelle est de " + a_RT_Data_Ballon.Theta_Cons.ToString() + "°C.");
                }
            }
            // A default delta status gives a 2 °C dead band; any other status takes
            // Delta_Theta_base.
            if (a_RT_Data_Ballon.Statut_Delta_Theta_Base == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = 2.0; //°C
            }
            else
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = a_RT_Data_Ballon.Delta_Theta_base;
            }
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z = 0;
            // z_reg_base is counted from 1 in the input and from 0 in COMETH. With four zones,
            // z_reg_base = 4 passes the check and is stored as 3, while 5 throws.
            if (a_RT_Data_Ballon.z_reg_base > Get_N_zone(a_RT_Data_Ballon))
            {
                throw new InputDataException("Le paramètre z_reg_base est plus grand que le nombre de zones du ballon");
            }

            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z_reg = a_RT_Data_Ballon.z_reg_base - 1;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.type_gest_th = (int)a_RT_Data_Ballon.type_gest_th_base;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.n_zone = Get_N_zone(a_RT_Data_Ballon);
            // v_z is allocated empty with n_zone entries so that callers can CopyTo the tank's
            // zone volumes into it. That copy must follow this call.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];
        }

        /// <summary>
        /// Fills the appoint thermostat with the same setpoint, dead-band and zone rules as the
        /// base one. It adds a check against the tank maximum and takes the appoint zone z from
        /// z_appoint.
        /// </summary>
        private void Remplit_Gestion_Regulation_Appoint(COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon, IRT_Data_Ballon a_RT_Data_Ballon)
        {
            double l_Theta_max_thermostat;

            if (a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection != null && a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 0)
            {
                IRT_Data_Gestion_Regulation_Thermostat_Ballon iRT_Data_Regulation = a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0];

                aCOMETH_Gestion_Regulation_Thermostat_Ballon.Data_Gestion_Regulation_Thermostat_Ballon_Extension = new COMETH_Data_Serialisable<IData_Gestion_Regulation_Thermostat_Ballon_Extension>(iRT_Data_Regulation as IData_Gestion_Regulation_Thermostat_Ballon_Extension);
            }

            if ((a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Accumulateur_Eau_Technique_Echangeur_Externe) ||
                (a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Accumulateur_Eau_Technique_Echangeur_Immerge))
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = a_RT_Data_Ballon.Theta_Cons;
            }
            else
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = 55.0; // °C
            }
            if (aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c < 55.0)
            {
                if ((a_RT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.ECS) || (a_RT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage_et_ECS))
                {
                    throw new InputDataException("Production-Stockage ECS (index:" + a_RT_Data_Ballon.Index.ToString() + ", nom: " + a_RT_Data_Ballon.Index.ToString() + "): la température de consigne doit être définie supérieure ou égale à 55°C. Sa valeur actuelle est de " + a_RT_Data_Ballon.Theta_Cons.ToString() + "°C.");
                }
            }

            l_Theta_max_thermostat = 99.0;// valeur limite à 99.0 °C

            // The maximum comes from the separate appoint tank in the separate-storage
            // configuration and from the main tank otherwise.
            if (a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.Base_plus_appoint_dans_stockage_separe)
            {
                l_Theta_max_thermostat = a_RT_Data_Ballon.Theta_Max_appoint;
            }
            else
            {
                l_Theta_max_thermostat = a_RT_Data_Ballon.Theta_Max;
            }

            // The setpoint may not exceed that maximum, and equality is accepted. theta_c = 60
            // with a maximum of 65 passes; with a maximum of 58 it throws.
            if (aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c > l_Theta_max_thermostat)
            {
                throw new InputDataException("Production-Stockage ECS (index:" + a_RT_Data_Ballon.Index.ToString() + ", nom: " + a_RT_Data_Ballon.Index.ToString() + "): la température de consigne Theta_c (" + a_RT_Data_Ballon.Theta_Cons.ToString() + "°C) doit être définie inférieure ou égale à la température maximale du ballon Theta_Max (" + l_Theta_max_thermostat.ToString() + "°C).");
            }
            if (a_RT_Data_Ballon.Statut_Delta_Theta_Appoint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = 2.0; //°C
            }
            else
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = a_RT_Data_Ballon.Delta_Theta_appoint;
            }

            // Like z_reg, z_appoint is converted from a count starting at 1 to one starting at 0
            // after the bound check: z_appoint = 3 gives z = 2.
            if (a_RT_Data_Ballon.z_appoint > Get_N_zone(a_RT_Data_Ballon))
            {
                throw new InputDataException("Le paramètre z_appoint est plus grand que le nombre de zones du ballon");
            }

            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z = a_RT_Data_Ballon.z_appoint - 1;


            // z_reg_appoint gets the same bound check and shift: 4 becomes 3, and 5 throws with
            // four zones.
            if (a_RT_Data_Ballon.z_reg_appoint > Get_N_zone(a_RT_Data_Ballon))
            {
                throw new InputDataException("Le paramètre z_reg_appoint est plus grand que le nombre de zones du ballon");
            }
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z_reg = a_RT_Data_Ballon.z_reg_appoint - 1;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.type_gest_th = (int)a_RT_Data_Ballon.type_gest_th_appoint;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.n_zone = Get_N_zone(a_RT_Data_Ballon);
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];

        }

        /// <summary>
        /// Fills the heating-loop regulation of SSC tanks. It copies delta_reg_bcl_ch and z_appoint
        /// without the −1 shift and allocates v_z. The SSC builders then replace v_z with fresh
        /// zone sizes and set z to 1.
        /// </summary>
        private void Remplit_Gestion_Regulation_Boucle_Solaire(
            COMETH_Data_Gestion_Regulation_Boucle_Chauffage_pour_SSC aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC,
            RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.delta_reg_bcl_ch = a_RT_Data_Ballon.delta_reg_bcl_ch;
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = a_RT_Data_Ballon.z_appoint;
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];
        }

        /// <summary>
        /// Créé un assemblage de ballon décentralisé PAC/DAD/Convecteur
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_Decentralise_PCAD
            Create_Assemblage_Ballon_Decentralise_PCAD(RT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds a decentralised PCAD tank. It creates the common assemblage, checks the
            // tank's Id_Fou_Gen against its first appoint source, and sets two sources with zones
            // based on f_aux. It then adds a base thermostat followed by an appoint thermostat.
            COMETH_Data_Assemblage_Ballon_Decentralise_PCAD l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD = new COMETH_Data_Assemblage_Ballon_Decentralise_PCAD();
            //===============  Assemblage de ballon de stockage  =====
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Ballon, aType_Etude_Sensibilite);

            //===============  Index   ===============================
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Index = a_RT_Data_Ballon.Index;

            //===============  Données propres aux ballons décentralisés  
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.nb_sto_b = a_RT_Data_Ballon.nb_sto_b;
            // Id_Fou_Gen is stored before the checks below, which compare each source against this
            // stored value.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen = a_RT_Data_Ballon.Id_Fou_Gen;

            // A PCAD tank must supply ECS, alone or with heating; heating only throws.
            if ((a_RT_Data_Ballon.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.ECS) && (a_RT_Data_Ballon.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS))
            {
                throw new InputDataException("Le ballon décentralisé d'une PCAD ne peut pas faire que du chauffage", a_RT_Data_Ballon, "Id_Fou_Gen");
            }
            // Only the first appoint source is checked, and the collection must hold at least one.
            // Source types other than the three tested below skip the consistency check.
            IRT_Data_Source_Ballon_Appoint l_sourceBallon = a_RT_Data_Ballon.Source_Ballon_Appoint_Collection[0];

            if (l_sourceBallon is RT_Data_Source_Ballon_Appoint_Combustion l_sourceCombustion)
            {
                RT_Types_Fonctionnements_Generateur typeFonctionnementGenerateurAppoint;
                // The kind of combustion generator decides which Id_Fou_Gen value is compared:
                // boilers use _1, air heaters and radiant units _4, and water heaters and gas
                // accumulators _5.
                switch (l_sourceCombustion.Generateur)
                {
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation:
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature:
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_standard:
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation:
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature:
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_standard:
                    case E_Mode_Generateur_Combustion.Chaudiere_bois:
                        typeFonctionnementGenerateurAppoint = (RT_Types_Fonctionnements_Generateur)l_sourceCombustion.Id_Fou_Gen_1;
                        break;
                    case E_Mode_Generateur_Combustion.Radiateur_gaz:
                    case E_Mode_Generateur_Combustion.Generateur_air_chaud_standard:
                    case E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation:
                    case E_Mode_Generateur_Combustion.Tube_radiant:
                    case E_Mode_Generateur_Combustion.Panneau_radiant:
                        typeFonctionnementGenerateurAppoint = (RT_Types_Fonctionnements_Generateur)l_sourceCombustion.Id_Fou_Gen_4;
                        break;
                    case E_Mode_Generateur_Combustion.Chauffe_eau_gaz:
                    case E_Mode_Generateur_Combustion.Accumulateur_gaz_standard:
                    case E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation:
                        typeFonctionnementGenerateurAppoint = (RT_Types_Fonctionnements_Generateur)l_sourceCombustion.Id_Fou_Gen_5;
                        break;
                    default:
                        // A combustion kind outside these lists cannot be checked and throws.
                        throw new InputDataException("Test de cohérence de la PCAD impossible car le générateur n'est pas connu");
                }
                if (l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen != typeFonctionnementGenerateurAppoint)
                {
                    throw new InputDataException("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");
                }

            }
            else if (l_sourceBallon is RT_Data_Source_Ballon_Appoint_Effet_Joule l_sourceEffetJoule)
            {
                RT_Types_Fonctionnements_Generateur l_TypeFonctionnementGenerateurAppoint = (RT_Types_Fonctionnements_Generateur)l_sourceEffetJoule.Id_Fou_Gen;
                if (l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen != l_TypeFonctionnementGenerateurAppoint)
                {
                    throw new InputDataException("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");
                }

            }
            else if (l_sourceBallon is RT_Data_Source_Ballon_Appoint_Reseau_Fourniture l_sourceReseau)
            {
                RT_Types_Fonctionnements_Generateur l_TypeFonctionnementGenerateurAppoint = (RT_Types_Fonctionnements_Generateur)l_sourceReseau.Id_Fou_Gen;
                if (l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen != l_TypeFonctionnementGenerateurAppoint)
                {
                    throw new InputDataException("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");
                }
            }

            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_ECS.type_reseau_primaire_e = 0; //<== paramètre "économique" supprimé => valeur forcée à 0
            (l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_Chaud as RE2020.Core.COMETH_Data_Distribution_Intergroupe_Chaud).Create_HydrauliqueSansPertes();
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Theta_max_av_IGen = 1000.0;
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Nb_Temp_Aval = 2;
            // Two sources: the base and the appoint share the one tank, which is why f_aux and two
            // regulations follow.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Nb_Source = 2;

            // Statut_faux selects 0.5 by default or the entered value. Any other status throws
            // before the range check below is reached.
            if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Par_Defaut)
            {
                l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux = 0.5;
            }
            else if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux = a_RT_Data_Ballon.f_aux;
            }
            else
            {
                throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Ballon, "Statut_faux");
            }
            // Checked after assignment but before use, so an entered f_aux of 1.0 throws and the
            // assemblage is never returned.
            if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                if (a_RT_Data_Ballon.f_aux >= 1 || a_RT_Data_Ballon.f_aux <= 0)
                {
                    throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Ballon, "f_aux");
                }
            }
            // Zone sizes must be set before the CopyTo calls below, which fill the arrays
            // allocated by the Remplit_* methods.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.
                Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z =
                Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Ballon, l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux);
            // The base thermostat is added first and becomes index 0 of the regulation collection,
            // which the overrides at the end address.
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_COMETH_Gestion_Regulation_Thermostat_Ballon, a_RT_Data_Ballon);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon);

            // The second regulation is the appoint one, at index 1. It keeps the zones computed
            // from z_appoint and z_reg_appoint.
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis, a_RT_Data_Ballon);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis);
            // Replaces the zones set by Remplit_Gestion_Regulation_Base: z becomes 0 and z_reg
            // becomes 1, whatever z_reg_base was.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;

            return l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD;
        }

        /// <summary>
        /// Créé un assemblage de ballon décentralisé PAC/DAD/Convecteur
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        /// <returns></returns>
        public NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD
            Create_Assemblage_Ballon_Decentralise_PCAD_Extension(IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Unlike the non-extension builder, this one casts the input object itself, fills it
            // and returns it. An input that is not a
            // NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD gives null here, and the next line
            // then throws NullReferenceException.
            NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD = a_RT_Data_Ballon as NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD;
            // Both distributions are replaced with new objects, discarding whatever the input
            // held.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_ECS = new COMETH_Data_Distribution_Intergroupe_ECS();
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_Chaud = new COMETH_Data_Distribution_Intergroupe_Chaud();
            //===============  Assemblage de ballon de stockage  =====
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon = Create_Assemblage_Ballon_Extension(a_RT_Data_Ballon, aType_Etude_Sensibilite);

            // Zone sizes use the f_aux copied from the input by
            // Create_Assemblage_Ballon_Extension.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.
                Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z =
                Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Ballon, l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux);
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            // From here the steps match the non-extension PCAD builder: base thermostat, appoint
            // thermostat, then the fixed base zones.
            Remplit_Gestion_Regulation_Base(l_COMETH_Gestion_Regulation_Thermostat_Ballon, a_RT_Data_Ballon);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon cOMETH_Gestion_Regulation_Thermostat_Ballon = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(cOMETH_Gestion_Regulation_Thermostat_Ballon, a_RT_Data_Ballon);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(cOMETH_Gestion_Regulation_Thermostat_Ballon.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(cOMETH_Gestion_Regulation_Thermostat_Ballon);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;

            return l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD;
        }

        /// <summary>
        /// Créé un assemblage de ballon centralisé PAC/DAD/Convecteur
        /// </summary>
        /// <param name="aRTData_Ballon_Centralise"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_Centralise_PCAD
            Create_Assemblage_Ballon_Centralise_PCAD(RT_Data_Ballon_Centralise aRTData_Ballon_Centralise, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds a centralised PCAD tank: ECS only, one base source, equal zones and a single
            // base thermostat.
            COMETH_Data_Assemblage_Ballon_Centralise_PCAD l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD = new COMETH_Data_Assemblage_Ballon_Centralise_PCAD();
            //===============  Index   ===============================
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Index = aRTData_Ballon_Centralise.Index;

            //===============  Nombre de ballons de stockage  ========
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.nb_sto_b = aRTData_Ballon_Centralise.nb_sto_b;

            //===============  Type de fonctionnement (chauffage, ECS, ...)  ==  
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;

            //===============  Données propres aux groupes (pas de distribution inter-groupe)
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Theta_max_av_IGen = 1000.0;
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Nb_Temp_Aval = 2;

            //===============  Assemblage ballon  ====================
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon = Create_Assemblage_Ballon(aRTData_Ballon_Centralise, aType_Etude_Sensibilite);
            // With a single source, zones are split equally rather than by f_aux. The f_aux of 0.5
            // set below has no effect on these sizes.
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Nb_Source = 1;
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.
                Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z =
                Calcul_Taille_Zone_Ballon_BaseSeule(aRTData_Ballon_Centralise);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            // Only a base thermostat is built: a centralised tank has no appoint regulation.
            Remplit_Gestion_Regulation_Base(l_COMETH_Gestion_Regulation_Thermostat_Ballon, aRTData_Ballon_Centralise);

            // Taille de la première zone du ballon
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon.v_z, 0);


            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon);

            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.f_aux = 0.5;
            // Same override as for decentralised tanks: z = 0 and z_reg = 1 replace the values
            // derived from z_reg_base.
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;
            return l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD;
        }

        /// <summary>
        /// Création d'un assemblage de ballon seul
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage_ECS"></param>
        /// <param name="aCollectOrialpha"></param>
        /// <param name="aCollectOribeta"></param>
        /// <param name="aE_Mode_de_calcul"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_BaseSeule
            Create_Assemblage_Ballon_BaseSeule(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Generation generationParent)
        {
            // Validation runs first, so the base-source access in
            // Create_Assemblage_Echangeur_Generateur_Base finds exactly one source.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_BaseSeule l_COMETH_Data_Assemblage_Ballon_BaseSeule = new COMETH_Data_Assemblage_Ballon_BaseSeule();

            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;

            l_COMETH_Data_Assemblage_Ballon_BaseSeule.
                Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            // Priorities are copied to both the outer assemblage and the inner tank assemblage.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Theta_max_av_IGen = 1000.0;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Nb_Temp_Aval = 2;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Nb_Source = 1;
            // The single base exchanger is sized on the tank volume. V_tot = 200 gives UA_hx_Vtot
            // = 1200, unless the source is a solar loop.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.
                Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, generationParent, a_RT_Data_Production_Stockage_ECS.V_tot));

            // Equal split over the four zones, since a base-only tank has no appoint share.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.
                Ballon_Stockage_Collection[0].v_z =
                Calcul_Taille_Zone_Ballon_BaseSeule(a_RT_Data_Production_Stockage_ECS);


            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_COMETH_Gestion_Regulation_Thermostat_Ballon, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon);



            // f_aux is fixed at 0.5 after the zones were computed with the equal split, so it does
            // not change v_z.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.
                f_aux = 0.5;
            return l_COMETH_Data_Assemblage_Ballon_BaseSeule;
        }

        /// <summary>
        /// Création d'un assemblage de ballon Instantané
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage"></param>
        /// <param name="aCollectOrialpha"></param>
        /// <param name="aCollectOribeta"></param>
        /// <param name="aE_Mode_de_calcul"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_AS_Instantane
            Create_Assemblage_Ballon_Base_AS_Instantane(RT_Data_Production_Stockage a_RT_Data_Production_Stockage, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Same steps as Create_Assemblage_Ballon_BaseSeule, with two differences. The
            // generator gets no parent generation, and the thermostat is the AS_Instantane
            // subtype.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage);
            COMETH_Data_Assemblage_Ballon_AS_Instantane l_COMETH_Data_Assemblage_Ballon_AS_Instantane = new COMETH_Data_Assemblage_Ballon_AS_Instantane();

            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Index = a_RT_Data_Production_Stockage.Index;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)a_RT_Data_Production_Stockage.Id_Fou_Sto;

            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage, aType_Etude_Sensibilite);
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Idpriorite_Ch = a_RT_Data_Production_Stockage.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Idpriorite_Ecs = a_RT_Data_Production_Stockage.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage.Idpriorite_Ecs;

            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Theta_max_av_IGen = 1000.0;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Nb_Temp_Aval = 2;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Nb_Source = 1;
            // The generator is built with a null parent generation, whereas
            // Create_Assemblage_Ballon_BaseSeule passes its generationParent.
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.
                Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, null, a_RT_Data_Production_Stockage.V_tot));

            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.
                Ballon_Stockage_Collection[0].v_z =
                Calcul_Taille_Zone_Ballon_BaseSeule(a_RT_Data_Production_Stockage);


            // The subtype is held through its base type, and Remplit_Gestion_Regulation_Base fills
            // only the base fields.
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane();
            Remplit_Gestion_Regulation_Base(l_COMETH_Gestion_Regulation_Thermostat_Ballon, a_RT_Data_Production_Stockage);
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon);

            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.
                f_aux = 0.5;



            return l_COMETH_Data_Assemblage_Ballon_AS_Instantane;
        }

        /// <summary>   
        /// Création d'un assemblage de ballon avec base+appoint
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage_ECS"></param>
        /// <param name="aCollectOrialpha"></param>
        /// <param name="aCollectOribeta"></param>
        /// <param name="aE_Mode_de_calcul"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_Base_et_Appoint
            Create_Assemblage_Ballon_Base_et_Appoint(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Generation generationParent)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_Base_et_Appoint l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint = new COMETH_Data_Assemblage_Ballon_Base_et_Appoint();

            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Theta_max_av_IGen = 1000.0;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Nb_Temp_Aval = 2;
            // Only the integrated configuration is filled here. For any other Type_prod_stockage
            // the assemblage comes back without Nb_Source, generator assemblages, zone sizes or
            // regulations set by this method.
            if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base_plus_appoint_integre)
            {
                {
                    // The base exchanger is added first and the appoint second. Both are sized on
                    // V_tot because the appoint sits in the same tank.
                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Nb_Source = 2;
                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.
                        Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, generationParent, a_RT_Data_Production_Stockage_ECS.V_tot));
                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.
                        Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));
                    if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Par_Defaut)
                    {
                        l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.f_aux = 0.5;
                    }
                    else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                    {
                        l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
                    }
                    else
                    {
                        throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");
                    }

                    // Range check on the entered f_aux: 0.4 passes and 0 throws, while a default
                    // status skips the check.
                    if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                    {
                        if (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)
                        {
                            throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
                        }
                    }
                    // The zone split uses the f_aux just validated. The default 0.5 on V_tot = 200
                    // gives four zones of 0.05 m³.
                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.
                        Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z =
                        Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.f_aux);

                    // The base thermostat goes to index 0 and the appoint one to index 1 of the
                    // regulation collection.
                    COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
                    Remplit_Gestion_Regulation_Base(l_COMETH_Gestion_Regulation_Thermostat_Ballon, a_RT_Data_Production_Stockage_ECS);

                    // Taille de la première zone du ballon
                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon.v_z, 0);

                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon);

                    COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
                    // As in Create_Assemblage_Ballon_AS_Ballon, the zones set by the two Remplit_*
                    // calls are kept as computed from z_reg_base, z_appoint and z_reg_appoint.
                    Remplit_Gestion_Regulation_Appoint(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis, a_RT_Data_Production_Stockage_ECS);

                    // Taille de la première zone du ballon
                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis.v_z, 0);
                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis);
                }
            }

            return l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint;
        }

        public Prepro_Ballon_Service()
        {
        }
        /// <summary>
        /// Création d'une production-stockage chauffage/ECS
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage_ECS"></param>
        /// <param name="aCollectOrialpha"></param>
        /// <param name="aCollectOribeta"></param>
        /// <param name="aE_Mode_de_calcul"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant
            Create_Assemblage_SSC_ap_ch_Independant(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds an SSC tank whose heating appoint is an independent system. After validation
            // and the Chauffage_et_ECS requirement, it builds the common assemblage, two generator
            // assemblages and the f_aux zones. It then adds base and appoint thermostats and the
            // heating-loop regulation, and sets fixed zones at the end.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            // Données du Type RE2012 avec balise1 spécifique
            COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant = new COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant();
            // Validation has already limited combined functions to SSC types; this check adds that
            // such an SSC tank must provide both heating and ECS.
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto != RT_Id_FouGen_Mode1.Chauffage_et_ECS)
            {
                throw new InputDataException("Le ballon du SSC type 4 doit fonctionner en chauffage et ECS", a_RT_Data_Production_Stockage_ECS, "Id_Fou_Sto");
            }
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon =
                Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Theta_max_av_IGen = 1000.0;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Nb_Temp_Aval = 2;
            // Statut_faux selects 0.5 by default or the entered value, and any other status
            // throws.
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Par_Defaut)
            {
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux = 0.5;
            }
            else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
            }
            else
            {
                throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");
            }
            // Two sources: the base and the appoint generator assemblages are added in that order,
            // both sized on V_tot.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Nb_Source = 2;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.
                Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, null, a_RT_Data_Production_Stockage_ECS.V_tot));
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.
                Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.
                Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z =
                Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_COMETH_Gestion_Regulation_Thermostat_Ballon, a_RT_Data_Production_Stockage_ECS);

            // Taille de la première zone du ballon
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis);

            // The loop regulation receives z_appoint and an empty v_z, and both are replaced just
            // after.
            Remplit_Gestion_Regulation_Boucle_Solaire(l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC, a_RT_Data_Production_Stockage_ECS);
            // Taille de la première zone du ballon
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.
                Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z =
                Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux);


            // Fixed zone layout that overrides the input: base thermostat z 0 and z_reg 1, heating
            // loop z 1, appoint thermostat z 2 and z_reg 3. Index 1 of the collection is the
            // appoint regulation added above.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = 1;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z = 2;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z_reg = 3;
            return l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant;
        }
        /// <summary>
        /// Création d'une production-stockage chauffage/ECS
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage_ECS"></param>
        /// <param name="aCollectOrialpha"></param>
        /// <param name="aCollectOribeta"></param>
        /// <param name="aE_Mode_de_calcul"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde
            Create_Assemblage_SSC_ap_ch_Raccorde(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Same build as Create_Assemblage_SSC_ap_ch_Independant, for a heating appoint
            // connected to the tank. Here an entered f_aux is also checked against the open
            // interval (0,1) once the generator assemblages are added.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            // Données du Type RE2012 avec balise1 spécifique
            COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde = new COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde();
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto != RT_Id_FouGen_Mode1.Chauffage_et_ECS)
            {
                throw new InputDataException("Le ballon du SSC type 5 doit fonctionner en chauffage et ECS", a_RT_Data_Production_Stockage_ECS, "Id_Fou_Sto");

            }
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Theta_max_av_IGen = 1000.0;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Nb_Temp_Aval = 2;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.
                Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Par_Defaut)
            {
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux = 0.5;
            }
            else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
            }
            else
            {
                throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");
            }
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Nb_Source = 2;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.
                Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, null, a_RT_Data_Production_Stockage_ECS.V_tot));
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.
                Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));
            // Runs after both generator assemblages are built, so an out-of-range f_aux still
            // throws before any zone size is computed.
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                if (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)
                {
                    throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
                }
            }
            // Zones use the f_aux chosen above. The default 0.5 on V_tot = 300 gives four zones of
            // 0.075 m³.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.
                Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z =
                Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_COMETH_Gestion_Regulation_Thermostat_Ballon, a_RT_Data_Production_Stockage_ECS);

            // Taille de la première zone du ballon
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis);

            Remplit_Gestion_Regulation_Boucle_Solaire(l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC, a_RT_Data_Production_Stockage_ECS);
            // Taille de la première zone du ballon
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.
                Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z =
                Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux);



            // Same fixed zone layout as the independent SSC variant, replacing the values from
            // z_reg_base, z_appoint and z_reg_appoint.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = 1;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z = 2;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z_reg = 3;
            return l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde;
        }
        /// <summary>
        /// Création d'un ballon de stockage avec appoint séparé stockage
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage_ECS"></param>
        /// <param name="aCollectOrialpha"></param>
        /// <param name="aCollectOribeta"></param>
        /// <param name="aE_Mode_de_calcul"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_AS_Ballon
            Create_Assemblage_Ballon_AS_Ballon(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds a base tank with a separate appoint tank. The main tank sits at index 0 and
            // the appoint tank from Create_Ballon_Stockage_Appoint at index 1. Each tank gets one
            // generator assemblage and one thermostat.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_AS_Ballon l_COMETH_Data_Assemblage_Ballon_AS_Ballon = new COMETH_Data_Assemblage_Ballon_AS_Ballon();

            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;

            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Theta_max_av_IGen = 1000.0;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Nb_Temp_Aval = 2;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.
                Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            // Adding after Create_Assemblage_Ballon puts the appoint tank at index 1, which the
            // zone and regulation steps below rely on.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.
                Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Appoint(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite));
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            // Two sources, base then appoint, one for each tank.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Nb_Source = 2;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.
                Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, null, a_RT_Data_Production_Stockage_ECS.V_tot));
            // The appoint exchanger is sized on the appoint volume: V_tot_appoint = 100 gives
            // UA_hx_Vtot = 600.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.
                Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot_appoint));
            // The main tank uses a fixed 0.5 split whatever f_aux was entered: V_tot = 200 gives
            // four zones of 0.05 m³.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.
                Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z =
                Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, 0.5);
            // The appoint tank is split with the same 0.5 ratio, applied to V_tot_appoint.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.
                Assemblage_Ballon.Ballon_Stockage_Collection[1].v_z =
                Calcul_Taille_Zone_Ballon_BA_Ballon_Appoint(a_RT_Data_Production_Stockage_ECS, 0.5);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_COMETH_Gestion_Regulation_Thermostat_Ballon, a_RT_Data_Production_Stockage_ECS);
            // Taille de la première zone du ballon
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis, a_RT_Data_Production_Stockage_ECS);
            // The appoint thermostat copies the zone sizes of the appoint tank at index 1, not
            // those of the main tank.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection[1].v_z.CopyTo(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Gestion_Regulation_Thermostat_Ballon_bis);

            // f_aux is set to 0.5 to match the split already used for both tanks' v_z.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.
                f_aux = 0.5;
            return l_COMETH_Data_Assemblage_Ballon_AS_Ballon;
        }
    }

}
