/*
 * Turns input generator descriptions into generator objects for the calculation, choosing a
 * builder from each object's runtime type. The first Create_Generateur overload handles solar
 * loops and storage-tank-source extensions, and passes everything else to the second overload. The
 * second overload unwraps a plain tank source, then runs its type tests in a fixed order, so the
 * first matching test wins. Registered extension types are returned unchanged, and unregistered
 * ones throw NotAKnownObject. The builders shown (stove, fuel cell, heat or cold network) copy
 * identifiers and priorities, scale power inputs by 1000, set fixed downstream temperature bounds
 * and throw when an enum value is not recognised.
 */
using RE2020.Entree.Gen;
using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Core;

namespace RE2020.Services.PreProcessing
{
    partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Prépro générateur
        /// </summary>
        public NORBEMEX_Data_Generateur Create_Generateur(IRT_Data_Generateur aRT_Data_Generateur, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Generation generationParent)
        {
            // Solar-loop tank sources are tested first. Because the tests are sequential, an
            // object matching several of them takes the earliest branch.
            if (aRT_Data_Generateur is RT_Data_Source_Ballon_Base_Boucle_Solaire)
            {
                // Only the solar-loop builders receive the alpha/beta orientation lists, the
                // calculation mode and the sensitivity-study type. The fallback overload at the
                // end takes none of them.
                return Create_Generateur_Boucle_Solaire((RT_Data_Source_Ballon_Base_Boucle_Solaire)aRT_Data_Generateur, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
            }
            //Cas d'un boucle solaire ProdCAD
            if (aRT_Data_Generateur is RT_Data_Boucle_Solaire_ProdCAD)
            {
                return Create_Generateur_Boucle_Solaire((RT_Data_Boucle_Solaire_ProdCAD)aRT_Data_Generateur, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
            }
            //Cas d'une extension boucle solaire ProdCAD
            if (aRT_Data_Generateur is IData_Boucle_Solaire_ProdCAD_Extension aData_Boucle_Solaire_ProdCAD_Extension)
            {
                // Registration is looked up by exact runtime type (GetType) as a dictionary key,
                // so a subclass of a registered type is not found and throws.
                if (ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataBoucleSolaireProdCAD().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    return Create_Generateur_Boucle_Solaire_Extension(aRT_Data_Generateur as IRT_Data_Boucle_Solaire, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite); ;
                }
                else
                {
                    throw new NotAKnownObject(aRT_Data_Generateur.GetType());
                }
            }
            // Tank-source extensions must be registered in the source-tank dictionary. Any other
            // object that reached this point goes to the else branch and the second overload.
            if (aRT_Data_Generateur is IData_Source_Ballon_Base_Extension aIData_Source_Ballon_Base_Extension)
            {
                if (ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataSourceBallon().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    // In this overload only a T5_Twido_Data object receives the parent generation,
                    // and it receives it before its builder runs.
                    if (aRT_Data_Generateur is T5_Twido_Data T5_Twido_Data)
                    {
                        T5_Twido_Data.generationParentData = generationParent;
                        return Create_Generateur_T5Twido_Extension(aRT_Data_Generateur as IRT_Data_Boucle_Solaire, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
                    }
                    else if (aRT_Data_Generateur is IRT_Data_Boucle_Solaire)
                    {
                        // Other registered tank-source extensions that also implement the
                        // solar-loop interface share the generic extension solar-loop builder.
                        return Create_Generateur_Boucle_Solaire_Extension(aRT_Data_Generateur as IRT_Data_Boucle_Solaire, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite); ;
                    }
                    else
                    {
                        // Remaining registered tank-source extensions are returned as they are,
                        // cast to NORBEMEX_Data_Generateur, with no conversion.
                        return aRT_Data_Generateur as NORBEMEX_Data_Generateur;
                    }
                }
                else
                {
                    throw new NotAKnownObject(aRT_Data_Generateur.GetType());
                }
            }
            else
            {
                // The orientation lists, calculation mode and sensitivity type are dropped here,
                // and only the parent generation is passed on.
                return Create_Generateur(aRT_Data_Generateur, generationParent);
            }
        }

        /// <summary>
        /// Dispatches non-solar generators by runtime type to one builder each. Registered
        /// extension types are passed through unchanged, and a type matched by no test ends in
        /// InputDataException. A null argument fails earlier, on the first property read.
        /// </summary>
        public NORBEMEX_Data_Generateur Create_Generateur(IRT_Data_Generateur aRT_Data_Generateur, RT_Data_Generation generationParent)
        {
            // Previous stommage id parent value to restore after init
            int previousStommageIdParent = aRT_Data_Generateur.Id_Parent_Production_Stockage;


            // A plain tank source wraps an inner generator. The inner generator replaces the
            // argument, so every type test below runs on it rather than on the wrapper.
            if (aRT_Data_Generateur is RT_Data_Source_Ballon)
            {
                aRT_Data_Generateur = ((aRT_Data_Generateur) as RT_Data_Source_Ballon).m_generateur;
                // The inner generator takes the wrapper's storage parent id, read before
                // unwrapping. For example, a wrapper with id 7 and an inner generator with id 0
                // leaves the inner one at 7.
                aRT_Data_Generateur.Id_Parent_Production_Stockage = previousStommageIdParent;
            }


            //Cas d'un radiateur électrique
            if (aRT_Data_Generateur is RT_Data_Generateur_Effet_Joule)
            {
                return Create_Generateur_Generique_Electrique((RT_Data_Generateur_Effet_Joule)aRT_Data_Generateur);
            }
            //Cas d'un réseau
            if (aRT_Data_Generateur is RT_Data_Generateur_Reseau_Fourniture)
            {
                return Create_Generateur_Reseau_Chaleur((RT_Data_Generateur_Reseau_Fourniture)aRT_Data_Generateur);
            }
            //Cas d'un générateur à combustion
            if (aRT_Data_Generateur is RT_Data_Generateur_Combustion)
            {
                return Create_Generateur_Combustion((RT_Data_Generateur_Combustion)aRT_Data_Generateur);
            }
            // Micro-cogenerators go to CreateMicroCogenerationChp.
            if (aRT_Data_Generateur is RT_Data_Generateur_Micro_Cogenerateur)
            {
                return CreateMicroCogenerationChp((RT_Data_Generateur_Micro_Cogenerateur)aRT_Data_Generateur);
            }
            // Cas d'un generateur pile à combustible
            if (aRT_Data_Generateur is RT_Data_Generateur_Pile_Combustible)
            {
                return Create_Generateur_Pile_Combustible((RT_Data_Generateur_Pile_Combustible)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo non réversible 
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
            {
                return Create_Generateur_Thermodynamique((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo  réversible
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
            {
                return Create_Generateur_Thermodynamique_Reversible((RT_Data_Generateur_Thermodynamique_Elec_Autre)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo electrique double service
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_DoubleService)
            {
                return Create_Generateur_Thermodynamique_Elec_DoubleService((RT_Data_Generateur_Thermodynamique_Elec_DoubleService)aRT_Data_Generateur);
            }
            // This test comes after the generic electric double-service test, so the order decides
            // which builder handles a type that would match both.
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec)
            {
                return Create_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec((RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo absorption gaz double service
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)
            {
                return Create_Generateur_Thermodynamique_AbsoGaz_DoubleService((RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo electrique triple service
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_TripleService)
            {
                return Create_Generateur_Thermodynamique_Elec_TripleService((RT_Data_Generateur_Thermodynamique_Elec_TripleService)aRT_Data_Generateur);
            }
            // Cas d'un generateur bois poele a insertion
            if (aRT_Data_Generateur is RT_Data_Generateur_Poele_Insert)
            {
                return Create_Generateur_Poele_Insert((RT_Data_Generateur_Poele_Insert)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo absorption gaz non réversible
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)
            {
                return Create_Generateur_Thermodynamique_Absorption_Gaz((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo absorption gaz réversible
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
            {
                return Create_Generateur_Thermodynamique_AbsoGaz_Reversible((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo moteur gaz non réversible
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)
            {
                return Create_Generateur_Thermodynamique_Moteur_Gaz((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo moteur gaz réversible
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
            {
                return Create_Generateur_Thermodynamique_Moteur_Gaz_Reversible((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo moteur gaz avec ECS non réversible
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)
            {
                return Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo moteur gaz avec ECS réversible
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
            {
                return Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)aRT_Data_Generateur);
            }
            // Cas d'un generateur thermo hybride sans stockage
            if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage)
            {
                return Create_Generateur_Thermodynamique_Hybride_Sans_Stockage((RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage)aRT_Data_Generateur);
            }
            // Instantaneous generator extensions are handled here. The three T5 data types each
            // receive the parent generation through separate, independent checks before the
            // registry lookup.
            if (aRT_Data_Generateur is IData_Generateur_Instantane_Extension aIData_Generateur_Instantane_Extension)
            {
                if (aRT_Data_Generateur is T5_pelviLin_Data T5_pelviLin_Data)
                {
                    T5_pelviLin_Data.generationParentData = generationParent;

                }
                
                if (aRT_Data_Generateur is T5_GARTERIX_Data T5_GARTERIX_Data)
                {
                    T5_GARTERIX_Data.generationParentData = generationParent;

                }
                if (aRT_Data_Generateur is T5_GARTERIX_Gaz_Data T5_GARTERIX_Gaz_Data)
                {
                    T5_GARTERIX_Gaz_Data.generationParentData = generationParent;

                }

                // The parent generation is assigned before registration is checked. An
                // unregistered T5 object therefore still has generationParentData set when
                // NotAKnownObject is thrown.
                if (ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataGenerateurInstantane().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    // Registered instantaneous extensions pass through without conversion.
                    return aRT_Data_Generateur as NORBEMEX_Data_Generateur;
                }
                else
                {
                    throw new NotAKnownObject(aRT_Data_Generateur.GetType());
                }
            }
            // Backup tank-source extensions follow the same pattern: an exact-type registry
            // lookup, then either passthrough or NotAKnownObject.
            if (aRT_Data_Generateur is IData_Source_Ballon_Appoint_Extension aIData_Source_Ballon_Appoint_Extension)
            {
                if (ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataSourceBallonAppoint().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    return aRT_Data_Generateur as NORBEMEX_Data_Generateur;
                }
                else
                {
                    throw new NotAKnownObject(aRT_Data_Generateur.GetType());
                }
            }
            // PAC_CO2_Data is tested after every extension branch, so it is the last recognised
            // type.
            if (aRT_Data_Generateur is PAC_CO2_Data)
            {
                return Create_Generateur_Thermodynamique_PAC_CO2((PAC_CO2_Data)aRT_Data_Generateur);
            }
            else
            {
                // This is reached by any object that none of the type tests above matched.
                throw new InputDataException("Generateur non reconnu. ");
            }
        }




        /// <summary>
        /// Builds a stove or insert generator. It copies the index, Rdim, heating priority, system
        /// efficiency and fan power, and fixes the energy to wood, the function to heating, the
        /// downstream fluid to air and the downstream temperature count to 2.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Poele_Insert(RT_Data_Generateur_Poele_Insert aRT_Data_Generateur_Poele_Insert)
        {
            // Pngen is multiplied by 1000, so 8 becomes 8000. The bounds 1000 and -273 put no
            // practical limit on downstream temperature.
            COMETH_Data_Generateur_Poele_Insert aCOMETH_Data_Generateur_Poele_Insert = new COMETH_Data_Generateur_Poele_Insert()
            {
                Index = aRT_Data_Generateur_Poele_Insert.Index,
                Rdim = aRT_Data_Generateur_Poele_Insert.Rdim,
                Id_En_Gen = E_Id_En_Gen.Bois,
                Pn_Gen = aRT_Data_Generateur_Poele_Insert.Pngen * 1000,
                Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage,
                Id_type = E_Generateur.Poele_a_bois,
                Id_Fl_Aval = E_Id_Fluide.Air,
                Nb_Temp_Aval = 2,
                Theta_max_av_IGen = 1000,
                Theta_min_av_IGen = -273,
                Idpriorite_Ch = aRT_Data_Generateur_Poele_Insert.Idpriorite_Ch,
                Eta_H_sys_N = aRT_Data_Generateur_Poele_Insert.Eta_H_sys_N,
                Pauxvent = aRT_Data_Generateur_Poele_Insert.Pauxvent
            };

            // The wood fuel type is validated after the object is built. A missing type throws
            // InputDataException naming the stove and carrying the input object, and the partly
            // built result is discarded.
            if (aRT_Data_Generateur_Poele_Insert.TypeCombustibleBois == RT_TypesCombustiblesBois.sansObjet)
            {
                throw new InputDataException("Poêle à bois (" + aRT_Data_Generateur_Poele_Insert.Name + "): le type de combustible bois n'est pas défini.", aRT_Data_Generateur_Poele_Insert);
            }

            // The fuel type is assigned outside the initializer, so it is only set once the check
            // above has passed.
            aCOMETH_Data_Generateur_Poele_Insert.TypeCombustibleBois = aRT_Data_Generateur_Poele_Insert.TypeCombustibleBois;

            return aCOMETH_Data_Generateur_Poele_Insert;
        }


        /// <summary>
        /// Returns the relative change of Y against Yref per unit change of T, as a percentage,
        /// evaluated left to right. For Y=4.2, Yref=4, T=40 and Tref=50: 1/4·0.2/(-10)·100 = -0.5.
        /// With doubles, T equal to Tref or Yref of 0 gives infinity or NaN rather than an
        /// exception.
        /// </summary>
        public double CalculAlpha(double Y, double Yref, double T, double Tref)
        {
            return 1 / Yref * (Y - Yref) / (T - Tref) * 100;
        }

        /// <summary>
        /// Maps the gas type to a fixed factor: 1.11 for natural gas and 1.09 for GPL. Any other
        /// value throws InputDataException.
        /// </summary>
        double Get_PCSI_Gaz(E_Combustible_Gaz aGaz)
        {
            switch (aGaz)
            {
                case E_Combustible_Gaz.Gaz_naturel:
                    return 1.11;
                case E_Combustible_Gaz.GPL:
                    return 1.09;
                default:
                    throw new InputDataException("Type de combustible gaz non reconnu");
            }
        }


        /// <summary>
        /// Maps the combustion generator's ventilation type to a factor: 0.5 with no fan, 0.75 with
        /// ventilation and 1 with a flap. Any other value throws InputDataException.
        /// </summary>
        double Get_P_Qp_g(E_Ventilation_Generateur_Combustion aVentilation)
        {
            switch (aVentilation)
            {
                case E_Ventilation_Generateur_Combustion.Absence_de_ventilateur:
                    return 0.5;
                case E_Ventilation_Generateur_Combustion.Presence_de_ventilation:
                    return 0.75;
                case E_Ventilation_Generateur_Combustion.Clapet:
                    return 1;
                default:
                    throw new InputDataException("Type de ventilation du générateur à combustion non reconnu");
            }
        }

        /// <summary>
        /// Renvoi un objet COMETH_Data_Generateur_Pile_Combustible, pa rtir d'une classe RT_Data_Generateur_Pile_Combustible
        /// </summary>
        COMETH_Data_Generateur Create_Generateur_Pile_Combustible(RT_Data_Generateur_Pile_Combustible aRT_Data_Generateur_Pile_Combustible)
        {
            // Builds a fuel-cell generator in four stages. It copies the input fields; corrects
            // the nominal efficiencies by their data status; derives the temperature coefficients,
            // either from a second measured point or from fixed values per cell type; and sets the
            // start-up parameters per cell type.
            COMETH_Data_Generateur_Pile_Combustible aCOMETH_Data_Generateur_Pile_Combustible = new COMETH_Data_Generateur_Pile_Combustible();
            // Every local starts at 0 and keeps that value if no branch below assigns it.
            double T_arret_seuil = 0;
            double cor_statut_nom = 0;

            int t_dem_1 = 0;
            int t_dem_2 = 0;
            double Pw_aux_nom = 0;
            double Pw_aux_0 = 0;
            double Phi_th_stab_30 = 0;
            double Pcons_gaz_dem_1 = 0;
            double Welec_dem_1 = 0;
            double P_th_dem_1 = 0;
            double Pcons_gaz_dem_2 = 0;
            double Welec_dem_2 = 0;
            double P_th_dem_2 = 0;
            double Pprelec_dem_2 = 0;

            aCOMETH_Data_Generateur_Pile_Combustible.Index = aRT_Data_Generateur_Pile_Combustible.Index;
            aCOMETH_Data_Generateur_Pile_Combustible.Rdim = aRT_Data_Generateur_Pile_Combustible.Rdim;
            aCOMETH_Data_Generateur_Pile_Combustible.Id_En_Gen = E_Id_En_Gen.Gaz;
            aCOMETH_Data_Generateur_Pile_Combustible.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            aCOMETH_Data_Generateur_Pile_Combustible.Id_Fl_Aval = E_Id_Fluide.Eau;
            aCOMETH_Data_Generateur_Pile_Combustible.Nb_Temp_Aval = 2;
            aCOMETH_Data_Generateur_Pile_Combustible.Theta_max_av_IGen = 1000;
            aCOMETH_Data_Generateur_Pile_Combustible.Theta_min_av_IGen = -273;
            aCOMETH_Data_Generateur_Pile_Combustible.Idpriorite_Ch = aRT_Data_Generateur_Pile_Combustible.Idpriorite_Ch;
            aCOMETH_Data_Generateur_Pile_Combustible.Idpriorite_Ecs = aRT_Data_Generateur_Pile_Combustible.Idpriorite_Ecs;
            aCOMETH_Data_Generateur_Pile_Combustible.Id_Saisonnier_ECS = aRT_Data_Generateur_Pile_Combustible.Id_Saisonnier_ECS;
            aCOMETH_Data_Generateur_Pile_Combustible.Id_Pos_Gen = aRT_Data_Generateur_Pile_Combustible.Id_Pos_Gen;
            aCOMETH_Data_Generateur_Pile_Combustible.p_Qpg = aRT_Data_Generateur_Pile_Combustible.p_Qpg;
            aCOMETH_Data_Generateur_Pile_Combustible.Type_Pile = aRT_Data_Generateur_Pile_Combustible.Type_Pile;


            aCOMETH_Data_Generateur_Pile_Combustible.Statut_nom = aRT_Data_Generateur_Pile_Combustible.Statut_nom;
            aCOMETH_Data_Generateur_Pile_Combustible.Is_Perf_Autre_Point = aRT_Data_Generateur_Pile_Combustible.Is_Perf_Autre_Point;
            aCOMETH_Data_Generateur_Pile_Combustible.Statut_Autre_Point = aRT_Data_Generateur_Pile_Combustible.Statut_Autre_Point;
            aCOMETH_Data_Generateur_Pile_Combustible.Statut_Carac_Secondaires = aRT_Data_Generateur_Pile_Combustible.Statut_Carac_Secondaires;
            // The nominal temperature is the mean of flow and return, so 60 and 40 give 50.
            aCOMETH_Data_Generateur_Pile_Combustible.Tnom = (aRT_Data_Generateur_Pile_Combustible.T_dep_nom + aRT_Data_Generateur_Pile_Combustible.T_ret_nom) / 2;


            //Définition des valeurs de paramètre spécifique aux type de pile et a la puissance
            if (aCOMETH_Data_Generateur_Pile_Combustible.Type_Pile == E_Type_Pile.PEMFC)
            {
                T_arret_seuil = 3;
            }

            else if (aCOMETH_Data_Generateur_Pile_Combustible.Type_Pile == E_Type_Pile.SOFC)
            {
                T_arret_seuil = 6;
            }

            // The shutdown threshold is 3 for PEMFC and 6 for SOFC. Any other cell type leaves 0
            // here, but it is rejected further down, at the alpha or the start-up step.
            aCOMETH_Data_Generateur_Pile_Combustible._t_arret_seuil = T_arret_seuil;

            //Définition des valeurs certifié si statut est certifié

            if (aCOMETH_Data_Generateur_Pile_Combustible.Statut_nom == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Certifiee)
            {
                // The status correction multiplies the efficiencies: certified 1, justified 0.9,
                // declared 0.8. A declared R_th_nom of 0.9 therefore becomes 0.72.
                cor_statut_nom = 1;
            }
            else if (aCOMETH_Data_Generateur_Pile_Combustible.Statut_nom == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Justifiee)
            {
                cor_statut_nom = 0.90;
            }
            else if (aCOMETH_Data_Generateur_Pile_Combustible.Statut_nom == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Declaree)
            {
                cor_statut_nom = 0.80;
            }
            else
            {
                // This throws a plain Exception rather than InputDataException.
                throw new Exception("Générateur Pile à combustible : statut de donnée non reconnu. Modifier la valeur du paramètre Statut_nom");
            }
            // Thermal power is copied without correction, and only the two efficiencies are scaled
            // by the status factor.
            aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom = aRT_Data_Generateur_Pile_Combustible.P_th_nom;
            aCOMETH_Data_Generateur_Pile_Combustible.R_th_nom = aRT_Data_Generateur_Pile_Combustible.R_th_nom * cor_statut_nom;
            aCOMETH_Data_Generateur_Pile_Combustible.R_elec_nom = aRT_Data_Generateur_Pile_Combustible.R_elec_nom * cor_statut_nom;

            if (aCOMETH_Data_Generateur_Pile_Combustible.Is_Perf_Autre_Point == RT_Oui_Non.Oui)
            {
                aCOMETH_Data_Generateur_Pile_Combustible.T_autre = (aRT_Data_Generateur_Pile_Combustible.T_dep_autre + aRT_Data_Generateur_Pile_Combustible.T_ret_autre) / 2;

                // cor_statut_nom is reused for the second point's own status. The nominal values
                // were already stored, so overwriting it here does not touch them.
                if (aCOMETH_Data_Generateur_Pile_Combustible.Statut_Autre_Point == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Certifiee)
                {
                    cor_statut_nom = 1;
                }
                else if (aCOMETH_Data_Generateur_Pile_Combustible.Statut_Autre_Point == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Justifiee)
                {
                    cor_statut_nom = 0.90;
                }
                else if (aCOMETH_Data_Generateur_Pile_Combustible.Statut_Autre_Point == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Declaree)
                {
                    cor_statut_nom = 0.80;
                }
                else
                {
                    throw new Exception("Générateur Pile à combustible: statut de donnée non reconnu. Modifier la valeur du paramètre Statut_autre");
                }
                aCOMETH_Data_Generateur_Pile_Combustible.P_th_autre = aRT_Data_Generateur_Pile_Combustible.P_th_autre;
                aCOMETH_Data_Generateur_Pile_Combustible.R_th_autre = aRT_Data_Generateur_Pile_Combustible.R_th_autre * cor_statut_nom;
                aCOMETH_Data_Generateur_Pile_Combustible.R_elec_autre = aRT_Data_Generateur_Pile_Combustible.R_elec_autre * cor_statut_nom;

                // The alphas use the corrected values. With certified statuses, R_th_nom 0.9,
                // R_th_autre 0.855, T_autre 60 and Tnom 50, alpha_R_th is 1/0.9·(-0.045)/10·100 =
                // -0.5. Differing statuses fold the correction gap into the slope, and T_autre
                // equal to Tnom divides by zero.
                aCOMETH_Data_Generateur_Pile_Combustible.alpha_P_th = CalculAlpha(aCOMETH_Data_Generateur_Pile_Combustible.P_th_autre, aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom, aCOMETH_Data_Generateur_Pile_Combustible.T_autre, aCOMETH_Data_Generateur_Pile_Combustible.Tnom);
                aCOMETH_Data_Generateur_Pile_Combustible.alpha_R_th = CalculAlpha(aCOMETH_Data_Generateur_Pile_Combustible.R_th_autre, aCOMETH_Data_Generateur_Pile_Combustible.R_th_nom, aCOMETH_Data_Generateur_Pile_Combustible.T_autre, aCOMETH_Data_Generateur_Pile_Combustible.Tnom);
                aCOMETH_Data_Generateur_Pile_Combustible.alpha_R_elec = CalculAlpha(aCOMETH_Data_Generateur_Pile_Combustible.R_elec_autre, aCOMETH_Data_Generateur_Pile_Combustible.R_elec_nom, aCOMETH_Data_Generateur_Pile_Combustible.T_autre, aCOMETH_Data_Generateur_Pile_Combustible.Tnom);
            }
            else
            {
                // Without a second point, fixed coefficients per cell type are used, and an
                // unknown type throws here.
                if (aCOMETH_Data_Generateur_Pile_Combustible.Type_Pile == E_Type_Pile.PEMFC)
                {
                    aCOMETH_Data_Generateur_Pile_Combustible.alpha_P_th = -0.8;
                    aCOMETH_Data_Generateur_Pile_Combustible.alpha_R_th = -0.8;
                    aCOMETH_Data_Generateur_Pile_Combustible.alpha_R_elec = -0.0;
                }
                else if (aCOMETH_Data_Generateur_Pile_Combustible.Type_Pile == E_Type_Pile.SOFC)
                {
                    aCOMETH_Data_Generateur_Pile_Combustible.alpha_P_th = -1.1;
                    aCOMETH_Data_Generateur_Pile_Combustible.alpha_R_th = -1.2;
                    aCOMETH_Data_Generateur_Pile_Combustible.alpha_R_elec = -0.1;
                }
                else
                {
                    throw new Exception("Générateur Pile à combustible: type de pile non reconnu. Modifier la valeur du paramètre Type_Pile");
                }
            }

            // The secondary characteristics are either derived from P_th_nom×1000 (the defaults)
            // or copied from input as entered, without that factor. For a PEMFC with P_th_nom 1,
            // the defaults give Pw_aux_nom 30, Pw_aux_0 20 and Phi_th_stab_30 120. A status that
            // is neither default nor declared leaves all three at 0.
            if (aCOMETH_Data_Generateur_Pile_Combustible.Type_Pile == E_Type_Pile.PEMFC)
            {
                if (aCOMETH_Data_Generateur_Pile_Combustible.Statut_Carac_Secondaires == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                {
                    Pw_aux_nom = 0.03 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                    Pw_aux_0 = 0.02 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                    Phi_th_stab_30 = 0.12 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                }
                else if (aCOMETH_Data_Generateur_Pile_Combustible.Statut_Carac_Secondaires == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                {
                    Pw_aux_nom = aRT_Data_Generateur_Pile_Combustible.Pwaux_nom;
                    Pw_aux_0 = aRT_Data_Generateur_Pile_Combustible.Pwaux_0;
                    Phi_th_stab_30 = aRT_Data_Generateur_Pile_Combustible.Phi_th_stab_30;
                }
                // The start-up values do not depend on any status. For a PEMFC with P_th_nom 1
                // they give gas 800 then 1300, electricity 400 then 0, heat 0 then 200, and
                // Pprelec_dem_2 500.
                t_dem_1 = 1;
                t_dem_2 = 1;
                Pcons_gaz_dem_1 = 0.8 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                Welec_dem_1 = 0.4 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                P_th_dem_1 = 0;
                Pcons_gaz_dem_2 = 1.3 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                Welec_dem_2 = 0;
                P_th_dem_2 = 0.2 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                Pprelec_dem_2 = 0.5 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;

            }
            else if (aCOMETH_Data_Generateur_Pile_Combustible.Type_Pile == E_Type_Pile.SOFC)
            {
                if (aCOMETH_Data_Generateur_Pile_Combustible.Statut_Carac_Secondaires == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                {
                    Pw_aux_nom = 0.09 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                    Pw_aux_0 = 0.01 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                    Phi_th_stab_30 = 0.17 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                }
                else if (aCOMETH_Data_Generateur_Pile_Combustible.Statut_Carac_Secondaires == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                {
                    Pw_aux_nom = aRT_Data_Generateur_Pile_Combustible.Pwaux_nom;
                    Pw_aux_0 = aRT_Data_Generateur_Pile_Combustible.Pwaux_0;
                    Phi_th_stab_30 = aRT_Data_Generateur_Pile_Combustible.Phi_th_stab_30;
                }
                // A SOFC uses 3 for the first start-up duration against 1 for a PEMFC. With
                // P_th_nom 1 it gives gas 400 then 1900, electricity 2500 then 0, heat 700 then
                // 900, and Pprelec_dem_2 600.
                t_dem_1 = 3;
                t_dem_2 = 1;
                Pcons_gaz_dem_1 = 0.4 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                Welec_dem_1 = 2.5 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                P_th_dem_1 = 0.7 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                Pcons_gaz_dem_2 = 1.9 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                Welec_dem_2 = 0;
                P_th_dem_2 = 0.9 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
                Pprelec_dem_2 = 0.6 * aCOMETH_Data_Generateur_Pile_Combustible.P_th_nom * 1000;
            }
            else
            {
                // This check matters when a second point was given, because the alpha branch that
                // rejects unknown types is then skipped.
                throw new Exception("Générateur Pile à combustible: type de pile non reconnu. Modifier la valeur du paramètre Type_Pile");
            }

            aCOMETH_Data_Generateur_Pile_Combustible.Pwaux_nom = Pw_aux_nom;
            aCOMETH_Data_Generateur_Pile_Combustible.Pwaux_0 = Pw_aux_0;
            aCOMETH_Data_Generateur_Pile_Combustible.Phi_th_stab_30 = Phi_th_stab_30;

            aCOMETH_Data_Generateur_Pile_Combustible.t_dem_1 = t_dem_1;
            aCOMETH_Data_Generateur_Pile_Combustible.t_dem_2 = t_dem_2;
            aCOMETH_Data_Generateur_Pile_Combustible.Pcons_gaz_dem_1 = Pcons_gaz_dem_1;
            aCOMETH_Data_Generateur_Pile_Combustible.Welec_dem_1 = Welec_dem_1;
            aCOMETH_Data_Generateur_Pile_Combustible.P_th_dem_1 = P_th_dem_1;
            aCOMETH_Data_Generateur_Pile_Combustible.Pcons_gaz_dem_2 = Pcons_gaz_dem_2;
            aCOMETH_Data_Generateur_Pile_Combustible.Welec_dem_2 = Welec_dem_2;
            aCOMETH_Data_Generateur_Pile_Combustible.P_th_dem_2 = P_th_dem_2;
            aCOMETH_Data_Generateur_Pile_Combustible.Pprelec_dem_2 = Pprelec_dem_2;
            // Every new object starts with both current start-up counters at 0 and Demarrage set
            // to true.
            aCOMETH_Data_Generateur_Pile_Combustible.t_dem_cur_1 = 0;
            aCOMETH_Data_Generateur_Pile_Combustible.t_dem_cur_2 = 0;
            aCOMETH_Data_Generateur_Pile_Combustible.Demarrage = true;

            return aCOMETH_Data_Generateur_Pile_Combustible;
        }

        /// <summary>
        /// Renvoi un objet COMETH_Data_Generateur_Reseau_Chaleur, à partir d'une classe RT_Data_Generateur_Reseau_Chaleur
        /// </summary>
        COMETH_Data_Generateur Create_Generateur_Reseau_Chaleur(RT_Data_Generateur_Reseau_Fourniture a_RT_Data_Generateur_Reseau_Chaleur)
        {
            // Builds a district heating or cooling network generator. The network kind must agree
            // with Id_Fou_Gen, otherwise InputDataException is thrown, and a cold network gets
            // zeroed secondary characteristics.
            COMETH_Data_Generateur_Reseau_Chaleur aCOMETH_Data_Generateur_Reseau_Chaleur = new COMETH_Data_Generateur_Reseau_Chaleur();

            aCOMETH_Data_Generateur_Reseau_Chaleur.Index = a_RT_Data_Generateur_Reseau_Chaleur.Index;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Name = a_RT_Data_Generateur_Reseau_Chaleur.Name;

            if (a_RT_Data_Generateur_Reseau_Chaleur.Reseau == E_Reseau_Urbain.reseau_de_froid)
            {
                // A cold network is only accepted with the cooling function.
                if (a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen != E_Id_FouGen_Mod3.Refroidissement)
                {
                    throw new InputDataException("L'Id_Fou_Gen du réseau de froid doit être Refroidissement");
                }
                aCOMETH_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
                //Pas de caractéristiques secondaires
                aCOMETH_Data_Generateur_Reseau_Chaleur.B_ss = 0;
                aCOMETH_Data_Generateur_Reseau_Chaleur.D_ss = 0;
                aCOMETH_Data_Generateur_Reseau_Chaleur.Theta_prs = 0;
            }
            else
            {
                // The reverse rule applies: a heat network must not declare the cooling function.
                if (a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen == E_Id_FouGen_Mod3.Refroidissement)
                {
                    throw new InputDataException("L'Id_Fou_Gen du réseau de chaleur ne peut pas être Refroidissement");
                }
                // The enum cast keeps the numeric value, so the result is whichever
                // RT_Types_Fonctionnements_Generateur member has the same number.
                aCOMETH_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)(((a_RT_Data_Generateur_Reseau_Chaleur)).Id_Fou_Gen);
                aCOMETH_Data_Generateur_Reseau_Chaleur.B_ss = a_RT_Data_Generateur_Reseau_Chaleur.B_ss;
                aCOMETH_Data_Generateur_Reseau_Chaleur.D_ss = a_RT_Data_Generateur_Reseau_Chaleur.D_ss;
                aCOMETH_Data_Generateur_Reseau_Chaleur.Theta_prs = a_RT_Data_Generateur_Reseau_Chaleur.Theta_prs;
            }
            // Subscribed power is multiplied by 1000, so 250 becomes 250000.
            aCOMETH_Data_Generateur_Reseau_Chaleur.Pn_Gen = a_RT_Data_Generateur_Reseau_Chaleur.P_Ess * 1000;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Rdim = a_RT_Data_Generateur_Reseau_Chaleur.Rdim;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Nb_Temp_Aval = 2;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Theta_max_av_IGen = 1000;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Theta_min_av_IGen = -273;

            // All three priorities and the seasonal hot-water flag are copied for both network
            // kinds.
            aCOMETH_Data_Generateur_Reseau_Chaleur.Idpriorite_Ch = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Ch;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Idpriorite_Fr = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Fr;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Idpriorite_Ecs = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Ecs;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Id_Saisonnier_ECS = a_RT_Data_Generateur_Reseau_Chaleur.Id_Saisonnier_ECS;


            return aCOMETH_Data_Generateur_Reseau_Chaleur;
        }
    }
}
