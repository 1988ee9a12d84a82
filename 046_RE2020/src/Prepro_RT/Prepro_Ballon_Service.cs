/*
 * Turns the regulatory description of a storage tank (production-stockage) into simulation input
 * objects: tanks, generator-exchanger assemblies, zone volumes and thermostat regulations. Each
 * public Create_Assemblage_* method handles one configuration. The ones taking
 * RT_Data_Production_Stockage first run Test_Production_Stockage_ECS, then build the core assembly
 * with Create_Assemblage_Ballon, which adds the main tank and its loss coefficient from
 * Create_Ballon_Stockage_Base. They then attach base and auxiliary heat sources, split the tank
 * volume into m_n_zone zones, fill a base regulation (and an auxiliary one where there is an
 * auxiliary) and copy the zone volumes into each. The only shared state is the constant zone
 * count; within a method, f_aux must be settled before the zones are sized, and each Remplit_ call
 * must run before the CopyTo that fills the v_z array it allocates.
 */
namespace RE2020.Prepro_RT
{
    using System;
    using System.CodeDom;
    using System.Collections.Generic;
    using RE2020.Entree.Gen;
    using RE2020.Extensions;
    using RE2020.Extensions.Distribution_Intergroupe_ECS;
    using RE2020.Extensions.Distribution_Intergroupe_Chaud;
    using RE2020.Extensions.Production_Stockage;
    using RE2020.Extensions.Water_Drain_Hot_2017;
    using RE2020.Extensions.Enums;

    using COMETH.Data.Entree.Sto.Data_Eau_Chaude;
    using COMETH.Data.Entree.Sto.Data_Echangeur_Ballon;
    using COMETH.Data.Entree.Gen.Data_Generateur;
    using COMETH.Data.Entree.Sto.Data_PCAD;
    using COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe;
    using COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe_ECS;
    using RE2020.Entree.Sto.Data_GestionRegulationStockage;

    /// <summary>
    /// Holds no per-call state: the only value it keeps is the constant m_n_zone, so each Create_
    /// call builds a fresh object graph from its arguments. Inside this class, inputs are only
    /// read, except in Create_Assemblage_Ballon_Decentralise_PCAD_Extension, whose input object is
    /// filled and returned.
    /// </summary>
    internal class Prepro_Ballon_Service 
    {
        /// <summary>
        /// Zone count used for every tank: Theta_initiale_z, the v_z volume arrays of tanks and
        /// regulations, zp_ecs and the z_reg bounds all derive from it, and Get_N_zone returns it.
        /// The zone-size methods have formulas for 1 and 4 zones only, and any other value makes
        /// them throw NotImplementedException. The fixed zone indices 0 to 3 set by the SSC
        /// builders assume 4.
        /// </summary>
        private const int m_n_zone = 4;

