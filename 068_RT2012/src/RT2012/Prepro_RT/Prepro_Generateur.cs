/*
 * Turns generator input objects into calculation-engine generator objects by testing the runtime
 * type of the input. The five-argument Create_Generateur handles solar-loop and storage-source
 * inputs, both built-in types and extension types, and hands everything else to the one-argument
 * overload. That overload unwraps a storage source to its inner generator and sends each built-in
 * generator kind to its own builder. Extension types are accepted only when their concrete type is
 * registered in the shared extensions manager, and NotAKnownExtension is thrown otherwise. The
 * builders shown copy fields onto a new COMETH object, multiply the nominal power by 1000 and set
 * fixed temperature bounds.
 */
using System;
using System.Collections.Generic;
using RT2012.Entree.Gen;
using RT2012.Entree.Eex;
using RT2012.Extensions.Enums;
using RT2012.Extensions;
namespace RT2012.Prepro_RT
{
    internal partial class Prepro_Generateur
    {
        /* Singleton */

        private static Prepro_Generateur _instance = null;
        /// <summary>
        /// The instance is created on the first read of this property, and every later read returns
        /// that same object.
        /// </summary>
        public static Prepro_Generateur InstancePartagee
        {
            get
            {
                if (null == _instance)
                {
                    _instance = new Prepro_Generateur();
                }

                return _instance;
            }
        }

        /* Publiques */
       

