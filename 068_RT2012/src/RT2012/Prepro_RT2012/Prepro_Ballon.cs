/*
 * Converts RT2012 hot-water storage inputs into the COMETH tank assembly objects the simulation
 * engine reads. Each public Create_Assemblage_* method checks its input, calls
 * Create_Assemblage_Ballon to get an inner assembly that already holds one base storage tank,
 * attaches one or two generator-exchanger pairs, and splits the tank volume into m_n_zone zones.
 * It then adds one thermostat per heat source, each holding its own copy of the tank's zone
 * volumes. Tank heat-loss coefficients come from the two Create_Ballon_Stockage_* methods. The
 * shared static m_n_zone sizes every zone array built here.
 */
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RT2012.Entree.Eex;
using RT2012.Entree.Gen;
using System;
using System.Collections.Generic;
using COMETH.Data.Entree.Gen.Data_Generateur;
using RT2012.Extensions;
using COMETH;

namespace RT2012.Prepro_RT2012
{
    /// <summary>
    /// Holds no state apart from m_n_zone: every method builds new output objects from its
    /// arguments. A broken input rule throws RT_Data_Exception, so a caller gets no result rather
    /// than a partly filled one.
    /// </summary>
    static class Prepro_Ballon
    {
        /// <summary>
        /// Number of zones each tank and thermostat is split into, and the size of every v_z array
        /// built here. The two-part splits write indices 0 to 3 directly, so they rely on this
        /// value staying 4. It is static and not readonly, so any change applies to every assembly
        /// built afterwards.
        /// </summary>
        static int m_n_zone = 4;

        /// <summary>
        /// Pour APC RT2012
        /// </summary>
        private static COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Base(RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Ballon_Stockage l_COMETH_Data_Ballon_Stockage = new COMETH_Data_Ballon_Stockage(); ;

            l_COMETH_Data_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            // 1.1 cas de caractéristiques de base du ballon
            l_COMETH_Data_Ballon_Stockage.b_sto_e = a_RT_Data_Ballon.b_sto_e;
            // Exchanger values are copied as given. For the type 1 base-only assembly,
            // hech_appoint is not copied and keeps whatever the new object starts with.
            l_COMETH_Data_Ballon_Stockage.hech_base = a_RT_Data_Ballon.hech_base; 
            if (a_RT_Data_Ballon.Type_prod_stockage != RT_Type_Ballon.Assemblage_Base_Seule_Type_1_RT) 
                l_COMETH_Data_Ballon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;
            // 1.2-UA_S_base a changé en methode_Annexe 3 : on ne prend plus en compte les valeurs certifiées mais qu'on laisse au thermicien le choix de la méthode de calcul (caractéristique Nature_Ballon)
            double l_UA_S_Base = 0;
            // Heat-loss coefficient UA_S has three sources. A fixed (forfaitaire) status takes
            // UA_S as entered. A default status adds a 10 % margin, so 2.0 becomes 2.2. Any other
            // status falls through to a formula chosen by tank construction and driven by total
            // volume V_tot.
            if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_UA_forfaitaire)                
                l_UA_S_Base = a_RT_Data_Ballon.UA_S;
            else if (a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_UA_defaut)
                l_UA_S_Base = 1.1 * a_RT_Data_Ballon.UA_S;
            else
                switch (a_RT_Data_Ballon.Nature_Ballon)
                {
                    case RT_Nature_Ballon.Acier_ou_inox_avec_isolant_epaisseur_5cm:
                        // Linear in volume, then scaled by 1/1.08. For example, V_tot = 200 gives
                        // (0.939 + 0.0104 × 200) / 1.08 = 3.019 / 1.08 ≈ 2.795.
                        l_UA_S_Base = 1/1.08 * (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot);
                        break;
                    case RT_Nature_Ballon.Acier_ou_inox_avec_isolation_renforcee_epaisseur_10cm:
                        // Volume is raised to the power 2/3. V_tot = 216 gives 216^(2/3) = 36, so
                        // UA_S = (0.224 + 0.0663 × 36) / 1.08 = 2.6108 / 1.08 ≈ 2.417.
                        l_UA_S_Base = 1/1.08 * (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Emaille_avec_isolation_renforcee_epaisseur_10cm:
                        // Same shape with other coefficients. V_tot = 216 gives (0.1474 + 0.0719 ×
                        // 36) / 1.08 = 2.7358 / 1.08 ≈ 2.533.
                        l_UA_S_Base = 1/1.08 * (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Cuivre_ou_inox_de_grande_chaleur_surfacique:
                        // Power law in volume with exponent 0.55, scaled by 1/1.08. V_tot = 0
                        // gives 0 here, while the first (5 cm) formula still leaves 0.939 / 1.08 ≈
                        // 0.869.
                        l_UA_S_Base = 1/1.08 * (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.55));
                        break;
                    case RT_Nature_Ballon.Sur_isole:
                        // This case has no 1/1.08 factor. V_tot = 200 gives 0.16 × √200 ≈ 2.263.
                        l_UA_S_Base = 0.16 * Math.Pow(a_RT_Data_Ballon.V_tot, 0.5);
                        break;
                    default:
                        // A construction type not listed above falls back to the entered UA_S, the
                        // same as the fixed-value status.
                        l_UA_S_Base = a_RT_Data_Ballon.UA_S;
                        break;
                }
            // prise en compte isolation ballon en cas de calcul d'impact pour ECS
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs)  l_UA_S_Base = 0.9 * l_UA_S_Base;

            // The stored value comes after the 0.9 factor of the Impact_ECS_Perte_UAs study. That
            // factor applies after whichever branch chose UA_S, so it also scales entered and
            // default values; for example, 2.795 becomes about 2.516.
            l_COMETH_Data_Ballon_Stockage.UA_S = l_UA_S_Base;

            // Theta_Max comes from the base tank input. n_zone comes from the same m_n_zone that
            // sizes the v_z arrays callers later assign to this tank, so the two agree.
            l_COMETH_Data_Ballon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max;
            l_COMETH_Data_Ballon_Stockage.n_zone = m_n_zone;
            return l_COMETH_Data_Ballon_Stockage;
        }

