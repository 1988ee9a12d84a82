/*
 * Turns the generator data a user enters into the generator objects the calculation consumes,
 * choosing a builder from the runtime type of the input. The first Create_Generateur overload
 * handles solar loops and registered tank-source extensions, and hands every other input to the
 * two-argument overload. That overload unwraps a tank source to its inner generator, walks a chain
 * of type tests to a per-kind builder, returns registered instantaneous and backup-tank extensions
 * as they are, and throws for any type it does not recognise. The builders shown create a fresh
 * COMETH_Data object, copy fields from the input and fill in fixed values. The first matching type
 * test wins, so the order of the tests decides which builder runs.
 */
using COMETH.Data.Entree.Gen.Data_Generateur;
using RE2020.Data_RE2020.Entree.Gen;
using RE2020.Entree.Gen;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.ExtensionsManager.Pool_ExtensionsManager;
using RE2020.Extensions.PlugOut;
using System.Collections.Generic;

namespace RE2020.Prepro_RT
{
    /// <summary>
    /// Classe de dimensionnement d'un générateur à partir de la classe des données saisies par l'utilisateur
    /// </summary>
    partial class Prepro_Generateur_Service
    {

        /// <summary>
        /// Méthode de création des données EF pour le calcul du COMETH avec les sources solaires
        /// </summary>
        /// <param name="aRT_Data_Generateur">
        /// Données d'entrée
        /// </param>
        /// <param name="aCollect_Ori_Alpha">
        /// Liste des orientations alpha des capteurs
        /// </param>
        /// <param name="aCollect_Ori_Beta">
        /// Liste des orientations beta des capteurs
        /// </param>
        /// <param name="aE_Mode_de_calcul">
        /// Type de calcul pour la surcharge des capteurs PV 
        /// </param>
        /// <param name="aType_Etude_Sensibilite">
        /// Type d'étude de sensibilité
        /// </param>
        /// <param name="generationParent">
        /// Génération parente
        /// </param>
        /// <returns> La forme EF de sortie </returns>
        public NORBEMEX_Data_Generateur Create_Generateur(IRT_Data_Generateur aRT_Data_Generateur,
        List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta,
        Extensions.Enums.E_Mode_de_calcul aE_Mode_de_calcul,
        E_Type_Etude_Sensibilite aType_Etude_Sensibilite,
        RT_Data_Generation generationParent)
        {

            // Both concrete solar-loop types are tested before the extension interfaces, so an
            // input that is also an extension is built here. Any input that matches none of these
            // four tests goes to the two-argument overload at the end, and the orientation lists,
            // calculation mode and sensitivity type are not passed on.
            if (aRT_Data_Generateur is RT_Data_Source_Ballon_Base_Boucle_Solaire)
                return Create_Generateur_Boucle_Solaire((RT_Data_Source_Ballon_Base_Boucle_Solaire)aRT_Data_Generateur, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);

            else if (aRT_Data_Generateur is RT_Data_Boucle_Solaire_ProdCAD)
                return Create_Generateur_Boucle_Solaire((RT_Data_Boucle_Solaire_ProdCAD)aRT_Data_Generateur, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);

            else if (aRT_Data_Generateur is IData_Boucle_Solaire_ProdCAD_Extension)
            {
                // An extension is accepted only if its exact runtime type is a key in the
                // ExtensionsManager registry. Type keys compare by identity, so a subclass of a
                // registered type is rejected unless it is registered itself. A type that
                // implements the interface but is not registered throws NotAKnownExtension and
                // does not fall through to the other overload.
                if (ExtensionsManager.ObtientTypesDataBoucleSolaireProdCAD().ContainsKey(aRT_Data_Generateur.GetType()))
                    return Create_Generateur_Boucle_Solaire_Extension(aRT_Data_Generateur as Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
                else
                    throw new NotAKnownExtension(aRT_Data_Generateur.GetType());
            }

            else if (aRT_Data_Generateur is IData_Source_Ballon_Base_Extension)
            {
                // A registered tank-source extension that is not a solar loop is returned as is.
                // Because of the "as" cast, the result is null if it does not implement
                // NORBEMEX_Data_Generateur.
                if (ExtensionsManager.ObtientTypesDataSourceBallon().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    // T5_Twido_Data is tested before the general IRT_Data_Boucle_Solaire test, so
                    // it always takes this path. It is the only input in this overload that
                    // receives generationParent. The value is written onto the input object itself
                    // before the builder runs, so that object keeps the reference afterwards.
                    if (aRT_Data_Generateur is T5_Twido_Data)
                    {
                        (aRT_Data_Generateur as T5_Twido_Data).generationParentData = generationParent;
                        return Create_Generateur_T5Twido_Extension(aRT_Data_Generateur as Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
                    }
                    else if (aRT_Data_Generateur is Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire)
                        return Create_Generateur_Boucle_Solaire_Extension(aRT_Data_Generateur as Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
                    else
                        return aRT_Data_Generateur as NORBEMEX_Data_Generateur;
                }
                else
                    throw new NotAKnownExtension(aRT_Data_Generateur.GetType());
            }

            // This is reached only when none of the solar or tank-source tests matched. Only the
            // input data and generationParent are passed on.
            return Create_Generateur(aRT_Data_Generateur, generationParent);
        }

        /// <summary>
        /// Méthode de création des données EF pour le calcul du COMETH
        /// </summary>
        /// <param name="aRT_Data_Generateur">
        /// Données d'entrée
        /// </param> 
        /// <returns> La forme EF de sortie </returns>
        public NORBEMEX_Data_Generateur Create_Generateur(IRT_Data_Generateur aRT_Data_Generateur, RT_Data_Generation generationParent)
        {
            // The identifier is read before the variable can be replaced by the inner generator.
            // Copying it back afterwards keeps the parent production or storage link on the object
            // that the builders actually receive.
            int id_Parent_Production_Stockage = aRT_Data_Generateur.Id_Parent_Production_Stockage;

            if (aRT_Data_Generateur is RT_Data_Source_Ballon)
            {
                // A tank source is unwrapped only one level. The nested m_generateur is then
                // matched against the chain below, and the write on the next line changes that
                // nested object in place.
                aRT_Data_Generateur = (aRT_Data_Generateur as RT_Data_Source_Ballon).m_generateur;

                aRT_Data_Generateur.Id_Parent_Production_Stockage = id_Parent_Production_Stockage;
            }

            // Each test uses "is", so a derived type matches the first test for any of its base
            // types. Each branch returns at once with a new object from its builder, so at most
            // one builder runs.
            if (aRT_Data_Generateur is RT_Data_Generateur_Effet_Joule)
                return Create_Generateur_Generique_Electrique((RT_Data_Generateur_Effet_Joule)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Reseau_Fourniture)
                return Create_Generateur_Reseau_Chaleur((RT_Data_Generateur_Reseau_Fourniture)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Combustion)
                return Create_Generateur_Combustion((RT_Data_Generateur_Combustion)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Micro_Cogenerateur)
                return CreateMicroCogenerationChp((RT_Data_Generateur_Micro_Cogenerateur)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Pile_Combustible)
                return Create_Generateur_Pile_Combustible((RT_Data_Generateur_Pile_Combustible)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                return Create_Generateur_Thermodynamique((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                return Create_Generateur_Thermodynamique_Reversible((RT_Data_Generateur_Thermodynamique_Elec_Autre)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_DoubleService)
                return Create_Generateur_Thermodynamique_Elec_DoubleService((RT_Data_Generateur_Thermodynamique_Elec_DoubleService)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is Data_RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec)
                return Create_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec((Data_RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)
                return Create_Generateur_Thermodynamique_AbsoGaz_DoubleService((RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_TripleService)
                return Create_Generateur_Thermodynamique_Elec_TripleService((RT_Data_Generateur_Thermodynamique_Elec_TripleService)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Poele_Insert)
                return Create_Generateur_Poele_Insert((RT_Data_Generateur_Poele_Insert)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)
                return Create_Generateur_Thermodynamique_Absorption_Gaz((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
                return Create_Generateur_Thermodynamique_AbsoGaz_Reversible((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)
                return Create_Generateur_Thermodynamique_Moteur_Gaz((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
                return Create_Generateur_Thermodynamique_Moteur_Gaz_Reversible((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)
                return Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
                return Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)aRT_Data_Generateur);

            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage)
                return Create_Generateur_Thermodynamique_Hybride_Sans_Stockage((RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage)aRT_Data_Generateur);

            // This starts a new if chain, but every branch above returns. Reaching this point
            // therefore means no built-in generator type matched.
            if (aRT_Data_Generateur is IData_Generateur_Instantane_Extension)
            {
                // These three tests are independent ifs, not else-ifs, so a type matching several
                // of them gets each assignment. The parent generation is written before the
                // registration check, so an unregistered object is still changed before the
                // exception is thrown.
                if (aRT_Data_Generateur is T5_pelviLin_Data)
                    (aRT_Data_Generateur as T5_pelviLin_Data).generationParentData = generationParent;
                if (aRT_Data_Generateur is T5_GARTERIX_Data)
                    (aRT_Data_Generateur as T5_GARTERIX_Data).generationParentData = generationParent;
                if (aRT_Data_Generateur is T5_GARTERIX_Gaz_Data)
                    (aRT_Data_Generateur as T5_GARTERIX_Gaz_Data).generationParentData = generationParent;

                // A registered instantaneous extension is returned as is. The "as" cast yields
                // null if it does not implement NORBEMEX_Data_Generateur.
                if (ExtensionsManager.ObtientTypesDataGenerateurInstantane().ContainsKey(aRT_Data_Generateur.GetType()))
                    return aRT_Data_Generateur as NORBEMEX_Data_Generateur;
                else
                    throw new NotAKnownExtension(aRT_Data_Generateur.GetType());
            }

            else if (aRT_Data_Generateur is IData_Source_Ballon_Appoint_Extension)
            {
                // Registered backup-tank extensions are returned without any parent generation
                // being set, unlike the instantaneous extensions above.
                if (ExtensionsManager.ObtientTypesDataSourceBallonAppoint().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    // As with the other extension paths, the "as" cast returns null if the object
                    // does not implement NORBEMEX_Data_Generateur.
                    return aRT_Data_Generateur as NORBEMEX_Data_Generateur;
                }
                else
                    throw new NotAKnownExtension(aRT_Data_Generateur.GetType());
            }
            else if (aRT_Data_Generateur is PAC_CO2_Data)
                return Create_Generateur_Thermodynamique_PAC_CO2((PAC_CO2_Data)aRT_Data_Generateur);
            else
                throw new InputDataException("Generateur non reconnu. ");
        }

        /// <summary>
        /// Builds a wood stove or insert with fixed energy (wood), service (heating and hot water)
        /// and downstream fluid (water). Only the index, sizing ratio, nominal power, heating
        /// priority, efficiency, fan auxiliary power and fuel type come from the input. An
        /// uninitialised fuel type throws InputDataException.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Poele_Insert(RT_Data_Generateur_Poele_Insert aRT_Data_Generateur_Poele_Insert)
        {
            COMETH_Data_Generateur_Poele_Insert lRetour = new COMETH_Data_Generateur_Poele_Insert();

            lRetour.Index = aRT_Data_Generateur_Poele_Insert.Index;
            lRetour.Rdim = aRT_Data_Generateur_Poele_Insert.Rdim;
            lRetour.Id_En_Gen = E_Id_En_Gen.Bois;
            // The nominal power is scaled by Constants.C_W_kW, the same factor the fuel-cell
            // builder applies to its fractions of P_th_nom. The heat-network builder uses a
            // literal 1000 instead.
            lRetour.Pn_Gen = aRT_Data_Generateur_Poele_Insert.Pngen * Constants.C_W_kW;
            lRetour.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_ECS;
            lRetour.Id_type = E_Generateur.Poele_Insert_Bois;
            lRetour.Id_Fl_Aval = E_Id_Fluide.Eau;
            lRetour.Nb_Temp_Aval = 2;
            // The fuel-cell and heat-network builders set the same pair of downstream temperature
            // bounds.
            lRetour.Theta_max_av_IGen = 1000;
            lRetour.Theta_min_av_IGen = -273;

            lRetour.Idpriorite_Ch = aRT_Data_Generateur_Poele_Insert.Idpriorite_Ch;

            lRetour.Eta_H_sys_N = aRT_Data_Generateur_Poele_Insert.Eta_H_sys_N;
            lRetour.Pauxvent = aRT_Data_Generateur_Poele_Insert.Pauxvent;

            // The fuel type is checked only after the other fields are copied. On failure the
            // partly filled object is dropped, and the exception carries the stove name and the
            // input object.
            if (aRT_Data_Generateur_Poele_Insert.TypeCombustibleBois == RT_TypesCombustiblesBois.Noninitialisee)
            {
                throw new InputDataException("Poêle à bois (" + aRT_Data_Generateur_Poele_Insert.Name + "): le type de combustible bois n'est pas défini.", aRT_Data_Generateur_Poele_Insert);
            }
            
            lRetour.TypeCombustibleBois = aRT_Data_Generateur_Poele_Insert.TypeCombustibleBois;

            return lRetour;
        }

        /// <summary>
        /// Méthode de calcul du coefficient de sensibilité à la température de Pmax, TMaxe ou Pauxi
        /// </summary>
        /// <param name="Y"> Variable dont on veut calculer le coefficient de sensibilité</param> 
        /// <param name="Yref"> Valeur de la variable à la température nominale Tnom </param>
        /// <param name="T"> Température à laquelle la variable Y est donnée </param>
        /// <param name="Tref"> Température nominale </param> 
        /// <returns> Coefficient de sensibilité</returns>
        public double CalculAlpha(double Y, double Yref, double T, double Tref)
        {
            // The expression evaluates left to right as (1/Yref)·(Y−Yref)/(T−Tref)·100, which is
            // the relative change of Y per degree, in percent. For example, Y=9, Yref=10, T=45 and
            // Tref=35 give 0.1·(−1)/10·100 = −1. With Yref equal to 0, or with T equal to Tref,
            // the double division gives infinity or NaN rather than throwing.
            double alpha = 1 / Yref * (Y - Yref) / (T - Tref) * 100;

            return alpha;
        }

        /// <summary>
        /// Builds a fuel-cell cogeneration generator. Statuses turn into reduction factors on
        /// efficiencies. Temperature-sensitivity coefficients come either from a second operating
        /// point or from per-type defaults. The auxiliary, standby and two-phase start-up powers
        /// are set per cell type, and the object is left in its start-up state.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Pile_Combustible(RT_Data_Generateur_Pile_Combustible aRT_Data_Generateur_Pile_Combustible)
        {
            COMETH_Data_Generateur_Pile_Combustible lRetour = new COMETH_Data_Generateur_Pile_Combustible();

            // The shutdown threshold stays 0 for a cell type other than high or low temperature.
            // Such a type still throws later in this method, at the latest at the final type
            // check.
            double t_arret_seuil = 0;
            double k_P_th_nom;
            int t_dem_1;
            int t_dem_2;
            // These three start at 0 because only the Defaut and Declare branches below assign
            // them. Any other Statut_Carac_Secondaires value leaves them at 0.
            double Pwaux_nom = 0;
            double Pwaux_0 = 0;
            double Phi_th_stab_30 = 0;
            double Pcons_dem_1;
            double Pwelec_util_dem_1;
            double P_th_util_dem_1;
            double Pcons_dem_2;
            double Pwelec_util_dem_2;
            double P_th_util_dem_2;
            double Pprelec_dem_2;

            // ontétabli ces valeurs dans le fichier CEE_Cogenerateur pile à combustible
            lRetour.Index = aRT_Data_Generateur_Pile_Combustible.Index;
            lRetour.Rdim = aRT_Data_Generateur_Pile_Combustible.Rdim;
            lRetour.Id_En_Gen = E_Id_En_Gen.Electrique;
            lRetour.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Cogeneration_Electricite_Chauffage_ECS;
            lRetour.Id_Fl_Aval = E_Id_Fluide.EauGlycolee;
            lRetour.Nb_Temp_Aval = 2; //Température en entrée et sortie du coté chaud du générateur
            lRetour.Theta_max_av_IGen = 1000;
            lRetour.Theta_min_av_IGen = -273;
            lRetour.Idpriorite_Ch = aRT_Data_Generateur_Pile_Combustible.Idpriorite_Ch;
            lRetour.Idpriorite_Ecs = aRT_Data_Generateur_Pile_Combustible.Idpriorite_Ecs;
            lRetour.Id_Pos_Gen = aRT_Data_Generateur_Pile_Combustible.Id_Pos_Gen;
            lRetour.p_Qpg = aRT_Data_Generateur_Pile_Combustible.p_Qpg;
            lRetour.Statut_nom = aRT_Data_Generateur_Pile_Combustible.Statut_nom;
            lRetour.Is_Perf_Autre_Point = aRT_Data_Generateur_Pile_Combustible.Is_Perf_Autre_Point;
            lRetour.Statut_Autre_Point = aRT_Data_Generateur_Pile_Combustible.Statut_Autre_Point;
            lRetour.Statut_Carac_Secondaires = aRT_Data_Generateur_Pile_Combustible.Statut_Carac_Secondaires;
            // The nominal temperature is the mean of the flow and return temperatures. For
            // example, 60 and 40 give 50, which CalculAlpha later uses as the reference.
            lRetour.Tnom = 0.5 * (aRT_Data_Generateur_Pile_Combustible.T_dep_nom + aRT_Data_Generateur_Pile_Combustible.T_ret_nom);
            lRetour.Type_Pile = aRT_Data_Generateur_Pile_Combustible.Type_Pile;


            // The high-temperature cell gets a threshold of 3 and the low-temperature cell gets 6.
            // The value is stored on the result through the _t_arret_seuil field.
            if (lRetour.Type_Pile == Extensions.Enums.E_Type_Pile.Haute_Temperature) { t_arret_seuil = 3; }
            else if (lRetour.Type_Pile == Extensions.Enums.E_Type_Pile.Basse_Temperature) { t_arret_seuil = 6; }

            lRetour._t_arret_seuil = t_arret_seuil;


            // The status selects a factor of 1, 0.9 or 0.8, and any other status throws. Despite
            // its name, the factor scales the two efficiencies and not P_th_nom. For example, a
            // Justifi status turns R_th_nom = 0.9 into 0.81.
            if (lRetour.Statut_nom == E_Valeur_Certifie_Justifiee_Declaree.Certifi)
            {
                k_P_th_nom = 1;
            }
            else if (lRetour.Statut_nom == E_Valeur_Certifie_Justifiee_Declaree.Justifi)
            {
                k_P_th_nom = 0.9;
            }
            else if (lRetour.Statut_nom == E_Valeur_Certifie_Justifiee_Declaree.Dclar)
            {
                k_P_th_nom = 0.8;
            }
            else
            {
                throw new System.Exception("Générateur Pile à combustible : statut de donnée non reconnu. Modifier la valeur du paramètre Statut_nom");
            }

            //-----------récupérer la datavalidité des performances hors nominales pour appliquer les k_P_th_nom---------
            lRetour.P_th_nom = aRT_Data_Generateur_Pile_Combustible.P_th_nom;
            lRetour.R_th_nom = aRT_Data_Generateur_Pile_Combustible.R_th_nom * k_P_th_nom;
            lRetour.R_elec_nom = aRT_Data_Generateur_Pile_Combustible.R_elec_nom * k_P_th_nom;
            // When a second operating point is declared, its temperature, power and efficiencies
            // replace the default coefficients. The factor variable is reused here for
            // Statut_Autre_Point. This is only correct because the nominal efficiencies were
            // already scaled just above.
            if(lRetour.Is_Perf_Autre_Point == RT_Oui_Non.Oui)
            {
                lRetour.T_autre = 0.5 * (aRT_Data_Generateur_Pile_Combustible.T_dep_autre + aRT_Data_Generateur_Pile_Combustible.T_ret_autre);
                if (lRetour.Statut_Autre_Point == E_Valeur_Certifie_Justifiee_Declaree.Certifi)
                {
                    k_P_th_nom = 1;
                }
                else if (lRetour.Statut_Autre_Point == E_Valeur_Certifie_Justifiee_Declaree.Justifi)
                {
                    k_P_th_nom = 0.9;
                }
                else if (lRetour.Statut_Autre_Point == E_Valeur_Certifie_Justifiee_Declaree.Dclar)
                {
                    k_P_th_nom = 0.8;
                }
                else
                {
                    throw new System.Exception("Générateur Pile à combustible: statut de donnée non reconnu. Modifier la valeur du paramètre Statut_autre");
                }
                lRetour.P_th_autre = aRT_Data_Generateur_Pile_Combustible.P_th_autre;
                lRetour.R_th_autre = aRT_Data_Generateur_Pile_Combustible.R_th_autre * k_P_th_nom;
                lRetour.R_elec_autre = aRT_Data_Generateur_Pile_Combustible.R_elec_autre * k_P_th_nom;
                // The coefficients compare the two points, and both efficiencies are already
                // multiplied by their status factors. When both statuses are equal, the factor
                // cancels. For example, P_th_nom=1, P_th_autre=0.9, Tnom=50 and T_autre=40 give
                // (−0.1/1)/(−10)·100 = 1.
                lRetour.alpha_P_th = CalculAlpha(lRetour.P_th_autre, lRetour.P_th_nom, lRetour.T_autre,lRetour.Tnom);
                lRetour.alpha_R_th = CalculAlpha(lRetour.R_th_autre, lRetour.R_th_nom, lRetour.T_autre, lRetour.Tnom);
                lRetour.alpha_R_elec = CalculAlpha(lRetour.R_elec_autre, lRetour.R_elec_nom, lRetour.T_autre, lRetour.Tnom);
            }
            else
            {
                // Without a second point, fixed coefficients are used per cell type. The
                // electrical efficiency coefficient is 0 for the high-temperature cell and −0.1
                // for the low-temperature cell. An unknown type throws.
                if (lRetour.Type_Pile == Extensions.Enums.E_Type_Pile.Haute_Temperature)
                {
                    lRetour.alpha_P_th = -0.8;
                    lRetour.alpha_R_th = -0.8;
                    lRetour.alpha_R_elec = 0;
                }
                else if (lRetour.Type_Pile == Extensions.Enums.E_Type_Pile.Basse_Temperature)
                {
                    lRetour.alpha_P_th = -1.1;
                    lRetour.alpha_R_th = -1.2;
                    lRetour.alpha_R_elec = -0.1;
                } 

                else
                {
                    throw new System.Exception("Générateur Pile à combustible: type de pile non reconnu. Modifier la valeur du paramètre Type_Pile");
                }

            }

            // With default secondary characteristics, the auxiliary and standby powers are
            // fractions of P_th_nom scaled by C_W_kW. With declared characteristics, the input
            // values are copied without any scaling. The start-up values are always computed from
            // P_th_nom, whatever the status.
            if (lRetour.Type_Pile == Extensions.Enums.E_Type_Pile.Haute_Temperature) // Pile haute temperature
            {
                if (lRetour.Statut_Carac_Secondaires == Extensions.Enums.RT_Valeur_Declaree_Defaut.Defaut)
                {
                    Pwaux_nom = 0.03 * lRetour.P_th_nom * Constants.C_W_kW;
                    Pwaux_0 = 0.02 * lRetour.P_th_nom * Constants.C_W_kW;
                    Phi_th_stab_30 = 0.12 * lRetour.P_th_nom * Constants.C_W_kW;
                }
                else if (lRetour.Statut_Carac_Secondaires == Extensions.Enums.RT_Valeur_Declaree_Defaut.Declare)
                {
                    Pwaux_nom = aRT_Data_Generateur_Pile_Combustible.Pwaux_nom;
                    Pwaux_0 = aRT_Data_Generateur_Pile_Combustible.Pwaux_0;
                    Phi_th_stab_30 = aRT_Data_Generateur_Pile_Combustible.Phi_th_stab_30;
                }

                // In the high-temperature cell, both start-up phases last 1. Phase 1 produces no
                // useful heat, and phase 2 produces no useful electricity.
                t_dem_1 = 1 ; // Mis à 1 donne des démarrages plus rapides.
                t_dem_2 = 1;
                Pcons_dem_1 = 0.8 * lRetour.P_th_nom * Constants.C_W_kW;
                Pwelec_util_dem_1 = 0.4 * lRetour.P_th_nom * Constants.C_W_kW;
                P_th_util_dem_1 = 0;  
                Pcons_dem_2 = 1.3 * lRetour.P_th_nom * Constants.C_W_kW;
                Pwelec_util_dem_2 = 0;
                P_th_util_dem_2 = 0.2 * lRetour.P_th_nom * Constants.C_W_kW;
                Pprelec_dem_2 = 0.5 * lRetour.P_th_nom * Constants.C_W_kW;
            }

            else if (lRetour.Type_Pile == Extensions.Enums.E_Type_Pile.Basse_Temperature) // Pile basse temperature
            {
                if (lRetour.Statut_Carac_Secondaires == Extensions.Enums.RT_Valeur_Declaree_Defaut.Defaut)
                {
                    Pwaux_nom = 0.09 * lRetour.P_th_nom * Constants.C_W_kW;
                    Pwaux_0 = 0.01 * lRetour.P_th_nom * Constants.C_W_kW;
                    Phi_th_stab_30 = 0.17 * lRetour.P_th_nom * Constants.C_W_kW;
                }
                else if (lRetour.Statut_Carac_Secondaires == Extensions.Enums.RT_Valeur_Declaree_Defaut.Declare)
                {
                    Pwaux_nom = aRT_Data_Generateur_Pile_Combustible.Pwaux_nom; 
                    Pwaux_0 = aRT_Data_Generateur_Pile_Combustible.Pwaux_0;
                    Phi_th_stab_30 = aRT_Data_Generateur_Pile_Combustible.Phi_th_stab_30;


                }
                // In the low-temperature cell, phase 1 lasts 3 instead of 1, and phase 1 also
                // produces useful heat (0.7 of P_th_nom). Phase 2 again produces no useful
                // electricity.
                t_dem_1 = 3;
                t_dem_2 = 1;
                Pcons_dem_1 = 0.4 * lRetour.P_th_nom * Constants.C_W_kW;
                Pwelec_util_dem_1 = 2.5 * lRetour.P_th_nom * Constants.C_W_kW;
                P_th_util_dem_1 = 0.7 * lRetour.P_th_nom * Constants.C_W_kW;
                Pcons_dem_2 = 1.9 * lRetour.P_th_nom * Constants.C_W_kW;
                Pwelec_util_dem_2 = 0;
                P_th_util_dem_2 = 0.9 * lRetour.P_th_nom * Constants.C_W_kW;
                Pprelec_dem_2 = 0.6 * lRetour.P_th_nom * Constants.C_W_kW;
            }
            else
            {
                throw new System.Exception("Générateur Pile à combustible: type de pile non reconnu. Modifier la valeur du paramètre Type_Pile");
            }

            // The target names differ from the local names: Pcons_dem_* goes to Pcons_gaz_dem_*,
            // Pwelec_util_dem_* goes to Welec_dem_*, and P_th_util_dem_* goes to P_th_dem_*.
            lRetour.Pwaux_nom = Pwaux_nom;
            lRetour.Pwaux_0 = Pwaux_0;
            lRetour.Phi_th_stab_30 = Phi_th_stab_30;
            lRetour.t_dem_1 = t_dem_1;
            lRetour.t_dem_2 = t_dem_2;
            lRetour.Pcons_gaz_dem_1 = Pcons_dem_1;
            lRetour.Welec_dem_1 = Pwelec_util_dem_1;
            lRetour.P_th_dem_1 = P_th_util_dem_1;
            lRetour.Pcons_gaz_dem_2 = Pcons_dem_2;
            lRetour.Welec_dem_2 = Pwelec_util_dem_2;
            lRetour.P_th_dem_2 = P_th_util_dem_2;
            lRetour.Pprelec_dem_2 = Pprelec_dem_2;
            // Both start-up counters start at zero and Demarrage is true, so the generator begins
            // in its start-up sequence.
            lRetour.t_dem_cur_1 = 0;
            lRetour.t_dem_cur_2 = 0;
            lRetour.Demarrage = true;
            return lRetour;
        }

        /// <summary>
        /// Méthode de création des données EF pour le calcul du COMETH
        /// </summary>
        /// <param name="a_RT_Data_Generateur_Reseau_Chaleur">
        /// Données d'entrée
        /// </param> 
        /// <returns> La forme EF de sortie </returns>
        private COMETH_Data_Generateur Create_Generateur_Reseau_Chaleur(RT_Data_Generateur_Reseau_Fourniture a_RT_Data_Generateur_Reseau_Chaleur)
        {
            // Builds a district heating or cooling network supply. Unlike the other builders
            // shown, it also copies Name. The network kind and the requested service must agree,
            // or InputDataException is thrown.
            COMETH_Data_Generateur_Reseau_Chaleur lRetour = new COMETH_Data_Generateur_Reseau_Chaleur();

            lRetour.Index = a_RT_Data_Generateur_Reseau_Chaleur.Index;
            lRetour.Name = a_RT_Data_Generateur_Reseau_Chaleur.Name;
            // A cooling network (RFF) must request Refroidissement, and its B_ss, D_ss and
            // Theta_prs are forced to 0. Any other network must not request Refroidissement, and
            // those three values are copied from the input.
            if (a_RT_Data_Generateur_Reseau_Chaleur.Reseau == E_Reseau_Urbain.RFF)
            {
                if (a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen != E_Id_FouGen_Mod3.Refroidissement)
                    throw new InputDataException("L'Id_Fou_Gen du réseau de froid doit être Refroidissement");

                lRetour.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
                lRetour.B_ss = 0;
                lRetour.D_ss = 0;
                lRetour.Theta_prs = 0;
            }
            else
            {
                if (a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen == E_Id_FouGen_Mod3.Refroidissement)
                    throw new InputDataException("L'Id_Fou_Gen du réseau de chaleur ne peut pas être Refroidissement");

                // The service is converted by a plain enum cast. This relies on E_Id_FouGen_Mod3
                // and RT_Types_Fonctionnements_Generateur sharing the same underlying numeric
                // values.
                lRetour.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen;
                lRetour.B_ss = a_RT_Data_Generateur_Reseau_Chaleur.B_ss;
                lRetour.D_ss = a_RT_Data_Generateur_Reseau_Chaleur.D_ss;
                lRetour.Theta_prs = a_RT_Data_Generateur_Reseau_Chaleur.Theta_prs;
            }
            // The supply power is multiplied by a literal 1000, not by Constants.C_W_kW. For
            // example, P_Ess = 50 gives Pn_Gen = 50000.
            lRetour.Pn_Gen = a_RT_Data_Generateur_Reseau_Chaleur.P_Ess * 1000;
            lRetour.Rdim = a_RT_Data_Generateur_Reseau_Chaleur.Rdim;
            lRetour.Nb_Temp_Aval = 2; // Température en entrée et sortie du coté chaud du générateur
            lRetour.Theta_max_av_IGen = 1000;
            lRetour.Theta_min_av_IGen = -273;
            // All three priorities are copied whatever the network kind, including the heating and
            // hot-water priorities of a cooling network.
            lRetour.Idpriorite_Ch = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Ch;
            lRetour.Idpriorite_Fr = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Fr;
            lRetour.Idpriorite_Ecs = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Ecs;
            return lRetour;
        }

        /// <summary>
        /// Récupération du PCIS du combustible
        /// </summary>
        /// <param name="aGaz">enum type du combustible</param>
        /// <returns></returns>
        private double Get_PCSI_Gaz(E_Combustible_Gaz aGaz)
        {
            // Coefficients recommandés pour des PCI gaz naturel et propane.
            if (aGaz == E_Combustible_Gaz.GN) return 1.11;
            else if (aGaz == E_Combustible_Gaz.GPL) return 1.09;

            // Only GN (1.11) and GPL (1.09) have a coefficient, and any other gas value throws
            // InputDataException.
            throw new InputDataException("Type de combustible gaz non reconnu");
        }
        
        /// <summary>
        /// Maps the combustion generator's ventilation type to a fixed coefficient: Depression
        /// gives 0.5, Naturelle gives 0.75 and Balaee gives 1.
        /// </summary>
        private double Get_P_Qp_g(E_Ventilation_Generateur_Combustion aVentilation)
        {
            // Valeurs recommandées
            if (aVentilation == E_Ventilation_Generateur_Combustion.Depression) return 0.5;
            else if (aVentilation == E_Ventilation_Generateur_Combustion.Naturelle) return 0.75;
            else if (aVentilation == E_Ventilation_Generateur_Combustion.Balaee) return 1;

            // Any ventilation value other than these three throws InputDataException rather than
            // returning a default.
            throw new InputDataException("Type de ventilation du générateur à combustion non reconnu");
        }
    }
}
