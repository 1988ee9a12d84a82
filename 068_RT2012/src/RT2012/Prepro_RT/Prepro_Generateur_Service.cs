/*
 * Turns generator input records into the generator data objects used by the simulation, choosing a
 * builder from each record's runtime type. The five-argument Create_Generateur handles solar-loop
 * and tank-source records, including registered extension types, and passes everything else to the
 * one-argument overload. That overload first replaces a tank source with the generator it wraps,
 * then tests concrete record types in turn and calls the matching builder. An extension record is
 * accepted only when the extensions manager lists its exact runtime type; otherwise
 * NotAKnownExtension is thrown, and a record matching no branch raises InputDataException. The
 * private builders copy identification, power and priority fields and fix some settings; two
 * helpers map gas fuel and combustion ventilation values to constants.
 */
using System;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Entree.Gen;
using RT2012.Extensions.Enums;
using COMETH.Data.Entree.Gen.Data_Generateur;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
using COMETH;

namespace RT2012.Prepro_RT
{
    partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Création dynamique du genérateur de l'entrée ECS ou chauffage dans le RT.
        /// </summary>
        /// <param name="aRT_Data_Generateur"></param>
        /// <returns></returns>
        public NORBEMEX_Data_Generateur Create_Generateur(
           IRT_Data_Generateur aRT_Data_Generateur,
           List<double> aCollect_Ori_Alpha,
           List<double> aCollect_Ori_Beta,
           RT2012.Extensions.Enums.E_Mode_de_calcul aE_Mode_de_calcul,
           E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The type tests run in order and the first match wins, so an object that passes
            // several of these tests is handled by the earliest branch; reordering the branches
            // can change which builder receives it.
            if (aRT_Data_Generateur is RT_Data_Source_Ballon_Base_Boucle_Solaire)
            {
                // The as-cast matches the is-test just above, and the orientation lists,
                // calculation mode and sensitivity-study type are passed through here, whereas the
                // one-argument fallback at the end drops them.
                return Create_Generateur_Boucle_Solaire(
                    aRT_Data_Generateur as RT_Data_Source_Ballon_Base_Boucle_Solaire,
                    aCollect_Ori_Alpha, 
                    aCollect_Ori_Beta, 
                    aE_Mode_de_calcul,
                    aType_Etude_Sensibilite);
            }
            else if (aRT_Data_Generateur is RT_Data_Boucle_Solaire_ProdCAD)
            {
                // Same solar-loop entry point, reached through the overload whose parameter type
                // matches this record type.
                return Create_Generateur_Boucle_Solaire(
                    aRT_Data_Generateur as RT_Data_Boucle_Solaire_ProdCAD,
                    aCollect_Ori_Alpha,
                    aCollect_Ori_Beta,
                    aE_Mode_de_calcul,
                    aType_Etude_Sensibilite);
            }
            else if (aRT_Data_Generateur is IData_Boucle_Solaire_ProdCAD_Extension)
            {
                // The registry lookup uses the record's exact runtime type as its key, so a type
                // derived from a registered extension type is not found and raises
                // NotAKnownExtension.
                if (Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataBoucleSolaireProdCAD().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    return Create_Generateur_Boucle_Solaire_Extension(
                    aRT_Data_Generateur as IRT_Data_Boucle_Solaire,
                    aCollect_Ori_Alpha, 
                    aCollect_Ori_Beta, 
                    aE_Mode_de_calcul,
                    aType_Etude_Sensibilite);
                }
                else
                    throw new NotAKnownExtension(aRT_Data_Generateur.GetType());
            }
            else if (aRT_Data_Generateur is IData_Source_Ballon_Base_Extension)
            {
                // Tank-source extensions are checked against their own registry, which is separate
                // from the solar-loop one tested above.
                if (Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataSourceBallon().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    // A registered tank-source extension that also implements the solar-loop
                    // interface goes to the extension solar-loop builder; any other registered one
                    // is returned as it is and serves as its own generator data.
                    if (aRT_Data_Generateur is IRT_Data_Boucle_Solaire)
                    {
                        return Create_Generateur_Boucle_Solaire_Extension(
                                aRT_Data_Generateur as IRT_Data_Boucle_Solaire,
                                aCollect_Ori_Alpha,
                                aCollect_Ori_Beta,
                                aE_Mode_de_calcul,
                                aType_Etude_Sensibilite);
                    }
                    else
                        return aRT_Data_Generateur as NORBEMEX_Data_Generateur;
                }
                else
                    throw new NotAKnownExtension(aRT_Data_Generateur.GetType());
            }
            else
                return Create_Generateur(aRT_Data_Generateur);
        }

