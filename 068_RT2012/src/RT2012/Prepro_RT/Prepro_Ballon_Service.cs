/*
 * Turns one tank-based production-storage input (base-only, base plus integrated backup, separate
 * backup tank or instantaneous backup, solar combined systems, centralised and decentralised PCAD)
 * into the matching COMETH assembly. Each public Create_Assemblage_* method validates the input,
 * builds a shared tank assembly through Create_Assemblage_Ballon or its Extension variant, adds
 * generator-exchanger pairs, splits the tank volume into zones and attaches thermostat settings.
 * The zone count from Get_N_zone sizes every zone array. The tank's v_z must exist before it is
 * copied into each thermostat. Thermostats are appended base first then backup, and later code
 * relies on indices 0 and 1.
 */
using COMETH.Data.Entree.Gen.Data_Generateur;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Production_Stockage;
using RT2012.Prepro_RT;
using System;
using System.Collections.Generic;


using Enums = RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT
{
    /// <summary>
    /// Holds no fields, so every method works only on its arguments and the objects it creates, and
    /// instances carry no state between calls.
    /// </summary>
    class Prepro_Ballon_Service
    {
        #region Create_Objets    

        /// <summary>
        /// Builds the base storage tank for an input that derives from RT_Data_Ballon_Base. The
        /// loss coefficient UA_S comes from one of three sources: a certified value used as is, a
        /// default value raised by 10 %, or a formula on the total volume V_tot picked by tank
        /// nature. The sensitivity study can then lower the result by 10 %.
        /// </summary>
        COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Base(Entree.Gen.RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Ballon_Stockage COMETH_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            COMETH_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            COMETH_Ballon_Stockage.Name = "Ballon_Stockage_Base";
            COMETH_Ballon_Stockage.b_sto_e = a_RT_Data_Ballon.b_sto_e;
            COMETH_Ballon_Stockage.hech_base = a_RT_Data_Ballon.hech_base;

            // The backup exchanger coefficient is copied only when the tank declares a backup. For
            // Base_sans_appoint, hech_appoint keeps the value the new object was constructed with.
            if (a_RT_Data_Ballon.Type_prod_stockage != Enums.RT_Type_Ballon.Base_sans_appoint)
                COMETH_Ballon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;

            double l_UA_S = 0;

            // A declared default UA_S is penalised: an input of 2.0 becomes 2.2 before any
            // sensitivity reduction.
            if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == Enums.RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee_Ballon)
                l_UA_S = a_RT_Data_Ballon.UA_S;
            else if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == Enums.RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Par_Defaut_Ballon)
                l_UA_S = 1.1 * a_RT_Data_Ballon.UA_S;
            else
            {
                // Selon Th-BCE 2012  les lignes suivantes doivent être prises avec une correction de 0,9259 des résultats pour prendre en compte la variation de la température de préparation
                switch (a_RT_Data_Ballon.Nature_Ballon)
                {
                    // Example: a horizontal Joule tank with V_tot = 100 gives 0.939 + 1.04 =
                    // 1.979, times 0.92593 ≈ 1.832.
                    case Enums.RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Horizontal:
                        l_UA_S = 0.9259259259259259 * (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot);
                        break;
                    // Example: V_tot = 200 gives 200^(2/3) ≈ 34.20, so 0.224 + 0.0663 × 34.20 ≈
                    // 2.492, times 0.92593 ≈ 2.307.
                    case Enums.RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Superieur_ou_Egal_75L:
                        l_UA_S = 0.9259259259259259 * (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot, (2.0 / 3.0)));
                        break;
                    case Enums.RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Inferieur_75L:
                        l_UA_S = 0.9259259259259259 * (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot, (2.0 / 3.0)));
                        break;
                    // Example: V_tot = 200 gives 200^0.55 ≈ 18.43, so 0.189 × 18.43 ≈ 3.483, times
                    // 0.92593 ≈ 3.225.
                    case Enums.RT_Nature_Ballon.Autre_Ballon:
                        l_UA_S = 0.9259259259259259 * (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.55));
                        break;
                    // The solar-tank formula is the one branch without the 0.9259 factor. For
                    // V_tot = 300 it gives 0.16 × √300 ≈ 2.771.
                    case Enums.RT_Nature_Ballon.Ballon_Solaire:
                        l_UA_S = 0.16 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.5);
                        break;
                    // Any nature outside the five listed cases falls back to the entered UA_S
                    // without the 10 % default penalty.
                    default:
                        l_UA_S = a_RT_Data_Ballon.UA_S;
                        break;
                }
            }

            // The 0.9 factor applies after whichever branch above ran, so a defaulted 2.0 becomes
            // 2.2 and then 1.98.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs)
                l_UA_S = 0.9 * l_UA_S;

            COMETH_Ballon_Stockage.UA_S = l_UA_S;
            COMETH_Ballon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max;
            // The zone count from Get_N_zone sizes the initial temperature array here. It must
            // match the v_z arrays the callers assign later, which are sized the same way.
            int l_nzone = Get_N_zone(a_RT_Data_Ballon);
            COMETH_Ballon_Stockage.n_zone = l_nzone;
            // Every zone starts at 50, giving a uniform initial tank temperature.
            COMETH_Ballon_Stockage.Theta_initiale_z = new double[l_nzone];
            for (int l = 0; l < l_nzone; l++)
                COMETH_Ballon_Stockage.Theta_initiale_z[l] = 50;
            return COMETH_Ballon_Stockage;
        }

        /// <summary>
        /// Same computation as Create_Ballon_Stockage_Base, but it reads from the
        /// IRT_Data_Ballon_Decentralise interface used by the extension path, and it sets no Name
        /// on the result.
        /// </summary>
        COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Base_Extension(Extensions.IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Ballon_Stockage COMETH_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            COMETH_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            COMETH_Ballon_Stockage.b_sto_e = a_RT_Data_Ballon.b_sto_e;
            COMETH_Ballon_Stockage.hech_base = a_RT_Data_Ballon.hech_base;

            if (a_RT_Data_Ballon.Type_prod_stockage != Enums.RT_Type_Ballon.Base_sans_appoint)
                COMETH_Ballon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;

            double l_UA_S = 0;

            if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == Enums.RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee_Ballon)
                l_UA_S = a_RT_Data_Ballon.UA_S;
            else if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == Enums.RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Par_Defaut_Ballon)
                l_UA_S = 1.1 * a_RT_Data_Ballon.UA_S;
            else
            {
                // Selon Th-BCE 2012  les lignes suivantes doivent être prises avec une correction de 0,9259 des résultats pour prendre en compte la variation de la température de préparation
                switch (a_RT_Data_Ballon.Nature_Ballon)
                {
                    case Enums.RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Horizontal:
                        l_UA_S = 0.9259259259259259 * (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot);
                        break;
                    case Enums.RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Superieur_ou_Egal_75L:
                        l_UA_S = 0.9259259259259259 * (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot, (2.0 / 3.0)));
                        break;
                    case Enums.RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Inferieur_75L:
                        l_UA_S = 0.9259259259259259 * (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot, (2.0 / 3.0)));
                        break;
                    case Enums.RT_Nature_Ballon.Autre_Ballon:
                        l_UA_S = 0.9259259259259259 * (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.55));
                        break;
                    case Enums.RT_Nature_Ballon.Ballon_Solaire:
                        l_UA_S = 0.16 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.5);
                        break;
                    default:
                        l_UA_S = a_RT_Data_Ballon.UA_S;
                        break;
                }
            }

            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs)
                l_UA_S = 0.9 * l_UA_S;

            COMETH_Ballon_Stockage.UA_S = l_UA_S;
            COMETH_Ballon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max;
            // Passing the decentralised interface to Get_N_zone compiles only because that
            // interface is accepted as an IRT_Data_Ballon. The count is 4 whatever the argument.
            int l_nzone = Get_N_zone(a_RT_Data_Ballon);
            COMETH_Ballon_Stockage.n_zone = l_nzone;
            COMETH_Ballon_Stockage.Theta_initiale_z = new double[l_nzone];
            for (int l = 0; l < l_nzone; l++)
                COMETH_Ballon_Stockage.Theta_initiale_z[l] = 50;
            return COMETH_Ballon_Stockage;
        }

        /// <summary>
        /// Builds the second, backup tank of a separate-storage assembly. It uses the appoint-side
        /// fields (UA_S_appoint, V_tot_appoint, Theta_Max_appoint) with the same three-way UA_S
        /// rule and sensitivity reduction as the base tank. It does not copy b_sto_e.
        /// </summary>
        COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Appoint(Entree.Gen.RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Ballon_Stockage COMETH_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            COMETH_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            COMETH_Ballon_Stockage.Name = "Ballon_Stockage_Appoint";
            COMETH_Ballon_Stockage.hech_base = a_RT_Data_Ballon.hech_base;
            COMETH_Ballon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;

            double l_UA_S = 0;

            // The certification status and nature default to the base tank's own. Only
            // Base_plus_appoint_dans_stockage_separe switches them to the appoint-specific fields.
            // In every case the volume and UA_S come from the appoint fields.
            RT_Valeur_Certifiee_Justifiee_Defaut_Ballon l_Valeur_Certifiee_Justifiee_Defaut = a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut;
            Enums.RT_Nature_Ballon l_Nature_Ballon = a_RT_Data_Ballon.Nature_Ballon;
            if (a_RT_Data_Ballon.Type_prod_stockage == Enums.RT_Type_Ballon.Base_plus_appoint_dans_stockage_separe)
            {
                l_Valeur_Certifiee_Justifiee_Defaut = a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut_Appoint;
                l_Nature_Ballon = a_RT_Data_Ballon.Nature_Ballon_Appoint;
            }
            // Example: a default appoint UA_S of 1.5 gives 1.65, and under the UA_S sensitivity
            // study 1.485.
            if (l_Valeur_Certifiee_Justifiee_Defaut == Enums.RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee_Ballon)
                l_UA_S = a_RT_Data_Ballon.UA_S_appoint;
            else if (l_Valeur_Certifiee_Justifiee_Defaut == Enums.RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Par_Defaut_Ballon)
                l_UA_S = 1.1 * a_RT_Data_Ballon.UA_S_appoint;
            else
            {
                // Selon Th-BCE 2012, les lignes suivantes doivent être prises avec une correction de 0,9259 des résultats pour prendre en compte la variation de la température de préparation
                switch (l_Nature_Ballon)
                {
                    case Enums.RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Horizontal:
                        l_UA_S = 0.9259259259259259 * (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot_appoint);
                        break;
                    case Enums.RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Superieur_ou_Egal_75L:
                        l_UA_S = 0.9259259259259259 * (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, (2.0 / 3.0)));
                        break;
                    case Enums.RT_Nature_Ballon.Ballon_ECS_Effet_Joule_Vertical_Volume_Inferieur_75L:
                        l_UA_S = 0.9259259259259259 * (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, (2.0 / 3.0)));
                        break;
                    case Enums.RT_Nature_Ballon.Autre_Ballon:
                        l_UA_S = 0.9259259259259259 * (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 0.55));
                        break;
                    case Enums.RT_Nature_Ballon.Ballon_Solaire:
                        l_UA_S = 0.16 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 0.5);
                        break;
                    default:
                        l_UA_S = a_RT_Data_Ballon.UA_S_appoint;
                        break;
                }
            }

            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs)
                l_UA_S = 0.9 * l_UA_S;

            COMETH_Ballon_Stockage.UA_S = l_UA_S;
            // The backup tank gets its own maximum temperature, which may differ from the base
            // tank's Theta_Max.
            COMETH_Ballon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max_appoint;
            int l_nzone = Get_N_zone(a_RT_Data_Ballon);
            COMETH_Ballon_Stockage.n_zone = l_nzone;
            COMETH_Ballon_Stockage.Theta_initiale_z = new double[l_nzone];
            for (int l = 0; l < l_nzone; l++)
                COMETH_Ballon_Stockage.Theta_initiale_z[l] = 50;
            return COMETH_Ballon_Stockage;
        }


        /// <summary>
        /// Returns 4 for any argument. Every zone array, initial-temperature array and thermostat
        /// v_z in this class is sized from it. The z/z_reg inputs are checked against it, and the
        /// zone-split methods only handle 1 or 4, so changing it affects all of them together.
        /// </summary>
        public int Get_N_zone(Extensions.Production_Stockage.IRT_Data_Ballon a_RT_Data_Ballon)
        {
            //Selon modification de la réglementation thermique page 634
            //           Type de ballon              Nombre de zones z
            //Volume de stockage avec appoint                 4

            int l_Nzone = 4;
            return l_Nzone;
        }

        /// <summary>
        /// The exchanger coefficient is linear in tank volume. A V_tot of 200 gives 1200, and the
        /// default argument of 0 gives 0.
        /// </summary>
        public double Calcul_Coefficient_Echangeur_Hydraulique(double aV_Ballon)
        {
            return 6 * aV_Ballon;
        }

        /// <summary>
        /// Builds the base generator and its tank exchanger from the first base source. The
        /// generator comes from Prepro_Generateur_Service with the orientation lists, calculation
        /// mode and sensitivity study. Exchanger UA is 0 for a solar loop and 6 × aVtot otherwise.
        /// </summary>
        public COMETH_Data_Assemblage_Echangeur_Generateur_Ballon Create_Assemblage_Echangeur_Generateur_Base(IRT_Data_Production_Stockage a_RT_Data_Production_Stockage, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, double aVtot = 0)
        {
            // More than one base source is rejected. The concrete input type decides the error
            // form: the generic input is attached to the exception, while an extension input gets
            // its Name in the message. Zero sources are not handled here. Every caller in this
            // class runs Test_Production_Stockage_ECS first, which rejects an empty collection.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count > 1)
                if (a_RT_Data_Production_Stockage is Entree.Gen.RT_Data_Production_Stockage)
                    throw new InputDataException(a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur de base du ballon ont été saisies, alors qu'au plus une est autorisée", a_RT_Data_Production_Stockage as Entree.Gen.RT_Data_Production_Stockage);
                else if (a_RT_Data_Production_Stockage is IData_Production_Stockage_Extension)
                    throw new InputDataException("Erreur dans l'E.D de type production stockage nommé :" + a_RT_Data_Production_Stockage.Name + ", " + a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur de base du ballon ont été saisies, alors qu'au plus une est autorisée");


            COMETH_Data_Assemblage_Echangeur_Generateur_Ballon l_Assemblage = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();

            l_Assemblage.Generateur_ECS = new Prepro_Generateur_Service().Create_Generateur(a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection[0], aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);

            // A solar loop feeding the tank gets no hydraulic exchanger coefficient; all other
            // base sources get one scaled from the volume.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection[0] is Entree.Gen.RT_Data_Source_Ballon_Base_Boucle_Solaire)
                l_Assemblage.Echangeur_Ballon.UA_hx_Vtot = 0;
            else
                l_Assemblage.Echangeur_Ballon.UA_hx_Vtot = Calcul_Coefficient_Echangeur_Hydraulique(aVtot);
            return l_Assemblage;
        }

        /// <summary>
        /// Builds the backup generator and exchanger from the first appoint source. It uses the
        /// single-argument Create_Generateur, so no orientation or sensitivity data reach the
        /// backup generator.
        /// </summary>
        public COMETH_Data_Assemblage_Echangeur_Generateur_Ballon Create_Assemblage_Echangeur_Generateur_Appoint(IRT_Data_Production_Stockage a_RT_Data_Production_Stockage, double aVtot = 0)
        {
            if (a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection.Count > 1)
                throw new InputDataException(a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection.Count.ToString() + " sources de chaleur d'appoint du ballon ont été saisies, alors qu'au plus une est autorisée", a_RT_Data_Production_Stockage as Entree.Gen.RT_Data_Production_Stockage);

            COMETH_Data_Assemblage_Echangeur_Generateur_Ballon l_Assemblage = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
            l_Assemblage.Generateur_ECS = new Prepro_Generateur_Service().Create_Generateur(a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection[0]);

            // Callers pass V_tot for a backup inside the main tank and V_tot_appoint for a
            // separate backup tank, so the coefficient follows the tank the backup heats.
            l_Assemblage.Echangeur_Ballon.UA_hx_Vtot = Calcul_Coefficient_Echangeur_Hydraulique(aVtot);

            return l_Assemblage;
        }

        /// <summary>
        /// Creates the tank assembly shared by every non-extension builder. It sets fixed
        /// simulation constants, enforces the single-assembly rule for SSC tanks, and adds the base
        /// tank as element 0 of Ballon_Stockage_Collection. Callers index that element directly
        /// afterwards.
        /// </summary>
        COMETH_Data_Assemblage_Ballon Create_Assemblage_Ballon(Entree.Gen.RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon l_Assemblage_Ballon = new COMETH_Data_Assemblage_Ballon();
            l_Assemblage_Ballon.Index = a_RT_Data_Ballon.Index;
            // The input's storage operating mode is cast straight to the generator operating-mode
            // enum, so the two enums must keep matching underlying values.
            l_Assemblage_Ballon.Id_Fou_Gen = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)a_RT_Data_Ballon.Id_Fou_Sto;
            l_Assemblage_Ballon.Rdim = 1;
            l_Assemblage_Ballon.Theta_max_av_IGen = 1000;
            l_Assemblage_Ballon.Nb_Temp_Aval = 2;
            l_Assemblage_Ballon.Id_type = E_Generateur.Production_Stockage;

            // For the two SSC tank types, an nb_assembl above 1 is rejected, so SSC always
            // simulates a single assembly.
            if ((a_RT_Data_Ballon.Type_prod_stockage == Enums.RT_Type_Ballon.SSC_avec_appoint_chauffage_raccorde || a_RT_Data_Ballon.Type_prod_stockage == Enums.RT_Type_Ballon.SSC_avec_appoint_chauffage_par_systeme_independant) && a_RT_Data_Ballon.nb_assembl > 1)
                if (a_RT_Data_Ballon != null)
                    throw new InputDataException("Conformément à la méthode Th-BCE 2012, le nombre d'assemblage SSC ne peut dépasser 1", a_RT_Data_Ballon);

            // Only an actual RT_Data_Production_Stockage passes its nb_assembl through.
            // Centralised and decentralised tank inputs always get 1.
            if (a_RT_Data_Ballon is Entree.Gen.RT_Data_Production_Stockage)
                l_Assemblage_Ballon.nb_assembl = a_RT_Data_Ballon.nb_assembl;
            else
                l_Assemblage_Ballon.nb_assembl = 1;

            // The base tank must be added first, because every caller writes v_z into
            // Ballon_Stockage_Collection[0] and the separate-backup builder appends its second
            // tank after it.
            l_Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Base(a_RT_Data_Ballon, aType_Etude_Sensibilite));

            // ECS injection is set to zone 1 and the draw-off zone to the zone count, 4 with
            // Get_N_zone as it stands.
            l_Assemblage_Ballon.zinj_ecs = 1;
            l_Assemblage_Ballon.zp_ecs = Get_N_zone(a_RT_Data_Ballon);
            return l_Assemblage_Ballon;
        }

        /// <summary>
        /// Extension counterpart of Create_Assemblage_Ballon, for IRT_Data_Ballon_Decentralise
        /// inputs. It also copies f_aux from the input. It leaves zinj_ecs and zp_ecs at the
        /// assembly's own initial values.
        /// </summary>
        COMETH_Data_Assemblage_Ballon Create_Assemblage_Ballon_Extension(IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon l_Assemblage_Ballon = new COMETH_Data_Assemblage_Ballon();
            l_Assemblage_Ballon.Index = a_RT_Data_Ballon.Index;
            l_Assemblage_Ballon.Id_Fou_Gen = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)a_RT_Data_Ballon.Id_Fou_Sto;
            l_Assemblage_Ballon.Rdim = 1;
            l_Assemblage_Ballon.Theta_max_av_IGen = 1000;
            l_Assemblage_Ballon.Nb_Temp_Aval = 2;
            l_Assemblage_Ballon.Id_type = E_Generateur.Production_Stockage;
            l_Assemblage_Ballon.f_aux = a_RT_Data_Ballon.f_aux;
            // The SSC limit throws only when the object is also an RT_Data_Ballon_Base. The
            // message carries no input object.
            if ((a_RT_Data_Ballon.Type_prod_stockage == Enums.RT_Type_Ballon.SSC_avec_appoint_chauffage_raccorde || a_RT_Data_Ballon.Type_prod_stockage == Enums.RT_Type_Ballon.SSC_avec_appoint_chauffage_par_systeme_independant) && a_RT_Data_Ballon.nb_assembl > 1)
                if (a_RT_Data_Ballon is Entree.Gen.RT_Data_Ballon_Base)
                    throw new InputDataException("Conformément à la méthode Th-BCE 2012, le nombre d'assemblage SSC ne peut dépasser 1");

            if (a_RT_Data_Ballon is Entree.Gen.RT_Data_Production_Stockage)
                l_Assemblage_Ballon.nb_assembl = a_RT_Data_Ballon.nb_assembl;
            else
                l_Assemblage_Ballon.nb_assembl = 1;

            // As in the non-extension path, the base tank becomes element 0, which the PCAD
            // extension builder then fills with zone volumes.
            l_Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Base_Extension(a_RT_Data_Ballon, aType_Etude_Sensibilite));

            return l_Assemblage_Ballon;
        }
        #endregion

        /// <summary>
        /// Consistency checks run at the start of every production-storage builder. They require
        /// exactly one base source, matching operating modes between a thermodynamic electric base
        /// source and the storage, and f_aux strictly inside (0, 1) when entered for an integrated
        /// backup. They also check agreement between the backup sources and Type_prod_stockage, and
        /// they allow only SSC types to heat. The first failing rule throws InputDataException.
        /// </summary>
        void Test_Production_Stockage_ECS(Entree.Gen.RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS)
        {
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
                throw new InputDataException("Vous devez saisir une source de chaleur de base pour le ballon. Rajouter un des éléments dérivant de RT_Data_Source_Ballon_Base", a_RT_Data_Production_Stockage_ECS);

            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count > 1)
                throw new InputDataException("Ballon " + a_RT_Data_Production_Stockage_ECS.Name + "(Id: " + a_RT_Data_Production_Stockage_ECS.Index + "): la ballon a plus de deux générateurs de base");

            // Only a thermodynamic electric base source has its mode compared with the storage.
            // Other source kinds skip these three checks.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0] is Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique_Elec)
            {
                Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique_Elec l_PAC_electrique = (Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique_Elec)a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0];
                E_Id_FouGen_Mode7 l_IdFouGenMod_PAC = l_PAC_electrique.M_Generateur.Id_FouGen_Mod;
                // A heating-only storage with an ECS-only heat pump is rejected. The exception
                // form depends on whether the input is the generic type or an extension, as in
                // Create_Assemblage_Echangeur_Generateur_Base.
                if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage)
                    if (l_IdFouGenMod_PAC == E_Id_FouGen_Mode7.ECS)
                        if (a_RT_Data_Production_Stockage_ECS is Entree.Gen.RT_Data_Production_Stockage)
                            throw new InputDataException("Vous avec connnecté un générateur thermodynamique d'ECS à une production stockage visant à faire du chauffage. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique", a_RT_Data_Production_Stockage_ECS);
                        else if (a_RT_Data_Production_Stockage_ECS is IData_Production_Stockage_Extension)
                            throw new InputDataException("Erreur dans l'E.D de type production stockage nommé :" + a_RT_Data_Production_Stockage_ECS.Name + ",Vous avec connnecté un générateur thermodynamique d'ECS à une production stockage visant à faire du chauffage. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique");

                if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.ECS)
                    if (l_IdFouGenMod_PAC == E_Id_FouGen_Mode7.Chauffage)
                        throw new InputDataException("Vous avec connnecté un générateur thermodynamique de chauffage à une production stockage visant à faire de l'ECS. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique", a_RT_Data_Production_Stockage_ECS);

                // A cooling heat pump is rejected for any storage mode.
                if (l_IdFouGenMod_PAC == E_Id_FouGen_Mode7.Refroidissement)
                {
                    throw new InputDataException("Vous avec connnecté un générateur thermodynamique de refroidissement à une production stockage. Les productions avec stockage n'ont pas de mode refroidissement dans la RT2012.", a_RT_Data_Production_Stockage_ECS);
                }
            }

            // The f_aux bounds are enforced here only for Base_plus_appoint_integre with an
            // entered value. An entered 0.3 passes; 0 or 1 throws.
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == Enums.RT_Type_Ballon.Base_plus_appoint_integre)
                    if (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)
                        throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");


            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
                throw new InputDataException("Vous n'avez mis aucun générateur de base dans votre ballon. Veuillez en rajouter un", a_RT_Data_Production_Stockage_ECS);

            // A solar base loop needs a backup, so Base_sans_appoint is rejected when the first
            // base source is a solar loop.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0] is Entree.Gen.RT_Data_Source_Ballon_Base_Boucle_Solaire)
                if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == Enums.RT_Type_Ballon.Base_sans_appoint)
                    throw new InputDataException("Vous avez rentré une boucle solaire en source de base du ballon. Il vous faut alors spécifier dans le ballon que vous êtes en base plus appoint", a_RT_Data_Production_Stockage_ECS, "Type_Stockage");



            // For an instantaneous separate backup, the backup belongs to the generation side, so
            // any appoint source in the tank is an error.
            if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == Enums.RT_Type_Ballon.Base_plus_appoint_separe_instantanne)
            {
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count != 0)
                    throw new InputDataException("Pour l'assemblage base plus appoint séparé instantané, vous devez définir l'appoint au niveau de la génération");
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
                    throw new InputDataException("Pour l'assemblage base plus appoint séparé instantané, vous devez définir un générateur de base");
            }

            // A single backup source demands a tank type that has a backup, and two or more backup
            // sources are rejected outright.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection != null)
            {
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count == 1 && a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == Enums.RT_Type_Ballon.Base_sans_appoint)
                    throw new InputDataException("Vous avez rentré une générateur d'appoint dans un ballon. Pour assurer la cohérence des données, veuillez précisier dans le ballon que vous être en base plus appoint", a_RT_Data_Production_Stockage_ECS, "Type_Stockage");
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count > 1)
                    throw new InputDataException("Ballon " + a_RT_Data_Production_Stockage_ECS.Index + ": le ballon a plus de deux générateurs d'appoint");
            }

            // A storage that heats, alone or with ECS, is allowed only for the two SSC types.
            // Every other type must be ECS only.
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto != RT_Id_FouGen_Mode1.ECS)
                if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage != Enums.RT_Type_Ballon.SSC_avec_appoint_chauffage_raccorde && a_RT_Data_Production_Stockage_ECS.Type_prod_stockage != Enums.RT_Type_Ballon.SSC_avec_appoint_chauffage_par_systeme_independant)
                    throw new InputDataException("Ballon de stockage: seuls  les production-stockage de type SSC peuvent assurer une fonction chauffage. Modifier la valeur de la balise Id_Fou_Sto. ", a_RT_Data_Production_Stockage_ECS);

        }

        #region Calcul_taille_zone       

        /// <summary>
        /// Splits the main tank volume into zones, with the lower two holding the volume outside
        /// the backup share and the upper two holding af_aux × V_tot. Example: V_tot = 200, af_aux
        /// = 0.3 gives V_app = 60, so zones 0.07, 0.07, 0.03, 0.03. They sum to V_tot / 1000 = 0.2.
        /// </summary>
        private double[] Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(Extensions.Production_Stockage.IRT_Data_Ballon a_RT_Data_Ballon, double af_aux)
        {
            int l_nzone = Get_N_zone(a_RT_Data_Ballon);
            double[] v_z = new double[l_nzone];

            // The layout is chosen by zone count. With Get_N_zone returning 4, the four-zone split
            // is the one used, and any count other than 1 or 4 throws NotImplementedException.
            switch (l_nzone)
            {
                case 1:
                    v_z[0] = a_RT_Data_Ballon.V_tot / 1000;
                    break;
                case 4:
                    // Each half of a part is divided by 2000, that is halved and divided by 1000,
                    // matching the single-zone case V_tot / 1000.
                    double V_app = af_aux * a_RT_Data_Ballon.V_tot;
                    v_z[0] = (a_RT_Data_Ballon.V_tot - V_app) / 2000;
                    v_z[1] = (a_RT_Data_Ballon.V_tot - V_app) / 2000;
                    v_z[2] = V_app / 2000;
                    v_z[3] = V_app / 2000;
                    break;
                default:
                    throw new NotImplementedException();
            }

            return v_z;
        }

        /// <summary>
        /// Same split as the main-tank version, but over V_tot_appoint of the separate backup tank.
        /// Example: V_tot_appoint = 150 with 0.5 gives four zones of 0.0375.
        /// </summary>
        private double[] Calcul_Taille_Zone_Ballon_BA_Ballon_Appoint(Entree.Gen.RT_Data_Ballon_Base a_RT_Data_Ballon, double af_aux_appoint)
        {
            int l_nzone = Get_N_zone(a_RT_Data_Ballon);
            double[] v_z = new double[l_nzone];
            switch (l_nzone)
            {
                case 1:
                    v_z[0] = a_RT_Data_Ballon.V_tot_appoint / 1000;
                    break;
                case 4:
                    double V_app = af_aux_appoint * a_RT_Data_Ballon.V_tot_appoint;
                    v_z[0] = (a_RT_Data_Ballon.V_tot_appoint - V_app) / 2000;
                    v_z[1] = (a_RT_Data_Ballon.V_tot_appoint - V_app) / 2000;
                    v_z[2] = V_app / 2000;
                    v_z[3] = V_app / 2000;
                    break;
                default:
                    throw new NotImplementedException();
            }
            return v_z;
        }

        /// <summary>
        /// Equal split for tanks without an internal backup share. Example: V_tot = 200 over 4
        /// zones gives 0.05 per zone.
        /// </summary>
        private double[] Calcul_Taille_Zone_Ballon_BaseSeule(Entree.Gen.RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            int l_nzone = Get_N_zone(a_RT_Data_Ballon);
            double[] v_z = new double[l_nzone];

            for (int i = 0; i < l_nzone; i++)
            {
                v_z[i] = a_RT_Data_Ballon.V_tot / (l_nzone * 1000);
            }

            return v_z;
        }
        #endregion

        #region Remplit_Gestion_Regulation_Thermostat

        /// <summary>
        /// Fills the base thermostat: set point 55, hysteresis 2 by default or the entered
        /// Delta_Theta_base, injection in zone index 0, and the regulation zone from z_reg_base. It
        /// allocates a zero-filled v_z of the zone count, which the callers fill by copying the
        /// tank's v_z, so this call must come before that copy.
        /// </summary>
        private void Remplit_Gestion_Regulation_Base(COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon, Extensions.Production_Stockage.IRT_Data_Ballon a_RT_Data_Ballon)
        {
            // When the input carries thermostat extension data, its first entry is wrapped for
            // serialisation. The backup filler uses that same first entry.
            if (a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection != null && a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 0)
            {
                var l_RT_Gestion_Regulation_Base = a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0];
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.Data_Gestion_Regulation_Thermostat_Ballon_Extension = new COMETH_Data_Serialisable<Extensions.Production_Stockage.IData_Gestion_Regulation_Thermostat_Ballon_Extension>(l_RT_Gestion_Regulation_Base as Extensions.Production_Stockage.IData_Gestion_Regulation_Thermostat_Ballon_Extension);
            }
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = 55;
            if (a_RT_Data_Ballon.Statut_Delta_Theta_Base == Enums.RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = 2;
            else
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = a_RT_Data_Ballon.Delta_Theta_base;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z = 0; // zone d'injection
            // z_reg_base is counted from 1 and may not exceed the zone count. It is stored
            // 0-based, so an input of 4 becomes 3 and an input of 5 throws.
            if (a_RT_Data_Ballon.z_reg_base > Get_N_zone(a_RT_Data_Ballon))
                throw new InputDataException("Le paramètre z_reg_base est plus grand que le nombre de zones du ballon");
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z_reg = a_RT_Data_Ballon.z_reg_base - 1;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.type_gest_th = (int)a_RT_Data_Ballon.type_gest_th_base;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.n_zone = Get_N_zone(a_RT_Data_Ballon);
            // A fresh array is allocated here instead of sharing the tank's array, so later CopyTo
            // calls copy values and the thermostat and tank do not alias.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];
        }

        /// <summary>
        /// Backup counterpart of Remplit_Gestion_Regulation_Base. The injection zone comes from
        /// z_appoint and the regulation zone from z_reg_appoint, both counted from 1, capped at the
        /// zone count and stored 0-based; z_appoint = 3 gives z = 2. The hysteresis uses
        /// Statut_Delta_Theta_Appoint and Delta_Theta_appoint.
        /// </summary>
        private void Remplit_Gestion_Regulation_Appoint(COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon, Extensions.Production_Stockage.IRT_Data_Ballon a_RT_Data_Ballon)
        {
            if (a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection != null && a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 0)
            {
                var l_RT_Gestion_Regulation_Base = a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0];
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.Data_Gestion_Regulation_Thermostat_Ballon_Extension = new COMETH_Data_Serialisable<Extensions.Production_Stockage.IData_Gestion_Regulation_Thermostat_Ballon_Extension>(l_RT_Gestion_Regulation_Base as Extensions.Production_Stockage.IData_Gestion_Regulation_Thermostat_Ballon_Extension);
            }

            aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = 55;
            if (a_RT_Data_Ballon.Statut_Delta_Theta_Appoint == Enums.RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = 2;
            else
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = a_RT_Data_Ballon.Delta_Theta_appoint;

            if (a_RT_Data_Ballon.z_appoint > Get_N_zone(a_RT_Data_Ballon))
                throw new InputDataException("Le paramètre z_appoint est plus grand que le nombre de zones du ballon");
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z = a_RT_Data_Ballon.z_appoint - 1;

            if (a_RT_Data_Ballon.z_reg_appoint > Get_N_zone(a_RT_Data_Ballon))
                throw new InputDataException("Le paramètre z_reg_appoint est plus grand que le nombre de zones du ballon");
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z_reg = a_RT_Data_Ballon.z_reg_appoint - 1;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.type_gest_th = (int)a_RT_Data_Ballon.type_gest_th_appoint;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.n_zone = Get_N_zone(a_RT_Data_Ballon);
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];
        }

        /// <summary>
        /// Sets the heating-loop regulation for SSC assemblies from delta_reg_bcl_ch. z is copied
        /// from z_appoint without conversion to 0-based, and both SSC builders overwrite it with 1
        /// right after. v_z is also replaced by a fresh zone split there.
        /// </summary>
        private void Remplit_Gestion_Regulation_Boucle_Solaire(COMETH_Data_Gestion_Regulation_Boucle_Chauffage_pour_SSC aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC, Entree.Gen.RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.delta_reg_bcl_ch = a_RT_Data_Ballon.delta_reg_bcl_ch;
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = a_RT_Data_Ballon.z_appoint;
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];

        }
        #endregion

        #region PCAD Decentralise

        /// <summary>
        /// Builds a decentralised PCAD assembly. It checks the tank's operating mode and that the
        /// first backup source agrees with it. It then sets fixed distribution parameters, takes
        /// f_aux as default 0.5 or entered, splits the tank by f_aux and adds base and backup
        /// thermostats in that order.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_Decentralise_PCAD Create_Assemblage_Ballon_Decentralise_PCAD(Entree.Gen.RT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon_Decentralise_PCAD l_Assemblage = new COMETH_Data_Assemblage_Ballon_Decentralise_PCAD();

            // The tank assembly is built first because the zone sizing and thermostats below write
            // into its Ballon_Stockage_Collection[0] and thermostat list.
            l_Assemblage.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Ballon, aType_Etude_Sensibilite);

            l_Assemblage.Index = a_RT_Data_Ballon.Index;
            l_Assemblage.nb_sto_b = a_RT_Data_Ballon.nb_sto_b;
            l_Assemblage.Id_Fou_Gen = a_RT_Data_Ballon.Id_Fou_Gen;

            // A decentralised PCAD tank must serve ECS, alone or with heating; heating only is
            // rejected.
            if (a_RT_Data_Ballon.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.ECS && a_RT_Data_Ballon.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                throw new InputDataException("Le ballon décentralisé d'une PCAD ne peut pas faire que du chauffage", a_RT_Data_Ballon, "Id_Fou_Gen");

            // The first backup source is read without a count check, and its concrete type decides
            // which of its operating-mode fields is compared with the PCAD's Id_Fou_Gen.
            IRT_Data_Source_Ballon_Appoint l_Source_Appoint = a_RT_Data_Ballon.Source_Ballon_Appoint_Collection[0];
            if (l_Source_Appoint is Entree.Gen.RT_Data_Source_Ballon_Appoint_Combustion)
            {
                RT_Types_Fonctionnements_Generateur l_IdFouGen_Source_Appoint;
                // Combustion generators keep their mode in a field that depends on the generator
                // family, so the switch picks the field to compare.
                switch ((l_Source_Appoint as Entree.Gen.RT_Data_Source_Ballon_Appoint_Combustion).Generateur)
                {
                    // Boilers carry their mode in Id_Fou_Gen_1.
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_standard:
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation:
                    case E_Mode_Generateur_Combustion.Chaudiere_bois:
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_standard:
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature:
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation:
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature:
                        l_IdFouGen_Source_Appoint = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)(l_Source_Appoint as Entree.Gen.RT_Data_Source_Ballon_Appoint_Combustion).Id_Fou_Gen_1;
                        break;

                    // Gas radiators, warm-air generators and radiant tubes or panels carry it in
                    // Id_Fou_Gen_4.
                    case E_Mode_Generateur_Combustion.Radiateur_gaz:
                    case E_Mode_Generateur_Combustion.Generateur_air_chaud_standard:
                    case E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation:
                    case E_Mode_Generateur_Combustion.Tube_radiant:
                    case E_Mode_Generateur_Combustion.Panneau_radiant:
                        l_IdFouGen_Source_Appoint = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)(l_Source_Appoint as Entree.Gen.RT_Data_Source_Ballon_Appoint_Combustion).Id_Fou_Gen_4;
                        break;
                    // Gas accumulators and gas water heaters carry it in Id_Fou_Gen_5.
                    case E_Mode_Generateur_Combustion.Accumulateur_gaz_standard:
                    case E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation:
                    case E_Mode_Generateur_Combustion.Chauffe_eau_gaz:
                        l_IdFouGen_Source_Appoint = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)(l_Source_Appoint as Entree.Gen.RT_Data_Source_Ballon_Appoint_Combustion).Id_Fou_Gen_5;
                        break;
                    // Any other combustion generator cannot be checked and is rejected.
                    default:
                        throw new InputDataException("Test de cohérence de la PCAD impossible car le générateur n'est pas connu");
                }

                // Example: a PCAD set to ECS with a boiler whose Id_Fou_Gen_1 is Chauffage_et_ECS
                // throws here. A thermodynamic backup, or a type matched by no branch, passes
                // without a check.
                if (l_Assemblage.Id_Fou_Gen != l_IdFouGen_Source_Appoint)
                    throw new InputDataException("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");
            }
            else if (l_Source_Appoint is Entree.Gen.RT_Data_Source_Ballon_Appoint_Effet_Joule)
            {
                RT_Types_Fonctionnements_Generateur l_IdFouGen_Source_Appoint = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)(l_Source_Appoint as Entree.Gen.RT_Data_Source_Ballon_Appoint_Effet_Joule).Id_Fou_Gen;
                if (l_Assemblage.Id_Fou_Gen != l_IdFouGen_Source_Appoint)
                    throw new InputDataException("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");
            }
            else if (l_Source_Appoint is Entree.Gen.RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)
            {
                RT_Types_Fonctionnements_Generateur l_IdFouGen_Source_Appoint = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)(l_Source_Appoint as Entree.Gen.RT_Data_Source_Ballon_Appoint_Reseau_Fourniture).Id_Fou_Gen;
                if (l_Assemblage.Id_Fou_Gen != l_IdFouGen_Source_Appoint)
                    throw new InputDataException("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");
            }
            else if (l_Source_Appoint is Entree.Gen.RT_Data_Source_Ballon_Appoint_Thermodynamique)
            {
            }

            #region les parametres recopies de Prepro PCAD
            // The distribution parameters are fixed: ECS primary network type 0 and a lossless
            // hydraulic heating distribution.
            l_Assemblage.Distribution_Intergroupe_ECS.type_reseau_primaire_e = 0;
            (l_Assemblage.Distribution_Intergroupe_Chaud as COMETH.COMETH_Data_Distribution_Intergroupe_Chaud).Create_HydrauliqueSansPertes();
            l_Assemblage.Theta_max_av_IGen = 1000;
            l_Assemblage.Nb_Temp_Aval = 2;
            #endregion

            #region les parametres géométriques et 
            // Ceux de la production
            l_Assemblage.Assemblage_Ballon.Nb_Source = 2;

            // f_aux is 0.5 for a default status and the entered value for an entered status. Any
            // other status throws before the range check below.
            if (a_RT_Data_Ballon.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Par_Defaut)
                l_Assemblage.Assemblage_Ballon.f_aux = 0.5;
            else if (a_RT_Data_Ballon.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                l_Assemblage.Assemblage_Ballon.f_aux = a_RT_Data_Ballon.f_aux;
            else
                throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Ballon, "Statut_faux");

            // The range check runs before the zone split, so a split with f_aux of 0 or 1, which
            // would leave zones with zero volume, is never built.
            if (a_RT_Data_Ballon.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                if (a_RT_Data_Ballon.f_aux >= 1 || a_RT_Data_Ballon.f_aux <= 0)
                    throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Ballon, "f_aux");
            }

            // Zone volumes use the f_aux just stored on the assembly. For V_tot = 200 and the
            // default 0.5, each of the four zones gets 0.05.
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Ballon, l_Assemblage.Assemblage_Ballon.f_aux);

            // Each thermostat is filled first, which allocates its v_z, then receives a copy of
            // the tank's zone volumes. Base is added before backup, so indices 0 and 1 below refer
            // to them.
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_Gestion_Regulation_Base, a_RT_Data_Ballon);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Base.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Base);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_Gestion_Regulation_Appoint, a_RT_Data_Ballon);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Appoint.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Appoint);

            // These overwrite what Remplit_Gestion_Regulation_Base derived, so the base thermostat
            // injects at zone index 0 and regulates at index 1 whatever z_reg_base says.
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0; //zinj_chauf
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;//zone_reg_ch

            #endregion


            return l_Assemblage;
        }

        /// <summary>
        /// Extension variant of the decentralised PCAD builder. The input object itself is used,
        /// through an as-cast, as the assembly to fill and return. The builder does not run the
        /// mode-consistency checks or the f_aux status logic, and it takes f_aux from the extension
        /// tank assembly.
        /// </summary>
        public NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD Create_Assemblage_Ballon_Decentralise_PCAD_Extension(IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD l_Assemblage = a_RT_Data_Ballon as NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD;

            // Both distribution objects are replaced with new default instances, overwriting
            // whatever the input object held.
            l_Assemblage.Distribution_Intergroupe_ECS = new COMETH.COMETH_Data_Distribution_Intergroupe_ECS();



            l_Assemblage.Distribution_Intergroupe_Chaud = new COMETH.COMETH_Data_Distribution_Intergroupe_Chaud();

            l_Assemblage.Assemblage_Ballon = Create_Assemblage_Ballon_Extension(a_RT_Data_Ballon, aType_Etude_Sensibilite);

            // The zone split uses the f_aux that Create_Assemblage_Ballon_Extension copied from
            // the input, with no range check in this path.
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Ballon, l_Assemblage.Assemblage_Ballon.f_aux);


            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_Gestion_Regulation_Base, a_RT_Data_Ballon);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Base.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Base);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_Gestion_Regulation_Appoint, a_RT_Data_Ballon);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Appoint.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Appoint);

            // Same override as the non-extension PCAD: the base thermostat injects at zone index 0
            // and regulates at index 1.
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;

            return l_Assemblage;
        }


        #endregion

        #region PCAD Centralise

        /// <summary>
        /// Builds a centralised PCAD assembly in heating mode only, with a single base source, an
        /// equal zone split and one base thermostat. f_aux is fixed at 0.5.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_Centralise_PCAD Create_Assemblage_Ballon_Centralise_PCAD(Entree.Gen.RT_Data_Ballon_Centralise aRTData_Ballon_Centralise, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon_Centralise_PCAD l_Assemblage = new COMETH_Data_Assemblage_Ballon_Centralise_PCAD();

            #region Meme chose que pour la PCAD décentralisée
            l_Assemblage.Index = aRTData_Ballon_Centralise.Index;
            l_Assemblage.nb_sto_b = aRTData_Ballon_Centralise.nb_sto_b;
            l_Assemblage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;//seul le mode chauffage est possible pour les PASS

            #region les parametres recopies de Prepro PCAD
            // Ceux de la PCAD        
            l_Assemblage.Theta_max_av_IGen = 1000;
            l_Assemblage.Nb_Temp_Aval = 2;
            #endregion


            #region les parametres géométriques et 
            // Ceux de la production
            l_Assemblage.Assemblage_Ballon = Create_Assemblage_Ballon(aRTData_Ballon_Centralise, aType_Etude_Sensibilite);
            // Only one source feeds this tank, so no backup exchanger or backup thermostat is
            // added.
            l_Assemblage.Assemblage_Ballon.Nb_Source = 1;
            // An equal split is used because there is no backup share. For V_tot = 200 each zone
            // gets 0.05.
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BaseSeule(aRTData_Ballon_Centralise);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_Gestion_Regulation_Base, aRTData_Ballon_Centralise);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Base.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Base);
            // f_aux is set after the zone split, which does not use it, so the 0.5 only reaches
            // the assembly data.
            l_Assemblage.Assemblage_Ballon.f_aux = 0.5;

            // Overrides the regulation zone derived from z_reg_base, fixing injection at index 0
            // and regulation at index 1.
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0; //zinj_chauf
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;//zone_reg_ch
            #endregion
            #endregion

            return l_Assemblage;
        }




        #endregion

        #region Assemblage pour Base Seule

        /// <summary>
        /// Builds a base-only assembly: validation, the shared tank assembly, priorities copied to
        /// both the outer and tank assemblies, one base generator-exchanger pair sized from V_tot,
        /// an equal zone split and one base thermostat.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_BaseSeule Create_Assemblage_Ballon_BaseSeule(Entree.Gen.RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS,
         List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Validation must come first: it guarantees exactly one base source before
            // Create_Assemblage_Echangeur_Generateur_Base indexes element 0.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_BaseSeule l_Assemblage = new COMETH_Data_Assemblage_Ballon_BaseSeule();
            l_Assemblage.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_Assemblage.Id_Fou_Gen = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;

            l_Assemblage.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);

            // Heating and ECS priorities are copied to both the outer assembly and the inner tank
            // assembly, so both levels carry the same values.
            l_Assemblage.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_Assemblage.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            l_Assemblage.Theta_max_av_IGen = 1000;
            l_Assemblage.Nb_Temp_Aval = 2;

            l_Assemblage.Assemblage_Ballon.Nb_Source = 1;

            // The exchanger gets 6 × V_tot unless the base source is a solar loop. For V_tot = 200
            // that is 1200.
            l_Assemblage.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage_ECS.V_tot));

            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BaseSeule(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_Gestion_Regulation_Base, a_RT_Data_Production_Stockage_ECS);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Base.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Base);

            // As in the centralised PCAD, f_aux is stored after an equal split that does not
            // depend on it.
            l_Assemblage.Assemblage_Ballon.f_aux = 0.5;
            return l_Assemblage;
        }

        /// <summary>
        /// Same as the base-only builder except that the base thermostat is a
        /// COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane. It is filled through the
        /// base-type filler and stored in the same list.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_AS_Instantane Create_Assemblage_Ballon_Base_AS_Instantane(Entree.Gen.RT_Data_Production_Stockage a_RT_Data_Production_Stockage,
         List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage);

            COMETH_Data_Assemblage_Ballon_AS_Instantane l_Assemblage = new COMETH_Data_Assemblage_Ballon_AS_Instantane();
            l_Assemblage.Index = a_RT_Data_Production_Stockage.Index;
            l_Assemblage.Id_Fou_Gen = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)a_RT_Data_Production_Stockage.Id_Fou_Sto;

            l_Assemblage.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage, aType_Etude_Sensibilite);

            l_Assemblage.Idpriorite_Ch = a_RT_Data_Production_Stockage.Idpriorite_Ch;
            l_Assemblage.Idpriorite_Ecs = a_RT_Data_Production_Stockage.Idpriorite_Ecs;
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage.Idpriorite_Ch;
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage.Idpriorite_Ecs;

            l_Assemblage.Theta_max_av_IGen = 1000;
            l_Assemblage.Nb_Temp_Aval = 2;

            l_Assemblage.Assemblage_Ballon.Nb_Source = 1;

            l_Assemblage.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage.V_tot));

            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BaseSeule(a_RT_Data_Production_Stockage);

            // Only the object's concrete type differs from the base-only builder;
            // Remplit_Gestion_Regulation_Base fills the same base fields.
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane();
            Remplit_Gestion_Regulation_Base(l_Gestion_Regulation_Base, a_RT_Data_Production_Stockage);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Base.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Base);

            l_Assemblage.Assemblage_Ballon.f_aux = 0.5;

            return l_Assemblage;
        }

        /// <summary>
        /// Builds a base plus backup assembly. Generators, f_aux, zone split and thermostats are
        /// added only for Base_plus_appoint_integre. For any other Type_prod_stockage the assembly
        /// returns with its tank, identifiers and priorities but without exchangers or thermostats.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_Base_et_Appoint Create_Assemblage_Ballon_Base_et_Appoint(Entree.Gen.RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS,
         List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_Base_et_Appoint l_Assemblage = new COMETH_Data_Assemblage_Ballon_Base_et_Appoint();
            l_Assemblage.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_Assemblage.Id_Fou_Gen = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;

            l_Assemblage.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);

            l_Assemblage.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_Assemblage.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            l_Assemblage.Theta_max_av_IGen = 1000;
            l_Assemblage.Nb_Temp_Aval = 2;

            // Both generators share the single tank, so both exchangers are sized from V_tot.
            if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == Enums.RT_Type_Ballon.Base_plus_appoint_integre)
            {
                l_Assemblage.Assemblage_Ballon.Nb_Source = 2;

                l_Assemblage.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage_ECS.V_tot));

                // The backup exchanger uses V_tot, unlike the separate-tank builder, which uses
                // V_tot_appoint.
                l_Assemblage.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));
                if (a_RT_Data_Production_Stockage_ECS.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Par_Defaut)
                    l_Assemblage.Assemblage_Ballon.f_aux = 0.5;
                else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                    l_Assemblage.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
                else
                    throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");

                if (a_RT_Data_Production_Stockage_ECS.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                {
                    if (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)
                        throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
                }

                // Example: V_tot = 300 with an entered f_aux of 0.4 gives V_app = 120, so zones
                // 0.09, 0.09, 0.06, 0.06.
                l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_Assemblage.Assemblage_Ballon.f_aux);

                COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
                Remplit_Gestion_Regulation_Base(l_Gestion_Regulation_Base, a_RT_Data_Production_Stockage_ECS);
                l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Base.v_z, 0);
                l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Base);

                COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
                Remplit_Gestion_Regulation_Appoint(l_Gestion_Regulation_Appoint, a_RT_Data_Production_Stockage_ECS);
                l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Appoint.v_z, 0);
                l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Appoint);
            }
            return l_Assemblage;
        }

        #endregion

        #region Assemblage pour SSC Indépendant, chau_ECS séparé et SSC raccordé
        /// <summary>
        /// Builds the SSC assembly whose heating backup is an independent system. It requires
        /// Chauffage_et_ECS and adds both generator-exchanger pairs on V_tot. It splits the tank by
        /// f_aux, adds base and backup thermostats and the heating-loop regulation, then fixes the
        /// injection and regulation zones for heating and ECS.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant Create_Assemblage_SSC_ap_ch_Independant(Entree.Gen.RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS,
         List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant l_Assemblage = new COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant();

            // Validation already allows heating only for SSC types; this builder narrows it to
            // combined heating and ECS.
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto != RT_Id_FouGen_Mode1.Chauffage_et_ECS)
                throw new InputDataException("Le ballon du SSC type 4 doit fonctionner en chauffage et ECS", a_RT_Data_Production_Stockage_ECS, "Id_Fou_Sto");

            l_Assemblage.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_Assemblage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;

            l_Assemblage.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);

            l_Assemblage.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_Assemblage.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            l_Assemblage.Theta_max_av_IGen = 1000;
            l_Assemblage.Nb_Temp_Aval = 2;

            // f_aux is settled before the exchangers and zone split. This builder has no range
            // check for an entered value.
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Par_Defaut)
                l_Assemblage.Assemblage_Ballon.f_aux = 0.5;
            else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                l_Assemblage.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
            else
                throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");

            l_Assemblage.Assemblage_Ballon.Nb_Source = 2;

            l_Assemblage.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage_ECS.V_tot));

            l_Assemblage.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));

            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_Assemblage.Assemblage_Ballon.f_aux);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_Gestion_Regulation_Base, a_RT_Data_Production_Stockage_ECS);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Base.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Base);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_Gestion_Regulation_Appoint, a_RT_Data_Production_Stockage_ECS);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Appoint.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Appoint);

            // The heating-loop regulation is filled, then its v_z is replaced by its own fresh
            // split rather than a copy of the tank's array. The values are equal because the same
            // input and f_aux are used.
            Remplit_Gestion_Regulation_Boucle_Solaire(l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC, a_RT_Data_Production_Stockage_ECS);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_Assemblage.Assemblage_Ballon.f_aux);





            // The fixed zone layout over the four zones is: heating injected at index 0 and
            // regulated at 1, heating loop at 1, ECS backup injected at 2 and regulated at 3.
            // These values replace those derived from the z inputs.
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0; //zinj_chauf
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;//zone_reg_ch

            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = 1; //zinj_ecs
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z = 2; //zinj_ecs       
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z_reg = 3;//zone_reg_ecs

            return l_Assemblage;
        }

        /// <summary>
        /// Same construction as the independent SSC builder, for an SSC whose heating backup is
        /// connected to the tank. Here the entered f_aux is range-checked before the zone split.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde Create_Assemblage_SSC_ap_ch_Raccorde(Entree.Gen.RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS,
         List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde l_Assemblage = new COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde();

            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto != RT_Id_FouGen_Mode1.Chauffage_et_ECS)
                throw new InputDataException("Le ballon du SSC type 5 doit fonctionner en chauffage et ECS", a_RT_Data_Production_Stockage_ECS, "Id_Fou_Sto");

            l_Assemblage.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_Assemblage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;

            l_Assemblage.Theta_max_av_IGen = 1000;
            l_Assemblage.Nb_Temp_Aval = 2;

            l_Assemblage.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_Assemblage.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            // The tank assembly is created after the outer priorities are set, then receives the
            // same priorities itself. The order between these steps does not affect the values.
            l_Assemblage.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Par_Defaut)
                l_Assemblage.Assemblage_Ballon.f_aux = 0.5;
            else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                l_Assemblage.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
            else
                throw new InputDataException("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");

            l_Assemblage.Assemblage_Ballon.Nb_Source = 2;

            l_Assemblage.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage_ECS.V_tot));

            l_Assemblage.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));

            // Example: an entered f_aux of 1 throws here. An entered 0.5 leads to four zones of
            // V_tot / 4000 each.
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == Enums.RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                if (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)
                    throw new InputDataException("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
            }

            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_Assemblage.Assemblage_Ballon.f_aux);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_Gestion_Regulation_Base, a_RT_Data_Production_Stockage_ECS);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Base.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Base);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_Gestion_Regulation_Appoint, a_RT_Data_Production_Stockage_ECS);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Appoint.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Appoint);

            // As in the independent SSC, the heating loop gets its own freshly computed zone
            // volumes, and its z is overridden to 1 below.
            Remplit_Gestion_Regulation_Boucle_Solaire(l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC, a_RT_Data_Production_Stockage_ECS);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_Assemblage.Assemblage_Ballon.f_aux);



            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0; //zinj_chauf
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;//zone_reg_ch

            // Heating loop at zone index 1, ECS backup thermostat injected at 2 and regulated at
            // 3, matching the independent SSC layout.
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = 1; //zinj_ecs
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z = 2; //zinj_ecs            
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z_reg = 3;//zone_reg_ecs

            return l_Assemblage;
        }
        #endregion

        #region Assemblage pour Base plus appoint séparé ballon

        /// <summary>
        /// Builds a base plus backup assembly with a separate backup tank. Two tanks are held in
        /// Ballon_Stockage_Collection, base at 0 and backup at 1. Each has its own exchanger
        /// volume, a 0.5 zone split and its own thermostat. f_aux is fixed at 0.5 whatever the
        /// input says.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_AS_Ballon Create_Assemblage_Ballon_AS_Ballon(Entree.Gen.RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS,
          List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_AS_Ballon l_Assemblage = new COMETH_Data_Assemblage_Ballon_AS_Ballon();
            l_Assemblage.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_Assemblage.Id_Fou_Gen = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;

            l_Assemblage.Theta_max_av_IGen = 1000;
            l_Assemblage.Nb_Temp_Aval = 2;

            l_Assemblage.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            // The backup tank is appended after the base tank that Create_Assemblage_Ballon added,
            // which is why it is addressed as index 1 below.
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Appoint(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite));

            l_Assemblage.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_Assemblage.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_Assemblage.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            l_Assemblage.Assemblage_Ballon.Nb_Source = 2;

            l_Assemblage.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage_ECS.V_tot));

            // The backup exchanger is sized from the separate tank's V_tot_appoint. For 150 that
            // is 900.
            l_Assemblage.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot_appoint));

            // Both tanks are split with a fixed 0.5, not with the input's f_aux. V_tot = 200 gives
            // zones of 0.05, and V_tot_appoint = 150 gives 0.0375.
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, 0.5);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[1].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Appoint(a_RT_Data_Production_Stockage_ECS, 0.5);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Base = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_Gestion_Regulation_Base, a_RT_Data_Production_Stockage_ECS);
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_Gestion_Regulation_Base.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Base);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_Gestion_Regulation_Appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_Gestion_Regulation_Appoint, a_RT_Data_Production_Stockage_ECS);
            // The backup thermostat copies the backup tank's zone volumes, not the main tank's, so
            // each thermostat matches the tank it regulates.
            l_Assemblage.Assemblage_Ballon.Ballon_Stockage_Collection[1].v_z.CopyTo(l_Gestion_Regulation_Appoint.v_z, 0);
            l_Assemblage.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_Gestion_Regulation_Appoint);

            // The stored f_aux matches the 0.5 used in both zone splits above.
            l_Assemblage.Assemblage_Ballon.f_aux = 0.5;
            return l_Assemblage;
        }
        #endregion
    }
}
