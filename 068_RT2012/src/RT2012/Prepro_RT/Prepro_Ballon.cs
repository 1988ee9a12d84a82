using System;
using System.Collections.Generic;
using COMETH.Data.Entree.Gen.Data_Generateur;
using RT2012.Entree.Gen;
using COMETH.Data.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.PlugOut;
using RT2012.Entree.Eex;
using COMETH;



namespace RT2012.Prepro_RT
{
    /// <summary>
    /// Préprocesseur des E.D des ballons.
    /// </summary>
    class Prepro_Ballon
    {
        /// <summary>
        /// Shared instance, created on the first read of InstancePartagee and reused by every later
        /// caller.
        /// </summary>
        static Prepro_Ballon _instance;
        public static Prepro_Ballon InstancePartagee
        {
            get
            {
                if (_instance == null)
                {
                    _instance = new Prepro_Ballon();
                }
                return _instance;
            }
        }

        /// <summary>
        /// Number of vertical zones every tank is split into. All zone vectors, thermostat zone
        /// bounds and the z_reg/z_appoint checks are sized from this value, so changing it changes
        /// the length of every v_z array.
        /// </summary>
        private int m_n_zone = 4;

        /*----------------------Création des données communes à toutes les modes:Production stockage centralisée, décentralisée ou même Base séul:---------*/
        /// <summary>
        /// Création des caractéristiques des ballons associés aux productions stockages dont le stockage est en base.S'il s'agit d'un ECS centralisée, seul les données relatives à la ligne primaires seront crées dans l'OCX de sortie
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        /// <param name="aType_Etude_Sensibilite"></param>
        /// <returns></returns>
        private COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Base(RT_Data_Ballon_Base a_RT_Data_Ballon, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {

            // Builds the storage description for the base tank. Heat loss UA_S is taken from the
            // justified, certified or default value, in that order of precedence.
            COMETH_Data_Ballon_Stockage l_COMETH_Data_Ballon_Stockage;
            l_COMETH_Data_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            l_COMETH_Data_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            l_COMETH_Data_Ballon_Stockage.b_sto_e = a_RT_Data_Ballon.b_sto_e;
            l_COMETH_Data_Ballon_Stockage.hech_base = a_RT_Data_Ballon.hech_base; 
            // The backup exchanger coefficient is copied only when the storage is not base-only.
            // For a base-only tank, hech_appoint keeps whatever the new object starts with.
            if (a_RT_Data_Ballon.Type_prod_stockage != RT_Type_Ballon.Base)
            {
                l_COMETH_Data_Ballon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;
            }
            double l_UA_S = 0;
            
            //Cas d'une valeur certifiée et validée par le CREM
            if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Justifiee)
            {
                // A justified value is used exactly as entered, with no margin.
                l_UA_S = a_RT_Data_Ballon.UA_S;
            }
            //Cas d'une valeur certifiée
            else if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Certifiee)
            {
                // A certified value gets a 10% margin. For example, an entered UA_S of 2.0 becomes
                // 2.2.
                l_UA_S = 1.1 * a_RT_Data_Ballon.UA_S;

            }
            //Cas d'une valeur déclarée par défaut
            else
            {
                // Default value: UA_S is derived from the tank nature and V_tot. V_tot goes in as
                // the raw number passed here, the same figure the zone code divides by 1000 to get
                // m3.
                switch (a_RT_Data_Ballon.Nature_Ballon)
                {
                    case RT_Nature_Ballon.Mono_Serpentin_lie_chauffage:
                        // Linear in volume, then multiplied by 0.9259259..., which equals 1/1.08.
                        // For V_tot = 200: (0.939 + 2.08) × 0.92593 ≈ 2.795.
                        l_UA_S = 0.9259259259259259 * (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot);
                        break;
                    case RT_Nature_Ballon.Bi_Serpentin_lie_chauffage_par_eau:
                        // Grows with V_tot to the power 2/3. For V_tot = 200: 200^(2/3) ≈ 34.20,
                        // then 0.224 + 0.0663 × 34.20 ≈ 2.492, and × 0.92593 ≈ 2.307.
                        l_UA_S = 0.9259259259259259 * (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Bi_Serpentin_lie_chauffage_par_eau_avec_calorifugeage_pompe:
                        // Same form as the previous case with different coefficients. For V_tot =
                        // 200: 0.1474 + 0.0719 × 34.20 ≈ 2.606, and × 0.92593 ≈ 2.413.
                        l_UA_S = 0.9259259259259259 * (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Tank_thermodynamique:
                        // Power 0.55 with no constant term. For V_tot = 200: 200^0.55 ≈ 18.43,
                        // then × 0.189 ≈ 3.483, and × 0.92593 ≈ 3.225.
                        l_UA_S = 0.9259259259259259 * (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.55));
                        break;
                    case RT_Nature_Ballon.Ballon_electrique_VMC_Thermodynamique:
                        // This is the only default formula without the 1/1.08 factor. For V_tot =
                        // 200: 0.16 × √200 ≈ 2.263.
                        l_UA_S = 0.16 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.5);
                        break;
                    default: //Cas bi Serpentin RT2012
                        // Any other nature falls back to the entered UA_S, even though the status
                        // says default.
                        l_UA_S = a_RT_Data_Ballon.UA_S;
                        break;
                }
            }

            //Réduction de 10% car on se met dans le cas où le ballon est certifié
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs)
            {
                // Sensitivity study on UA_S losses: the value is cut by 10% whatever branch
                // produced it. A certified 2.0 therefore ends at 2.0 × 1.1 × 0.9 = 1.98.
                l_UA_S = 0.9 * l_UA_S;
            }

            l_COMETH_Data_Ballon_Stockage.UA_S = l_UA_S;
            l_COMETH_Data_Ballon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max;
            // Every storage object carries the shared zone count, so its v_z must later be built
            // with exactly this many entries.
            l_COMETH_Data_Ballon_Stockage.n_zone = m_n_zone;