        /// <summary>
        /// Pour APC RT2012
        /// </summary>
        private static COMETH_Data_Ballon_Stockage Create_Ballon_Stockage_Appoint(RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Ballon_Stockage l_COMETH_Data_Ballon_Stockage = new COMETH_Data_Ballon_Stockage(); ;

            l_COMETH_Data_Ballon_Stockage = new COMETH_Data_Ballon_Stockage();
            // 1.1 cas de caractéristiques de base du ballon
            l_COMETH_Data_Ballon_Stockage.hech_base = a_RT_Data_Ballon.hech_base;
            // Unlike the base tank, hech_appoint is always copied here. b_sto_e is not set, so it
            // keeps whatever the new object starts with.
            l_COMETH_Data_Ballon_Stockage.hech_appoint = a_RT_Data_Ballon.hech_appoint;
            // 1.2-UA_S_base a changé en methode_Annexe 3 : on ne prend plus en compte les valeurs certifiées mais qu'on laisse au thermicien le choix de la méthode de calcul (caractéristique Nature_Ballon)
            RT_Valeur_Certifiee_Justifiee_Defaut_Ballon l_l_Valeur_Certifiee_Justifiee_Defaut = a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut;
            // The loss-method status and construction start from the base tank's settings. Only
            // the connected (Raccorde) type switches both to the backup-specific fields. A backup
            // tank of any other type therefore uses the base tank's method choices, but always
            // with its own V_tot_appoint and UA_S_appoint.
            RT_Nature_Ballon l_Nature_Ballon = a_RT_Data_Ballon.Nature_Ballon;
            if (a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.Assemblage_Base_plus_Appoint_Raccorde)
            {
                l_l_Valeur_Certifiee_Justifiee_Defaut = a_RT_Data_Ballon.Valeur_Certifiee_Justifiee_Defaut_Appoint;
                l_Nature_Ballon = a_RT_Data_Ballon.Nature_Ballon_Appoint;
            }
            double l_UA_S_Appoint = 0;
            // Same three-way rule as the base tank, applied to the backup fields. For example, a
            // default status with UA_S_appoint = 2.0 gives 2.2, which becomes 1.98 in the
            // Impact_ECS_Perte_UAs study.
            if (l_l_Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_UA_forfaitaire)
                l_UA_S_Appoint = a_RT_Data_Ballon.UA_S_appoint;
            else if (l_l_Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_UA_defaut)
                l_UA_S_Appoint = 1.1 * a_RT_Data_Ballon.UA_S_appoint;
            else
                switch (l_Nature_Ballon)
                {
                    case RT_Nature_Ballon.Acier_ou_inox_avec_isolant_epaisseur_5cm:
                        // V_tot_appoint = 100 in this case gives (0.939 + 1.04) / 1.08 = 1.979 /
                        // 1.08 ≈ 1.832.
                        l_UA_S_Appoint = 1 / 1.08 * (0.939 + 0.0104 * a_RT_Data_Ballon.V_tot_appoint);
                        break;
                    case RT_Nature_Ballon.Acier_ou_inox_avec_isolation_renforcee_epaisseur_10cm:
                        l_UA_S_Appoint = 1 / 1.08 * (0.224 + 0.0663 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Emaille_avec_isolation_renforcee_epaisseur_10cm:
                        l_UA_S_Appoint = 1 / 1.08 * (0.1474 + 0.0719 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 2.0 / 3.0));
                        break;
                    case RT_Nature_Ballon.Cuivre_ou_inox_de_grande_chaleur_surfacique:
                        l_UA_S_Appoint = 1 / 1.08 * (0.189 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 0.55));
                        break;
                    case RT_Nature_Ballon.Sur_isole:
                        // As for the base tank, this case has no 1/1.08 factor. V_tot_appoint =
                        // 100 gives 0.16 × 10 = 1.6.
                        l_UA_S_Appoint = 0.16 * Math.Pow(a_RT_Data_Ballon.V_tot_appoint, 0.5);
                        break;
                    default:
                        // An unlisted construction type falls back to the entered UA_S_appoint.
                        l_UA_S_Appoint = a_RT_Data_Ballon.UA_S_appoint;
                        break;
                }
            // prise en compte isolation ballon en cas de calcul d'impact pour ECS
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_ECS_Perte_UAs) l_UA_S_Appoint = 0.9 * l_UA_S_Appoint;

            // Stored after the optional 0.9 sensitivity factor, the same rule as the base tank.
            l_COMETH_Data_Ballon_Stockage.UA_S = l_UA_S_Appoint;

            // The backup tank uses Theta_Max_appoint, not the base tank's Theta_Max.
            l_COMETH_Data_Ballon_Stockage.Theta_Max = a_RT_Data_Ballon.Theta_Max_appoint;
            l_COMETH_Data_Ballon_Stockage.n_zone = m_n_zone;
            return l_COMETH_Data_Ballon_Stockage;
        }

        /// <summary>
        /// Exchanger coefficient proportional to volume, at 6 per unit of aV_Ballon. For example,
        /// 200 gives 1200, and the default aVtot of 0 in the generator-exchanger builders gives 0.
        /// </summary>
        public static double Calcul_Coefficient_Echangeur_Hydraulique(double aV_Ballon)
        {
            return 6.0 * aV_Ballon;
        }        

        /// <summary>
        /// Builds the generator-and-exchanger pair for the tank's base heat source. Only
        /// Source_Ballon_Base_Collection[0] is used, so the collection must hold at least one item.
        /// The builders in this class run Test_Production_Stockage_ECS first, which throws on an
        /// empty collection.
        /// </summary>
        public static COMETH_Data_Assemblage_Echangeur_Generateur_Ballon Create_Assemblage_Echangeur_Generateur_Base(IRT_Data_Production_Stockage a_RT_Data_Production_Stockage,
                                                                                            List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta,
                                                                                            E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, double aVtot = 0)
        {

            // More than one base source is rejected. For a native RT_Data_Production_Stockage, the
            // exception carries the object itself; for an extension input, the message carries its
            // Name. Input of neither kind continues with its first source.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count > 1)
            {
                if(a_RT_Data_Production_Stockage is RT_Data_Production_Stockage)
                    throw new RT_Data_Exception(a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur de base du ballon ont été saisies, alors qu'au plus une est autorisée",(RT_Data_Objet_Base)(a_RT_Data_Production_Stockage as RT_Data_Production_Stockage));
                else if(a_RT_Data_Production_Stockage is IData_Production_Stockage_Extension)
                    throw new RT_Data_Exception("Erreur dans l'E.D de type production stockage nommé :" + ((IRT_Data_Ballon_Base)a_RT_Data_Production_Stockage).Name 
                                                + ", " + a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection.Count.ToString() + " sources de chaleur de base du ballon ont été saisies, alors qu'au plus une est autorisée");
            }
            // Only UA_hx_Vtot of Echangeur_Ballon is written below, so the exchanger is used as
            // the constructor created it.
            COMETH_Data_Assemblage_Echangeur_Generateur_Ballon l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();


            // The generator is built from the first base source, passing through the orientation
            // lists, calculation mode and sensitivity study. The explicit cast throws
            // InvalidCastException for a non-null source that does not implement
            // IRT_Data_Generateur.
            l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS = Prepro_Generateur.Create_Generateur((RT2012.Extensions.IRT_Data_Generateur)a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection[0],aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);

            // Cas d'une boucle solaire
            if (a_RT_Data_Production_Stockage.Source_Ballon_Base_Collection[0] is RT2012.Entree.Gen.RT_Data_Source_Ballon_Base_Boucle_Solaire)
            {
                // A solar-loop base source gets a zero exchanger coefficient instead of 6 × aVtot.
                l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon.Echangeur_Ballon.UA_hx_Vtot = 0;
            }
            else
                l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon.Echangeur_Ballon.UA_hx_Vtot = Calcul_Coefficient_Echangeur_Hydraulique(aVtot);

            return l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon;
        }

        /// <summary>
        /// Builds the pair for the backup heat source from Source_Ballon_Appoint_Collection[0]. It
        /// uses the single-argument Create_Generateur overload, so no orientation, mode or
        /// sensitivity data reach the backup generator. Only a count above one is checked here, so
        /// callers must supply at least one backup source.
        /// </summary>
        public static COMETH_Data_Assemblage_Echangeur_Generateur_Ballon Create_Assemblage_Echangeur_Generateur_Appoint(IRT_Data_Production_Stockage a_RT_Data_Production_Stockage, double aVtot = 0)
        {
            // Two or more backup sources are rejected. The exception receives the input through an
            // "as" cast, which yields null for any implementation other than
            // RT_Data_Production_Stockage.
            if (a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection.Count > 1)
            {
                throw new RT_Data_Exception(a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection.Count.ToString() + " sources de chaleur d'appoint du ballon ont été saisies, alors qu'au plus une est autorisée", (RT_Data_Objet_Base)(a_RT_Data_Production_Stockage as RT_Data_Production_Stockage));
            }
            // The nested initializer "Echangeur_Ballon = { ... }" sets UA_hx_Vtot on the exchanger
            // the constructor already made, rather than creating a new one. Unlike the base pair
            // there is no solar-loop case, so the coefficient is always 6 × aVtot.
            COMETH_Data_Assemblage_Echangeur_Generateur_Ballon l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon()
            {
                Generateur_ECS = (COMETH_Data_Generateur)Prepro_Generateur.Create_Generateur((RT2012.Extensions.IRT_Data_Generateur)a_RT_Data_Production_Stockage.Source_Ballon_Appoint_Collection[0] ),
                Echangeur_Ballon = { UA_hx_Vtot = Calcul_Coefficient_Echangeur_Hydraulique(aVtot) },
            };

            return l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon;
        }

        /// <summary>
        /// Pour APC RT2012
        /// </summary>
        private static COMETH_Data_Assemblage_Ballon Create_Assemblage_Ballon(RT_Data_Ballon_Base a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Common core for every builder. It sets fixed regulation values and identifiers, then
            // adds exactly one base storage tank. That tank sits at Ballon_Stockage_Collection[0],
            // which callers index directly when assigning zone volumes.
            COMETH_Data_Assemblage_Ballon l_COMETH_Data_Assemblage_Ballon = new COMETH_Data_Assemblage_Ballon();

            // Every assembly gets a starting tank temperature of 50 and Theta_max_av_IGen of 1000.
            // No caller changes these on the inner assembly.
            l_COMETH_Data_Assemblage_Ballon.Theta_b_initiale = 50;
            l_COMETH_Data_Assemblage_Ballon.Index = a_RT_Data_Ballon.Index;                     // Adressage
            l_COMETH_Data_Assemblage_Ballon.Id_Fou_Gen = a_RT_Data_Ballon.Id_Fou_Sto; // Fonctionnement générateur 
            l_COMETH_Data_Assemblage_Ballon.Rdim = 1;                         // pour le chauffage, le ballon doit absolument être en facteur de couverture
            // Variables de régulation des générateurs - RT2012
            l_COMETH_Data_Assemblage_Ballon.Theta_max_av_IGen = 1000;
            // Nb_Temp_Aval is fixed at 2, the same value each public builder also writes on its
            // outer wrapper.
            l_COMETH_Data_Assemblage_Ballon.Nb_Temp_Aval = 2;

            // Every inner assembly is typed as a production-with-storage generator, whichever
            // wrapper contains it.
            l_COMETH_Data_Assemblage_Ballon.Id_type = COMETH.Moteur.Gen.Generateur.E_Generateur.Production_Stockage;

            // Type 4 base-only and type 5 SSC assemblies may not be repeated: an nb_assembl above
            // 1 throws. Other types accept any count.
            if ((a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.Assemblage_Base_Seule_Type_4_RT)
                || (a_RT_Data_Ballon.Type_prod_stockage == RT_Type_Ballon.Assemblage_SSC_Type_5_RT))
            {
                if ((a_RT_Data_Ballon.nb_assembl > 1) && (a_RT_Data_Ballon != null))
                    throw new RT_Data_Exception("Conformément à la méthode Th-BCE 2012, le nombre d'assemblage SSC ne peut dépasser 1", (RT_Data_Objet_Base)a_RT_Data_Ballon);
            }

            // Only an RT_Data_Production_Stockage input keeps its own nb_assembl, so a value of 3
            // survives only there. Any other RT_Data_Ballon_Base gets 1.
            if (a_RT_Data_Ballon is RT_Data_Production_Stockage)
                l_COMETH_Data_Assemblage_Ballon.nb_assembl = a_RT_Data_Ballon.nb_assembl;
            else  // Toutes les productions avec stockage ont un seul assemblage sauf le cas particulier des PCAD.
                l_COMETH_Data_Assemblage_Ballon.nb_assembl = 1;

            // The base tank is built last, after the nb_assembl check, so a rejected input never
            // reaches the UA_S calculation.
            l_COMETH_Data_Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Base(a_RT_Data_Ballon, aType_Etude_Sensibilite));

            return l_COMETH_Data_Assemblage_Ballon;
        }

        /// <summary>
        /// Validation shared by the six builders that take an RT_Data_Production_Stockage. It
        /// returns nothing and only throws RT_Data_Exception. The order of the checks decides which
        /// message a user sees when several rules are broken.
        /// </summary>
        private static void Test_Production_Stockage_ECS(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS)
        {
            // test bloquant
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
                throw new RT_Data_Exception("Vous devez saisir une source de chaleur de base pour le ballon. Rajouter un des éléments dérivant de RT_Data_Source_Ballon_Base", a_RT_Data_Production_Stockage_ECS);

            // For a thermodynamic electric base source, the generator's mode (Id_FouGen_Mod) must
            // agree with the tank's service (Id_Fou_Sto). Three combinations are refused: a
            // heating tank with a hot-water generator, a hot-water tank with a heating generator,
            // and any cooling generator.
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0] is RT_Data_Source_Ballon_Base_Thermodynamique_Elec)
            {
                RT_Data_Source_Ballon_Base_Thermodynamique_Elec ls = ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec)a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0]);
                E_Id_FouGen_Mode7 l_E_Id_FouGen_Mode7 = ls.M_Generateur.Id_FouGen_Mod;
                if ((a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage) && (l_E_Id_FouGen_Mode7 == E_Id_FouGen_Mode7.ECS))
                {
                    if(a_RT_Data_Production_Stockage_ECS is RT_Data_Production_Stockage)
                        throw new RT_Data_Exception("Vous avec connnecté un générateur thermodynamique d'ECS à une production stockage visant à faire du chauffage. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique",
                                             a_RT_Data_Production_Stockage_ECS);
                    else if(a_RT_Data_Production_Stockage_ECS is IData_Production_Stockage_Extension)
                        throw new RT_Data_Exception("Erreur dans l'E.D de type production stockage nommé :" + a_RT_Data_Production_Stockage_ECS.Name 
                                             + ",Vous avec connnecté un générateur thermodynamique d'ECS à une production stockage visant à faire du chauffage. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique");

                }
                // A combined Chauffage_et_ECS tank passes this test and the heating test above,
                // whatever the generator's heating or hot-water mode. A cooling mode is still
                // refused below.
                if ((a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.ECS) && (l_E_Id_FouGen_Mode7 == E_Id_FouGen_Mode7.Chauffage))
                    throw new RT_Data_Exception("Vous avec connnecté un générateur thermodynamique de chauffage à une production stockage visant à faire de l'ECS. Corrigez soit l'Id_Fou_Sto de la production stockage, soit l'Id_FouGen_Mod du générateur thermodynamique",
                                                 a_RT_Data_Production_Stockage_ECS);
                if (l_E_Id_FouGen_Mode7 == E_Id_FouGen_Mode7.Refroidissement)
                    throw new RT_Data_Exception("Vous avec connnecté un générateur thermodynamique de refroidissement à une production stockage. Les productions avec stockage n'ont pas de mode refroidissement dans la RT2012.",
                                                a_RT_Data_Production_Stockage_ECS);
            }
            // f_aux is range-checked here only when the user entered it on a separated
            // base-plus-backup storage tank. Both bounds are excluded, so 0.5 passes while 0 or 1
            // throw.
            if ((a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                && (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Assemblage_Base_plus_Appoint_Separe_Stockage_Base_RT))
            {
                if ((a_RT_Data_Production_Stockage_ECS.f_aux >= 1.0) || (a_RT_Data_Production_Stockage_ECS.f_aux <= 0.0))
                    throw new RT_Data_Exception("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");
            }

            // test bloquant
            if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
                throw new RT_Data_Exception("Vous n'avez mis aucun générateur de base dans votre ballon. Veuillez en rajouter un", a_RT_Data_Production_Stockage_ECS);

            // test bloquant
            if ((a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection[0] is RT_Data_Source_Ballon_Base_Boucle_Solaire)
                && (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Assemblage_Base_Seule_Type_1_RT))
            {
                // A solar loop as base source needs a base-plus-backup type. The type 1 base-only
                // setting is refused, and the error points at Type_Stockage.
                throw new RT_Data_Exception("Vous avez rentré une boucle solaire en source de base du ballon. Il vous faut alors spécifier dans le ballon que vous êtes en base plus appoint",
                                a_RT_Data_Production_Stockage_ECS, "Type_Stockage");
            }

            // The separated instantaneous type keeps its backup at generation level. Any backup
            // source on the tank is refused, and a base source is required.
            if (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Assemblage_Base_plus_Appoint_Separe_Instantanne)
            {
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count > 0)
                    throw new RT_Data_Exception("Pour l'assemblage base plus appoint séparé instantané, vous devez définir l'appoint au niveau de la génération");
                if (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Base_Collection.Count == 0)
                    throw new RT_Data_Exception("Pour l'assemblage base plus appoint séparé instantané, vous devez définir un générateur de base");
            }
            // test bloquant
            if ((a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection != null)
                && (a_RT_Data_Production_Stockage_ECS.Source_Ballon_Appoint_Collection.Count == 1)
                && (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Assemblage_Base_Seule_Type_1_RT))
            {
                // A type 1 base-only tank is refused when it has exactly one backup source. A null
                // collection skips the test.
                throw new RT_Data_Exception("Vous avez rentré une générateur d'appoint dans un ballon. Pour assurer la cohérence des données, veuillez précisier dans le ballon que vous être en base plus appoint",
                                a_RT_Data_Production_Stockage_ECS, "Type_Stockage");
            }

            // Cas du chauffage
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage)
            {
                // In heating mode the separated-storage, separated-instantaneous and connected
                // base-plus-backup types are refused; other types pass.
                if ((a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Assemblage_Base_plus_Appoint_Separe_Stockage_Base_RT)
                     || (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Assemblage_Base_plus_Appoint_Separe_Instantanne)
                     || (a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Assemblage_Base_plus_Appoint_Raccorde))
                {
                    throw new RT_Data_Exception("Ce type de production stockage n'est pas autorisé en mode chauffage");
                }
            }
        }

        /// <summary>
        /// Splits the base tank into two parts using af_aux. Zones 0 and 1 share the non-backup
        /// part and zones 2 and 3 the backup part, each zone getting its part divided by 2000. For
        /// example, V_tot = 200 and af_aux = 0.5 give 100 and 100, so each zone is 0.05, and the
        /// four zones sum to 0.2 = V_tot / 1000.
        /// </summary>
        private static double [] Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(RT_Data_Ballon_Base a_RT_Data_Ballon, double af_aux)
        {
            double l_Volume_Partie_Appoint = af_aux * a_RT_Data_Ballon.V_tot;
            double [] l_Volume_Ballon_Principale = new double[m_n_zone];

            // With af_aux = 0.25 and V_tot = 200, zones 0 and 1 each get 150 / 2000 = 0.075, while
            // zones 2 and 3 each get 50 / 2000 = 0.025.
            l_Volume_Ballon_Principale[0] = (a_RT_Data_Ballon.V_tot - l_Volume_Partie_Appoint) / 2000.0;
            l_Volume_Ballon_Principale[1] = (a_RT_Data_Ballon.V_tot - l_Volume_Partie_Appoint) / 2000.0;
            l_Volume_Ballon_Principale[2] = l_Volume_Partie_Appoint / 2000.0;
            l_Volume_Ballon_Principale[3] = l_Volume_Partie_Appoint / 2000.0;

            return l_Volume_Ballon_Principale;
        }

        /// <summary>
        /// Same split for the separate backup tank, driven by V_tot_appoint. The AS_Ballon builder
        /// calls it with a fixed share of 0.5, so V_tot_appoint = 100 gives four zones of 0.025.
        /// </summary>
        private static double[] Calcul_Taille_Zone_Ballon_BA_Ballon_Appoint(RT_Data_Ballon_Base a_RT_Data_Ballon, double af_aux_appoint)
        {
            double l_Volume_Partie_Appoint = af_aux_appoint * a_RT_Data_Ballon.V_tot_appoint;
            double[] l_Volume_Ballon_Appoint = new double[m_n_zone];

            l_Volume_Ballon_Appoint[0] = (a_RT_Data_Ballon.V_tot_appoint - l_Volume_Partie_Appoint) / 2000.0;
            l_Volume_Ballon_Appoint[1] = (a_RT_Data_Ballon.V_tot_appoint - l_Volume_Partie_Appoint) / 2000.0;
            l_Volume_Ballon_Appoint[2] = l_Volume_Partie_Appoint / 2000.0;
            l_Volume_Ballon_Appoint[3] = l_Volume_Partie_Appoint / 2000.0;

            return l_Volume_Ballon_Appoint;
        }

        /// <summary>
        /// Equal split for a tank with no backup share: each zone gets V_tot / (m_n_zone × 1000).
        /// V_tot = 200 gives 0.05 per zone, the same V_tot / 1000 total as the two-part split.
        /// </summary>
        private static double[] Calcul_Taille_Zone_Ballon_BaseSeule(RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            double[] l_Volume_Ballon_Principale = new double[m_n_zone];

            // Volume identique pour chaque zone
            for (int i = 0; i < m_n_zone; i++)
                l_Volume_Ballon_Principale[i] = (a_RT_Data_Ballon.V_tot) / (m_n_zone * 1000.0);

            return l_Volume_Ballon_Principale;
        }

        /// <summary>
        /// Fills a thermostat for the base heat source. The input's first regulation entry, if any,
        /// is attached as extension data through an "as" cast, which gives null when it does not
        /// implement IData_Gestion_Regulation_Thermostat_Ballon_Extension. A null or empty
        /// collection leaves that property untouched.
        /// </summary>
        private static void Remplit_Gestion_Regulation_Base(COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon, RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            if (a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection != null && a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 0 ){

                IRT_Data_Gestion_Regulation_Thermostat_Ballon lIsf_Data_Gestion_Regulation_Thermostat_Ballon = a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0];
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.Data_Gestion_Regulation_Thermostat_Ballon_Extension = lIsf_Data_Gestion_Regulation_Thermostat_Ballon as IData_Gestion_Regulation_Thermostat_Ballon_Extension;
            }
            // The setpoint theta_c is fixed at 55. The band delta_theta is 2 unless the input
            // declares its own Delta_Theta_base.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = 55;
            if (a_RT_Data_Ballon.Statut_Delta_Theta_Base == RT_Valeur_Declaree_Defaut.Valeur_par_defaut)
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = 2;
            else
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = a_RT_Data_Ballon.Delta_Theta_base;
            // The base thermostat sits in zone 0. z_reg is the input position less one, so an
            // input of 1 becomes 0. The PCAD and SSC builders overwrite both z and z_reg after
            // this call.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z = 0;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z_reg = a_RT_Data_Ballon.z_reg_base - 1;
            // The management-type enum is stored as its integer value.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.type_gest_th = (int)a_RT_Data_Ballon.type_gest_th_base;
        
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.n_zone = m_n_zone;
            // v_z is only allocated here, all zeros. Every caller copies the tank's zone volumes
            // into it with CopyTo right afterwards, which needs both arrays to hold m_n_zone
            // entries.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.v_z = new double[m_n_zone];
            // Attention : pas affecté 
        }

        /// <summary>
        /// Backup counterpart of Remplit_Gestion_Regulation_Base, reading the _appoint fields. It
        /// attaches the same collection entry [0] as extension data, so both thermostats share it.
        /// </summary>
        private static void Remplit_Gestion_Regulation_Appoint(COMETH_Data_Gestion_Regulation_Thermostat_Ballon aCOMETH_Gestion_Regulation_Thermostat_Ballon, RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            if (a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection != null && a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 0)
            {

                IRT_Data_Gestion_Regulation_Thermostat_Ballon lIsf_Data_Gestion_Regulation_Thermostat_Ballon = a_RT_Data_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0];
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.Data_Gestion_Regulation_Thermostat_Ballon_Extension = lIsf_Data_Gestion_Regulation_Thermostat_Ballon as IData_Gestion_Regulation_Thermostat_Ballon_Extension;
            }
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.theta_c = 55;
            // delta_theta defaults to 2 in the same way, here driven by Statut_Delta_Theta_Appoint
            // and Delta_Theta_appoint.
            if (a_RT_Data_Ballon.Statut_Delta_Theta_Appoint == RT_Valeur_Declaree_Defaut.Valeur_par_defaut)
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = 2;
            else
                aCOMETH_Gestion_Regulation_Thermostat_Ballon.delta_theta = a_RT_Data_Ballon.Delta_Theta_appoint;
            // Both z_appoint and z_reg_appoint are shifted down by one, so z_appoint = 3 puts the
            // backup thermostat in zone 2.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z = a_RT_Data_Ballon.z_appoint-1;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.z_reg = a_RT_Data_Ballon.z_reg_appoint - 1;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.type_gest_th = (int)a_RT_Data_Ballon.type_gest_th_appoint;
        
            // As for the base thermostat, the zone count and an all-zero v_z are prepared for the
            // caller's CopyTo.
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.n_zone = m_n_zone;
            aCOMETH_Gestion_Regulation_Thermostat_Ballon.v_z = new double[m_n_zone];
            // Attention : pas affecté 
        }

        /// <summary>
        /// Fills the solar-booster heating-loop regulation from delta_reg_bcl_ch and z_appoint,
        /// without the minus-one shift used for thermostats. Its v_z starts as zeros. Both SSC
        /// builders then replace it with a freshly computed zone array and set z to 1.
        /// </summary>
        private static void Remplit_Gestion_Regulation_Boucle_Solaire(COMETH_Data_Gestion_Regulation_Boucle_Chauffage_pour_SSC aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC, RT_Data_Ballon_Base a_RT_Data_Ballon)
        {
            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.delta_reg_bcl_ch = a_RT_Data_Ballon.delta_reg_bcl_ch;

            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = a_RT_Data_Ballon.z_appoint;

            aCOMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z = new double[m_n_zone];
        }
            
        /// <summary>
        /// Builds a decentralised PCAD tank. It combines a base tank from Create_Assemblage_Ballon,
        /// a two-source setup driven by f_aux, and a base and a backup thermostat holding copies of
        /// the tank's zones. It also checks that every combustion or Joule backup source serves hot
        /// water only. Test_Production_Stockage_ECS is not run for this input.
        /// </summary>
        public static COMETH_Data_Assemblage_Ballon_Decentralise_PCAD Create_Assemblage_Ballon_Decentralise_PCAD(RT_Data_Ballon_Decentralise a_RT_Data_Ballon, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon_Decentralise_PCAD l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD = new COMETH_Data_Assemblage_Ballon_Decentralise_PCAD();

            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Ballon, aType_Etude_Sensibilite);

            // Indexation spéciale pour le Calcul PO

            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Index = a_RT_Data_Ballon.Index;
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.nb_sto_b = a_RT_Data_Ballon.nb_sto_b;

            // The operating mode is fixed to collective production rather than copied from the
            // input.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Id_Fou_Gen = RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Production_Collective;

            // Sets the primary network type of the intergroup hot-water distribution to 0.
            // Distribution_Intergroupe_ECS is used as the wrapper's constructor created it.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_ECS.type_reseau_primaire_e = 0;
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Theta_max_av_IGen = 1000;
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Nb_Temp_Aval = 2;

            // Two sources are declared, but this builder adds no generator-exchanger pair to the
            // inner assembly.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Nb_Source = 2;


            // f_aux is 0.5 by default, the entered value when Statut_faux is Valeur_Saisie, and
            // any other status throws. An entered value outside the open interval (0, 1) then
            // throws before it can size the zones.
            if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_par_defaut)
                l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux = 0.5;
            else if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux = a_RT_Data_Ballon.f_aux;
            else
                throw new RT_Data_Exception("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Ballon,"Statut_faux");
            if (a_RT_Data_Ballon.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                if ((a_RT_Data_Ballon.f_aux >= 1.0) || (a_RT_Data_Ballon.f_aux <= 0.0))
                    throw new RT_Data_Exception("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Ballon , "f_aux");

            // The zones come from the f_aux split. For example, an entered f_aux of 0.3 with V_tot
            // = 200 gives 0.07, 0.07, 0.03 and 0.03.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Ballon, l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.f_aux);
            
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal, a_RT_Data_Ballon);
            // CopyTo fills the zero array that Remplit_Gestion_Regulation_Base allocated. The
            // thermostat therefore holds its own copy, and a later change to the tank's array does
            // not reach it.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal.v_z, 0);
            // The base thermostat is added first. Index 0 is the entry overwritten with z = 0 and
            // z_reg = 1 at the end of this method.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal);

            // On utilise la première source de chaleur de l'appoint pour régler le générateur du fonctionnement générateur [0] de l'assemblage. 
            // Cela se fait par la collection Source_Ballon_Appoint afin qu'il ne pas des dépendances des fonctionnement général.
            // Au niveau de l'arbitrage PO il est prévu l'arbitrage PCAD en fonction du type d'appoint

            foreach (RT2012.Extensions.PlugOut.IRT_Data_Source_Ballon_Appoint l_sfd in a_RT_Data_Ballon.Source_Ballon_Appoint_Collection)
            {
                // Combustion and Joule backup sources must be set to hot water only (ECS). Backup
                // sources of any other type pass unchecked.
                if (l_sfd is RT_Data_Source_Ballon_Appoint_Combustion
                    && (((RT_Data_Source_Ballon_Appoint_Combustion)l_sfd).Id_Fou_Gen_1 != RT_Id_FouGen_Mode1.ECS))
                    throw new RT_Data_Exception("Les générateurs d'appoint connectés aux ballons locaux des PCAD ne peuvent pas faire de chauffage",
                                                    (RT_Data_Objet_Base) (l_sfd as RT_Data_Source_Ballon_Appoint_Combustion), "Id_Fou_Gen_1");
                if (l_sfd is RT_Data_Source_Ballon_Appoint_Effet_Joule
                    && (((RT_Data_Source_Ballon_Appoint_Effet_Joule)l_sfd).Id_Fou_Gen != E_Id_FouGen_Mode10.ECS))
                    throw new RT_Data_Exception("Les générateurs d'appoint connectés aux ballons locaux des PCAD ne peuvent pas faire de chauffage",
                                                    (RT_Data_Objet_Base) (l_sfd as RT_Data_Source_Ballon_Appoint_Effet_Joule), "Id_Fou_Gen");
            }
           

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            
            // The backup thermostat is added second, at index 1, with the same tank zone volumes
            // as the base thermostat.
            Remplit_Gestion_Regulation_Appoint(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint, a_RT_Data_Ballon);
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint.v_z, 0);

            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint);

            // Overrides what Remplit_Gestion_Regulation_Base derived from z_reg_base: the base
            // thermostat is fixed at zone 0 with regulation position 1, whatever the input says.
            // The backup thermostat keeps its input-derived positions.
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;

            return l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD;
        }

        /// <summary>
        /// Builds a centralised PCAD tank with its base only: one source, an equal zone split and a
        /// single thermostat. No validation method runs here, and no generator-exchanger pair is
        /// added to the inner assembly.
        /// </summary>
        public static COMETH_Data_Assemblage_Ballon_Centralise_PCAD Create_Assemblage_Ballon_Centralise_PCAD(RT_Data_Ballon_Centralise aRTData_Ballon_Centralise, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Assemblage_Ballon_Centralise_PCAD l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD = new COMETH_Data_Assemblage_Ballon_Centralise_PCAD();

            // Indexation spéciale pour le Calcul PO
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Index = aRTData_Ballon_Centralise.Index;
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.nb_sto_b = aRTData_Ballon_Centralise.nb_sto_b;

            // Same fixed collective-production mode as the decentralised case.
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Id_Fou_Gen = RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Production_Collective;

            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Theta_max_av_IGen = 1000;
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Nb_Temp_Aval = 2;
        
            // Provides tank [0], with its UA_S, and the fixed inner regulation values.
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon = Create_Assemblage_Ballon(aRTData_Ballon_Centralise, aType_Etude_Sensibilite);
           
            // Pas d'appoint dans un PCAD - Que la base
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Nb_Source = 1;

            // Seule la base intervient dans le calcul du PCAD.
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BaseSeule(aRTData_Ballon_Centralise);
            

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal, aRTData_Ballon_Centralise);
            // The thermostat receives a copy of the equal split, which is 0.05 per zone for V_tot
            // = 200.
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal.v_z, 0);
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal);

            // f_aux is set to 0.5 only after the zones were computed, so it plays no part in this
            // tank's equal split.
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.f_aux = 0.5;
            // Same override as the decentralised case: the only thermostat is fixed at zone 0 with
            // regulation position 1.
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0;
            l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;

            return l_COMETH_Data_Assemblage_Ballon_Centralise_PCAD;
        }


        /// <summary>
        /// Description des variantes de ballon NF173
        /// Toolkit as_ss_appoint
        /// </summary>
        public static COMETH_Data_Assemblage_Ballon_BaseSeule Create_Assemblage_Ballon_BaseSeule(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS,
                                                                                                List<double> aCollectOrialpha, List<double> aCollectOribeta,
                                                                                                E_Mode_de_calcul aE_Mode_de_calcul , E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Validation runs before any object is built, so an invalid input throws without doing
            // partial work.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);
            
            COMETH_Data_Assemblage_Ballon_BaseSeule l_COMETH_Data_Assemblage_Ballon_BaseSeule = new COMETH_Data_Assemblage_Ballon_BaseSeule();

            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Index = a_RT_Data_Production_Stockage_ECS.Index;
            // The operating mode is taken from the tank's own Id_Fou_Sto, whereas the PCAD and SSC
            // builders fix it.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Id_Fou_Gen = a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;

            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            // Heating and hot-water priorities are copied to both the wrapper and its inner
            // assembly.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            // Variables de régulation des générateurs - RT2012
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Theta_max_av_IGen = 1000;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Nb_Temp_Aval = 2;

            // One source: only the base generator-exchanger pair is added, with a coefficient of 6
            // × V_tot unless the base source is a solar loop.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Nb_Source = 1;
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage_ECS.V_tot));

            // The split is equal over all zones because there is no backup share.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BaseSeule(a_RT_Data_Production_Stockage_ECS);
            
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();

            Remplit_Gestion_Regulation_Base(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon, a_RT_Data_Production_Stockage_ECS);
            // The zone volumes are copied into the thermostat's own array rather than shared with
            // the tank.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon.v_z, 0);

            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon);
            // f_aux is fixed to 0.5 whatever the input's Statut_faux. It is set after the split,
            // so it does not affect these zones.
            l_COMETH_Data_Assemblage_Ballon_BaseSeule.Assemblage_Ballon.f_aux = 0.5;

            
            return l_COMETH_Data_Assemblage_Ballon_BaseSeule;
        }

        // creation assemblage instantané avec chauffage
        // toolkit as_ap_ss_appoint
        public static COMETH_Data_Assemblage_Ballon_AS_Instantane Create_Assemblage_Ballon_Base_AS_Instantane(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS,
                                                                                                List<double> aCollectOrialpha, List<double> aCollectOribeta,
                                                                                                E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Same shape as the base-only builder; only the wrapper type and the thermostat
            // subtype differ.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            // Création d'un assemblage avec échangeur instantané ap_ch égal à 1 et ap_ss égal à 0
            COMETH_Data_Assemblage_Ballon_AS_Instantane l_COMETH_Data_Assemblage_Ballon_AS_Instantane = new COMETH_Data_Assemblage_Ballon_AS_Instantane();

            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Id_Fou_Gen = a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;

            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            // Variables de régulation des générateurs - RT2012
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Theta_max_av_IGen = 1000;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Nb_Temp_Aval = 2;

         
            // One source only. For the separated instantaneous type, Test_Production_Stockage_ECS
            // has already refused any backup source on the tank.
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Nb_Source = 1;
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage_ECS.V_tot));

            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BaseSeule(a_RT_Data_Production_Stockage_ECS);
            // The thermostat is a COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane
            // held through its base type. Remplit_Gestion_Regulation_Base fills it like any other
            // thermostat, while the collection stores the subtype.
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane();

            Remplit_Gestion_Regulation_Base(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane.v_z, 0);

            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane);
            l_COMETH_Data_Assemblage_Ballon_AS_Instantane.Assemblage_Ballon.f_aux = 0.5;
            
            return l_COMETH_Data_Assemblage_Ballon_AS_Instantane;
        }

        public static COMETH_Data_Assemblage_Ballon_Base_et_Appoint Create_Assemblage_Ballon_Base_et_Appoint(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS,
                                                                                                List<double> aCollectOrialpha, List<double> aCollectOribeta, 
                                                                                                E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Validation comes first. The input's type then decides whether this method fills
            // anything beyond identifiers, priorities and the base tank.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_Base_et_Appoint l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint = new COMETH_Data_Assemblage_Ballon_Base_et_Appoint();

            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Id_Fou_Gen = a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;

            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            // Variables de régulation des générateurs - RT2012
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Theta_max_av_IGen = 1000;
            l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Nb_Temp_Aval = 2;

            // Only the separated base-plus-backup storage type gets sources, zones and thermostats
            // here. For any other type the method returns the inner assembly with its tank, but
            // without exchangers, thermostats or zone volumes.
            if ((a_RT_Data_Production_Stockage_ECS.Type_prod_stockage == RT_Type_Ballon.Assemblage_Base_plus_Appoint_Separe_Stockage_Base_RT))
            {
                // Two pairs are added, base first and backup second, with both coefficients
                // computed from V_tot.
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Nb_Source = 2;
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage_ECS.V_tot));
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));

                // Same f_aux rule as the PCAD case. The range check repeats the one
                // Test_Production_Stockage_ECS applies under the same conditions.
                if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_par_defaut)
                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.f_aux = 0.5;
                else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                    l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
                else
                    throw new RT_Data_Exception("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");
                if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                    if ((a_RT_Data_Production_Stockage_ECS.f_aux >= 1.0) || (a_RT_Data_Production_Stockage_ECS.f_aux <= 0.0))
                        throw new RT_Data_Exception("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");

                // The f_aux split determines the zones both thermostats see, since each receives a
                // copy of the same four values.
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.f_aux);

                COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
                Remplit_Gestion_Regulation_Base(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal, a_RT_Data_Production_Stockage_ECS);
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal.v_z, 0);

                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal);
                   
                COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
                // The backup thermostat is added second and keeps its input-derived zone
                // (z_appoint - 1) and regulation position (z_reg_appoint - 1). Unlike in the PCAD
                // and SSC builders, nothing overrides either thermostat's positions here.
                Remplit_Gestion_Regulation_Appoint(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint, a_RT_Data_Production_Stockage_ECS);
                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint.v_z, 0);

                l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint);
            }
            return l_COMETH_Data_Assemblage_Ballon_Base_et_Appoint;
        }

        // type 4 toolkit ss_ap_ch independant 
        public static COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant Create_Assemblage_SSC_ap_ch_Independant(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS,
                                                                                                    List<double> aCollectOrialpha, List<double> aCollectOribeta,
                                                                                                    E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Validation runs before the combined-service rule below, so a tank failing both gets
            // the Test_Production_Stockage_ECS message.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant = new COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant();

            // A type 4 SSC tank must serve both heating and hot water; Chauffage or ECS alone
            // throws.
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto != RT_Id_FouGen_Mode1.Chauffage_et_ECS)
            {
                throw new RT_Data_Exception("Le ballon du SSC type 4 doit fonctionner en chauffage et ECS", a_RT_Data_Production_Stockage_ECS, "Id_Fou_Sto");
            }

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Index = a_RT_Data_Production_Stockage_ECS.Index;
            // The operating mode is fixed to the solar loop, not taken from Id_Fou_Sto.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Id_Fou_Gen = RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Boucle_Solaire;

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            // Variables de régulation des générateurs - RT2012
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Theta_max_av_IGen = 1000;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Nb_Temp_Aval = 2;

            // f_aux follows the same default-or-entered rule as the other two-source builders, and
            // any other status throws.
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_par_defaut)
                 l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux = 0.5;
            else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
            else
                throw new RT_Data_Exception("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Nb_Source = 2;

            // L'échangeur du générateur est connecté à la base ; l'échangeur d'appoint est connecté à l'appoint
            // Ensuite c'est le PO qui gère ce qu'on prend en compte pour les calculs
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage_ECS.V_tot));
            // The base pair goes to index 0 and the backup pair to index 1, both computed from
            // V_tot. More than one backup source throws inside
            // Create_Assemblage_Echangeur_Generateur_Appoint.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));

           // There is a single tank, split by f_aux; both thermostats copy its zones.
           l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal.v_z, 0);

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal);
            
            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint, a_RT_Data_Production_Stockage_ECS);
            // The backup thermostat copies the same base-tank zones as the base thermostat.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint.v_z, 0);
            
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint);

            // Booster_solaire

            Remplit_Gestion_Regulation_Boucle_Solaire(l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC, a_RT_Data_Production_Stockage_ECS);
            // The booster loop gets a freshly computed array rather than the tank's, replacing the
            // zero array from Remplit_Gestion_Regulation_Boucle_Solaire.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.f_aux);
            // Final positions are fixed: base thermostat at zone 0 with regulation 1, booster loop
            // at zone 1, backup thermostat at zone 2 with regulation 3. These overwrite the
            // input-derived values, so the entered z fields have no effect on this assembly.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0; // Index
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = 1;


            // Deuxieme transfert d'énergie.

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z = 2;
            // The backup thermostat at index 1 is fixed at regulation position 3, replacing
            // z_reg_appoint - 1.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z_reg = 3;

            return l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant;
        }

        /// <summary>
        /// Type 5 counterpart of the type 4 builder, with the same structure and the same fixed
        /// positions. It adds a strict f_aux range check after the exchanger pairs.
        /// </summary>
        public static COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde Create_Assemblage_SSC_ap_ch_Raccorde(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS,
                                                                                                List<double> aCollectOrialpha, List<double> aCollectOribeta,
                                                                                                E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde = new COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde();

            // Both services are required, as for type 4.
            if (a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto != RT_Id_FouGen_Mode1.Chauffage_et_ECS)
            {
                throw new RT_Data_Exception("Le ballon du SSC type 5 doit fonctionner en chauffage et ECS", a_RT_Data_Production_Stockage_ECS, "Id_Fou_Sto");
            }

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Id_Fou_Gen = RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Boucle_Solaire;

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Theta_max_av_IGen = 1000;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Nb_Temp_Aval = 2;

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_par_defaut)
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux = 0.5;
            else if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux = a_RT_Data_Production_Stockage_ECS.f_aux;
            else
                throw new RT_Data_Exception("Le statut de la valeur f_aux ne peut valoir que 0 ou 1", a_RT_Data_Production_Stockage_ECS, "Statut_faux");

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Nb_Source = 2;

            // L'échangeur du générateur est connecté à la base ; l'échangeur d'appoint est connecté à l'appoint
            // Ensuite c'est le PO qui gère ce qu'on prend en compte pour les calculs
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage_ECS.V_tot));
            // Pair order matches type 4: base at index 0, backup at index 1, both sized from
            // V_tot.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot));

            // An entered f_aux must lie strictly between 0 and 1. This check runs after both
            // generators are built but before the zones are computed, so an out-of-range value
            // never sizes them.
            if (a_RT_Data_Production_Stockage_ECS.Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Saisie)
                if ((a_RT_Data_Production_Stockage_ECS.f_aux >= 1.0) || (a_RT_Data_Production_Stockage_ECS.f_aux <= 0.0))
                    throw new RT_Data_Exception("f_aux doit être compris strictement entre 0 et 1", a_RT_Data_Production_Stockage_ECS, "f_aux");

           l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal.v_z, 0);

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint.v_z, 0);

            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint);

            // Booster_solaire
            Remplit_Gestion_Regulation_Boucle_Solaire(l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC, a_RT_Data_Production_Stockage_ECS);
            // The booster loop again gets its own array, separate from the tank's array and the
            // thermostats' copies.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.f_aux);
            // Same fixed layout as type 4: zone 0 and regulation 1 for the base thermostat, zone 1
            // for the booster loop.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z = 0; // Index
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].z_reg = 1;
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z = 1;

            // Deuxieme transfert d'énergie.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z = 2;
            // The backup thermostat at index 1 is fixed at zone 2 with regulation position 3.
            l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].z_reg = 3;

            return l_COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde;
        }

        // toolkit "as_ap_as_ballon"
        public static COMETH_Data_Assemblage_Ballon_AS_Ballon Create_Assemblage_Ballon_AS_Ballon(RT_Data_Production_Stockage a_RT_Data_Production_Stockage_ECS,
                                                                                    List<double> aCollectOrialpha, List<double> aCollectOribeta, 
                                                                                    E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds a two-tank assembly: the base tank from Create_Assemblage_Ballon and a
            // separate backup tank, each with its own generator-exchanger pair and thermostat.
            Test_Production_Stockage_ECS(a_RT_Data_Production_Stockage_ECS);

            COMETH_Data_Assemblage_Ballon_AS_Ballon l_COMETH_Data_Assemblage_Ballon_AS_Ballon = new COMETH_Data_Assemblage_Ballon_AS_Ballon();

            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Index = a_RT_Data_Production_Stockage_ECS.Index;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Id_Fou_Gen = a_RT_Data_Production_Stockage_ECS.Id_Fou_Sto;

            // Variables de régulation des générateurs - RT2012
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Theta_max_av_IGen = 1000;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Nb_Temp_Aval = 2;

            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon = Create_Assemblage_Ballon(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite);
            // The backup tank is appended at index 1, after the base tank that
            // Create_Assemblage_Ballon placed at index 0. Later statements index both positions.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection.Add(Create_Ballon_Stockage_Appoint(a_RT_Data_Production_Stockage_ECS, aType_Etude_Sensibilite));
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Idpriorite_Ch = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ch;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Idpriorite_Ecs = a_RT_Data_Production_Stockage_ECS.Idpriorite_Ecs;

            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Nb_Source = 2;
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Base(a_RT_Data_Production_Stockage_ECS, aCollectOrialpha, aCollectOribeta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RT_Data_Production_Stockage_ECS.V_tot));            
            // The backup exchanger coefficient uses V_tot_appoint. For example, V_tot = 200 and
            // V_tot_appoint = 100 give 1200 for the base pair (unless its source is a solar loop)
            // and 600 for the backup pair.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Create_Assemblage_Echangeur_Generateur_Appoint(a_RT_Data_Production_Stockage_ECS, a_RT_Data_Production_Stockage_ECS.V_tot_appoint));
            
            // Both tanks use a fixed 0.5 share, regardless of Statut_faux or the entered f_aux.
            // V_tot = 200 gives four zones of 0.05 for the base tank.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Principale(a_RT_Data_Production_Stockage_ECS, 0.5 );
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection[1].v_z = Calcul_Taille_Zone_Ballon_BA_Ballon_Appoint(a_RT_Data_Production_Stockage_ECS, 0.5);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Base(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal, a_RT_Data_Production_Stockage_ECS);
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection[0].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal.v_z, 0);

            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Principal);

            COMETH_Data_Gestion_Regulation_Thermostat_Ballon l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint = new COMETH_Data_Gestion_Regulation_Thermostat_Ballon();
            Remplit_Gestion_Regulation_Appoint(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint, a_RT_Data_Production_Stockage_ECS);
            // The backup thermostat copies the backup tank's zones at index 1, whereas in
            // single-tank builders both thermostats copy tank 0.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Ballon_Stockage_Collection[1].v_z.CopyTo(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint.v_z, 0);

            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Add(l_COMETH_Data_Gestion_Regulation_Thermostat_Ballon_Appoint);

            // f_aux is set to 0.5, matching the share used for both splits above.
            l_COMETH_Data_Assemblage_Ballon_AS_Ballon.Assemblage_Ballon.f_aux = 0.5;
            
            return l_COMETH_Data_Assemblage_Ballon_AS_Ballon;
        }
    }
}