        #region Methodes pour le Prepro
        #region Creation ballon principale
        /// <summary>
        /// Builds the main (base) tank from the input, taking its exchanger heights, maximum
        /// temperature and loss coefficient UA_S. UA_S depends on how the value was declared: a
        /// certified value is used as entered, a justified one is raised by 10%, and anything else
        /// uses a default formula in V_tot chosen by tank nature. A CoteA sensitivity study then
        /// lowers whichever value was reached by 10%. The tank gets m_n_zone zones, all starting at
        /// 50; its zone volumes v_z are left for the caller to set.
        /// </summary>
        private COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Base(RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Ballon_Stockage aBallon_Stockage = new COMETH_Data_Ballon_Stockage();
            // Fixed name that tells this tank apart from the one built by
            // Create_Ballon_Stockage_Appoint when both sit in the same assembly.
            aBallon_Stockage.Name = "Ballon_Stockage_Base";

            aBallon_Stockage.b_sto_e = a_RT_Data_Ballon.b_sto_e;
            aBallon_Stockage.hech_base = a_RT_Data_Ballon.hech_base;
            // The auxiliary exchanger height matters only when an auxiliary exists, so for
            // BASE_SEULE hech_appoint keeps whatever value the new object starts with.
            if (a_RT_Data_Ballon.Type_prod_stockage != RT_Type_Ballon.BASE_SEULE)
                aBallon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;
            //variation en baissant les UA de 10% ou en augmentant de 10%
            double aUA_S = 0;

            if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee)
            {
                // Certified value: UA_S is taken unchanged, before the CoteA factor below.
                aUA_S = a_RT_Data_Ballon.UA_S;
            }
            else if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Justifiee)
            {
                // A justified value gets a 10% margin: an entered UA_S of 2.0 becomes 2.2, and
                // 1.98 if the CoteA reduction then applies.
                aUA_S = a_RT_Data_Ballon.UA_S * 1.1;
            }
            else
            {
                // Default value: a formula in the total volume V_tot, picked by tank nature. All
                // formulas except the solar one are scaled by 5.0/5.4, about 0.926.
                switch (a_RT_Data_Ballon.Nature_Ballon)
                {
                    case RT_Nature_Ballon.Electrique:
                        {
                            // Linear in volume. For V_tot = 200: 0.939 + 0.0104 × 200 = 3.019, and
                            // times 5/5.4 that gives about 2.795.
                            aUA_S = (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot) * (5.0 / 5.4);
                            break;
                        }
                    case RT_Nature_Ballon.Gaz:
                        {
                            // Grows with V_tot to the power 2/3. For V_tot = 200: 200^(2/3) ≈
                            // 34.20, so 0.224 + 0.0663 × 34.20 ≈ 2.492, and times 5/5.4 that is ≈
                            // 2.307.
                            aUA_S = (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0)) * (5.0 / 5.4);
                            break;
                        }
                    case RT_Nature_Ballon.Fioul:
                        {
                            // Same shape as the gas formula with other coefficients. For V_tot =
                            // 200: 0.1474 + 0.0719 × 34.20 ≈ 2.606, and times 5/5.4 that is ≈
                            // 2.413.
                            aUA_S = (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0)) * (5.0 / 5.4);
                            break;
                        }
                    case RT_Nature_Ballon.Pompe_A_Chaleur:
                        {
                            // Power law with exponent 0.55. For V_tot = 200: 200^0.55 ≈ 18.43,
                            // times 0.189 ≈ 3.483, and times 5/5.4 ≈ 3.225.
                            aUA_S = (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.55)) * (5.0 / 5.4);
                            break;
                        };
                    case RT_Nature_Ballon.Solaire:
                        {
                            // Square-root law with no 5/5.4 factor. For V_tot = 300: √300 ≈ 17.32,
                            // and times 0.160 that is ≈ 2.771.
                            aUA_S = 0.160 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.5);
                            break;
                        };
                    default://indéfini, certifié, justifié
                        {
                            // Natures with no formula keep the entered UA_S, so a default status
                            // combined with an unlisted nature behaves like a certified value.
                            aUA_S = a_RT_Data_Ballon.UA_S;
                            break;
                        }
                }
            }


            // Applied after every branch, so it compounds with the justified margin: a justified
            // UA_S ends at 1.1 × 0.9 = 0.99 of the entered value, and the electric example above
            // drops from 2.795 to about 2.516.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.CoteA)
            {
                aUA_S = 0.9 * aUA_S;
            }
            aBallon_Stockage.UA_S = aUA_S;
            //fin de variation            

            aBallon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max;

            // n_zone and the length of Theta_initiale_z both come from m_n_zone, which keeps them
            // equal; each zone starts at 50.
            aBallon_Stockage.n_zone = m_n_zone;
            aBallon_Stockage.Theta_initiale_z = new double[m_n_zone];//rajouté au clean code car pas présent initialement dans le prepro
            for (int i = 0; i < m_n_zone; i++)
            {
                aBallon_Stockage.Theta_initiale_z[i] = 50;
            }
            return aBallon_Stockage;
        }

        /// <summary>
        /// Same construction as Create_Ballon_Stockage_Base, with the same UA_S rules and formulas,
        /// but it reads through the decentralised-tank interface, so it also accepts objects that
        /// are not RT_Data_Ballon_Base. Unlike the base version, it leaves Name unset.
        /// </summary>
        private COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Base_Extension(IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Ballon_Stockage aBallon_Stockage = new COMETH_Data_Ballon_Stockage();
            aBallon_Stockage = new COMETH_Data_Ballon_Stockage();

            // b_sto_e and hech_base are copied in every configuration; hech_appoint follows only
            // when an auxiliary exists.
            aBallon_Stockage.b_sto_e = a_RT_Data_Ballon.b_sto_e;
            aBallon_Stockage.hech_base = a_RT_Data_Ballon.hech_base;

            if (a_RT_Data_Ballon.Type_prod_stockage != RT_Type_Ballon.BASE_SEULE)
                aBallon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;

            //variation en baissant les UA de 10% ou en augmentant de 10%
            double aUA_S = 0;

            // The declared-value status selects the source of UA_S exactly as in
            // Create_Ballon_Stockage_Base: the entered value, the entered value × 1.1, or the
            // nature formula below.
            if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee)
            {
                aUA_S = a_RT_Data_Ballon.UA_S;
            }
            else if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Justifiee)
            {
                aUA_S = a_RT_Data_Ballon.UA_S * 1.1;
            }
            else
            {
                // Default formulas in V_tot by tank nature; for V_tot = 200 the electric branch
                // gives about 2.795 and the gas branch about 2.307.
                switch (a_RT_Data_Ballon.Nature_Ballon)
                {
                    case RT_Nature_Ballon.Electrique:
                        {
                            aUA_S = (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot) * (5.0 / 5.4);
                            break;
                        }
                    case RT_Nature_Ballon.Gaz:
                        {
                            aUA_S = (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0)) * (5.0 / 5.4);
                            break;
                        }
                    case RT_Nature_Ballon.Fioul:
                        {
                            aUA_S = (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0)) * (5.0 / 5.4);
                            break;
                        }
                    case RT_Nature_Ballon.Pompe_A_Chaleur:
                        {
                            aUA_S = (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.55)) * (5.0 / 5.4);
                            break;
                        };
                    case RT_Nature_Ballon.Solaire:
                        {
                            aUA_S = 0.160 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.5);
                            break;
                        };
                    default://indéfini, certifié, justifié
                        {
                            aUA_S = a_RT_Data_Ballon.UA_S;
                            break;
                        }
                }
            }

            // The CoteA 10% reduction comes last, on top of whichever branch set aUA_S.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.CoteA)
            {
                aUA_S = 0.9 * aUA_S;
            }
            aBallon_Stockage.UA_S = aUA_S;
            //fin de variation            

            aBallon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max;

            // Initial temperature array sized by the same constant as n_zone, with every zone at
            // 50.
            aBallon_Stockage.n_zone = m_n_zone;
            aBallon_Stockage.Theta_initiale_z = new double[m_n_zone];//rajouté au clean code car pas présent initialement dans le prepro
            for (int i = 0; i < m_n_zone; i++)
            {
                aBallon_Stockage.Theta_initiale_z[i] = 50;
            }
            return aBallon_Stockage;
        }


        /// <summary>
        /// Builds the second tank of a base-plus-separate-tank assembly from the auxiliary fields
        /// UA_S_appoint, V_tot_appoint and Theta_Max_appoint. The declared-value status and tank
        /// nature come from the auxiliary fields only when Type_prod_stockage is
        /// BASE_PLUS_APPOINT_SEPARE_BALLON; otherwise the base tank's status and nature are applied
        /// to the auxiliary UA and volume. b_sto_e is not copied here. UA_S follows the same 1.1
        /// margin, nature formulas and CoteA reduction as the base tank.
        /// </summary>
        private COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Appoint(RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Ballon_Stockage aBallon_Stockage = new COMETH_Data_Ballon_Stockage();
            aBallon_Stockage = new COMETH_Data_Ballon_Stockage();

            aBallon_Stockage.Name = "Ballon_Stockage_Appoint";


            // Both exchanger heights are copied unconditionally, since this tank is built only for
            // an assembly with an auxiliary.
            aBallon_Stockage.hech_base = a_RT_Data_Ballon.hech_base;
            aBallon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;

            //variation en baissant les UA de 10% ou en augmentant de 10%
            double aUA_S = 0;

            // Starts from the base tank's status and nature; the branch below replaces them for a
            // separate auxiliary tank.
            var aValeur_Certifiee_Justifiee_Defaut = a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut;
            var aNature_Ballon = a_RT_Data_Ballon.Nature_Ballon;
            if (a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.BASE_PLUS_APPOINT_SEPARE_BALLON)
            {
                aValeur_Certifiee_Justifiee_Defaut = a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut_Appoint;
                aNature_Ballon = a_RT_Data_Ballon.Nature_Ballon_Appoint;
            }

            if (aValeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee)
            {
                // The certified auxiliary value is used unchanged; a justified one is raised by
                // 10% in the next branch.
                aUA_S = a_RT_Data_Ballon.UA_S_appoint;
            }
            else if (aValeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Justifiee)
            {
                aUA_S = a_RT_Data_Ballon.UA_S_appoint * 1.1;
            }
            else
            {
                switch (aNature_Ballon)
                {
                    case RT_Nature_Ballon.Electrique:
                        {
                            // Same formulas as the base tank, evaluated on V_tot_appoint. For
                            // V_tot_appoint = 100, the electric branch gives (0.939 + 1.04) ×
                            // 5/5.4 ≈ 1.832.
                            aUA_S = (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot_appoint) * (5.0 / 5.4);
                            break;
                        }
                    case RT_Nature_Ballon.Gaz:
                        {
                            aUA_S = (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 2.0 / 3.0)) * (5.0 / 5.4);
                            break;
                        }
                    case RT_Nature_Ballon.Fioul:
                        {
                            aUA_S = (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 2.0 / 3.0)) * (5.0 / 5.4);
                            break;
                        }
                    case RT_Nature_Ballon.Pompe_A_Chaleur:
                        {
                            aUA_S = (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 0.55)) * (5.0 / 5.4);
                            break;
                        };
                    case RT_Nature_Ballon.Solaire:
                        {
                            aUA_S = 0.160 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 0.5);
                            break;
                        };
                    default://indéfini, certifié, justifié
                        {
                            // An unlisted nature keeps the entered auxiliary value UA_S_appoint.
                            aUA_S = a_RT_Data_Ballon.UA_S_appoint;
                            break;
                        }
                }
            }


            // The CoteA reduction is applied last, as for the base tank: 1.832 becomes about
            // 1.649.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.CoteA)
            {
                aUA_S = 0.9 * aUA_S;
            }
            aBallon_Stockage.UA_S = aUA_S;
            //fin de variation            

            aBallon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max_appoint;

            // Four zones starting at 50, like the base tank; v_z is set later by
            // Create_Assemblage_Ballon_AS_Ballon through
            // Calcul_Taille_Zone_Ballon_BA_Ballon_Appoint.
            aBallon_Stockage.n_zone = m_n_zone;
            aBallon_Stockage.Theta_initiale_z = new double[m_n_zone];//rajouté au clean code car pas présent initialement dans le prepro
            for (int i = 0; i < m_n_zone; i++)
            {
                aBallon_Stockage.Theta_initiale_z[i] = 50;
            }
            return aBallon_Stockage;
        }
        #endregion
        #region Creation des d'assemblages et sous assemblages
        /// <summary>
        /// Builds the external ECS exchanger for a tank whose Type_accumulateur_ECS is Externe.
        /// Nominal power, primary flow and primary circulator power must all be strictly positive;
        /// otherwise an InputDataException stops the build. The minimum primary flow is fixed at
        /// 30% of the nominal one, and the separate loop-return flag picks the return zone.
        /// </summary>
        private COMETH_Data_Echangeur_Externe Create_Echangeur_Externe_ECS(RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            COMETH_Data_Echangeur_Externe aEchangeur_Externe_ECS = new COMETH_Data_Echangeur_Externe();
            aEchangeur_Externe_ECS.Index = a_RT_Data_Ballon.Index;
            // The name carries the input tank's name, so several external exchangers can be told
            // apart.
            aEchangeur_Externe_ECS.Name = "Ech_Externe_ECS_" + a_RT_Data_Ballon.Name;
          
            //Test des données obligatoires de l’échangeur externe ECS, en O
            if (a_RT_Data_Ballon.qv_prim_ECS <= 0 || a_RT_Data_Ballon.Pech_ECS <= 0 || a_RT_Data_Ballon.Pw_circ_prim_ECS <= 0)
                throw new InputDataException("Production-stockage: les paramètres de l'échangeur externe ECS, Pprep_ECS, qv_prim_ECS et  Pw_circ_prim_ECS, doivent être strictement positifs.");

            aEchangeur_Externe_ECS.Pth_ech = a_RT_Data_Ballon.Pech_ECS;
            aEchangeur_Externe_ECS.qv_prim_nom = a_RT_Data_Ballon.qv_prim_ECS;
            // The minimum primary flow is 30% of nominal: qv_prim_ECS = 2.0 gives qv_prim_min =
            // 0.6.
            aEchangeur_Externe_ECS.qv_prim_min = 0.3 * a_RT_Data_Ballon.qv_prim_ECS;

            //Gestion du circulateur:
            if (a_RT_Data_Ballon.Type_Circulateur_Prep_ECS == E_Gest_Circ_ECS.Gest_Circ_Vitesse_variable)
                aEchangeur_Externe_ECS.Is_Circ_Vitesse_Variable = true;

            // Primary circulator power, already checked to be strictly positive. Just above, the
            // variable-speed flag is raised only for Gest_Circ_Vitesse_variable; any other
            // circulator type keeps the new object's default.
            aEchangeur_Externe_ECS.Pw_circ_prim = a_RT_Data_Ballon.Pw_circ_prim_ECS;

            //Boucle d’ECS avec retour séparé:
            if (a_RT_Data_Ballon.Is_Retour_Boucle_Separe == RT_Oui_Non.Oui)
            {
                // With a separate loop return, the return is placed at zone index 3; without one,
                // at 1.
                aEchangeur_Externe_ECS.Is_Retour_Boucle_Separe = true;
                aEchangeur_Externe_ECS.z_retour_boucle = 3;
                aEchangeur_Externe_ECS.Pw_circ_prim_RB = a_RT_Data_Ballon.Pw_circ_prim_RB;
            }
            else
            {
                aEchangeur_Externe_ECS.Is_Retour_Boucle_Separe = false;
                aEchangeur_Externe_ECS.z_retour_boucle = 1;
                // Pw_circ_prim_RB is copied in both branches, so the return-loop circulator power
                // reaches the exchanger even without a separate return.
                aEchangeur_Externe_ECS.Pw_circ_prim_RB = a_RT_Data_Ballon.Pw_circ_prim_RB;
            }
            return aEchangeur_Externe_ECS;
        }

        /// <summary>
        /// Builds the internal ECS exchanger. Its UA comes from a reference flow proportional to
        /// the nominal power Pech_ECS and from a logarithmic term in the set temperature
        /// Theta_Cons: UAech = (1000 × Pech_ECS / 46426.96) × 998 × 1.163 × (−ln(1 − 40 /
        /// (Theta_Cons − 15))). The exchanger spans the whole tank height, and the loop-return zone
        /// is chosen as for the external exchanger.
        /// </summary>
        private COMETH_Data_Echangeur_Interne Create_Echangeur_Interne_ECS(RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            COMETH_Data_Echangeur_Interne aEchangeur_Interne_ECS = new COMETH_Data_Echangeur_Interne();

            aEchangeur_Interne_ECS.Index = a_RT_Data_Ballon.Index;
            aEchangeur_Interne_ECS.Name = "Echangeur_Interne_ECS";

            // A non-positive power would give a zero or negative UA, so the build stops here.
            if (a_RT_Data_Ballon.Pech_ECS <= 0)
                throw new InputDataException("Production-stockage: la puissance thermique nominale de l'échangeur interne ECS, Pprep_ECS, doit être strictement positive.");

            // Reference flow: Pech_ECS = 20 gives 1000 × 20 / 46426.96 ≈ 0.4308.
            double adebit_ech_ref = 1000 * a_RT_Data_Ballon.Pech_ECS / 46426.96;

            // For Theta_Cons = 60: 40 / 45 ≈ 0.889, and −ln(1 − 0.889) ≈ 2.197. The log term is
            // finite and positive only for Theta_Cons above 55; at exactly 55 the log argument
            // reaches zero.
            double aratio_deb_sto = 40 / (a_RT_Data_Ballon.Theta_Cons - 15);
            double aExp_Traitement_UAeche = -Math.Log(1 - aratio_deb_sto);

            // Continuing the example: 0.4308 × 998 × 1.163 × 2.197 ≈ 1099.
            aEchangeur_Interne_ECS.UAech = adebit_ech_ref * 998 * 1.163 * aExp_Traitement_UAeche;

            // Relative heights 0 and 1 make the exchanger cover the whole tank; the checks below
            // require 0 ≤ h_bas_ech_rel ≤ h_haut_ech_rel ≤ 1.
            aEchangeur_Interne_ECS.h_bas_ech_rel = 0;
            aEchangeur_Interne_ECS.h_haut_ech_rel = 1;

            if (aEchangeur_Interne_ECS.h_bas_ech_rel < 0 ||
                aEchangeur_Interne_ECS.h_bas_ech_rel > 1 ||
                aEchangeur_Interne_ECS.h_haut_ech_rel < 0 ||
                aEchangeur_Interne_ECS.h_haut_ech_rel > 1)
                throw new InputDataException("Production-stockage: les hauteurs relatives du bas (h_bas_ech_rel) et du haut (h_haut_ech_rel) de l'échangeur interne doivent être comprises entre 0 et 1.");
            if (aEchangeur_Interne_ECS.h_bas_ech_rel > aEchangeur_Interne_ECS.h_haut_ech_rel)
                throw new InputDataException("Production-stockage: la hauteur relative du bas de l'échangeur interne (h_bas_ech_rel) doit être inférieure à celle du haut de l'échangeur (h_haut_ech_rel).");

            // Loop-return zone is 3 with a separate return and 1 otherwise, matching
            // Create_Echangeur_Externe_ECS.
            if (a_RT_Data_Ballon.Is_Retour_Boucle_Separe == RT_Oui_Non.Oui)
            {
                aEchangeur_Interne_ECS.Is_Retour_Boucle_Separe = true;
                aEchangeur_Interne_ECS.z_retour_boucle = 3;
            }
            else
            {
                aEchangeur_Interne_ECS.Is_Retour_Boucle_Separe = false;
                aEchangeur_Interne_ECS.z_retour_boucle = 1;
            }
            return aEchangeur_Interne_ECS;
        }

        /// <summary>
        /// Returns m_n_zone whatever tank is passed, so every tank and regulation built here has 4
        /// zones.
        /// </summary>
        public int Get_N_zone(IRT_Data_Ballon a_RT_Data_Ballon)
        {
            return m_n_zone;
        }
        #endregion
        #region Creation assemblage generateur
        /// <summary>
        /// The tank-side exchanger coefficient is 6 per unit of volume: a volume of 200 gives 1200,
        /// and a volume of 0 (the default aVtot of the builders below) gives 0.
        /// </summary>
        public double Calcul_Coefficient_Echangeur_Hydraulique(double aV_Ballon)
        {
            return 6 * aV_Ballon;
        }
        /// <summary>
        /// Wraps the tank's single base heat source in a generator-exchanger assembly. The
        /// generator itself comes from Prepro_Generateur_Service, fed with the orientation lists,
        /// calculation mode, sensitivity study and parent generation passed in. The connection type
        /// is set to Generateur_Pres_PHPB for RT_Data_Ballon_Base inputs. The exchanger coefficient
        /// is 6 × aVtot, unless the source is a solar loop, which gets 0.
        /// </summary>
        public COMETH_Data_Assemblage_Echangeur_Generateur_Ballon Create_Assemblage_Echangeur_Generateur_Base(IRT_Data_Production_Stockage a_RT_Data_Production_Stockage, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Generation generationParentData, double aVtot = 0.0)
        {           
            // At most one base source is allowed. For the extension interface, the storage name
            // goes into the message instead of the input being passed to the exception.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count > 1)
            {
                if (a_RT_Data_Production_Stockage is RT_Data_Production_Stockage)
                {
                    throw new InputDataException(a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur de base du ballon ont été saisies, alors qu'au plus une est autorisée",a_RT_Data_Production_Stockage as RT_Data_Production_Stockage);
                }
                else if (a_RT_Data_Production_Stockage is IData_Production_Stockage_Extension)
                {
                    throw new InputDataException("Erreur dans l'E.D de type production stockage nommé :" + a_RT_Data_Production_Stockage.Name
                        + ", " + a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur de base du ballon ont été saisies, alors qu'au plus une est autorisée");
                }
            }

            COMETH_Data_Assemblage_Echangeur_Generateur_Ballon aEchangeur_Generateur_ECS = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
            // Reads index 0, so the collection must hold one source. Every builder in this class
            // that calls this method runs Test_Production_Stockage_ECS first, which rejects an
            // empty collection.
            aEchangeur_Generateur_ECS.Generateur_ECS = new Prepro_Generateur_Service().Create_Generateur((IRT_Data_Generateur)a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection[0], aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, generationParentData);

            if (a_RT_Data_Production_Stockage is RT_Data_Ballon_Base)
            {
                // Base-plus-tank inputs are connected close to the tank by top and bottom
                // tappings.
                aEchangeur_Generateur_ECS.Type_Raccordement_Generateur_Ballon = RT_Raccordement_Generateur_Ballon.Generateur_Pres_PHPB;

                if ((aEchangeur_Generateur_ECS.Type_Raccordement_Generateur_Ballon == RT_Raccordement_Generateur_Ballon.Generateur_Loin_PHPB)
                   && (a_RT_Data_Production_Stockage as RT_Data_Ballon_Base).Type_prod_stockage == RT_Type_Ballon.BASE_PLUS_APPOINT_INTEGRE)
                    throw new InputDataException("Production_Stockage: le raccordement au générateur de base par piquages haut et bas (paramètre Type_Raccordement_Base_Ballon) n'est pas disponible en configuration Type_prod_stockage = Base plus appoint intégré.", a_RT_Data_Production_Stockage as RT_Data_Production_Stockage);
            }
            // A solar-loop base source gets no tank-side coefficient; any other source gets 6 ×
            // aVtot, for example 1200 for aVtot = 200.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection[0] is RT_Data_Source_Ballon_Base_Boucle_Solaire)
            {
                aEchangeur_Generateur_ECS.Echangeur_Ballon.UA_hx_Vtot = 0;
            }
            else
            {
                aEchangeur_Generateur_ECS.Echangeur_Ballon.UA_hx_Vtot = Calcul_Coefficient_Echangeur_Hydraulique(aVtot);
            }
            return aEchangeur_Generateur_ECS;
        }

        /// <summary>
        /// Wraps the single auxiliary heat source like the base one, but the generator is built
        /// without a parent generation and the connection is always Generateur_Pres_PHPB. Callers
        /// pass V_tot, or V_tot_appoint for a separate auxiliary tank, so the coefficient follows
        /// the tank that the auxiliary heats.
        /// </summary>
        public COMETH_Data_Assemblage_Echangeur_Generateur_Ballon Create_Assemblage_Echangeur_Generateur_Appoint(IRT_Data_Production_Stockage a_RT_Data_Production_Stockage, double aVtot = 0.0)
        {
            // More than one auxiliary source stops the build; index 0 is read below, so the caller
            // must supply one source.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection.Count > 1)
                throw new InputDataException(a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection.Count.ToString() + " sources de chaleur d'appoint du ballon ont été saisies, alors qu'au plus une est autorisée", a_RT_Data_Production_Stockage as RT_Data_Production_Stockage);

            COMETH_Data_Assemblage_Echangeur_Generateur_Ballon aEchangeur_Generateur_ECS = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
            aEchangeur_Generateur_ECS.Generateur_ECS = new Prepro_Generateur_Service().Create_Generateur((IRT_Data_Generateur)a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection[0], (RT_Data_Generation)null);

            aEchangeur_Generateur_ECS.Type_Raccordement_Generateur_Ballon = RT_Raccordement_Generateur_Ballon.Generateur_Pres_PHPB;
            aEchangeur_Generateur_ECS.Echangeur_Ballon.UA_hx_Vtot = Calcul_Coefficient_Echangeur_Hydraulique(aVtot);
            return aEchangeur_Generateur_ECS;
        }
        #endregion 
        #region Créatio assemblage ballon
        /// <summary>
        /// Builds the core tank assembly shared by every configuration: identifiers, fixed
        /// simulation settings, the main tank at index 0 of Ballon_Stockage_Collection and,
        /// depending on Type_accumulateur_ECS, an external or internal ECS exchanger.
        /// Multi-assembly and individual configurations are limited to one assembly. Callers then
        /// add heat sources, zone volumes and regulations to the returned object.
        /// </summary>
        private COMETH_Data_Assemblage_Ballon Create_Assemblage_Ballon(RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon aAssemblage_Ballon = new COMETH_Data_Assemblage_Ballon();
            aAssemblage_Ballon.Index = a_RT_Data_Ballon.Index;
            aAssemblage_Ballon.Id_Fou_Gen = a_RT_Data_Ballon.Id_Fou_Sto;
            // Fixed settings for every tank assembly: Rdim 1, Theta_max_av_IGen 1000.0 and two
            // downstream temperatures.
            aAssemblage_Ballon.Rdim = 1;
            aAssemblage_Ballon.Theta_max_av_IGen = 1000.0;
            aAssemblage_Ballon.Nb_Temp_Aval = 2;

            aAssemblage_Ballon.Id_type = E_Generateur.ECS_V1;

            // For MULTI_ASSEMBLAGES and INDIVIDUEL, an nb_assembl above 1 is rejected; other types
            // are not limited here.
            if ((a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.MULTI_ASSEMBLAGES
                  || a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.INDIVIDUEL)
                  && a_RT_Data_Ballon.nb_assembl > 1)
                    throw new InputDataException("Conformément à la méthode Th-BCE 2012, le nombre d'assemblage SSC ne peut dépasser 1",a_RT_Data_Ballon);

            // Only a production-storage input carries its own assembly count; any other
            // RT_Data_Ballon_Base counts as one.
            if (a_RT_Data_Ballon is RT_Data_Production_Stockage)
                aAssemblage_Ballon.nb_assembl = a_RT_Data_Ballon.nb_assembl;
            else
                aAssemblage_Ballon.nb_assembl = 1;

            // The main tank goes in first, so later code can address it as
            // Ballon_Stockage_Collection[0]; Create_Assemblage_Ballon_AS_Ballon then adds the
            // auxiliary tank at index 1.
            aAssemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Base(a_RT_Data_Ballon, aType_Etude_Sensibilite));
            // Entrée et sortie des puisages ECS:
            aAssemblage_Ballon.zinj_ecs = 1;
            // zp_ecs follows the zone count, so it stays the last zone if m_n_zone changes.
            aAssemblage_Ballon.zp_ecs = m_n_zone;

            // At most one ECS exchanger is built: Externe gives an external one, Interne an
            // internal one, and any other accumulator type leaves both unset. Each exchanger
            // builder throws on non-positive powers, which stops the whole assembly.
            if (a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Externe)
            {
                aAssemblage_Ballon.Data_Echangeur_Externe_ECS = new COMETH_Data_Echangeur_Externe();
                aAssemblage_Ballon.Data_Echangeur_Externe_ECS = Create_Echangeur_Externe_ECS(a_RT_Data_Ballon);
            }

            if (a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Interne)
            {
                aAssemblage_Ballon.Data_Echangeur_Interne_ECS = new COMETH_Data_Echangeur_Interne();
                aAssemblage_Ballon.Data_Echangeur_Interne_ECS = Create_Echangeur_Interne_ECS(a_RT_Data_Ballon);
            }
            return aAssemblage_Ballon;
        }

        /// <summary>
        /// Extension counterpart of Create_Assemblage_Ballon, with the same fixed settings. It also
        /// copies f_aux from the input, and the PCAD extension builder then uses that value to size
        /// the zones. No ECS exchanger is built, and the one-assembly limit is enforced only when
        /// the input is also an RT_Data_Ballon_Base.
        /// </summary>
        private COMETH_Data_Assemblage_Ballon Create_Assemblage_Ballon_Extension(IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon aAssemblage_Ballon = new COMETH_Data_Assemblage_Ballon();
            aAssemblage_Ballon.Index = a_RT_Data_Ballon.Index;
            aAssemblage_Ballon.Id_Fou_Gen = a_RT_Data_Ballon.Id_Fou_Sto;
            aAssemblage_Ballon.Rdim = 1;
            aAssemblage_Ballon.Theta_max_av_IGen = 1000.0;
            aAssemblage_Ballon.Nb_Temp_Aval = 2;
            aAssemblage_Ballon.Id_type = E_Generateur.ECS_V1;
            // f_aux is taken straight from the input here; in the extension path, this is the
            // value later used to split the tank into zones.
            aAssemblage_Ballon.f_aux = a_RT_Data_Ballon.f_aux;

            if ((a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.MULTI_ASSEMBLAGES
                  || a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.INDIVIDUEL)
                  && a_RT_Data_Ballon.nb_assembl > 1)
            {
                if (a_RT_Data_Ballon is RT_Data_Ballon_Base)
                    throw new InputDataException("Conformément à la méthode Th-BCE 2012, le nombre d'assemblage SSC ne peut dépasser 1");
            }

            // The assembly count comes from the input only for production-storage objects, and is
            // 1 otherwise.
            if (a_RT_Data_Ballon is RT_Data_Production_Stockage)
                aAssemblage_Ballon.nb_assembl = a_RT_Data_Ballon.nb_assembl;
            else
                aAssemblage_Ballon.nb_assembl = 1;

            // Main tank at index 0, built through the interface-based tank builder.
            aAssemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Base_Extension(a_RT_Data_Ballon, aType_Etude_Sensibilite));

            return aAssemblage_Ballon;
        }
        #endregion
        #region PRepro production stockage ecs

        /// <summary>
        /// Validates a production-storage input before any builder uses it and throws
        /// InputDataException on the first inconsistency found. It requires exactly one base source
        /// and checks that a thermodynamic electric base generator's operating mode matches
        /// Id_Fou_Sto. It bounds an entered f_aux for integrated auxiliaries and checks that the
        /// source collections agree with Type_prod_stockage. Storage with an Id_Fou_Sto other than
        /// Generateur_ECS must be a multi-assembly or individual type.
        /// </summary>
        private void Test_Production_Stockage_ECS(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS)
        {

            // An empty base collection is rejected first, so index 0 can be read below.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
                throw new InputDataException("Vous devez saisir une source de chaleur de base pour le ballon. Rajouter un des éléments dérivant de RT_Data_Source_Ballon_Base", a_RT_Data_Production_Stockage_ECS);
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count > 1)
                throw new InputDataException("Ballon " + a_RT_Data_Production_Stockage_ECS.Name + "(Id: " + a_RT_Data_Production_Stockage_ECS.Index.ToString()
                    + "): la ballon a plus de deux générateurs de base");

            // Only a thermodynamic electric base source is cross-checked against the storage's
            // purpose, using the generator's Id_FouGen_Mod.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0] is RT_Data_Source_Ballon_Base_Thermodynamique_Elec)
            {
                RT_Data_Source_Ballon_Base_Thermodynamique_Elec aRt_Data_Source_Ballon_Base_Thermodynamique_Elec = (RT_Data_Source_Ballon_Base_Thermodynamique_Elec)a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0];
                var aMode_For_Gen = aRt_Data_Source_Ballon_Base_Thermodynamique_Elec.M_Generateur.Id_FouGen_Mod;

                // Heating storage fed by a generator declared for hot water is rejected.
                if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.Generateur_Chauffage)
                {
                    if (aMode_For_Gen == E_Id_FouGen_Mode7.Generateur_pource_eau_chaude)
                    {
                        if (a_RT_Data_Production_Stockage_ECS is RT_Data_Production_Stockage)
                            throw new InputDataException("Vous avec connnecté un générateur thermodynamique d'ECS à une production stockage visant à faire du chauffage. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique", a_RT_Data_Production_Stockage_ECS);
                        else if (a_RT_Data_Production_Stockage_ECS is IData_Production_Stockage_Extension)
                            throw new InputDataException("Erreur dans l'E.D de type production stockage nommé :" + a_RT_Data_Production_Stockage_ECS.Name
                                + ",Vous avec connnecté un générateur thermodynamique d'ECS à une production stockage visant à faire du chauffage. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique");
                    }
                }

                // Hot-water storage fed by a generator declared for heating is rejected.
                if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.Generateur_ECS)
                {
                    if (aMode_For_Gen == E_Id_FouGen_Mode7.Generateur_pour_chauffage)
                        throw new InputDataException("Vous avec connnecté un générateur thermodynamique de chauffage à une production stockage visant à faire de l'ECS. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique", a_RT_Data_Production_Stockage_ECS);
                }

                // A cooling-mode generator is rejected whatever Id_Fou_Sto says.
                if (aMode_For_Gen == E_Id_FouGen_Mode7.Generateur_pour_refroidissement)
                {
                    throw new InputDataException("Vous avec connnecté un générateur thermodynamique de refroidissement à une production stockage. Les productions avec stockage n'ont pas de mode refroidissement dans la RE2020.", a_RT_Data_Production_Stockage_ECS);
                }
            }//fin test sur les incohérences des itneractions thermodynamique-production stockage ecs



            //Tests conditionnels pour la validité du paramètre f_aux:
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.OUI)
            {
                // Only an entered f_aux on an integrated auxiliary is bounded here: 0.5 passes,
                // while 0 or 1 throws.
                if ((a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.BASE_PLUS_APPOINT_INTEGRE && (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)))
                {
                    throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
                }
            }



            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
                throw new InputDataException("Vous n'avez mis aucun générateur de base dans votre ballon. Veuillez en rajouter un", a_RT_Data_Production_Stockage_ECS);
            // A solar loop as base source requires a base-plus-auxiliary type; BASE_SEULE is
            // refused.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0] is RT_Data_Source_Ballon_Base_Boucle_Solaire && a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.BASE_SEULE)
                throw new InputDataException("Vous avez rentré une boucle solaire en source de base du ballon. Il vous faut alors spécifier dans le ballon que vous êtes en base plus appoint", a_RT_Data_Production_Stockage_ECS, "Type_Stockage");
            // For the separate instantaneous type, the auxiliary belongs to the generation side,
            // so the storage's own auxiliary collection must be empty.
            if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.BASE_PLUS_APPOINT_SEPARE_INSTANTANE)
            {
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count != 0)
                    throw new InputDataException("Pour l'assemblage base plus appoint séparé instantané, vous devez définir l'appoint au niveau de la génération");
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
                    throw new InputDataException("Pour l'assemblage base plus appoint séparé instantané, vous devez définir un générateur de base");
            }
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection != null)
            {
                // A single auxiliary on a BASE_SEULE storage is refused, and more than one
                // auxiliary is refused for any type.
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count == 1 && a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.BASE_SEULE)
                    throw new InputDataException("Vous avez rentré une générateur d'appoint dans un ballon. Pour assurer la cohérence des données, veuillez précisier dans le ballon que vous être en base plus appoint", a_RT_Data_Production_Stockage_ECS, "Type_Stockage");
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count > 1)
                    throw new InputDataException("Ballon " + a_RT_Data_Production_Stockage_ECS.Index.ToString() + ": le ballon a plus de deux générateurs d'appoint");
            }
            // Any Id_Fou_Sto other than Generateur_ECS requires Type_prod_stockage to be
            // MULTI_ASSEMBLAGES or INDIVIDUEL.
            if ((a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto != RT_Id_FouGen_Mode1.Generateur_ECS))
            {
                if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage != RT_Type_Ballon.MULTI_ASSEMBLAGES && a_RT_Data_Production_Stockage_ECS.Type_prod_stockage != RT_Type_Ballon.INDIVIDUEL)
                    throw new InputDataException("Ballon de stockage: seuls  les production-stockage de type SSC peuvent assurer une fonction chauffage. Modifier la valeur de la balise Id_Fou_Sto. ", a_RT_Data_Production_Stockage_ECS);
            }
        }            
                    
        /// <summary>
        /// Splits a base-plus-auxiliary tank into zone volumes, each V_tot-based amount divided by
        /// 1000. With m_n_zone at 4, zones 0 and 1 share (1 − af_aux) × V_tot and zones 2 and 3
        /// share af_aux × V_tot, so the four zones add up to V_tot / 1000. For V_tot = 300 and
        /// af_aux = 0.4: zones 0 and 1 get 180 / 2000 = 0.09, and zones 2 and 3 get 120 / 2000 =
        /// 0.06.
        /// </summary>
        private double[] Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(IRT_Data_Ballon a_RT_Data_Ballon, double af_aux)
        {
            int n = Get_N_zone(a_RT_Data_Ballon);

            double[] aTaille_z = new double[n];

            switch (n)
            {
                case 1:
                    aTaille_z[0] = a_RT_Data_Ballon.V_tot / 1000;
                    break;
                case 4:
                    // aVBase is the af_aux share of the volume; with af_aux = 0.5 all four zones
                    // are equal, for example 0.075 each for V_tot = 300.
                    double aVBase = af_aux * a_RT_Data_Ballon.V_tot;

                    //Bouts:
                    aTaille_z[0] = (a_RT_Data_Ballon.V_tot - aVBase) / (2 * 1000);
                    aTaille_z[1] = (a_RT_Data_Ballon.V_tot - aVBase) / (2 * 1000);
                    aTaille_z[2] = aVBase / (2 * 1000);
                    aTaille_z[3] = aVBase / (2 * 1000);
                    break;
                default:
                    throw new System.NotImplementedException();
            }

            return aTaille_z;
        }

        /// <summary>
        /// Same split as Calcul_Taille_Zone_Ballon_BA_Ballon_Principale, applied to the auxiliary
        /// tank volume V_tot_appoint. For V_tot_appoint = 200 and af_aux_appoint = 0.5, each of the
        /// four zones gets 0.05.
        /// </summary>
        private double[] Calcul_Taille_Zone_Ballon_BA_Ballon_Appoint(RT_Data_Ballon_Base a_RT_Data_Ballon, double af_aux_appoint)
        {
            int n = Get_N_zone(a_RT_Data_Ballon);

            double[] aTaille_z = new double[n];

            switch (n)
            {
                case 1:
                    aTaille_z[0] = a_RT_Data_Ballon.V_tot_appoint / 1000;
                    break;
                case 4:
                    double aVAppoint = af_aux_appoint * a_RT_Data_Ballon.V_tot_appoint;

                    //Bouts:
                    aTaille_z[0] = (a_RT_Data_Ballon.V_tot_appoint - aVAppoint) / (2 * 1000);
                    aTaille_z[1] = (a_RT_Data_Ballon.V_tot_appoint - aVAppoint) / (2 * 1000);
                    aTaille_z[2] = aVAppoint / (2 * 1000);
                    aTaille_z[3] = aVAppoint / (2 * 1000);
                    break;
                default:
                    throw new System.NotImplementedException();
            }

            return aTaille_z;
        }

        /// <summary>
        /// Splits a base-only tank into equal zones: each gets V_tot / (n × 1000), for example 200
        /// / 4000 = 0.05 for V_tot = 200, and the zones add up to V_tot / 1000.
        /// </summary>
        private double[] Calcul_Taille_Zone_Ballon_BaseSeule(RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            int n = Get_N_zone(a_RT_Data_Ballon);

            double[] aTaille_z = new double[n];

            for (int i = 0; i < n; i++)
            {
                aTaille_z[i] = a_RT_Data_Ballon.V_tot / (n * 1000);
            }

            return aTaille_z;
        }

        /// <summary>
        /// Fills the base thermostat regulation. It attaches the first entered regulation
        /// extension, if any, and sets theta_c to Theta_Cons when there is an external or internal
        /// ECS accumulator, or to 55 otherwise. It rejects a theta_c below 55 on Generateur_ECS or
        /// Gen_Nuit storage. delta_theta is 2 when declared by default, the heated zone is 0, and
        /// z_reg_base is converted from 1-based to 0-based. It allocates v_z with m_n_zone zeros,
        /// so the caller must call it before copying the tank's zone volumes into that array.
        /// </summary>
        private void Remplit_Gestion_Regulation_Base(COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon, IRT_Data_Ballon a_RT_Data_Ballon)
        {
            IRT_Data_Gestion_Regulation_Thermostat_Ballon aRT_Data_Gestion_Regulation_Thermostat_Ballon;

            // Only the first entry of the regulation collection is used; a null or empty
            // collection leaves the extension unset.
            if (a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection != null
                    && a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 0)
            {
                aRT_Data_Gestion_Regulation_Thermostat_Ballon = a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0];
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.Data_Gestion_Regulation_Thermostat_Ballon_Extension
                    = new COMETH_Data_Serialisable<IData_Gestion_Regulation_Thermostat_Ballon_Extension>(aRT_Data_Gestion_Regulation_Thermostat_Ballon as IData_Gestion_Regulation_Thermostat_Ballon_Extension);
            }

            // Without an ECS accumulator, the entered Theta_Cons is ignored and theta_c is fixed
            // at 55, which always passes the minimum check that follows.
            if (a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Externe || a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Interne)
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = a_RT_Data_Ballon.Theta_Cons;

            }
            else
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = 55;

            //Si c'est un de type 3 ou 4 on teste [issu du cahier des charges3CL]
            if (aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c < 55  
                && ( a_RT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.Generateur_ECS
                || a_RT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.Gen_Nuit))
            {
                    //Test erreur de saisie sur les produits-stockages simulant de l'ECS
                throw new InputDataException("Production-Stockage ECS (index:" + a_RT_Data_Ballon.Index.ToString() + ", nom: "
                    + a_RT_Data_Ballon.Name + "): la température de consigne doit être définie supérieure ou égale à 55°C. Sa valeur actuelle est de "
                    + a_RT_Data_Ballon.Theta_Cons.ToString() + "°C.");
            }



            // A default-declared delta_theta is 2; a declared one is taken from Delta_Theta_base.
            if (a_RT_Data_Ballon.Statut_Delta_Theta_Base == RT_Valeur_Declaree_Defaut.Valeur_Defaut)
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = 2;
            }
            else
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = a_RT_Data_Ballon.Delta_Theta_base;
            }
            // The base heat source acts on zone 0.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z = 0;

            // z_reg_base is 1-based: values up to 4 are accepted and 4 becomes index 3, while 5
            // throws here.
            if (a_RT_Data_Ballon.z_reg_base > Get_N_zone(a_RT_Data_Ballon))
                throw new InputDataException("Le paramètre z_reg_base est plus grand que le nombre de zones du ballon");
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z_reg = a_RT_Data_Ballon.z_reg_base - 1;


            // The base management type is passed on as its integer enum value.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.type_gest_th = (int)a_RT_Data_Ballon.type_gest_th_base;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.n_zone = Get_N_zone(a_RT_Data_Ballon);
            // Fresh zero array of m_n_zone entries; the caller's CopyTo fills it, which needs the
            // tank's v_z to have the same 4 entries.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];
        }

        /// <summary>
        /// Fills the auxiliary thermostat regulation the same way as
        /// Remplit_Gestion_Regulation_Base, with two differences. First, theta_c must also not
        /// exceed the tank's maximum temperature. Second, both the heated zone z_appoint and the
        /// regulation zone z_reg_appoint are converted from 1-based to 0-based after a bound check.
        /// </summary>
        private void Remplit_Gestion_Regulation_Appoint(COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon, IRT_Data_Ballon a_RT_Data_Ballon)
        {
            IRT_Data_Gestion_Regulation_Thermostat_Ballon aRT_Data_Gestion_Regulation_Thermostat_Ballon;

            if (a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection != null
                    && a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 0)
            {
                // First entered regulation extension, as for the base regulation.
                aRT_Data_Gestion_Regulation_Thermostat_Ballon = a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0];
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.Data_Gestion_Regulation_Thermostat_Ballon_Extension
                    = new RE2020.Extensions.COMETH_Data_Serialisable<IData_Gestion_Regulation_Thermostat_Ballon_Extension>(aRT_Data_Gestion_Regulation_Thermostat_Ballon as IData_Gestion_Regulation_Thermostat_Ballon_Extension);
            }
            if (a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Externe || a_RT_Data_Ballon.Type_accumulateur_ECS == RT_Type_Accumulateur_ECS.Interne)
            {
                // Theta_Cons applies only with an ECS accumulator; otherwise theta_c is 55.
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = a_RT_Data_Ballon.Theta_Cons;
            }
            else
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = 55;

            //Si c'est un de type 3 ou 4 on teste [issu du cahier des charges3CL]
            if (aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c < 55
                && (a_RT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.Generateur_ECS || a_RT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.Gen_Nuit))
            {
                //Test erreur de saisie sur les produits-stockages simulant de l'ECS
                throw new InputDataException("Production-Stockage ECS (index:" + a_RT_Data_Ballon.Index.ToString() + ", nom: "
                    + a_RT_Data_Ballon.Name + "): la température de consigne doit être définie supérieure ou égale à 55°C. Sa valeur actuelle est de "
                    + a_RT_Data_Ballon.Theta_Cons.ToString() + "°C.");
            }
            double Theta_Max_Test = 99;

            // The upper bound for theta_c is Theta_Max_appoint when the auxiliary has its own tank
            // (BASE_PLUS_APPOINT_SEPARE_BALLON) and the main tank's Theta_Max otherwise; the
            // initial 99 is always overwritten. For example, theta_c 60 with a bound of 55 throws
            // below.
            if (a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.BASE_PLUS_APPOINT_SEPARE_BALLON)
                Theta_Max_Test = a_RT_Data_Ballon.Theta_Max_appoint;
            else
                Theta_Max_Test = a_RT_Data_Ballon.Theta_Max;

            //Test cohérence entre thêta_c et thêta_max
            if (aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c > Theta_Max_Test)
                throw new InputDataException("Production-Stockage ECS (index:" + a_RT_Data_Ballon.Index.ToString() + ", nom: "
                    + a_RT_Data_Ballon.Name + "): la température de consigne Theta_c (" + a_RT_Data_Ballon.Theta_Cons
                    + "°C) doit être définie inférieure ou égale à la température maximale du ballon Theta_Max ("
                    + Theta_Max_Test.ToString() + "°C).");

            // A default-declared delta_theta is 2; otherwise it is Delta_Theta_appoint.
            if (a_RT_Data_Ballon.Statut_Delta_Theta_Appoint == RT_Valeur_Declaree_Defaut.Valeur_Defaut)
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = 2;
            }
            else
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = a_RT_Data_Ballon.Delta_Theta_appoint;
            }

            // z_appoint is 1-based and bounded by the zone count: z_appoint = 3 gives z = 2, while
            // 5 throws.
            if (a_RT_Data_Ballon.z_appoint > Get_N_zone(a_RT_Data_Ballon))
                throw new InputDataException("Le paramètre z_appoint est plus grand que le nombre de zones du ballon");
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z = a_RT_Data_Ballon.z_appoint - 1;
            // Same 1-based bound and conversion for the regulation zone: z_reg_appoint = 4 gives
            // z_reg = 3.
            if (a_RT_Data_Ballon.z_reg_appoint > Get_N_zone(a_RT_Data_Ballon))
                throw new InputDataException("Le paramètre z_reg_appoint est plus grand que le nombre de zones du ballon");
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z_reg = a_RT_Data_Ballon.z_reg_appoint - 1;
            // The auxiliary management type is passed on as its integer enum value.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.type_gest_th = (int)a_RT_Data_Ballon.type_gest_th_appoint;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.n_zone = Get_N_zone(a_RT_Data_Ballon);
            // Zero array of m_n_zone entries that the caller fills with CopyTo after this call
            // returns.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];
        }

        /// <summary>
        /// Fills the heating-loop regulation used by the SSC builders with the offset
        /// delta_reg_bcl_ch, a zone taken as is from z_appoint, and a zero v_z array. Both callers
        /// then replace v_z with a freshly computed zone array and set z to 1, so only
        /// delta_reg_bcl_ch keeps the value set here.
        /// </summary>
        private void Remplit_Gestion_Regulation_Boucle_Solaire(COMETH_Data_Gestion_Regulation_Boucle_Chauffage_pour_SSC aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC, RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.delta_reg_bcl_ch = a_RT_Data_Ballon.delta_reg_bcl_ch;
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = a_RT_Data_Ballon.z_appoint;
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];
        }
        #endregion
        #region Création production stockage
        #region PAC décentralisée
        /// <summary>
        /// Builds a decentralised heat-pump tank assembly. It creates the core assembly, checks
        /// that the tank serves hot water or mixed use, and checks that the auxiliary source's
        /// operating type matches the assembly's. It then sets up distribution groups, f_aux, zone
        /// volumes, and base and auxiliary regulations. It reads Source_Ballon_Appoint_Collection
        /// at index 0, so the input must carry at least one auxiliary source. The base regulation
        /// zones end fixed at z = 0 and z_reg = 1.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_Decentralise_PCAD Create_Assemblage_Ballon_Decentralise_PCAD(RT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon_Decentralise_PCAD aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD = new COMETH_Data_Assemblage_Ballon_Decentralise_PCAD();

            // The core assembly is built first, so its tank at index 0 exists for the zone sizing
            // below.
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Ballon, aType_Etude_Sensibilite);

            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Index = a_RT_Data_Ballon.Index;
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.nb_sto_b = a_RT_Data_Ballon.nb_sto_b;
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen = a_RT_Data_Ballon.Id_Fou_Gen;

            // Heating-only operation is refused: Id_Fou_Gen must be GenerateurTECS or
            // GenerateurTMixte.
            if (a_RT_Data_Ballon.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.GenerateurTECS && a_RT_Data_Ballon.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.GenerateurTMixte)
            {
                throw new InputDataException("Le ballon décentralisé d'une PCAD ne peut pas faire que du chauffage",a_RT_Data_Ballon,"Id_Fou_Gen");
            }
          

            var aRT_Data_Source_Ballon_Appoint = a_RT_Data_Ballon.Source_Ballon_Appoint_Collection[0];
            // For a combustion auxiliary, the field to compare depends on the generator kind.
            // Chaudiere_classique through Aerotherme_gaz_non_etanche use Id_Fou_Gen_1,
            // Radiateur_gaz through Aerotherme_gaz_etanche use Id_Fou_Gen_4, and the three
            // Chaudiere_Fioul kinds use Id_Fou_Gen_5; any other kind throws.
            if (aRT_Data_Source_Ballon_Appoint is RT_Data_Source_Ballon_Appoint_Combustion)
            {
                RT_Types_Fonctionnements_Generateur aId_Fou_Gen_appoint_ECS;
                switch ((aRT_Data_Source_Ballon_Appoint as RT_Data_Source_Ballon_Appoint_Combustion).Generateur)
                {
                    case E_Mode_Generateur_Combustion.Chaudiere_classique:
                    case E_Mode_Generateur_Combustion.Chaudiere_Basse_Temperature:
                    case E_Mode_Generateur_Combustion.Chaudiere_condensation:
                    case E_Mode_Generateur_Combustion.Radiateur_Basse_Temperature:
                    case E_Mode_Generateur_Combustion.Panneau_rayonnant_Basse_Temperature:
                    case E_Mode_Generateur_Combustion.Plancher_chauffant_Basse_Temperature:
                    case E_Mode_Generateur_Combustion.Aerotherme_gaz_non_etanche:
                        aId_Fou_Gen_appoint_ECS = (aRT_Data_Source_Ballon_Appoint as RT_Data_Source_Ballon_Appoint_Combustion).Id_Fou_Gen_1;
                        break;
                    case E_Mode_Generateur_Combustion.Radiateur_gaz:
                    case E_Mode_Generateur_Combustion.Panneau_rayonnant:
                    case E_Mode_Generateur_Combustion.Plancher_chauffant:
                    case E_Mode_Generateur_Combustion.Convecteur_statique:
                    case E_Mode_Generateur_Combustion.Aerotherme_gaz_etanche:
                        aId_Fou_Gen_appoint_ECS = (aRT_Data_Source_Ballon_Appoint as RT_Data_Source_Ballon_Appoint_Combustion).Id_Fou_Gen_4;
                        break;
                    case E_Mode_Generateur_Combustion.Chaudiere_Fioul:
                    case E_Mode_Generateur_Combustion.Chaudiere_Fioul_Basse_Temperature:
                    case E_Mode_Generateur_Combustion.Chaudiere_Fioul_Condensation:
                        aId_Fou_Gen_appoint_ECS = (aRT_Data_Source_Ballon_Appoint as RT_Data_Source_Ballon_Appoint_Combustion).Id_Fou_Gen_5;
                        break;
                    default:
                        throw new InputDataException("Test de cohérence de la PCAD impossible car le générateur n'est pas connu");
                }
                // The selected operating type must equal the assembly's Id_Fou_Gen; for example, a
                // GenerateurTMixte assembly needs the matching field set to GenerateurTMixte.
                if (aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen != aId_Fou_Gen_appoint_ECS)
                {
                        throw new InputDataException("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");                    
                }
            }
            else if (aRT_Data_Source_Ballon_Appoint is RT_Data_Source_Ballon_Appoint_Effet_Joule)
            {
                // Joule-effect and network auxiliaries carry a single Id_Fou_Gen, which must match
                // the assembly's; a thermodynamic auxiliary or any other type is not compared.
                RT_Types_Fonctionnements_Generateur aId_Fou_Gen_appoint_ECS = (aRT_Data_Source_Ballon_Appoint as RT_Data_Source_Ballon_Appoint_Effet_Joule).Id_Fou_Gen;
                if (aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen != aId_Fou_Gen_appoint_ECS)
                {
                    throw new InputDataException("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");                
                }
            }
            else if (aRT_Data_Source_Ballon_Appoint is RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)
            {
                RT_Types_Fonctionnements_Generateur aId_Fou_Gen_appoint_ECS = (aRT_Data_Source_Ballon_Appoint as RT_Data_Source_Ballon_Appoint_Reseau_Fourniture).Id_Fou_Gen;
                if (aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen != aId_Fou_Gen_appoint_ECS)
                {
                        throw new InputDataException("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");                    
                }
            }
            else if (aRT_Data_Source_Ballon_Appoint is RT_Data_Source_Ballon_Appoint_Thermodynamique)
            {
            }

            // The heating group is reached through an `as` cast to
            // COMETH_Data_Distribution_Intergroupe_Chaud, so the object held there must be of that
            // type for the Create_HydrauliqueSansPertes call to run.
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_ECS.type_reseau_primaire_e = 0;
            ((aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_Chaud) as COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe.COMETH_Data_Distribution_Intergroupe_Chaud).Create_HydrauliqueSansPertes();

            // Same fixed downstream settings as the other assemblies, and two heat sources, base
            // and auxiliary, on the inner tank assembly.
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Theta_max_av_IGen = 1000.0;
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Nb_Temp_Aval = 2;
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Nb_Source = 2;

            // Statut_faux NON means the default 0.5, OUI takes the entered value, and any other
            // status throws.
            if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.NON)
                aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux = 0.5;
            else if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.OUI)
                aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux = a_RT_Data_Ballon.f_aux;
            else
                throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Ballon, "Statut_faux");



            //Test conditionnels pour la validité du paramètre f_aux:
            if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.OUI)
            {
                // An entered f_aux must lie strictly between 0 and 1, checked before the zones are
                // sized with it: 0.3 passes, 1 throws.
                if (a_RT_Data_Ballon.f_aux >= 1 || a_RT_Data_Ballon.f_aux <= 0)
                {
                    throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Ballon, "f_aux");
                }
            }
            // Zone volumes of the main tank come from V_tot and the f_aux just settled; with 0.5,
            // all four zones are equal.
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z
                = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Ballon, aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();

            // Remplit_Gestion_Regulation_Base allocates the v_z array that the CopyTo on the next
            // line fills, so the two must stay in this order.
            Remplit_Gestion_Regulation_Base(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base, a_RT_Data_Ballon);
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base.v_z, 0);

            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            // The auxiliary regulation is filled and then given the same zone volumes as the base
            // one, since both act on the single tank.
            Remplit_Gestion_Regulation_Appoint(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint, a_RT_Data_Ballon);
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint.v_z, 0);

            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint);

            // Overrides what Remplit_Gestion_Regulation_Base set: the base regulation heats zone 0
            // and regulates on zone index 1 whatever z_reg_base was entered. For example, an
            // entered 3, first turned into 2, ends as 1.
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;  
        
            return aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD;
        }

        /// <summary>
        /// The input object itself must implement NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD.
        /// Its distribution groups and tank assembly are set on it, and the same object is
        /// returned. Otherwise the `as` cast gives null and the next assignment throws
        /// NullReferenceException.
        /// </summary>
        public NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD Create_Assemblage_Ballon_Decentralise_PCAD_Extension(IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD = a_RT_Data_Ballon as NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD;

            //Création du groupe ECS
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_ECS = new COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe_ECS.COMETH_Data_Distribution_Intergroupe_ECS();
            // New ECS and heating distribution groups replace whatever the input object held
            // before.
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_Chaud = new COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe.COMETH_Data_Distribution_Intergroupe_Chaud();


            // Inner assembly from the extension builder, which also carries the input's f_aux.
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon = Create_Assemblage_Ballon_Extension(a_RT_Data_Ballon, aType_Etude_Sensibilite);

            // Zones are sized with the f_aux copied from the input; with 0.4 and V_tot = 300,
            // zones 0 and 1 get 0.09 and zones 2 and 3 get 0.06.
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z
                = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Ballon, aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            // The regulation must be filled before the CopyTo below, which writes into the array
            // it allocates.
            Remplit_Gestion_Regulation_Base(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base, a_RT_Data_Ballon);
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base.v_z, 0);

            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            // Auxiliary regulation with the same zone volumes as the main tank.
            Remplit_Gestion_Regulation_Appoint(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint, a_RT_Data_Ballon);
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint.v_z, 0);// Définition des zones de chauffage d'appoint avec la zone de consigne de stockage

            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint);

            // Same fixed base zones as the non-extension builder: heated zone 0, regulation zone
            // index 1.
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;

            return aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD;
        }
        #endregion
        #region PCAD centralisée (type 1)
        /// <summary>
        /// Builds a centralised heat-pump tank assembly with a single base source, its operating
        /// type fixed to GenerateurTECS. The tank gets equal zone volumes and one base regulation
        /// with heated zone 0 and regulation zone index 1. No heat-source assembly is added here,
        /// and f_aux is set to 0.5 after the zones are sized, so it does not affect them.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_Centralise_PCAD Create_Assemblage_Ballon_Centralise_PCAD(RT_Data_Ballon_Centralise aRTData_Ballon_Centralise, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon_Centralise_PCAD aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD = new COMETH_Data_Assemblage_Ballon_Centralise_PCAD();
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Index = aRTData_Ballon_Centralise.Index;
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.nb_sto_b = aRTData_Ballon_Centralise.nb_sto_b;
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.GenerateurTECS;
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Theta_max_av_IGen = 1000.0;
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Nb_Temp_Aval = 2;

            // Core assembly built from the same input, which also supplies the main tank and any
            // ECS exchanger.
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon = Create_Assemblage_Ballon(aRTData_Ballon_Centralise, aType_Etude_Sensibilite);
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Nb_Source = 1;

            // Base-only split: four equal zones of V_tot / 4000.
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z
                = Calcul_Taille_Zone_Ballon_BaseSeule(aRTData_Ballon_Centralise);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();

            // The regulation is filled first, because its v_z array is the target of the next
            // line's CopyTo.
            Remplit_Gestion_Regulation_Base(aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale, aRTData_Ballon_Centralise);
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale.v_z, 0);

            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale);
            // f_aux 0.5 is stored on the assembly; the equal zone sizes above did not depend on
            // it.
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.f_aux = 0.5;
            // Fixed base zones replace the values from Remplit_Gestion_Regulation_Base.
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;

            return aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD;
        }
        #endregion
        #region Base seule
        /// <summary>
        /// Builds a base-only storage assembly. After Test_Production_Stockage_ECS it creates the
        /// core assembly and copies the heating and hot-water priorities onto both the wrapper and
        /// the inner assembly. It then adds the base generator-exchanger with the given parent
        /// generation, splits the tank into equal zones and fills the single base regulation. f_aux
        /// is set to 0.5 only after the zones are sized.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_BaseSeule Create_Assemblage_Ballon_BaseSeule(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Generation generationParent)
        {
            // Validation runs first, so the generator builder below can read the base source at
            // index 0.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);
            COMETH_Data_Assemblage_Ballon_BaseSeule aCOMETH_Data_Assemblage_Ballon_BaseSeule = new COMETH_Data_Assemblage_Ballon_BaseSeule();

            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Index = a_RT_Data_Production_Stockage_ECS.Index;
            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Id_Fou_Gen = a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;
            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);

            // Priorities are held twice, on the wrapper and on the inner tank assembly, and both
            // copies come from the same input fields.
            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Theta_max_av_IGen = 1000.0;
            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Nb_Temp_Aval = 2;
            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Nb_Source = 1;
            // Base generator-exchanger with the caller's parent generation and V_tot, so its
            // tank-side coefficient is 6 × V_tot unless the source is a solar loop.
            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, generationParent, a_RT_Data_Production_Stockage_ECS.V_tot));
            // Equal zones, for example 0.05 each for V_tot = 200.
            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z
                = Calcul_Taille_Zone_Ballon_BaseSeule(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            // The regulation is filled before its v_z is overwritten with the tank's zones on the
            // next line.
            Remplit_Gestion_Regulation_Base(aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale, a_RT_Data_Production_Stockage_ECS);
            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale.v_z, 0);

            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale);

            aCOMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.f_aux = 0.5;

            return aCOMETH_Data_Assemblage_Ballon_BaseSeule;
        }
        #endregion
        #region Ballon base plus appoint separé instantanné
        /// <summary>
        /// Builds a base tank whose auxiliary is instantaneous and defined on the generation side,
        /// so the tank holds one source only. It mirrors the base-only builder, except that the
        /// generator is built without a parent generation. The regulation is a
        /// COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane object filled through its
        /// base-type fields.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_AS_Instantane Create_Assemblage_Ballon_Base_AS_Instantane(RT_Data_Production_Stockage a_RT_Data_Production_Stockage, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage);
            COMETH_Data_Assemblage_Ballon_AS_Instantane aCOMETH_Data_Assemblage_Ballon_AS_Instantane = new COMETH_Data_Assemblage_Ballon_AS_Instantane();
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Index = a_RT_Data_Production_Stockage.Index;
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Id_Fou_Gen = a_RT_Data_Production_Stockage.Id_Fou_Sto;
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage, aType_Etude_Sensibilite);
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Idpriorite_Ch = a_RT_Data_Production_Stockage.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Idpriorite_Ecs = a_RT_Data_Production_Stockage.Idpriorite_Ecs;

            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage.Idpriorite_Ecs;

            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Theta_max_av_IGen = 1000.0;
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Nb_Temp_Aval = 2;
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Nb_Source = 1;
            // Base source only, with no parent generation and a coefficient of 6 × V_tot.
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, null, a_RT_Data_Production_Stockage.V_tot));
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z
                = Calcul_Taille_Zone_Ballon_BaseSeule(a_RT_Data_Production_Stockage);// n zone base


            // The regulation is created as the instantaneous-auxiliary subtype but filled and
            // stored through its base type.
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane();
            Remplit_Gestion_Regulation_Base(aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale, a_RT_Data_Production_Stockage);
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale.v_z, 0);

            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_Principale);
            aCOMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.f_aux = 0.5;

            return aCOMETH_Data_Assemblage_Ballon_AS_Instantane;
        }
        #endregion
        #region  Ballon base plus appoint
        /// <summary>
        /// Builds a tank with base and auxiliary sources. Only BASE_PLUS_APPOINT_INTEGRE gets the
        /// full setup: two generator-exchangers, f_aux from its status, zone volumes from f_aux,
        /// and a base and an auxiliary regulation sharing the same zones. For any other
        /// Type_prod_stockage, the method returns the assembly with the core tank, identifiers and
        /// priorities only.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_Base_et_Appoint Create_Assemblage_Ballon_Base_et_Appoint(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Generation generationParent)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);
            COMETH_Data_Assemblage_Ballon_Base_et_Appoint aCOMETH_Data_Assemblage_Ballon_et_Appoint = new COMETH_Data_Assemblage_Ballon_Base_et_Appoint();

            aCOMETH_Data_Assemblage_Ballon_et_Appoint.Index = a_RT_Data_Production_Stockage_ECS.Index;
            aCOMETH_Data_Assemblage_Ballon_et_Appoint.Id_Fou_Gen = a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;
            aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);

            aCOMETH_Data_Assemblage_Ballon_et_Appoint.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_et_Appoint.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            aCOMETH_Data_Assemblage_Ballon_et_Appoint.Theta_max_av_IGen = 1000.0;
            aCOMETH_Data_Assemblage_Ballon_et_Appoint.Nb_Temp_Aval = 2;

            // Integrated auxiliary: both sources heat the same tank volume, so both coefficients
            // use V_tot.
            if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.BASE_PLUS_APPOINT_INTEGRE)
            {
                aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.Nb_Source = 2;
                // The base source keeps the caller's parent generation; the auxiliary one on the
                // next line is built without one.
                aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, generationParent, a_RT_Data_Production_Stockage_ECS.V_tot));
                aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));
                // Statut_faux NON uses 0.5, OUI the entered value, and anything else throws;
                // Test_Production_Stockage_ECS has already bounded an entered value for this type.
                if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.NON)
                    aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.f_aux = 0.5;
                else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.OUI)
                    aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
                else
                    throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");



                //Test conditionnels pour la validité du paramètre f_aux:
                if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.OUI)
                {
                    // Range check on the entered value before it sizes the zones: 0.4 passes, 0
                    // throws.
                    if (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)
                    {
                        throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
                    }
                }
                // For V_tot = 300 and f_aux = 0.4, this gives zones of 0.09, 0.09, 0.06 and 0.06.
                aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z
                    = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.f_aux);

                COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();

                // Each Remplit_ call precedes the CopyTo into the v_z array it allocates.
                Remplit_Gestion_Regulation_Base(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base, a_RT_Data_Production_Stockage_ECS);
                aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base.v_z, 0);

                aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base);

                COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();

                // The auxiliary regulation is checked against Theta_Max, since here the auxiliary
                // shares the main tank.
                Remplit_Gestion_Regulation_Appoint(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint, a_RT_Data_Production_Stockage_ECS);
                aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint.v_z, 0);

                aCOMETH_Data_Assemblage_Ballon_et_Appoint.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint);

            }

            return aCOMETH_Data_Assemblage_Ballon_et_Appoint;
        }
        #endregion
        #region SSC appoint indépendant
        /// <summary>
        /// Builds an SSC assembly whose heating auxiliary is independent. The storage must be
        /// declared Gen_Nuit, and the assembly's operating type is fixed to GenerateurTMixte. The
        /// tank gets base and auxiliary sources, a base and an auxiliary regulation, and a
        /// heating-loop regulation. All three regulations get fixed zone indices at the end,
        /// replacing what the Remplit_ methods set.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant Create_Assemblage_SSC_ap_ch_Independant(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Common validation runs before the Gen_Nuit check that follows.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);
            //Test de cohérence avec le mode d'utilisation du ballon 4:
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto != RT_Id_FouGen_Mode1.Gen_Nuit)
                throw new InputDataException("Le ballon du SSC type 4 doit fonctionner en chauffage et ECS", a_RT_Data_Production_Stockage_ECS, "Id_Fou_Sto");

            COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant = new COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant();

            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Index = a_RT_Data_Production_Stockage_ECS.Index;
            // Fixed to mixed operation whatever the input declares; the check above has already
            // required Id_Fou_Sto to be Gen_Nuit.
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.GenerateurTMixte;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Theta_max_av_IGen = 1000.0;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Nb_Temp_Aval = 2;
            //test sur le facteur f_aux

            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.NON)
                aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux = 0.5;
            else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.OUI)
                aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
            else
                throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");

            // f_aux is settled just above from Statut_faux (NON gives 0.5, OUI the entered value)
            // before the zones below are sized with it.
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Nb_Source = 2;
            // Base and auxiliary sources both use V_tot, as they heat the same tank; the base one
            // has no parent generation.
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, null, a_RT_Data_Production_Stockage_ECS.V_tot));
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));
            // Main-tank zones from f_aux, for example four zones of 0.075 for V_tot = 300 and
            // f_aux = 0.5.
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z
                = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();

            Remplit_Gestion_Regulation_Base(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base, a_RT_Data_Production_Stockage_ECS);
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base.v_z, 0);

            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();

            Remplit_Gestion_Regulation_Appoint(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint, a_RT_Data_Production_Stockage_ECS);
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint.v_z, 0);

            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint);

            // Heating-loop regulation: Remplit_Gestion_Regulation_Boucle_Solaire sets its offset,
            // and the next line replaces its v_z with the same zone sizes as the tank.
            Remplit_Gestion_Regulation_Boucle_Solaire(aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC, a_RT_Data_Production_Stockage_ECS);
            // Computed afresh rather than copied, so this array is a separate object from the
            // tank's v_z.
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z
                    = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux);

            // Fixed zone layout over the four zones: the base regulation heats zone 0 and
            // regulates on 1, the heating loop uses zone 1, and the auxiliary regulation heats
            // zone 2 and regulates on 3. These replace the values derived from z_reg_base,
            // z_appoint and z_reg_appoint, which here only go through the bound checks.
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = 1;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z = 2;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z_reg = 3;

            return aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant;
        }
        #endregion
        #region SSC appoint raccordé
        /// <summary>
        /// Builds an SSC assembly whose heating auxiliary is connected. It follows
        /// Create_Assemblage_SSC_ap_ch_Independant step by step: Gen_Nuit required, mixed
        /// operation, two sources, three regulations and the same fixed zone layout. Here an
        /// entered f_aux is also bounded strictly between 0 and 1 before the zones are sized.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde Create_Assemblage_SSC_ap_ch_Raccorde(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);
            COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde = new COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde();            //Test de cohérence avec le mode d'utilisation du ballon 5:
            // Same Gen_Nuit requirement as the independent SSC builder, checked after the common
            // validation.
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto != RT_Id_FouGen_Mode1.Gen_Nuit)
                throw new InputDataException("Le ballon du SSC type 5 doit fonctionner en chauffage et ECS", a_RT_Data_Production_Stockage_ECS, "Id_Fou_Sto");
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Index = a_RT_Data_Production_Stockage_ECS.Index;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.GenerateurTMixte;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Theta_max_av_IGen = 1000.0;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Nb_Temp_Aval = 2;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            // The core assembly is created after the wrapper's fixed fields; the priorities are
            // then copied onto it.
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);

            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            //test sur le facteur f_aux

            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.NON)
                aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux = 0.5;
            else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.OUI)
                aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
            else
                throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");

           

            // Two sources, both with tank-side coefficients from V_tot.
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Nb_Source = 2;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, null, a_RT_Data_Production_Stockage_ECS.V_tot));
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));

            //Test conditionnels pour la validité du paramètre f_aux:
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.OUI)
            {
                // An entered f_aux must be strictly inside (0, 1); this check runs after the
                // sources are built but before the zones use f_aux.
                if (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)
                {
                    throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
                }
            }

            // Zones from f_aux: with 0.5 and V_tot = 200, four zones of 0.05.
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z
                = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            // The base and auxiliary regulations are each filled before receiving the tank's zone
            // volumes.
            Remplit_Gestion_Regulation_Base(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base, a_RT_Data_Production_Stockage_ECS);
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base.v_z, 0);
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint, a_RT_Data_Production_Stockage_ECS);
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint.v_z, 0);
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint);

            // Heating-loop regulation, whose v_z is then replaced by a freshly computed zone
            // array.
            Remplit_Gestion_Regulation_Boucle_Solaire(aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC, a_RT_Data_Production_Stockage_ECS);
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z
                    = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux);
            // Fixed indices replace the Remplit_ values: base 0 and 1, heating loop 1, auxiliary 2
            // and 3.
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = 1;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z = 2;
            aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z_reg = 3;

            return aCOMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde;
        }
        #endregion
        #region ballon liée à un autre ballon
        /// <summary>
        /// Builds a base tank linked to a separate auxiliary tank, so the assembly holds two tanks:
        /// the main one at index 0 and the auxiliary one at index 1. Each tank is split with a
        /// fixed f_aux of 0.5 into four equal zones. The base regulation takes the main tank's
        /// zones and the auxiliary regulation takes the auxiliary tank's. The auxiliary
        /// generator-exchanger coefficient is based on V_tot_appoint.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_AS_Ballon Create_Assemblage_Ballon_AS_Ballon(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS
            , List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);
            COMETH_Data_Assemblage_Ballon_AS_Ballon aCOMETH_Data_Assemblage_Ballon_AS_Ballon = new COMETH_Data_Assemblage_Ballon_AS_Ballon();

            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Index = a_RT_Data_Production_Stockage_ECS.Index;
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Id_Fou_Gen = a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Theta_max_av_IGen = 1000.0;
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Nb_Temp_Aval = 2;

            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            // The auxiliary tank is appended after the main tank that Create_Assemblage_Ballon
            // added, so it lands at index 1.
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Appoint(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite));

            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Nb_Source = 2;
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, null, a_RT_Data_Production_Stockage_ECS.V_tot));
            // Auxiliary coefficient from the auxiliary tank volume: V_tot_appoint = 150 gives 900.
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot_appoint));
            // Both tanks are split with a fixed 0.5, so the entered f_aux plays no part here:
            // V_tot = 300 gives four zones of 0.075, and V_tot_appoint = 200 gives four of 0.05.
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z
                = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, 0.5);
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection[1].v_z
                = Calcul_Taille_Zone_Ballon_BA_Ballon_Appoint(a_RT_Data_Production_Stockage_ECS, 0.5);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base, a_RT_Data_Production_Stockage_ECS);
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base.v_z, 0);

            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_base);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            // The auxiliary regulation's theta_c is checked against Theta_Max_appoint when
            // Type_prod_stockage is BASE_PLUS_APPOINT_SEPARE_BALLON, and the regulation then gets
            // the auxiliary tank's zones from index 1.
            Remplit_Gestion_Regulation_Appoint(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint, a_RT_Data_Production_Stockage_ECS);
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection[1].v_z.CopyTo(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint.v_z, 0);

            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(aCOMETH_Gestion_Regulation_Thermostat_Ballon_appoint);

            // f_aux is stored as 0.5 after sizing, matching the fixed split used above.
            aCOMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.f_aux = 0.5;

            return aCOMETH_Data_Assemblage_Ballon_AS_Ballon;
        }
        #endregion
        #endregion
        #endregion
    }
}
