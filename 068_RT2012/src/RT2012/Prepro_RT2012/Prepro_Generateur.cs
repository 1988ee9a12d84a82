/*
 * Converts RT2012 generator input objects into the calculation engine's NORBEMEX_Data_Generateur
 * objects. The five-argument Create_Generateur sends solar-loop inputs and extension types to the
 * solar-loop builders, and passes every other input to the one-argument overload. That overload
 * unwraps a storage-tank source to its generator and picks a type-specific builder by runtime
 * type. Extension types are accepted only when ExtensionsManager.InstancePartagee lists their
 * exact runtime type; otherwise NotAKnownExtension is thrown. The builders copy input fields,
 * multiply powers by 1000 and set fixed values, while Get_PCSI_Gaz and Get_P_Qp_g map gas and
 * ventilation enums to coefficients.
 */
using RT2012.Entree.Gen;
using RT2012.Entree.Eex;
using COMETH.Data.Entree.Gen.Data_Generateur;
using RT2012.Extensions;
using RT2012.Extensions.ExtensionsManager;
using RT2012.Extensions.Boucle_Solaire;
using COMETH.Moteur.Gen.Generateur;
using System;
using System.Collections.Generic;
using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT2012
{
    static partial class Prepro_Generateur
    {
        /// <summary>
        /// Méthode de création générique.
        /// </summary>
        /// <param name="aRT_Data_Generateur">Données d'entrée.</param>
        /// <param name="aCollect_Ori_Alpha">Parcours d'angle des collecteurs</param>
        /// <param name="aCollect_Ori_Beta">Angle d'orientation des collecteurs</param>
        /// <param name="aE_Mode_de_calcul">Mode de calcul</param>
        /// <param name="aType_Etude_Sensibilite">Type d'étude de sensibilité</param>
        /// <returns>Retourne l'objet du générateur de la bonne casse RT200.COMETH</returns>
        public static NORBEMEX_Data_Generateur Create_Generateur(IRT_Data_Generateur aRT_Data_Generateur, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The checks run in order and the first match wins, so the concrete solar-loop classes
            // are tested before the extension interfaces. An object that is both a concrete class
            // and an extension follows the concrete-class branch and skips the registration check.
            if (aRT_Data_Generateur is RT_Data_Source_Ballon_Base_Boucle_Solaire)
            {
                return Create_Generateur_Boucle_Solaire(aRT_Data_Generateur as RT_Data_Source_Ballon_Base_Boucle_Solaire, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
            }
            else if (aRT_Data_Generateur is RT_Data_Boucle_Solaire_ProdCAD)
            {
                return Create_Generateur_Boucle_Solaire(aRT_Data_Generateur as RT_Data_Boucle_Solaire_ProdCAD, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
            }
            else if (aRT_Data_Generateur is IData_Boucle_Solaire_ProdCAD_Extension)
            {
                // The registry lookup uses GetType(), the exact runtime type. A subclass of a
                // registered extension type is therefore not found, and the method throws
                // NotAKnownExtension.
                if (ExtensionsManager.InstancePartagee.ObtientTypesDataBoucleSolaireProdCAD().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    return Create_Generateur_Boucle_Solaire_Extension(aRT_Data_Generateur as IRT_Data_Boucle_Solaire, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
                }
                else
                {
                    throw new NotAKnownExtension(aRT_Data_Generateur.GetType());
                }
            }
            else if (aRT_Data_Generateur is IData_Source_Ballon_Base_Extension)
            {
                // Source-tank extensions go through two steps. The type must first be registered,
                // and only then is the object routed to the solar-loop builder, if it also
                // implements IRT_Data_Boucle_Solaire. Otherwise the object itself is returned as
                // the engine data.
                if (ExtensionsManager.InstancePartagee.ObtientTypesDataSourceBallon().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    if (aRT_Data_Generateur is IRT_Data_Boucle_Solaire)
                    {
                        return Create_Generateur_Boucle_Solaire_Extension(aRT_Data_Generateur as IRT_Data_Boucle_Solaire, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
                    }
                    else
                    {
                        // The "as" cast yields null when the extension type does not implement
                        // NORBEMEX_Data_Generateur, and no error is raised here.
                        return aRT_Data_Generateur as NORBEMEX_Data_Generateur;
                    }
                }
                else
                {
                    throw new NotAKnownExtension(aRT_Data_Generateur.GetType());
                }
            }
            else
            {
                // The collector orientation lists, the calculation mode and the sensitivity type
                // are only used by the solar-loop branches. For every other generator they are
                // dropped here.
                return Create_Generateur(aRT_Data_Generateur);
            }
        }

        /// <summary>
        /// Méthode de création de la bonne casse RT200.COMETH du générateur
        /// </summary>
        /// <param name="aRT_Data_Generateur">Générateur au sens de RT2012 : Source ou générateur.</param>
        /// <returns></returns>
        public static NORBEMEX_Data_Generateur Create_Generateur(IRT_Data_Generateur aRT_Data_Generateur)
        {
            // A storage-tank source is replaced by the generator it holds, and the dispatch below
            // runs on that generator. If m_generateur is null, none of the type tests match, and
            // the call ends in the "Generateur non reconnu" exception.
            if (aRT_Data_Generateur is RT_Data_Source_Ballon)
                aRT_Data_Generateur = (aRT_Data_Generateur as RT_Data_Source_Ballon).m_generateur;

            // The tests are ordered and the first match wins. If one of these types derives from
            // another one listed later, it is handled by its earlier branch.
            if (aRT_Data_Generateur is RT_Data_Generateur_Effet_Joule)
            {
                return Create_Generateur_Generique_Electrique(aRT_Data_Generateur as RT_Data_Generateur_Effet_Joule);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Reseau_Fourniture)
            {
                return Create_Generateur_Reseau_Chaleur((RT_Data_Generateur_Reseau_Fourniture)aRT_Data_Generateur);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Combustion)
            {
                return Create_Generateur_Combustion((RT_Data_Generateur_Combustion)aRT_Data_Generateur);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
            {
                return Create_Generateur_Thermodynamique((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)aRT_Data_Generateur);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
            {
                return Create_Generateur_Thermodynamique_Reversible(aRT_Data_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Poele_Insert)
            {
                return Create_Generateur_Poele_Insert(aRT_Data_Generateur as RT_Data_Generateur_Poele_Insert);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Gaz_NonReversible)
            {
                return Create_Generateur_Thermodynamique_Absorption_Gaz(aRT_Data_Generateur as RT_Data_Generateur_Thermodynamique_Gaz_NonReversible);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Gaz_Reversible)
            {
                return Create_Generateur_Thermodynamique_Gaz_Reversible(aRT_Data_Generateur as RT_Data_Generateur_Thermodynamique_Gaz_Reversible);
            }
            else if (aRT_Data_Generateur is IData_Generateur_Instantane_Extension)
            {
                // A registered instantaneous-generator extension is handed back unchanged, with no
                // mapping. Only the exact runtime type is accepted, just as for the solar-loop
                // extensions.
                if (ExtensionsManager.InstancePartagee.ObtientTypesDataGenerateurInstantane().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    return aRT_Data_Generateur as NORBEMEX_Data_Generateur;
                }
                else
                {
                    throw new NotAKnownExtension(aRT_Data_Generateur.GetType());
                }
            }
            else
            {
                // Any input that matches none of the known types or extension interfaces ends
                // here, including a storage-tank source whose generator was null.
                throw new RT_Data_Exception("Generateur non reconnu. ");
            }
        }

        /// <summary>
        /// méthode de création du générateur poêle à granules ou insert
        /// </summary>
        /// <param name="aRT_Data_Generateur_Poele_Insert">Générateur de type poêles ou inserts</param>
        /// <returns>Données de COMETh</returns>
        private static COMETH_Data_Generateur_Poele_Insert Create_Generateur_Poele_Insert(RT_Data_Generateur_Poele_Insert aRT_Data_Generateur_Poele_Insert)
        {
            // Only Index, Rdim, Pngen, the heating priority, Eta_H_sys_N and Pauxvent come from
            // the input. Energy, operating mode, generator type and downstream fluid are always
            // set to wood, continuous fire, wood stove and water, whatever the input. Pngen is
            // multiplied by 1000, so 8.0 becomes 8000.0.
            return new COMETH_Data_Generateur_Poele_Insert
            {
            	Index = aRT_Data_Generateur_Poele_Insert.Index,
            	Rdim = aRT_Data_Generateur_Poele_Insert.Rdim,
            	Id_En_Gen = RT_Types_Energies.Bois,
            	Pn_Gen = aRT_Data_Generateur_Poele_Insert.Pngen * 1000.0,
            	Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Feu_Continu,
            	Id_type = E_Generateur.Poele_a_bois,
            	Id_Fl_Aval = E_Id_Fluide.Eau,
            	Nb_Temp_Aval = 2,
            	Theta_max_av_IGen = 1000,
            	Theta_min_av_IGen = -273,
            	Idpriorite_Ch = aRT_Data_Generateur_Poele_Insert.Idpriorite_Ch,
            	Eta_H_sys_N = aRT_Data_Generateur_Poele_Insert.Eta_H_sys_N,
            	Pauxvent = aRT_Data_Generateur_Poele_Insert.Pauxvent
            };
        }

        /// <summary>
        /// méthode de création du générateur réseau chaleur réseau froid
        /// </summary>
        /// <param name="a_RT_Data_Generateur_Reseau_Chaleur">Générateur de type réseau chaleur ou réseau froid</param>
        /// <returns>Données de COMETh</returns>
        private static COMETH_Data_Generateur_Reseau_Chaleur Create_Generateur_Reseau_Chaleur(RT_Data_Generateur_Reseau_Fourniture a_RT_Data_Generateur_Reseau_Chaleur)
        {
            COMETH_Data_Generateur_Reseau_Chaleur aGenerateur = new COMETH_Data_Generateur_Reseau_Chaleur();
            aGenerateur.Index = a_RT_Data_Generateur_Reseau_Chaleur.Index;

            // For a cold network, the input's Id_Fou_Gen, B_ss, D_ss and Theta_prs are ignored.
            // The operating mode is forced to Air_Extraction_Constant and the other three are set
            // to 0.0. Any other network value copies all four from the input.
            if (a_RT_Data_Generateur_Reseau_Chaleur.Reseau == E_Reseau_Urbain.reseau_de_froid)
            {
                aGenerateur.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Air_Extraction_Constant;
                aGenerateur.B_ss = 0.0;
                aGenerateur.D_ss = 0.0;
                aGenerateur.Theta_prs = 0.0;
            }
            else
            {
                aGenerateur.Id_Fou_Gen = a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen;
                aGenerateur.B_ss = a_RT_Data_Generateur_Reseau_Chaleur.B_ss;
                aGenerateur.D_ss = a_RT_Data_Generateur_Reseau_Chaleur.D_ss;
                aGenerateur.Theta_prs = a_RT_Data_Generateur_Reseau_Chaleur.Theta_prs;
            }

            // The power is P_Ess multiplied by 1000 for both network kinds, so 250.0 becomes
            // 250000.0.
            aGenerateur.Pn_Gen = a_RT_Data_Generateur_Reseau_Chaleur.P_Ess * 1000.0;
            aGenerateur.Rdim = a_RT_Data_Generateur_Reseau_Chaleur.Rdim;
            // The downstream temperature count and the bounds 1000 and -273 repeat the values the
            // stove builder sets. They are fixed constants, independent of the input.
            aGenerateur.Nb_Temp_Aval = 2;
            aGenerateur.Theta_max_av_IGen = 1000;
            aGenerateur.Theta_min_av_IGen = -273;
            // All three priorities, for heating, cooling and hot water, are copied for both
            // heating and cooling networks. The stove builder copies only the heating priority.
            aGenerateur.Idpriorite_Ch = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Ch;
            aGenerateur.Idpriorite_Fr = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Fr;
            aGenerateur.Idpriorite_Ecs = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Ecs;
            return aGenerateur;
        }

        /// <summary>
        /// Retourne le coefficient PCS/PCI du gaz
        /// </summary>
        /// <param name="aType_Gaz">Type de gaz</param>
        /// <returns></returns>
        private static double Get_PCSI_Gaz(E_Combustible_Gaz aType_Gaz)
        {
            double aPCSI = 1.11;

            // Each case assigns the value it returns, and any enum value not listed throws. For
            // example, GPL returns 1.09 and Gaz_naturel returns 1.11.
            switch (aType_Gaz)
            {
                case E_Combustible_Gaz.Gaz_naturel :
                    aPCSI = 1.11;
                    break;
                case E_Combustible_Gaz.GPL :
                    aPCSI = 1.09;
                    break;
                default:
               		throw new RT_Data_Exception("Type de combustible gaz non reconnu");
            }

            return aPCSI;
        }

		/// <summary>
        /// Retourne le coefficient lié à la ventilation du générateur à combustion
        /// </summary>
        /// <param name="aVentilation">Type de ventilation</param>
        /// <returns></returns>
        private static double Get_P_Qp_g(E_Ventilation_Generateur_Combustion aVentilation)
        {
            double aQp = 1.0;
            // Sealed chamber gives 0.5, ventilation present gives 0.75 and damper gives 1.0. Any
            // other enum value throws RT_Data_Exception and returns nothing.
            switch (aVentilation)
            {
                case E_Ventilation_Generateur_Combustion.Chambre_etanche :
                    aQp = 0.5;
                    break;
                case E_Ventilation_Generateur_Combustion.Presence_de_ventilation :
                    aQp = 0.75;
                    break;
                case E_Ventilation_Generateur_Combustion.Clapet :
                    aQp = 1.0;
                    break;
                default:
               		throw new RT_Data_Exception("Type de ventilation du générateur à combustion non reconnu");
            }
            return aQp;
        }
    }
}