        public RT2012.Extensions.NORBEMEX_Data_Generateur Create_Generateur(RT2012.Extensions.IRT_Data_Generateur aRT_Data_Generateur, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The order of these tests matters. Built-in solar types are checked before the
            // extension interfaces, and an object implementing both extension interfaces is
            // checked only against the ProdCAD registry, since that branch comes first. The alpha
            // and beta lists and the two modes reach only the solar-loop builders and are dropped
            // in the fallback call below.
            if (aRT_Data_Generateur is RT_Data_Source_Ballon_Base_Boucle_Solaire)
            {
                // Both built-in solar branches call a Create_Generateur_Boucle_Solaire overload,
                // and the cast picks which one.
                return Create_Generateur_Boucle_Solaire((RT_Data_Source_Ballon_Base_Boucle_Solaire)aRT_Data_Generateur, aCollect_Ori_Alpha, aCollect_Ori_Beta,aE_Mode_de_calcul,aType_Etude_Sensibilite);
            }
            else if (aRT_Data_Generateur is RT_Data_Boucle_Solaire_ProdCAD)
            {
                return Create_Generateur_Boucle_Solaire((RT_Data_Boucle_Solaire_ProdCAD)aRT_Data_Generateur, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
            }
            else if (aRT_Data_Generateur is RT2012.Extensions.IData_Boucle_Solaire_ProdCAD_Extension)
            {
                // The registry lookup uses GetType, the exact runtime type, so a subclass of a
                // registered type is rejected unless the subclass is registered itself.
                if (RT2012.Extensions.ExtensionsManager.ExtensionsManager.InstancePartagee.ObtientTypesDataBoucleSolaireProdCAD().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    // The "as" cast gives null when the type does not implement
                    // IRT_Data_Boucle_Solaire, and the builder is then passed null.
                    return Create_Generateur_Boucle_Solaire_Extension(aRT_Data_Generateur as RT2012.Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
                }
                else
                {
                    throw new RT2012.Extensions.NotAKnownExtension( aRT_Data_Generateur.GetType());
                }
            }
            else if (aRT_Data_Generateur is RT2012.Extensions.IData_Source_Ballon_Base_Extension)
            {
                if (RT2012.Extensions.ExtensionsManager.ExtensionsManager.InstancePartagee.ObtientTypesDataSourceBallon().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    // A registered storage-source extension that is also a solar loop is built
                    // like one. Otherwise the input object itself is returned, or null when it is
                    // not a NORBEMEX_Data_Generateur.
                    if (aRT_Data_Generateur is RT2012.Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire)
                    {
                        return Create_Generateur_Boucle_Solaire_Extension(aRT_Data_Generateur as RT2012.Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire, aCollect_Ori_Alpha, aCollect_Ori_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
                    }
                    else
                    {
                        return aRT_Data_Generateur as RT2012.Extensions.NORBEMEX_Data_Generateur;
                    }
                    
                }
                else
                {
                    throw new RT2012.Extensions.NotAKnownExtension(aRT_Data_Generateur.GetType());
                }
            }
            else
            {
                // Inputs that are neither solar loops nor storage-source extensions lose the extra
                // arguments here and go through the generic dispatch.
                return this.Create_Generateur(aRT_Data_Generateur);
            }
        }

        public RT2012.Extensions.NORBEMEX_Data_Generateur Create_Generateur(RT2012.Extensions.IRT_Data_Generateur aRT_Data_Generateur)
        {
            // A storage source is replaced by its m_generateur before dispatch, so the tests below
            // see the inner generator. If that field is null, or the input was null, no test
            // matches and the method ends at the final exception.
            if (aRT_Data_Generateur is RT_Data_Source_Ballon)
            {
                aRT_Data_Generateur = (aRT_Data_Generateur as RT_Data_Source_Ballon).m_generateur;
            }
            // Each branch uses "is", so the first matching branch wins. An object whose type
            // derives from one listed earlier is handled by that earlier branch.
            if (aRT_Data_Generateur is RT_Data_Generateur_Effet_Joule)
            {
                return this.Create_Generateur_Generique_Electrique((RT_Data_Generateur_Effet_Joule)aRT_Data_Generateur);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Reseau_Fourniture)
            {
                return this.Create_Generateur_Reseau_Chaleur((RT_Data_Generateur_Reseau_Fourniture)aRT_Data_Generateur);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Combustion)
            {
                return this.Create_Generateur_Combustion((RT_Data_Generateur_Combustion)aRT_Data_Generateur);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
            {
                return this.Create_Generateur_Thermodynamique((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)aRT_Data_Generateur);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
            {
                return this.Create_Generateur_Thermodynamique_Reversible((RT_Data_Generateur_Thermodynamique_Elec_Autre)aRT_Data_Generateur);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Poele_Insert)
            {
                return this.Create_Generateur_Poele_Insert((RT_Data_Generateur_Poele_Insert)aRT_Data_Generateur);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Gaz_NonReversible)
            {
                return this.Create_Generateur_Thermodynamique_Absorption_Gaz((RT_Data_Generateur_Thermodynamique_Gaz_NonReversible)aRT_Data_Generateur);
            }
            else if (aRT_Data_Generateur is RT_Data_Generateur_Thermodynamique_Gaz_Reversible)
            {
                return this.Create_Generateur_Thermodynamique_Gaz_Reversible((RT_Data_Generateur_Thermodynamique_Gaz_Reversible)aRT_Data_Generateur);
            }
            else if (aRT_Data_Generateur is RT2012.Extensions.IData_Generateur_Instantane_Extension)
            {
                if (RT2012.Extensions.ExtensionsManager.ExtensionsManager.InstancePartagee.ObtientTypesDataGenerateurInstantane().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    // Registered instantaneous and backup extensions are returned as they stand
                    // through an "as" cast, so the result is null when the type does not also
                    // implement NORBEMEX_Data_Generateur.
                    return aRT_Data_Generateur as RT2012.Extensions.NORBEMEX_Data_Generateur;
                }
                else
                {
                    throw new RT2012.Extensions.NotAKnownExtension(aRT_Data_Generateur.GetType());
                }
            }
            else if (aRT_Data_Generateur is RT2012.Extensions.PlugOut.IData_Source_Ballon_Appoint_Extension)
            {
                // Backup storage-source extensions follow the same pattern as instantaneous ones:
                // the type must be registered, and the object is returned unchanged through an
                // "as" cast.
                if (RT2012.Extensions.ExtensionsManager.ExtensionsManager.InstancePartagee.ObtientTypesDataSourceBallonAppoint().ContainsKey(aRT_Data_Generateur.GetType()))
                {
                    return aRT_Data_Generateur as RT2012.Extensions.NORBEMEX_Data_Generateur ;
                }
                else
                {
                    throw new RT2012.Extensions.NotAKnownExtension(aRT_Data_Generateur.GetType());
                }
            }
            else
            {
                // This exception is also thrown for a null input, because "is" is false for null.
                throw new RT_Data_Exception("Generateur non reconnu. ");
            }
        }

        /* Privees */

        private COMETH.COMETH_Data_Generateur Create_Generateur_Poele_Insert(RT_Data_Generateur_Poele_Insert aRT_Data_Generateur_Poele_Insert)
        {
            // The energy is set to wood, the mode to heating, the type to open hearth and the
            // downstream fluid to water whatever the input says. Only index, sizing ratio, power,
            // priority, efficiency, fan auxiliary power and wood fuel type come from the input.
            COMETH.COMETH_Data_Generateur_Poele_Insert aCOMETH_Data_Generateur_Poele_Insert = new COMETH.COMETH_Data_Generateur_Poele_Insert();

            aCOMETH_Data_Generateur_Poele_Insert.Index = aRT_Data_Generateur_Poele_Insert.Index;
            aCOMETH_Data_Generateur_Poele_Insert.Rdim = aRT_Data_Generateur_Poele_Insert.Rdim;
            aCOMETH_Data_Generateur_Poele_Insert.Id_En_Gen = RT2012.Extensions.RT_Types_Energies.Bois;
            // Pngen is multiplied by 1000, so an input of 8 becomes 8000.
            aCOMETH_Data_Generateur_Poele_Insert.Pn_Gen = aRT_Data_Generateur_Poele_Insert.Pngen  * 1000;
            aCOMETH_Data_Generateur_Poele_Insert.Id_Fou_Gen = RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Chauffage;
            aCOMETH_Data_Generateur_Poele_Insert.Id_type = RT2012.Extensions.E_Generateur.Poele_Foyer_Ouvert;
            aCOMETH_Data_Generateur_Poele_Insert.Id_Fl_Aval = RT2012.Extensions.E_Id_Fluide.Eau;
            // Two downstream temperatures with bounds 1000.0 and -273.0, the same values the
            // heat-network builder sets.
            aCOMETH_Data_Generateur_Poele_Insert.Nb_Temp_Aval = 2;
            aCOMETH_Data_Generateur_Poele_Insert.Theta_max_av_IGen = 1000.0;
            aCOMETH_Data_Generateur_Poele_Insert.Theta_min_av_IGen = -273.0;
            aCOMETH_Data_Generateur_Poele_Insert.Idpriorite_Ch = aRT_Data_Generateur_Poele_Insert.Idpriorite_Ch;
            aCOMETH_Data_Generateur_Poele_Insert.Eta_H_sys_N = aRT_Data_Generateur_Poele_Insert.Eta_H_sys_N;
            aCOMETH_Data_Generateur_Poele_Insert.Pauxvent = aRT_Data_Generateur_Poele_Insert.Pauxvent;
            aCOMETH_Data_Generateur_Poele_Insert.TypeCombustibleBois = aRT_Data_Generateur_Poele_Insert.TypeCombustibleBois;
            
            return aCOMETH_Data_Generateur_Poele_Insert;
        }

        private COMETH.COMETH_Data_Generateur Create_Generateur_Reseau_Chaleur(RT_Data_Generateur_Reseau_Fourniture a_RT_Data_Generateur_Reseau_Chaleur)
        {
            COMETH.COMETH_Data_Generateur_Reseau_Chaleur aCOMETH_Data_Generateur_Reseau_Chaleur = new COMETH.COMETH_Data_Generateur_Reseau_Chaleur();

            aCOMETH_Data_Generateur_Reseau_Chaleur.Index = a_RT_Data_Generateur_Reseau_Chaleur.Index;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Name = a_RT_Data_Generateur_Reseau_Chaleur.Name;

            // A cold network must declare the cooling mode or the method throws. B_ss, D_ss and
            // Theta_prs are then set to zero rather than copied, whatever the input holds.
            if (a_RT_Data_Generateur_Reseau_Chaleur.Reseau == E_Reseau_Urbain.reseau_de_froid)
            {
                if (a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen != E_Id_FouGen_Mod3.Refroidissement)
                {
                    throw new RT_Data_Exception("L'Id_Fou_Gen du réseau de froid doit être Refroidissement");
                }
                // The cooling mode is set from the shared extension constant rather than copied,
                // since the check above has already confirmed the input value.
                aCOMETH_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen = RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Refroidissement;
                aCOMETH_Data_Generateur_Reseau_Chaleur.B_ss = 0;
                aCOMETH_Data_Generateur_Reseau_Chaleur.D_ss  = 0;
                aCOMETH_Data_Generateur_Reseau_Chaleur.Theta_prs  = 0;
            }
            else
            {
                // A heat network is refused when it declares cooling, so cooling is accepted only
                // on the cold-network branch.
                if (a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen == E_Id_FouGen_Mod3.Refroidissement)
                {
                    throw new RT_Data_Exception("L'Id_Fou_Gen du réseau de chaleur ne peut pas être Refroidissement");
                }
                // For a heat network the mode and the three parameters are copied from the input
                // as they stand.
                aCOMETH_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen = a_RT_Data_Generateur_Reseau_Chaleur.Id_Fou_Gen ;
                aCOMETH_Data_Generateur_Reseau_Chaleur.B_ss = a_RT_Data_Generateur_Reseau_Chaleur.B_ss;
                aCOMETH_Data_Generateur_Reseau_Chaleur.D_ss  = a_RT_Data_Generateur_Reseau_Chaleur.D_ss;
                aCOMETH_Data_Generateur_Reseau_Chaleur.Theta_prs  = a_RT_Data_Generateur_Reseau_Chaleur.Theta_prs ;
            }
            
            // P_Ess is multiplied by 1000, so 1.5 becomes 1500.0. This applies to both network
            // kinds.
            aCOMETH_Data_Generateur_Reseau_Chaleur.Pn_Gen = a_RT_Data_Generateur_Reseau_Chaleur.P_Ess * 1000.0;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Rdim = a_RT_Data_Generateur_Reseau_Chaleur.Rdim;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Nb_Temp_Aval = 2;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Theta_max_av_IGen = 1000.0;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Theta_min_av_IGen = -273.0;
            // All three priorities are copied for both network kinds, including the cooling
            // priority for a heat network.
            aCOMETH_Data_Generateur_Reseau_Chaleur.Idpriorite_Ch = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Ch;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Idpriorite_Fr = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Fr;
            aCOMETH_Data_Generateur_Reseau_Chaleur.Idpriorite_Ecs = a_RT_Data_Generateur_Reseau_Chaleur.Idpriorite_Ecs;

            return aCOMETH_Data_Generateur_Reseau_Chaleur;
        }


        /// <summary>
        /// Each of the two recognised gases maps to a fixed value, 1.11 for natural gas and 1.09
        /// for propane. Any other enum value throws instead of getting a default.
        /// </summary>
        private double Get_PCSI_Gaz(E_Combustible_Gaz aGaz)
        {
            if (aGaz == E_Combustible_Gaz.Gaz_Naturel)
            {
                return 1.11;
            }
            else if (aGaz == E_Combustible_Gaz.Propane)
            {
                return 1.09;
            }
            else
            {
                throw new RT_Data_Exception("Type de combustible gaz non reconnu");
            }
        }

        /// <summary>
        /// The first test compares against the literal 0, not a named member. If
        /// Presence_de_ventilation or Clapet also has value 0, it gets 0.5 from that branch.
        /// Otherwise 0 gives 0.5, Presence_de_ventilation gives 0.75, Clapet gives 1.0, and any
        /// other value throws.
        /// </summary>
        private double Get_P_Qp_g(E_Ventilation_Generateur_Combustion aVentilation)
        {
            if (aVentilation == 0)
            {
                return 0.5;
            }
            else if (aVentilation == E_Ventilation_Generateur_Combustion.Presence_de_ventilation)
            {
                return 0.75;
            }
            else if (aVentilation == E_Ventilation_Generateur_Combustion.Clapet)
            {
                return 1.0;
            }
            else
            {
                throw new RT_Data_Exception("Type de ventilation du générateur à combustion non reconnu");
            }
        }
    }
}