            return l_COMETH_Data_Ballon_Stockage;
        }

        /// <summary>
        /// Création des caractéristiques des ballons associés aux productions stockages dont le stockage est en appoint
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        /// <param name="aType_Etude_Sensibilite"></param>
        /// <returns></returns>
        private COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Appoint(RT_Data_Ballon_Base a_RT_Data_Ballon, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {

            COMETH_Data_Ballon_Stockage l_COMETH_Data_Ballon_Stockage;
                // Storage description for the backup tank of a separate-tank assembly. It reads
                // the *_appoint volume, UA_S and Theta_Max fields in place of the base ones.
                l_COMETH_Data_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();

            l_COMETH_Data_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            l_COMETH_Data_Ballon_Stockage.hech_base = a_RT_Data_Ballon.hech_base; //Cette variable contient la valeur de hech contenue dans la production stockage
            l_COMETH_Data_Ballon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint; //Cette variable contient la valeur de hech_appoint contenue dans la production stockage
            
            RT_Valeur_Certifiee_Justifiee_Defaut_Ballon aValeur_Certifiee_Justifiee_Defaut=a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut;
            RT_Nature_Ballon aRT_Nature_Ballon = a_RT_Data_Ballon.Nature_Ballon;
            // Only in the auxiliary base-plus-backup mode does the backup tank have its own status
            // and nature. In every other mode it reuses the base tank's status and nature while
            // still using the backup volume and UA_S.
            if (a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.Base_et_Appoint_Auxiliaire)
            {
                aValeur_Certifiee_Justifiee_Defaut = a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut_Appoint;
                aRT_Nature_Ballon = a_RT_Data_Ballon.Nature_Ballon_Appoint;
            }

            double l_UA_S = 0;
            
            //Cas d'une valeur certifiée et validée par le CREM
            if (aValeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Justifiee)
            {
                l_UA_S = a_RT_Data_Ballon.UA_S_appoint;
            }
            //Cas d'une valeur certifiée
            else if (aValeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Certifiee)
            {
                // Same 10% margin as the base tank, applied to UA_S_appoint.
                l_UA_S = 1.1 * a_RT_Data_Ballon.UA_S_appoint; 
            }
            //Cas d'une valeur déclarée par défaut
            else
            {
                switch (aRT_Nature_Ballon)
                {
                    case RT_Nature_Ballon.Mono_Serpentin_lie_chauffage:
                        // Same default formulas as the base tank, evaluated with V_tot_appoint.
                        // For V_tot_appoint = 100: (0.939 + 1.04) × 0.92593 ≈ 1.832.
                        l_UA_S = 0.9259259259259259 * (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot_appoint);
                        break;
                    case RT_Nature_Ballon.Bi_Serpentin_lie_chauffage_par_eau:
                        l_UA_S = 0.9259259259259259 * (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Bi_Serpentin_lie_chauffage_par_eau_avec_calorifugeage_pompe:
                        l_UA_S = 0.9259259259259259 * (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Tank_thermodynamique:
                        l_UA_S = 0.9259259259259259 * (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 0.55));
                        break;
                    case RT_Nature_Ballon.Ballon_electrique_VMC_Thermodynamique:
                        // No 1/1.08 factor here either. For V_tot_appoint = 100: 0.16 × 10 = 1.6.
                        l_UA_S = 0.16 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 0.5);
                        break;
                    default: //Cas bi Serpentin RT2012
                        l_UA_S = a_RT_Data_Ballon.UA_S_appoint;
                        break;
                }
            }

            //Réduction de 10% car on se met dans le cas où le ballon est certifié
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs)
            {
                // The sensitivity study reduces the backup tank's loss by the same 10% as the base
                // tank's.
                l_UA_S = 0.9 * l_UA_S;
            }

            l_COMETH_Data_Ballon_Stockage.UA_S = l_UA_S;

            // The backup tank has its own maximum temperature, separate from the base tank's
            // Theta_Max.
            l_COMETH_Data_Ballon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max_appoint;
            l_COMETH_Data_Ballon_Stockage.n_zone = m_n_zone;
            return l_COMETH_Data_Ballon_Stockage;
        }

        /// <summary>
        /// Fonction qui renvoi le nombre de zone du ballon.
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        /// <returns></returns>
        public int Get_N_zone(IRT_Data_Ballon a_RT_Data_Ballon)
        {
            // The argument is not read. Every tank gets the same fixed zone count.
            return m_n_zone;
        }


        /// <summary>
        /// Création des caractéristiques des ballons associés aux productions stockages dont le stockage est en base.S'il s'agit d'un ECS centralisée, seul les données relatives à la ligne primaires seront crées dans l'OCX de sortie
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        /// <param name="aType_Etude_Sensibilite"></param>
        /// <returns></returns>
        private COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Base_Extension(IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {

            // Same logic as Create_Ballon_Stockage_Base, taking the decentralised interface so
            // extension objects can be handled. Both copies must be kept in step when a formula
            // changes.
            COMETH_Data_Ballon_Stockage l_COMETH_Data_Ballon_Stockage;
                l_COMETH_Data_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            l_COMETH_Data_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            l_COMETH_Data_Ballon_Stockage.b_sto_e = a_RT_Data_Ballon.b_sto_e;
            l_COMETH_Data_Ballon_Stockage.hech_base = a_RT_Data_Ballon.hech_base;
            // As in the base variant, hech_appoint is copied only when the storage is not
            // base-only.
            if (a_RT_Data_Ballon.Type_prod_stockage != RT_Type_Ballon.Base)
            {
                l_COMETH_Data_Ballon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;
            }
            double l_UA_S = 0;

            //Cas d'une valeur certifiée et validée par le CREM
            if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Justifiee)
            {
                l_UA_S = a_RT_Data_Ballon.UA_S;
            }
            //Cas d'une valeur certifiée
            else if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Certifiee)
            {
                // Certified value: 10% margin, identical to the base variant.
                l_UA_S = 1.1 * a_RT_Data_Ballon.UA_S;
            }
            //Cas d'une valeur déclarée par défaut
            else
            {
                switch (a_RT_Data_Ballon.Nature_Ballon)
                {
                    case RT_Nature_Ballon.Mono_Serpentin_lie_chauffage:
                        // The default-loss formulas here must stay identical to those in
                        // Create_Ballon_Stockage_Base so the two entry points give the same UA_S.
                        l_UA_S = 0.9259259259259259 * (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot);
                        break;
                    case RT_Nature_Ballon.Bi_Serpentin_lie_chauffage_par_eau:
                        l_UA_S = 0.9259259259259259 * (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Bi_Serpentin_lie_chauffage_par_eau_avec_calorifugeage_pompe:
                        l_UA_S = 0.9259259259259259 * (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Tank_thermodynamique:
                        l_UA_S = 0.9259259259259259 * (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.55));
                        break;
                    case RT_Nature_Ballon.Ballon_electrique_VMC_Thermodynamique:
                        l_UA_S = 0.16 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.5);
                        break;
                    default: //Cas bi Serpentin RT2012
                        l_UA_S = a_RT_Data_Ballon.UA_S;
                        break;
                }
            }

            //Réduction de 10% car on se met dans le cas où le ballon est certifié
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs)
            {
                // Sensitivity reduction of 10%, as in the other variants.
                l_UA_S = 0.9 * l_UA_S;
            }
            l_COMETH_Data_Ballon_Stockage.UA_S = l_UA_S;
            l_COMETH_Data_Ballon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max;
            l_COMETH_Data_Ballon_Stockage.n_zone = m_n_zone;

            return l_COMETH_Data_Ballon_Stockage;
        }

        /*----------------------Fin: Création des données communes à toutes les modes:Production stockage centralisée, décentralisée ou même Base séul:---------*/



        //------------------Création des caractéristiques de l'échangeur caractéistiques du ballon pour le cas d'un échangeur externe----//

        /// <summary>
        /// Calcul pour les échangeurs externes du produit UA hx*Vtot
        /// </summary>
        /// <param name="aV_Ballon"></param>
        /// <returns></returns>
        public double Calcul_Coefficient_Echangeur_Hydraulique( double aV_Ballon)
        {
                // Exchanger product UA_hx × Vtot is taken as 6 per unit of tank volume. For
                // aV_Ballon = 200 this gives 1200. An omitted volume (default 0) gives 0.
                return 6d * aV_Ballon;
        }

        //------------------FIN  : Création des caractéristiques de l'échangeur caractéistiques du ballon pour le cas d'un échangeur externe----//



        //--------Création d'un assemblage échangeur-générateur en base ou en appoint(c'est à dire la caractérisant globale du générateur associé à sa ligne primaire ainsi que ses caractéristiques d'émission):----//

        /// <summary>
        /// Création des caractéristiques de l'assemblage émetteur/générateur du ballon pour le cas où il s'agit du générateur de base
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Echangeur_Generateur_Ballon Create_Assemblage_Echangeur_Generateur_Base(RT2012.Extensions.Production_Stockage.IRT_Data_Production_Stockage a_RT_Data_Production_Stockage, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite,
            double aVtot = 0.0)
        {
            // At most one base source is accepted. The two checks cover the concrete input class
            // and the extension interface, so each error message can name the object the way its
            // caller knows it.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count > 1)
            {
                if (a_RT_Data_Production_Stockage is RT_Data_Production_Stockage)
                {
                    throw new RT_Data_Exception(a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur de base du ballon ont été saisies, alors qu'au plus une est autorisée", a_RT_Data_Production_Stockage as RT_Data_Production_Stockage);
                }
                if (a_RT_Data_Production_Stockage is IData_Production_Stockage_Extension)
                {
                    throw new RT_Data_Exception("Erreur dans l'E.D de type production stockage nommé :" + a_RT_Data_Production_Stockage.Name + ", " + a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur de base du ballon ont été saisies, alors qu'au plus une est autorisée");
                 }
            }

            COMETH_Data_Assemblage_Echangeur_Generateur_Ballon l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();

            // The element at index 0 is read without a count check. Callers run
            // Test_Production_Stockage_ECS first, and that throws when the base collection is
            // empty.
            l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS = Prepro_Generateur.InstancePartagee.Create_Generateur(a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection[0], aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
            // A solar loop source gets no exchanger coefficient (0). Every other base source gets
            // 6 × aVtot.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection[0] is RT_Data_Source_Ballon_Base_Boucle_Solaire)
            {
                l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon.Echangeur_Ballon.UA_hx_Vtot = 0;
            }
            else
            {
                l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon.Echangeur_Ballon.UA_hx_Vtot = Calcul_Coefficient_Echangeur_Hydraulique(aVtot);
            }

            return l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon;

        }

        /// <summary>
        /// Création des caractéristiques de l'assemblage émetteur/générateur du ballon pour le cas où il s'agit du générateur d'appoint
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Echangeur_Generateur_Ballon Create_Assemblage_Echangeur_Generateur_Appoint(RT2012.Extensions.Production_Stockage.IRT_Data_Production_Stockage a_RT_Data_Production_Stockage, double aVtot = 0.0)
        {
            // At most one backup source is accepted.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection.Count > 1)
            {
                throw new RT_Data_Exception(a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur d'appoint du ballon ont été saisies, alors qu'au plus une est autorisée", a_RT_Data_Production_Stockage as RT_Data_Production_Stockage);
            }

            COMETH_Data_Assemblage_Echangeur_Generateur_Ballon l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();

            // Backup generators are built without orientation, calculation-mode or sensitivity
            // arguments, unlike the base generator.
            l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS = Prepro_Generateur.InstancePartagee.Create_Generateur(a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection[0]);

            // The backup exchanger is sized from the volume the caller passes. That is V_tot for a
            // single tank and V_tot_appoint for the separate backup tank.
            l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon.Echangeur_Ballon.UA_hx_Vtot = Calcul_Coefficient_Echangeur_Hydraulique(aVtot);
            return l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon;
        }

        //----------------Fin:Création des caractéristiques de l'assemblage émetteur/générateur du ballon pour le cas où il s'agit du générateur d'appoint---------//



        private COMETH_Data_Assemblage_Ballon Create_Assemblage_Ballon(RT_Data_Ballon_Base a_RT_Data_Ballon, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Common skeleton for every tank assembly: fixed initial and limit temperatures, the
            // assembly count and one base storage entry at index 0. Callers then add sources, zone
            // vectors and controls.
            COMETH_Data_Assemblage_Ballon l_COMETH_Data_Assemblage_Ballon = new COMETH_Data_Assemblage_Ballon();

            //Données en entrée
            l_COMETH_Data_Assemblage_Ballon.Theta_b_initiale = 50; //Constante  La valeur de température par laquelle sont initialisées les temp en C des volumes de ballon est 50°C
            l_COMETH_Data_Assemblage_Ballon.Index = a_RT_Data_Ballon.Index;
            l_COMETH_Data_Assemblage_Ballon.Id_Fou_Gen = a_RT_Data_Ballon.Id_Fou_Sto;
            // Sizing corrector fixed at 1.
            l_COMETH_Data_Assemblage_Ballon.Rdim = 1; //Constante Correcteur de réchauffement: 1 unité
            // Set to 1000 so it stays above any realistic tank temperature.
            l_COMETH_Data_Assemblage_Ballon.Theta_max_av_IGen = 1000; //Constante Température maximales avant correction de réchauffement
            // Two downstream temperatures, the same value every assembly builder sets.
            l_COMETH_Data_Assemblage_Ballon.Nb_Temp_Aval = 2;

            //On met 800 pour le type tout simplement car ainsi Th-BCE ne prend p la GV
            l_COMETH_Data_Assemblage_Ballon.Id_type = E_Generateur.Ballon;

            // Thermodynamic water heaters and VMC thermodynamic tanks may declare at most one
            // assembly.
            if (a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.Ballon_electrique_VMC_Thermodynamique || a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.Chauffe_eau_Thermodynamique)
            {
                if (a_RT_Data_Ballon.nb_assembl > 1 && a_RT_Data_Ballon != null )
                {
                    throw new RT_Data_Exception("Conformément à la méthode Th-BCE 2012, le nombre d'assemblage SSC ne peut dépasser 1", a_RT_Data_Ballon);
                }
            }
            // The declared assembly count is kept only for production-storage inputs. Any other
            // tank, such as a PCAD tank, is always counted as a single assembly.
            if (a_RT_Data_Ballon is RT_Data_Production_Stockage)
            {
                l_COMETH_Data_Assemblage_Ballon.nb_assembl = a_RT_Data_Ballon.nb_assembl;
            }
            else
            {
                l_COMETH_Data_Assemblage_Ballon.nb_assembl = 1;
            }

            //Remplir le COMETH_Data_Ballon_Stockage
            l_COMETH_Data_Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Base(a_RT_Data_Ballon, aType_Etude_Sensibilite));

            return l_COMETH_Data_Assemblage_Ballon;
        }

        /// <summary>
        /// Extension counterpart of Create_Assemblage_Ballon. It also copies f_aux from the input,
        /// which the non-extension variant leaves to its callers.
        /// </summary>
        private COMETH_Data_Assemblage_Ballon Create_Assemblage_Ballon_Extension(IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon l_COMETH_Data_Assemblage_Ballon = new COMETH_Data_Assemblage_Ballon();

            //Données en entrée
            l_COMETH_Data_Assemblage_Ballon.Theta_b_initiale = 50; //Constante  La valeur de température par laquelle sont initialisées les temp en C des volumes de ballon est 50°C
            l_COMETH_Data_Assemblage_Ballon.Index = a_RT_Data_Ballon.Index;
            l_COMETH_Data_Assemblage_Ballon.Id_Fou_Gen = a_RT_Data_Ballon.Id_Fou_Sto;
            l_COMETH_Data_Assemblage_Ballon.Rdim = 1; //Constante Correcteur de réchauffement: 1 unité
            l_COMETH_Data_Assemblage_Ballon.Theta_max_av_IGen = 1000; //Constante Température maximales avant correction de réchauffement
            l_COMETH_Data_Assemblage_Ballon.Nb_Temp_Aval = 2;

            //On met 800 pour le type tout simplement car ainsi Th-BCE ne prend p la GV
            l_COMETH_Data_Assemblage_Ballon.Id_type = E_Generateur.Ballon;

            //f_aux
            l_COMETH_Data_Assemblage_Ballon.f_aux = a_RT_Data_Ballon.f_aux;

            if (a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.Ballon_electrique_VMC_Thermodynamique || a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.Chauffe_eau_Thermodynamique)
            {
                // The single-assembly limit applies only when the object is also an
                // RT_Data_Ballon_Base.
                if (a_RT_Data_Ballon.nb_assembl > 1 && a_RT_Data_Ballon is RT_Data_Ballon_Base)
                {
                    throw new RT_Data_Exception("Conformément à la méthode Th-BCE 2012, le nombre d'assemblage SSC ne peut dépasser 1");
                }
            }
            if (a_RT_Data_Ballon is RT_Data_Production_Stockage)
            {
                l_COMETH_Data_Assemblage_Ballon.nb_assembl = a_RT_Data_Ballon.nb_assembl;
            }
            else
            {
                l_COMETH_Data_Assemblage_Ballon.nb_assembl = 1;
            }

            //Remplir le COMETH_Data_Ballon_Stockage
            l_COMETH_Data_Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Base_Extension(a_RT_Data_Ballon, aType_Etude_Sensibilite));

            return l_COMETH_Data_Assemblage_Ballon;
        }


        //---Fonction annexe: Remplissage des données communes à tous les types de productions stockage concernant la régulation associée au générateur de calcul en Base----//

        /// <summary>
        /// Remplissage de certaines données de gestion régulation thermostat ballon pour le cas du générateur de base
        /// </summary>
        /// <param name="aCOMETH_Gestion_Regulation_Thermostat_Ballon"></param>
        /// <param name="a_RT_Data_Ballon"></param>
        private void Remplit_Gestion_Regulation_Base(COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon, IRT_Data_Ballon a_RT_Data_Ballon)
        {
            // When a thermostat control object is supplied, only the first one is attached, as
            // serialisable extension data. Extra entries are ignored.
            if (a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection != null && a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 0)
            {
                IRT_Data_Gestion_Regulation_Thermostat_Ballon l_RT_Data_Gestion_Regulation_Thermostat_Ballon = a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0];
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.Data_Gestion_Regulation_Thermostat_Ballon_Extension = new COMETH_Data_Serialisable<IData_Gestion_Regulation_Thermostat_Ballon_Extension>(l_RT_Data_Gestion_Regulation_Thermostat_Ballon as IData_Gestion_Regulation_Thermostat_Ballon_Extension);
            }

            // The setpoint is fixed at 55 °C whatever the input.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = 55; //Constante: consigne chauffage intérieure ici mis arbitrairement à 55 °C
            // With the default status, the hysteresis is 2 K. Otherwise the declared
            // Delta_Theta_base is used.
            if (a_RT_Data_Ballon.Statut_Delta_Theta_Base == RT_Valeur_Declaree_Defaut.Defaut)
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = 2; //Constante: écart de température des consignes de chauffage quand ballon chauffe et arrêt : par défaut on prend 2
            }
            else
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = a_RT_Data_Ballon.Delta_Theta_base;
            }
            // The draw-off point for the base generator is always zone index 0.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z = 0; //La bouche de puisage associée au ballon est toujours en position 0 dans le vecteur des zones du ballon.
            // z_reg_base is given in 1-based zone numbers, so a value equal to the zone count is
            // accepted and becomes index 3 after the subtraction below.
            if (a_RT_Data_Ballon.z_reg_base > Get_N_zone(a_RT_Data_Ballon))
            {
                throw new RT_Data_Exception("Le paramètre z_reg_base est plus grand que le nombre de zones du ballon");
            }
            // Conversion from 1-based input to the 0-based index the engine expects. For example,
            // 2 becomes 1.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z_reg = a_RT_Data_Ballon.z_reg_base - 1;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.type_gest_th = (int)a_RT_Data_Ballon.type_gest_th_base;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.n_zone = Get_N_zone(a_RT_Data_Ballon);
            // An empty array of the zone count is allocated here. Callers copy the tank's v_z into
            // it, so it must exist before their CopyTo.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];
        }


        //---Fonction annexe: Remplissage des données communes à tous les types de productions stockage concernant la régulation associée au générateur de calcul en Appoint -----//

        /// <summary>
        /// Remplissage de certaines données de gestion régulation thermostat ballon pour le cas du générateur d'appoint
        /// </summary>
        /// <param name="aCOMETH_Gestion_Regulation_Thermostat_Ballon"></param>
        /// <param name="a_RT_Data_Ballon"></param>
        private void Remplit_Gestion_Regulation_Appoint(COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon, IRT_Data_Ballon a_RT_Data_Ballon)
        {
            // Same structure as the base control, reading the backup fields instead.
            if (a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection != null && a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 0)
            {
                IRT_Data_Gestion_Regulation_Thermostat_Ballon l_RT_Data_Gestion_Regulation_Thermostat_Ballon = a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0];
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.Data_Gestion_Regulation_Thermostat_Ballon_Extension = new COMETH_Data_Serialisable<IData_Gestion_Regulation_Thermostat_Ballon_Extension>(l_RT_Data_Gestion_Regulation_Thermostat_Ballon as IData_Gestion_Regulation_Thermostat_Ballon_Extension);
            }

            aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = 55; //Constante: consigne chauffage intérieure ici mis arbitrairement à 55 °C
            if (a_RT_Data_Ballon.Statut_Delta_Theta_Appoint == RT_Valeur_Declaree_Defaut.Defaut)
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = 2; //Constante: écart de température des consignes de chauffage quand ballon chauffe et arrêt : par défaut on prend 2
            }
            else
            {
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = a_RT_Data_Ballon.Delta_Theta_appoint;
            }
            // z_appoint is also 1-based and capped at the zone count. 4 maps to index 3.
            if (a_RT_Data_Ballon.z_appoint > Get_N_zone(a_RT_Data_Ballon))
            {
                throw new RT_Data_Exception("Le paramètre z_appoint est plus grand que le nombre de zones du ballon");
            }
            // Unlike the base control, the backup heater's position comes from the input rather
            // than being fixed at 0.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z = a_RT_Data_Ballon.z_appoint - 1;
            if (a_RT_Data_Ballon.z_reg_appoint > Get_N_zone(a_RT_Data_Ballon))
            {
                throw new RT_Data_Exception("Le paramètre z_reg_appoint est plus grand que le nombre de zones du ballon");
            }
            // 1-based regulation zone converted to 0-based.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z_reg = a_RT_Data_Ballon.z_reg_appoint - 1;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.type_gest_th = (int)a_RT_Data_Ballon.type_gest_th_appoint;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.n_zone = Get_N_zone(a_RT_Data_Ballon);
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];


        }

        //---Fonction annexe: Remplissage des données communes à tous les types de productions stockage concernant la régulation associée au générateur de calcul en pour le Système Solaire Combiné -----//
        /// <summary>
        /// Remplissage de certaines données de gestion boucle chauffage pour le cas du générateur d'appoint de SSC
        /// </summary>
        /// <param name="aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC"></param>
        /// <param name="a_RT_Data_Ballon"></param>
        private void Remplit_Gestion_Regulation_Boucle_Solaire(COMETH_Data_Gestion_Regulation_Boucle_Chauffage_pour_SSC aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC, RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            // Heating loop control for combined solar systems. z is copied as entered, without the
            // 1-based conversion used for thermostats, but the SSC builders overwrite it
            // afterwards.
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.delta_reg_bcl_ch = a_RT_Data_Ballon.delta_reg_bcl_ch;
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = a_RT_Data_Ballon.z_appoint;
            // Allocated with the zone count. The SSC builders replace this array with a freshly
            // computed zone vector.
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z = new double[Get_N_zone(a_RT_Data_Ballon)];
        }

        //--------------FIN   :Remplissage des données communes à tous les types de productions stockage concernant la régulation associée au générateur de calcul en pour le Système Solaire Combiné -----//

        /// <summary>
        /// Création des ballons des PCAD décrit dans le calcul de PCAD
        /// </summary>
        /// <param name="a_RT_Data_Ballon"></param>
        /// <param name="aType_Etude_Sensibilite"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_Decentralise_PCAD Create_Assemblage_Ballon_Decentralise_PCAD(RT_Data_Ballon_Decentralise a_RT_Data_Ballon, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds a decentralised PCAD tank. Base plus backup, two sources, with zone sizes
            // taken from f_aux.
            COMETH_Data_Assemblage_Ballon_Decentralise_PCAD l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD = new COMETH_Data_Assemblage_Ballon_Decentralise_PCAD();

            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Ballon, aType_Etude_Sensibilite);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Index = a_RT_Data_Ballon.Index;
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.nb_sto_b = a_RT_Data_Ballon.nb_sto_b;
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen = a_RT_Data_Ballon.Id_Fou_Gen; //Fonctionnement seul possible
            // A decentralised PCAD tank must store: only the plain storage mode and the
            // thermodynamic-with-storage mode are accepted.
            if (a_RT_Data_Ballon.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Stockage && a_RT_Data_Ballon.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Thermodynamique_avec_stockage)
            {
                throw new RT_Data_Exception("Le ballon décentralisé d'une PCAD ne peut pas faire que du chauffage", a_RT_Data_Ballon, "Id_Fou_Gen");
            }

            //Test de cohérence IdFou_Gen de la source d'appoint.

            IRT_Data_Source_Ballon_Appoint TestSourceAppoint = a_RT_Data_Ballon.Source_Ballon_Appoint_Collection[0];
            // The backup source's operating mode must match the PCAD's. Which of its Id_Fou_Gen
            // fields applies depends on the source type and, for combustion, on the generator
            // kind.
            if (TestSourceAppoint is RT_Data_Source_Ballon_Appoint_Combustion)
            {
                RT_Types_Fonctionnements_Generateur aIdFOuGen_1 = RT_Types_Fonctionnements_Generateur.Chauffage;
                switch ((TestSourceAppoint as RT_Data_Source_Ballon_Appoint_Combustion).Generateur)
                {
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation:
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_basse_temperature:
                    case E_Mode_Generateur_Combustion.Chaudiere_gaz_standard:
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation:
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature:
                    case E_Mode_Generateur_Combustion.Chaudiere_fioul_standard:
                    case E_Mode_Generateur_Combustion.Chaudiere_bois:
                        // Boilers are compared through Id_Fou_Gen_1.
                        aIdFOuGen_1 = (TestSourceAppoint as RT_Data_Source_Ballon_Appoint_Combustion).Id_Fou_Gen_1;
                        break;
                    case E_Mode_Generateur_Combustion.Radiateur_gaz:
                    case E_Mode_Generateur_Combustion.Generateur_air_chaud_standard:
                    case E_Mode_Generateur_Combustion.Generateur_air_chaud_condensation:
                    case E_Mode_Generateur_Combustion.Tube_radiant:
                    case E_Mode_Generateur_Combustion.Panneau_radiant:
                        // Air heaters and radiant devices are compared through Id_Fou_Gen_4.
                        aIdFOuGen_1 = (TestSourceAppoint as RT_Data_Source_Ballon_Appoint_Combustion).Id_Fou_Gen_4;
                        break;
                    case E_Mode_Generateur_Combustion.Chauffe_eau_gaz:
                    case E_Mode_Generateur_Combustion.Accumulateur_gaz_standard:
                    case E_Mode_Generateur_Combustion.Accumulateur_gaz_condensation:
                        // Gas water heaters and accumulators are compared through Id_Fou_Gen_5.
                        aIdFOuGen_1 = (TestSourceAppoint as RT_Data_Source_Ballon_Appoint_Combustion).Id_Fou_Gen_5;
                        break;
                    default:
                        // An unlisted combustion generator stops processing, because no field can
                        // be chosen for the comparison.
                        throw new RT_Data_Exception("Test de cohérence de la PCAD impossible car le générateur n'est pas connu");
                }
                if (l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen != aIdFOuGen_1)
                {
                    throw new RT_Data_Exception("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");
                }

            }
            else if (TestSourceAppoint is RT_Data_Source_Ballon_Appoint_Effet_Joule)
            {
                RT_Types_Fonctionnements_Generateur aIdFouGen = (TestSourceAppoint as RT_Data_Source_Ballon_Appoint_Effet_Joule).Id_Fou_Gen;
                if (l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen != aIdFouGen)
                {
                    throw new RT_Data_Exception("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");
                }
            }
            else if (TestSourceAppoint is RT_Data_Source_Ballon_Appoint_Reseau_Fourniture)
            {
                RT_Types_Fonctionnements_Generateur aIdFouGen = (TestSourceAppoint as RT_Data_Source_Ballon_Appoint_Reseau_Fourniture).Id_Fou_Gen;
                if (l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen != aIdFouGen)
                {
                    throw new RT_Data_Exception("L'IdFouGen de la source n'est pas cohérent avec celui de la PCAD");
                }
            }
            else
            {
                //L'appel à une production stockage ECS est interdite dans le cas d'un rejet thermodynamique; c.f test_production_stockage_ecs.
            }

            // The primary DHW network type is always written as 0 (undetermined).
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_ECS.type_reseau_primaire_e = 0; //Le type de réseau primaire d'ECS, s'il existe, est toujours indéterminé pour le calcul
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Theta_max_av_IGen = 1000; //Constante Température maximales avant correction de réchauffement
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Nb_Temp_Aval = 2;
            // Two sources: base plus backup.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Nb_Source = 2;

            //f_aux
            if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.DefautValeurSaisie)
            {
                //f_aux=0.5: Constante Fraction de la hauteur de ballon dédiée au générateur de base
                l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux = 0.5;

            }
            else if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux = a_RT_Data_Ballon.f_aux;
            }
            else
            {
                // Any status other than default or entered is rejected.
                throw new RT_Data_Exception("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Ballon, "Statut_faux");
            }
            if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                // An entered f_aux must lie strictly between 0 and 1. At 0 or 1, one pair of zones
                // would have zero volume.
                if (a_RT_Data_Ballon.f_aux >= 1 || a_RT_Data_Ballon.f_aux <= 0)
                {
                    throw new RT_Data_Exception("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Ballon, "f_aux");
                }
            }

            //v_z: vecteur hauteurs des 4 zones colonnes du ballon, c.f caldhyn page 27, on utilise f_aux pour dire que la zone de base est engrangé dans les zones 1 et 2 du ballon
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Ballon, l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux);

            //Premier assemblage en Base

            //Fonctionnement du ballon decentralise

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_1 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();

            //Remplissage des données d'entrée du COMETH_Data_Gestion_Regulation_Thermostat_Ballon de la en Base du ballon de la PCAD et Ajout au ballon de la pcac via sa liste
            Remplit_Gestion_Regulation_Base(Gestion_Regulation_Thermostat_Ballon_1, a_RT_Data_Ballon);
            // The tank's zone volumes are copied into the control's own array, so later edits to
            // one do not affect the other.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_1.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_1);


            //Deuxiéme assemblage en appoint
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_2 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();

            //Remplissage des données d'entrée du COMETH_Data_Gestion_Regulation_Thermostat_Ballon de l'appoint du ballon de la PCAD et Ajout au ballon de la pcac via sa liste
            Remplit_Gestion_Regulation_Appoint(Gestion_Regulation_Thermostat_Ballon_2, a_RT_Data_Ballon);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_2.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_2);

            //Désignation des zones colonnes par les assemblages de base plus appoint: 
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;
            return l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD;

        }


        public NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD Create_Assemblage_Ballon_Decentralise_PCAD_Extension(IRT_Data_Ballon_Decentralise a_RT_Data_Ballon, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The input object itself is used as the output PCAD object, so the assignments below
            // change the caller's instance.
            NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD = a_RT_Data_Ballon as NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD;

            //Mise à vide de l'objet en temps que  NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD, ne sert à rien pour l'instant, l'objet Assemblage_Ballon que nous allons fabriquer. 
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_ECS = new COMETH_Data_Distribution_Intergroupe_ECS();
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_Chaud = new COMETH_Data_Distribution_Intergroupe_Chaud();

            // f_aux comes from the input here, without the default/entered status check done in
            // the non-extension variant.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon = Create_Assemblage_Ballon_Extension(a_RT_Data_Ballon, aType_Etude_Sensibilite);
            //v_z: vecteur hauteurs des 4 zones colonnes du ballon, c.f caldhyn page 27, on utilise f_aux pour dire que la zone de base est engrangé dans les zones 1 et 2 du ballon
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Ballon, l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux);

            //Premier assemblage en Base

            //Fonctionnement du ballon decentralise:
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_1 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();

            //Remplissage des données d'entrée du COMETH_Data_Gestion_Regulation_Thermostat_Ballon de la en Base du ballon de la PCAD et Ajout au ballon via sa liste
            Remplit_Gestion_Regulation_Base(Gestion_Regulation_Thermostat_Ballon_1, a_RT_Data_Ballon);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_1.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_1);


            //Deuxiéme assemblage en appoint
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_2 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();

            //Remplissage des données d'entrée du COMETH_Data_Gestion_Regulation_Thermostat_Ballon de l'appoint du ballon de la PCAD et Ajout au ballon via sa liste
            Remplit_Gestion_Regulation_Appoint(Gestion_Regulation_Thermostat_Ballon_2, a_RT_Data_Ballon);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_2.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_2);

            //Désignation des zones colonnes par les assemblages de base plus appoint: 
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;

            return l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD;

        }


        //-----------------Création d'Assemblage_Ballon_Centralise_PCAD-----//
        /// <summary>
        /// Création des ballons des PCAD centralisées
        /// </summary>
        /// <param name="aRTData_Ballon_Centralise"></param>
        /// <param name="aType_Etude_Sensibilite"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_Centralise_PCAD Create_Assemblage_Ballon_Centralise_PCAD(RT_Data_Ballon_Centralise aRTData_Ballon_Centralise, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds a centralised PCAD tank: a single base source with equal zone volumes.
            COMETH_Data_Assemblage_Ballon_Centralise_PCAD l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD = new COMETH_Data_Assemblage_Ballon_Centralise_PCAD();
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Index = aRTData_Ballon_Centralise.Index;
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.nb_sto_b = aRTData_Ballon_Centralise.nb_sto_b;
            // Forced to plain storage, whatever the input says.
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Stockage; //Fonctionnement seul possible
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Theta_max_av_IGen = 1000; //Constante Température maximales avant correction de réchauffement
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Nb_Temp_Aval = 2;

            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon = Create_Assemblage_Ballon(aRTData_Ballon_Centralise, aType_Etude_Sensibilite);
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Nb_Source = 1;

            // Four equal zones. For V_tot = 200 each zone holds 0.05 m3.
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BaseSeule(aRTData_Ballon_Centralise);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_1 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(Gestion_Regulation_Thermostat_Ballon_1, aRTData_Ballon_Centralise);
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_1.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_1);

            //Ci-dessous, on corrige les valeurs pour le bon calcul
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.f_aux = 0.5;
            // Draw-off at zone 0 and regulation at zone 1, overriding the entered z_reg_base.
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;

            return l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD;
        }


        /// <summary>
        /// Consistency checks run at the start of every production-storage builder. They throw
        /// RT_Data_Exception on the first violation, so the builders can read the base source at
        /// index 0.
        /// </summary>
        private void Test_Production_Stockage_ECS(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS)
        {
            // No base source: rejected. Every builder needs one.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
            {
                throw new RT_Data_Exception("Vous devez saisir une source de chaleur de base pour le ballon. Rajouter un des éléments dérivant de RT_Data_Source_Ballon_Base", a_RT_Data_Production_Stockage_ECS);
            }
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count > 1)
            {
                throw new RT_Data_Exception("Ballon " + a_RT_Data_Production_Stockage_ECS.Name + "(Id: " + a_RT_Data_Production_Stockage_ECS.Index + "): la ballon a plus de deux générateurs de base");
              
            }
            
            // A thermodynamic base source must match the storage mode. An ECS-only generator
            // cannot feed a heating store, a heating generator cannot feed an ECS store, and
            // cooling is always refused.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0] is RT_Data_Source_Ballon_Base_Thermodynamique_Elec)
            {
                E_Id_FouGen_Mode7 aMode = (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0] as RT_Data_Source_Ballon_Base_Thermodynamique_Elec).M_Generateur.Id_FouGen_Mod;
                if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage && aMode == E_Id_FouGen_Mode7.ECS)
                {
                    if (a_RT_Data_Production_Stockage_ECS is RT_Data_Production_Stockage)
                    {
                        throw new RT_Data_Exception("Vous avec connnecté un générateur thermodynamique d'ECS à une production stockage visant à faire du chauffage. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique", a_RT_Data_Production_Stockage_ECS as RT_Data_Production_Stockage);
                    }
                    if (a_RT_Data_Production_Stockage_ECS is IData_Production_Stockage_Extension)
                    {
                        throw new RT_Data_Exception("Erreur dans l'E.D de type production stockage nommé :" + a_RT_Data_Production_Stockage_ECS.Name + ",Vous avec connnecté un générateur thermodynamique d'ECS à une production stockage visant à faire du chauffage. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique");
                    }
                }
                if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.ECS && aMode == E_Id_FouGen_Mode7.Chauffage)
                {
                    throw new RT_Data_Exception("Vous avec connnecté un générateur thermodynamique de chauffage à une production stockage visant à faire de l'ECS. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique", a_RT_Data_Production_Stockage_ECS);
                }
                if (aMode == E_Id_FouGen_Mode7.Refroidissement)
                {
                    throw new RT_Data_Exception("Vous avec connnecté un générateur thermodynamique de refroidissement à une production stockage. Les productions avec stockage n'ont pas de mode refroidissement dans la RT2012.", a_RT_Data_Production_Stockage_ECS);
                }
            }
            // For the main base-plus-backup type, an entered f_aux must be strictly inside (0, 1).
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)//==1
            {
                if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base_et_Appoint_Main)// ==1
                {
                    if (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)
                    {
                        throw new RT_Data_Exception("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
                    }
                }
            }

            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
            {
                throw new RT_Data_Exception("Vous n'avez mis aucun générateur de base dans votre ballon. Veuillez en rajouter un", a_RT_Data_Production_Stockage_ECS);
            }
            // A solar loop as base source implies a backup, so base-only is refused.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0] is RT_Data_Source_Ballon_Base_Boucle_Solaire && a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base)
            {
                throw new RT_Data_Exception("Vous avez rentré une boucle solaire en source de base du ballon. Il vous faut alors spécifier dans le ballon que vous êtes en base plus appoint", a_RT_Data_Production_Stockage_ECS, "Type_Stockage");
            }

            // For base plus separate instantaneous backup, the backup is declared at generation
            // level, so the tank's backup collection must stay empty.
            if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base_et_AS_Separe_Instantane)
            {
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count != 0)
                {
                    throw new RT_Data_Exception("Pour l'assemblage base plus appoint séparé instantané, vous devez définir l'appoint au niveau de la génération");
                }
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
                {
                    throw new RT_Data_Exception("Pour l'assemblage base plus appoint séparé instantané, vous devez définir un générateur de base");
                }
            }

            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection != null)
            {
                // A backup source on a base-only tank is refused, to keep the declared type
                // consistent with the sources.
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count == 1 && a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base)
                {
                    throw new RT_Data_Exception("Vous avez rentré une générateur d'appoint dans un ballon. Pour assurer la cohérence des données, veuillez précisier dans le ballon que vous être en base plus appoint", a_RT_Data_Production_Stockage_ECS, "Type_Stockage");
                }
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count > 1)
                {
                    throw new RT_Data_Exception("Ballon " + a_RT_Data_Production_Stockage_ECS.Index + ": le ballon a plus de deux générateurs d'appoint");

                }
            }

            // In heating mode, only the base-only and separate-tank types are accepted.
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage)
            {
                if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base_et_Appoint_Main || a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base_et_AS_Separe_Instantane || a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base_et_Appoint_Auxiliaire)
                {
                    throw new RT_Data_Exception("Ce type de production stockage n'est pas autorisé en mode chauffage");
                }
            }


        }



        /// <summary>
        /// Zone volumes in m3 for a tank split by f_aux. Zones 0 and 1 share the (1 - f_aux) part
        /// and zones 2 and 3 share the f_aux part. With V_tot = 200 and f_aux = 0.3: fai = 60,
        /// giving [0.07, 0.07, 0.03, 0.03]. Volumes always sum to V_tot/1000.
        /// </summary>
        private double[] Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(IRT_Data_Ballon a_RT_Data_Ballon, double af_aux)
        {
            int l_n_zone = Get_N_zone(a_RT_Data_Ballon);
            double[] l_v_z = new double[l_n_zone];
            switch (l_n_zone)
            {
                case 1:
                    l_v_z[0] = a_RT_Data_Ballon.V_tot / 1000; //litres vers m3
                    break;
                case 4:
                    double fai = af_aux * a_RT_Data_Ballon.V_tot;
                    l_v_z[0] = (a_RT_Data_Ballon.V_tot - fai) / 2 / 1000;
                    l_v_z[1] = (a_RT_Data_Ballon.V_tot - fai) / 2 / 1000;
                    l_v_z[2] = fai / 2 / 1000;
                    l_v_z[3] = fai / 2 / 1000;
                    break;
                default:
                    {
                        // Zone counts other than 1 and 4 have no split rule and throw.
                        throw (new NotSupportedException());
                    }
            }
            return l_v_z;
        }

        /// <summary>
        /// Same split as the main tank, applied to V_tot_appoint. With V_tot_appoint = 100 and
        /// f_aux = 0.5 each zone holds 0.025 m3.
        /// </summary>
        private double[] Calcul_Taille_Zone_Ballon_BA_Ballon_Appoint(RT_Data_Ballon_Base a_RT_Data_Ballon, double af_aux_appoint)
        {
            int l_n_zone = Get_N_zone(a_RT_Data_Ballon);
            double[] l_v_z = new double[l_n_zone];
            switch (l_n_zone)
            {
                case 1:
                    l_v_z[0] = a_RT_Data_Ballon.V_tot_appoint / 1000;//litres vers m3
                    break;
                case 4:
                    double fai = af_aux_appoint * a_RT_Data_Ballon.V_tot_appoint;
                    l_v_z[0] = (a_RT_Data_Ballon.V_tot_appoint - fai) / 2 / 1000;
                    l_v_z[1] = (a_RT_Data_Ballon.V_tot_appoint - fai) / 2 / 1000;
                    l_v_z[2] = fai / 2 / 1000;
                    l_v_z[3] = fai / 2 / 1000;
                    break;
                default:
                    {
                        throw (new NotSupportedException());
                    }
            }
            return l_v_z;
        }

        /// <summary>
        /// Equal split in m3. For V_tot = 200 and 4 zones each zone holds 0.05 m3.
        /// </summary>
        private double[] Calcul_Taille_Zone_Ballon_BaseSeule(RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            int l_n_zone = Get_N_zone(a_RT_Data_Ballon);
            double[] l_v_z = new double[l_n_zone];
            for (int i = 0; i < l_n_zone; i++)
            {
                l_v_z[i] = a_RT_Data_Ballon.V_tot / l_n_zone / 1000; //litres vers m3
            }
            return l_v_z;

        }


        //------------------Création des caractéristiques des assemblages ballons spécifiques suivant les modes: A ne pas mettre @ jour en fonction de la constante Mode----//

        /// <summary>
        /// Création de l'assemblage ballon base sans appoint
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage_ECS"></param>
        /// <param name="aCollectOrialpha"></param>
        /// <param name="aCollectOribeta"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_BaseSeule Create_Assemblage_Ballon_BaseSeule(
            RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Validation runs first, so the base source used below exists and is unique.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            //Remplissage des données communes à tous les types de productions stockages: Ballon ECS associé à une production stockage
            COMETH_Data_Assemblage_Ballon_BaseSeule l_COMETH_Data_Assemblage_Ballon_BaseSeule = new COMETH_Data_Assemblage_Ballon_BaseSeule();
            //Remplissage des données communes à tous les types de productions stockages
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Id_Fou_Gen = a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto; //Fonctionnement seul possible

            //Création des caractéristiques du ballon à travers la méthode commune à tous les assemblage ballons
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite); 

            // Priorities are copied only when set. A negative value leaves the output's own value
            // in place.
            if ( a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch > -1)
            {
                l_COMETH_Data_Assemblage_Ballon_BaseSeule.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
                l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            }
            if( a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs > -1)
            {
                l_COMETH_Data_Assemblage_Ballon_BaseSeule.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
                l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Idpriorite_Ecs= a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;                
            }

            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Theta_max_av_IGen = 1000; //Constante Température maximales avant correction de réchauffement
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Nb_Temp_Aval = 2;
            // Base only: a single source.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Nb_Source = 1;



            //Création de l'assemblage de calcul émetteur/générateur associé au générateur de base
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, 
                a_RT_Data_Production_Stockage_ECS.V_tot));

            //v_z: vecteur hauteurs des 4 zones colonnes du ballon, c.f caldhyn page 27, Dans le cas du base seule il n'y a pas d'appoint
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BaseSeule(a_RT_Data_Production_Stockage_ECS);

            //Création données du COMETH_Data_Gestion_Regulation_Thermostat_Ballon associé du ballon: il n'y a pas de gestion régulation thermostat appoint dans le cas ou il n'y p d'appoint, cependant il faut quand même essayer d'ajouter des choses à ce n_ballon
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_1 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(Gestion_Regulation_Thermostat_Ballon_1, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_1.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_1);



            // Set after the zones are built and not used for their sizes. Left at 0.5 for the
            // engine.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.f_aux = 0.5; //Constante Fraction de la hauteur de ballon dédiée au générateur de base: dans le cas du base seule il n'y a pas d'appoint

            return l_COMETH_Data_Assemblage_Ballon_BaseSeule;
        }

        /// <summary>
        /// Création de l'assemblage ballon AS_Instantane
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage_ECS"></param>
        /// <param name="aCollectOrialpha"></param>
        /// <param name="aCollectOribeta"></param>
        /// <param name="aE_Mode_de_calcul"></param>
        /// <param name="aType_Etude_Sensibilite"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_AS_Instantane Create_Assemblage_Ballon_Base_AS_Instantane(
            RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul,RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Base plus separate instantaneous backup. Only the base side is built here, because
            // the backup is declared at generation level.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);



            //Remplissage des données communes à tous les type de production stockage: En Base
            COMETH_Data_Assemblage_Ballon_AS_Instantane l_COMETH_Data_Assemblage_Ballon_AS_Instantane = new COMETH_Data_Assemblage_Ballon_AS_Instantane();
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Id_Fou_Gen = a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto; //Fonctionnement seul possible


            //Création des caractéristiques du ballon à travers la méthode commune à tous les assemblage ballons
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);

            if (a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch > -1)
            {
                l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
                l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            }
            if (a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs > -1)
            {
                l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
                l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            }

            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Theta_max_av_IGen = 1000; //Constante Température maximales avant correction de réchauffement
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Nb_Temp_Aval = 2;//Constante Nb temp en aval: 2

            //Remplissage des données de l'assemblage émetteur/générateur associé au générateur de base
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Nb_Source = 1;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite,
                a_RT_Data_Production_Stockage_ECS.V_tot));

            //v_z: vecteur hauteurs des 4 zones colonnes du ballon, c.f caldhyn page 27, Dans le cas du base seule il n'y a pas d'appoint
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BaseSeule(a_RT_Data_Production_Stockage_ECS);
            
            //Création données du COMETH_Data_Gestion_Regulation_Thermostat_Ballon associé du ballon: il n'y a pas de gestion régulation thermostat appoint dans le cas ou il n'y p d'appoint, cependant il faut quand même essayer d'ajouter des choses à ce n_ballon
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_1 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane();
            Remplit_Gestion_Regulation_Base(Gestion_Regulation_Thermostat_Ballon_1, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_1.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_1);



            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.f_aux = 0.5; //Constante Fraction de la hauteur de ballon dédiée au générateur de base: dans le cas du base seule il n'y a pas d'appoint

            return l_COMETH_Data_Assemblage_Ballon_AS_Instantane;
        }

        public COMETH_Data_Assemblage_Ballon_Base_et_Appoint Create_Assemblage_Ballon_Base_et_Appoint(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha,
            List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Only the main type gets sources, zones and controls. Any other type returns an
            // assembly holding the common tank data and nothing more.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);


            COMETH_Data_Assemblage_Ballon_Base_et_Appoint l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint;

            //Remplissage des données communes à tous les types de production stockage: En Base et en appoint

            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint = new COMETH_Data_Assemblage_Ballon_Base_et_Appoint();

            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Id_Fou_Gen = a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto; //Fonctionnement seul possible

            //Création des caractéristiques du ballon à travers la méthode commune à tous les assemblage ballons
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            
            if (a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch > -1)
            {
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            }
            if (a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs > -1)
            {
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            }

            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Theta_max_av_IGen = 1000; //Constante Température maximales avant correction de réchauffement
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Nb_Temp_Aval = 2;
            if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Base_et_Appoint_Main)
            {
                ////Remplissage des données communes aux productions stockages en base et appoint : celles dont les base et appoints sont insérées
                ////dans le coeur du ballon

                //Remplissage des données de l'assemblage émetteur/générateur associé au générateur de base:
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Nb_Source = 2;
                
                //Remplissage des données de l'assemblage émetteur/générateur associé au générateur de Base
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha,
                    aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite,a_RT_Data_Production_Stockage_ECS.V_tot));

                //Remplissage des données de l'assemblage émetteur/générateur associé au générateur d'appoint 
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));

                //f_aux
                if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.DefautValeurSaisie)
                {
                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.f_aux = 0.5; //Constante Fraction de la hauteur de ballon dédiée au générateur de base: 0.5 
                }
                else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                {
                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
                }
                else
                {
                    throw new RT_Data_Exception("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");
                }
                if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                {
                    if (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)
                    {
                        throw new RT_Data_Exception("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
                    }
                }

                //v_z: vecteur hauteurs des 4 zones colonnes du ballon, c.f caldhyn page 27, on utilise f_aux pour dire que la zone de base est engrangé dans les zones 1 et 2 du ballon
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.f_aux);


                //Premier assemblage en Base
                COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_1 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
                Remplit_Gestion_Regulation_Base(Gestion_Regulation_Thermostat_Ballon_1, a_RT_Data_Production_Stockage_ECS);
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_1.v_z, 0);
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_1);

                //Deuxiéme assemblage en appoint
                COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_2 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
                Remplit_Gestion_Regulation_Appoint(Gestion_Regulation_Thermostat_Ballon_2, a_RT_Data_Production_Stockage_ECS);
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_2.v_z, 0);
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_2);


            }



            return l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint;

        }

        /// <summary>
        /// Combined solar system with an independent heating backup. It requires heating-and-ECS
        /// mode and adds a third control for the heating loop.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant Create_Assemblage_SSC_ap_ch_Independant(
            RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha, List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            //Remplissage des données communes aux systèmes combiné 


            COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant;
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage_et_ECS)
            {
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant = new COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant();
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Index = a_RT_Data_Production_Stockage_ECS.Index;
                // Forced to thermodynamic-with-storage whatever the input's storage mode.
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Thermodynamique_avec_stockage;
            }
            else
            {
                throw new RT_Data_Exception("Le ballon du SSC type 4 doit fonctionner en chauffage et ECS", a_RT_Data_Production_Stockage_ECS, "Id_Fou_Sto");
            }

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);

            // Priorities are copied unconditionally here, negative values included, unlike the
            // single-purpose builders.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;


            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Theta_max_av_IGen = 1000; //Constante Température maximales avant correction de réchauffement
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Nb_Temp_Aval = 2;


            //f_aux
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.DefautValeurSaisie)
            {
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux = 0.5; //Constante Fraction de la hauteur de ballon dédiée au générateur de base: 0.5

            }
            else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
            }
            else
            {
                throw new RT_Data_Exception("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");
            }


            //Remplissage des données de l'assemblage émetteur/générateur associé au générateur de base
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Nb_Source = 2;//Les SSC sont toujours en base et appoint

            //Gestion émetteur général SSC
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul,aType_Etude_Sensibilite,a_RT_Data_Production_Stockage_ECS.V_tot));

            //Remplissage des données de l'assemblage émetteur/générateur associé au générateur d'appoint 
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));

            //v_z: vecteur hauteurs des 4 zones colonnes du ballon, c.f caldhyn page 27, on utilise f_aux pour dire que la zone de base est engrangé dans les zones 1 et 2 du ballon
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux);

            //Premier assemblage en Base
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_1 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(Gestion_Regulation_Thermostat_Ballon_1, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_1.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_1);

            //Deuxiéme assemblage en appoint
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_2 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(Gestion_Regulation_Thermostat_Ballon_2, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_2.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_2);

            //3ème assemblage: Remplissage des données communes au systèmes combiné  : Gestion Régulation boucle  du  chauffage utilisé en cas de substitution de système par le système secondaire 
            Remplit_Gestion_Regulation_Boucle_Solaire(l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC,
                a_RT_Data_Production_Stockage_ECS);
            // The heating-loop control gets its own zone array, computed again with the same
            // f_aux.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z =
                Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux);

            //Désignation des zones des assemblages colonnes  par les assemblages de base plus appoint: 
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0; //Obligatoirement la 1ère position pour le chauffage
            //Obligatoirement la 1ère position pour l'ECS de base:comme z=0 choix imposé alors z_reg doit valoir 1
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;
            //Obligatoirement la 3ème position pour l'ECS d'appoint
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = 1;
            //Obligatoirement la 2ème position pour le ECS d'appoint
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z = 2;
            //Obligatoirement la 4ème position pour le chauffage
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z_reg = 3;

            return l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant;

        }

        /// <summary>
        /// Combined solar system with the heating backup connected to the tank. It is built the
        /// same way as the independent variant, with the same fixed zone layout.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde Create_Assemblage_SSC_ap_ch_Raccorde(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha,
            List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            //Remplissage des données communes aux systèmes combiné : les ssc type 5 pour l'instant

            COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde;
            // Only heating-and-ECS mode is accepted.
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage_et_ECS)
            { l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde = new COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde(); }
            else
            {
                throw new RT_Data_Exception("Le ballon du SSC type 5 doit fonctionner en chauffage et ECS", a_RT_Data_Production_Stockage_ECS, "Id_Fou_Sto");
            }

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Thermodynamique_avec_stockage;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Theta_max_av_IGen = 1000; //Constante Température maximales avant correction de réchauffement
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Nb_Temp_Aval = 2;




            // Priorities are copied unconditionally, as in the independent variant.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            //f_aux
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.DefautValeurSaisie)
            {
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux = 0.5; //Constante Fraction de la hauteur de ballon dédiée au générateur de base: 0.5

            }
            else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
            }
            else
            {
                throw new RT_Data_Exception("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");
            }


            //Remplissage des données de l'assemblage émetteur/générateur associé au générateur de base
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Nb_Source = 2; //Les SSC sont toujours en base et appoint

            //Remplissage des données de l'assemblage émetteur/générateur associé au générateur de base
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul,aType_Etude_Sensibilite,a_RT_Data_Production_Stockage_ECS.V_tot));

            //Remplissage des données de l'assemblage émetteur/générateur associé au générateur d'appoint 
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));


            // The f_aux range is checked after the exchangers are built but before the zones are
            // sized from it.
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
            {
                if (a_RT_Data_Production_Stockage_ECS.f_aux >= 1 || a_RT_Data_Production_Stockage_ECS.f_aux <= 0)
                {
                    throw new RT_Data_Exception("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
                }
            }

            //v_z: vecteur hauteurs des 4 zones colonnes du ballon, c.f caldhyn page 27, on utilise f_aux pour dire que la zone de base est engrangé dans les zones 1 et 2 du ballon
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux);

            //Premier assemblage en Base
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_1 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(Gestion_Regulation_Thermostat_Ballon_1, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_1.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_1);


            //Deuxiéme assemblage en appoint
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_2 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(Gestion_Regulation_Thermostat_Ballon_2, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_2.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_2);

            //3ème assemblage:Gestion Régulation boucle chauffage SSC
            Remplit_Gestion_Regulation_Boucle_Solaire(l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC, a_RT_Data_Production_Stockage_ECS);
            // The heating-loop zone vector is recomputed with the same f_aux as the tank.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux);

            //Désignation des zones des assemblages colonnes  par les assemblages de base plus appoint: 
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0; //Obligatoirement la 1ère position pour le chauffage
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;  //Obligatoirement la 1ère position pour l'ECS de base:comme z=0 choix imposé alors z_reg doit valoir 1
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = 1;  //Obligatoirement la 3ème position pour l'ECS d'appoint
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z = 2; //Obligatoirement la 2ème position pour le ECS d'appoint
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z_reg = 3;  //Obligatoirement la 4ème position pour le chauffage

            return l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde;

        }
        /// <summary>
        /// Création de l'assemblage ballon AS_Ballon
        /// </summary>
        /// <param name="a_RT_Data_Production_Stockage_ECS"></param>
        /// <param name="aCollectOrialpha"></param>
        /// <param name="aCollectOribeta"></param>
        /// <param name="aE_Mode_de_calcul"></param>
        /// <param name="aType_Etude_Sensibilite"></param>
        /// <returns></returns>
        public COMETH_Data_Assemblage_Ballon_AS_Ballon Create_Assemblage_Ballon_AS_Ballon(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS, List<double> aCollectOrialpha,
            List<double> aCollectOribeta, E_Mode_de_calcul aE_Mode_de_calcul, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Base tank plus a separate backup tank. The second storage entry goes at index 1 and
            // has its own volume, losses and zone vector.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            //Remplissage des données communes à tous les types de production stockage: En Base et en appoint
            COMETH_Data_Assemblage_Ballon_AS_Ballon l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint; 
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint = new COMETH_Data_Assemblage_Ballon_AS_Ballon();
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Id_Fou_Gen = a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto; //Fonctionnement seul possible
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Theta_max_av_IGen = 1000; //Constante Température maximales avant correction de réchauffement
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Nb_Temp_Aval = 2; //Constante Nb temp en aval: 2

            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);

            // The backup tank must be added after Create_Assemblage_Ballon, so that it lands at
            // index 1 behind the base tank.
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Appoint(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite));

            if (a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch > -1)
            {
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            }
            if (a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs > -1)
            {
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            }

            //Remplissage des données de l'assemblage émetteur/générateur associé au générateur de base:

            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Nb_Source = 2; //Contenu des assemblages bases + appoint

            //Remplissage des données de l'assemblage émetteur/générateur associé au générateur de Base
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul,aType_Etude_Sensibilite,a_RT_Data_Production_Stockage_ECS.V_tot));

            //Remplissage des données de l'assemblage émetteur/générateur associé au générateur d'appoint 
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot_appoint));



            //v_z: vecteur hauteurs des 4 zones colonnes du ballon, c.f caldhyn page 27, on utilise f_aux pour dire que la zone de base est engrangé dans les zones 1 et 2 du ballon
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, 0.5); //On prend un pourcentage d'appoint bidon mais borné pour construire le vecteur 
            // Backup tank zones, from V_tot_appoint.
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[1].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Appoint(a_RT_Data_Production_Stockage_ECS, 0.5);

            //Premier assemblage en Base
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_1 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(Gestion_Regulation_Thermostat_Ballon_1, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_1.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_1);

            //Deuxiéme assemblage en appoint
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon Gestion_Regulation_Thermostat_Ballon_2 = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(Gestion_Regulation_Thermostat_Ballon_2, a_RT_Data_Production_Stockage_ECS);
            // The backup control copies the zone volumes of the backup tank at index 1, not those
            // of the base tank.
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[1].v_z.CopyTo(Gestion_Regulation_Thermostat_Ballon_2.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(Gestion_Regulation_Thermostat_Ballon_2);

            // Fixed at 0.5. Entered f_aux values are not used for this type.
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.f_aux = 0.5;


            return l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint;

        }
        //------------------FIN  :Création des caractéristiques des assemblages ballons spécifiques suivant les modes: A ne pas mettre @ jour en fonction de la constante Mode----//

    }
}