        /// <summary>
        /// Création dynamique du genérateur de l'entrée ECS ou Chauffage dans le RT.
        /// </summary>
        /// <param name="aRT_Data_Generateur"></param>
        /// <returns></returns>
        public NORBEMEX_Data_Generateur Create_Generateur(IRT_Data_Generateur aRT_Data_Generateur)
        {
            #region Traitement spécifique Source Ballon
            // A tank source wraps a generator, so the parameter is replaced by the inner
            // m_generateur and every test below looks at that generator rather than at the tank.
            if (aRT_Data_Generateur is RT_Data_Source_Ballon)
            {
                aRT_Data_Generateur = (aRT_Data_Generateur as RT_Data_Source_Ballon).m_generateur;
            }	
            #endregion

            #region Simulation Générateur

            #region Generateur Effet Joule :409, 410
            // Each branch casts to the type it has just tested and hands the record to a dedicated
            // builder; a new generator kind needs its own branch placed before the final else, or
            // it ends in the "Generateur non reconnu" exception.
            if (aRT_Data_Generateur is RT_Data_Generateur_Effet_Joule)
            {
                return Create_Generateur_Generique_Electrique(aRT_Data_Generateur as RT_Data_Generateur_Effet_Joule);
            }
            #endregion
            #region Generateur en Reseau de Chaleur
            else if (aRT_Data_Generateur is RT_Data_Generateur_Reseau_Fourniture)
            {
                return Create_Generateur_Reseau_Chaleur(aRT_Data_Generateur as RT_Data_Generateur_Reseau_Fourniture);
            }
            #endregion
            #region Generateur à Combustion
            else if (aRT_Data_Generateur is RT_Data_Generateur_Combustion)
            {

                return Create_Generateur_Combustion(aRT_Data_Generateur as RT_Data_Generateur_Combustion);
                
            }
            #endregion
            #region Generateur Thermodynamique Electricité Non Reversible :404
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
            {
                return Create_Generateur_Thermodynamique(aRT_Data_Generateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible);
            }
            #endregion
            #region Generateur Thermodynamique Electricité Reversible
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
            {
                return Create_Generateur_Thermodynamique_Reversible(aRT_Data_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre);
            }
            #endregion
            #region Generateur Poele inserts
            else if (aRT_Data_Generateur is RT_Data_Generateur_Poele_Insert)
            {
                return Create_Generateur_Poele_Insert(aRT_Data_Generateur as RT_Data_Generateur_Poele_Insert);
            }
            #endregion
            #region Generateur Absorption Gaz Non Reversible
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)
            {
                return Create_Generateur_Thermodynamique_Absorption_Gaz(aRT_Data_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible);
            }
            #endregion
            #region Generateur Thermodynamique Gaz Reversible
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
            {
                return Create_Generateur_Thermodynamique_AbsoGaz_Reversible(aRT_Data_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible);
            }
            #endregion
            #region Extensions Data Generateur Instantane
            else if (aRT_Data_Generateur is IData_Generateur_Instantane_Extension)
            {
                // Registered instantaneous-generator extensions are returned unchanged rather than
                // converted by a builder, and the lookup again uses the exact runtime type.
                if (Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataGenerateurInstantane().ContainsKey(aRT_Data_Generateur.GetType()))
                    return aRT_Data_Generateur as NORBEMEX_Data_Generateur;
                else
                    throw new NotAKnownExtension(aRT_Data_Generateur.GetType());
            }
            #endregion
            #region Extensions Data Source Ballon d'Appoint
            else if (aRT_Data_Generateur is IData_Source_Ballon_Appoint_Extension)
            {
                // Backup tank-source extensions follow the same rule: a registered exact type is
                // returned as is, and any other type throws NotAKnownExtension.
                if (Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataSourceBallonAppoint().ContainsKey(aRT_Data_Generateur.GetType()))
                    return aRT_Data_Generateur as NORBEMEX_Data_Generateur;
                else
                    throw new NotAKnownExtension(aRT_Data_Generateur.GetType());
            }
            #endregion
            else 
                throw new InputDataException("Generateur non reconnu. " );
            #endregion
        }

        /// <summary>
        /// Creation generateur inserts à air chaud
        /// </summary>
        /// <param name="aRT_Data_Generateur_Poele_Insert"></param>
        /// <returns></returns>
        private COMETH_Data_Generateur Create_Generateur_Poele_Insert(RT_Data_Generateur_Poele_Insert aRT_Data_Generateur_Poele_Insert)
        {
            // Builds the wood-stove data from the input record; several fields are fixed here
            // regardless of input.
            COMETH_Data_Generateur_Poele_Insert data_gen_instant = new COMETH_Data_Generateur_Poele_Insert();

            #region Identification
            data_gen_instant.Index = aRT_Data_Generateur_Poele_Insert.Index;
            data_gen_instant.Rdim = aRT_Data_Generateur_Poele_Insert.Rdim;
            #endregion 

            #region Types Génération
            // Générateur fonctionnant uniquement en chauffage ou eau chaude sanitaire
            // Pour attribuer les bons auxiliaires lors du calcul des consommations

            //Les poêles à bois sont des générateurs fonctionnant en chauffage
            data_gen_instant.Id_En_Gen = RT_Types_Energies.Bois;
            #endregion

            #region Caratéristiques techniques
            // Rated power is scaled by 1000 before it is stored: for example, Pngen 8 gives Pn_Gen
            // 8000. The district-network builder applies the same factor to P_Ess.
            data_gen_instant.Pn_Gen = aRT_Data_Generateur_Poele_Insert.Pngen * 1000;
            // The operating mode is always heating, matching the energy set to wood just above.
            data_gen_instant.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
            data_gen_instant.Id_type = E_Generateur.Poele_a_bois;
            // The downstream fluid is forced to water and two downstream temperatures are
            // declared, whatever the input record holds.
            data_gen_instant.Id_Fl_Aval = E_Id_Fluide.Eau; 
            data_gen_instant.Nb_Temp_Aval = 2;
            // With bounds of 1000 and -273 the permitted downstream temperature range is wide
            // enough that no realistic value falls outside it.
            data_gen_instant.Theta_max_av_IGen = 1000;   // On fixe manuellement Theta_max_av_IGen et Theta_min_av_IGen
            data_gen_instant.Theta_min_av_IGen = -273;
            #endregion

            #region Priorité d'appel
            // Only the heating priority is copied; the cooling and hot-water priorities keep the
            // defaults of the new object, which fits the heating-only mode.
            data_gen_instant.Idpriorite_Ch = aRT_Data_Generateur_Poele_Insert.Idpriorite_Ch;
            #endregion

            // The system efficiency and fan auxiliary power are copied unchanged, with no scaling,
            // unlike the rated power.
            data_gen_instant.Eta_H_sys_N = aRT_Data_Generateur_Poele_Insert.Eta_H_sys_N;

            data_gen_instant.Pauxvent = aRT_Data_Generateur_Poele_Insert.Pauxvent;

            // A stove whose wood fuel type is left at sansObjet is rejected, and the error message
            // names the stove and carries the record.
            if (aRT_Data_Generateur_Poele_Insert.TypeCombustibleBois == RT2012.Entree.Gen.RT_TypesCombustiblesBois.sansObjet)
            {
                throw new InputDataException(
                    "Poêle à bois (" + aRT_Data_Generateur_Poele_Insert.Name + "): le type de combustible bois n'est pas défini.", aRT_Data_Generateur_Poele_Insert);
            }

            // This cast converts between two separate enum types by their underlying numeric
            // value, so it is correct only while both enums keep matching member values.
            data_gen_instant.TypeCombustibleBois = (RT2012.Extensions.Enums.RT_TypesCombustiblesBois)aRT_Data_Generateur_Poele_Insert.TypeCombustibleBois;

            return data_gen_instant;
        }

        /// <summary>
        /// Création Générateur de Type Réseau de Chaleur
        /// </summary>
        /// <param name="a_RT_Data_Generateur_Reseau_Chaleur"></param>
        /// <returns></returns>
        private COMETH_Data_Generateur Create_Generateur_Reseau_Chaleur( RT_Data_Generateur_Reseau_Fourniture a_RT_Data_Generateur_Reseau_Chaleur )
        {
            // Builds the district-network data, splitting the handling between cold networks and
            // heat networks.
            COMETH_Data_Generateur_Reseau_Chaleur data_gen_instant = new COMETH_Data_Generateur_Reseau_Chaleur();

            #region Identification
            data_gen_instant.Index = a_RT_Data_Generateur_Reseau_Chaleur.Index;
            data_gen_instant.Name = a_RT_Data_Generateur_Reseau_Chaleur.Name;
            #endregion
            // A cold network must be declared in cooling mode, or an error is thrown. Its
            // substation parameters are forced to zero rather than copied.
            if (a_RT_Data_Generateur_Reseau_Chaleur.Reseau == RT2012.Extensions.Enums.E_Reseau_Urbain.reseau_de_froid)
            {
                if (a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen != RT2012.Extensions.Enums.E_Id_FouGen_Mod3.Refroidissement)
                    throw new RT2012.Extensions.InputDataException("L'Id_Fou_Gen du réseau de froid doit être Refroidissement");

                data_gen_instant.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
                data_gen_instant.B_ss = 0;
                data_gen_instant.D_ss = 0;
                data_gen_instant.Theta_prs = 0;
            }
            else
            {
                // A heat network may be in any mode except cooling. Its mode is then cast by
                // numeric value from E_Id_FouGen_Mod3, so those two enums must stay aligned.
                if (a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen == RT2012.Extensions.Enums.E_Id_FouGen_Mod3.Refroidissement)
                    throw new RT2012.Extensions.InputDataException("L'Id_Fou_Gen du réseau de chaleur ne peut pas être Refroidissement");

                data_gen_instant.Id_Fou_Gen = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen;
                
                #region Caracteristiques de sous station
                // Only heat networks take their substation values from the input; cold networks
                // leave them at the zeros set above.
                data_gen_instant.B_ss = a_RT_Data_Generateur_Reseau_Chaleur.B_ss;
                data_gen_instant.D_ss = a_RT_Data_Generateur_Reseau_Chaleur.D_ss;
                data_gen_instant.Theta_prs = a_RT_Data_Generateur_Reseau_Chaleur.Theta_prs;
                #endregion
            }


            #region Caratéristiques techniques
            // The subscribed power is scaled by 1000: P_Ess 250 gives Pn_Gen 250000.
            data_gen_instant.Pn_Gen = a_RT_Data_Generateur_Reseau_Chaleur.P_Ess * 1000;
            data_gen_instant.Rdim = a_RT_Data_Generateur_Reseau_Chaleur.Rdim;
            // The same two downstream temperatures and the same wide 1000 / -273 bounds are used
            // as for the wood stove.
            data_gen_instant.Nb_Temp_Aval = 2;
            data_gen_instant.Theta_max_av_IGen = 1000;  // On fixe manuellement Theta_max_av_IGen et Theta_min_av_IGen
            data_gen_instant.Theta_min_av_IGen = -273;
            #endregion

            #region Priorité d'appel
            // All three priorities are copied because a network record may serve heating, cooling
            // or hot water, unlike the heating-only stove.
            data_gen_instant.Idpriorite_Ch = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Ch;
            data_gen_instant.Idpriorite_Fr = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Fr;
            data_gen_instant.Idpriorite_Ecs = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Ecs;
            #endregion

            return data_gen_instant;
        }

        /// <summary>
        /// Retourne le PCS d'un combustible gaz.
        /// </summary>
        /// <param name="aGaz"></param>
        /// <returns></returns>
        private double Get_PCSI_Gaz(RT2012.Entree.Gen.E_Combustible_Gaz aGaz)
        {
            // PCSI donné par l'arrêté tarifaire 2012
            if(aGaz == RT2012.Entree.Gen.E_Combustible_Gaz.Gaz_naturel)
            {
                // Natural gas maps to 1.11 and LPG maps to 1.09.
                return 1.11;
            }
            else if(aGaz == RT2012.Entree.Gen.E_Combustible_Gaz.GPL)
            {
                return 1.09;
            }
            else
            {
                // Only natural gas and LPG are handled, so any other fuel value stops the
                // conversion with an input error instead of returning a default.
                throw new InputDataException("Type de combustible gaz non reconnu");
            }
        }

        /// <summary>
        /// Retourne le coefficient multiplicatif PQp uniquement fonction de la ventilation du générateur à combustion dans les calculs des 
        /// pertes de la chaudière.
        /// </summary>
        /// <param name="aVentilation"></param>
        /// <returns></returns>
        private double Get_P_Qp_g(E_Ventilation_Generateur_Combustion aVentilation)
        {
            // Maps ventilation to the loss multiplier: a fan present gives 0.5, no fan gives 0.75
            // and a flap gives 1. For example, Absence_de_ventilateur skips the first test and
            // returns 0.750 at the second.
            if(aVentilation == E_Ventilation_Generateur_Combustion.Presence_de_ventilation)
            {
                return 0.500;
            }
            else if (aVentilation == E_Ventilation_Generateur_Combustion.Absence_de_ventilateur)
            {
                return 0.750;
            }
            else if(aVentilation == E_Ventilation_Generateur_Combustion.Clapet)
            {
                return 1;
            }
            else
            {
                // Any ventilation value other than these three raises an input error, so adding a
                // member to the enum requires a branch here.
                throw new InputDataException("Type de ventilation du générateur à combustion non reconnu");
            }
        }

    }
}
