/*
 * Converts RT2012 input records for solar hot-water production (PCAD), upstream sources,
 * photovoltaic modules and inverters, and room aeration into the data objects consumed by the
 * COMETH calculation. Each Convert_Data overload builds a fresh COMETH object, copies or derives
 * its fields, and throws RT_Data_Exception when the input breaks a rule it checks. The PCAD
 * conversion delegates generator and tank creation to Prepro_Generateur and Prepro_Ballon, then
 * validates the assembled result for the CESCI and CESCAI types. The aeration conversion differs
 * from the others: it returns nothing and appends flow objects to the group passed by reference,
 * and only in the Th_C and Th_EC calculation modes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH;

using COMETH.Data.Entree.Ven;
using COMETH.Data.Entree.Gen.Data_Generateur;

using RT2012.Typologie;

namespace RT2012.Prepro_RT2012
{
    /// <summary>
    /// Classe regroupant les méthodes statiques utilisées pour transformer les Data d'entrée de RT en Data d'entrée des calculs COMETH
    /// </summary>
    static partial class Prepro_RT
    {
        /// <summary>
        /// Crée un PCAD
        /// </summary>
        /// <param name="a_RT_Data_PCAD"> </param>
        /// <param name="aOri_Alpha"> </param>
        /// <param name="aOri_Beta"> </param>
        /// <param name="aType_Etude_Sensibilite"> </param>
        /// <returns></returns>
        internal static COMETH_Data_PCAD Convert_Data(RT2012.Entree.Gen.RT_Data_PCAD a_RT_Data_PCAD,
            List<double> aOri_Alpha,
            List<double> aOri_Beta,
            RT2012.Extensions.Enums.E_Mode_de_calcul aE_Mode_de_calcul,
            RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {

            // Builds the COMETH PCAD in three stages: copy identity and type, build the single
            // solar loop, attach tank assemblies. Only then are the CESCI and CESCAI compositions
            // validated, so validation sees the fully built object rather than the raw input.
            COMETH_Data_PCAD lData_PCAD = new COMETH_Data_PCAD();

            lData_PCAD.Index = a_RT_Data_PCAD.Index;

            // Pos_Gen is cast to int, so only its integer value is carried over to the COMETH
            // side.
            lData_PCAD.Pos_Gen = (int)a_RT_Data_PCAD.Pos_Gen;

            // The cast converts by underlying numeric value, so the RT and COMETH E_Type_PCAD
            // enums must keep matching values for each member.
            lData_PCAD.Type_PCAD = (COMETH.Moteur.Sto.PCAD.E_Type_PCAD)a_RT_Data_PCAD.Type_PCAD;
            // A PCAD carries at most one solar loop; more than one is rejected here before
            // anything else is built from the loop collection.
            if (a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection.Count > 1)
            {
                throw new RT_Data_Exception("Il ne peut y avoir plus d'une boucle solaire dans une PCAD", a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection);
            }
            // The loop is built by the generic generator factory and cast to the solar-loop type;
            // any other returned type makes the cast throw InvalidCastException.
            lData_PCAD.Boucle_solaire = (RT2012.Extensions.Boucle_Solaire.NORBEMEX_Data_Boucle_Solaire)Prepro_Generateur.Create_Generateur(a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection[0], aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
            // Inside a PCAD the solar loop is marked as not acting as a temperature regulator,
            // whatever the factory set.
            lData_PCAD.Boucle_solaire.Is_regulateur_temperature = false;

            // Each decentralised tank receives exactly two exchanger-generator assemblies, in a
            // fixed order: first a neutral ECS placeholder, then the backup (appoint). The
            // CESCI/CESCAI checks further down count on this to find at least two assemblies per
            // tank.
            foreach (RT2012.Entree.Gen.RT_Data_Ballon_Decentralise lData_Ballon_Decentralise in a_RT_Data_PCAD.Ballon_Decentralise_Collection)
            {
                // Prepro_Ballon builds the tank assembly; the sensitivity-study type is passed
                // through so tank parameters follow the same study as the solar loop.
                COMETH_Data_Assemblage_Ballon_Decentralise_PCAD lBallon_PCAD = Prepro_Ballon.Create_Assemblage_Ballon_Decentralise_PCAD(lData_Ballon_Decentralise, aType_Etude_Sensibilite);

                // assemblage ECS décentralisé
                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon lAssemblage_Ballon_ECS = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
                // generateur ECS
                lAssemblage_Ballon_ECS.Generateur_ECS = new COMETH_Data_Generateur_Electrique();
                ((COMETH_Data_Generateur)lAssemblage_Ballon_ECS.Generateur_ECS).Rdim = 0;
                ((COMETH_Data_Generateur)lAssemblage_Ballon_ECS.Generateur_ECS).Pn_Gen = 0;
                ((COMETH_Data_Generateur)lAssemblage_Ballon_ECS.Generateur_ECS).Id_Fou_Gen = RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Neutre;
                // echangeur ballon
                lAssemblage_Ballon_ECS.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                // The placeholder is an electric generator with zero sizing, zero power and
                // neutral operation, plus an exchanger with zero efficiency and zero UA. It fills
                // the ECS slot without adding heat.
                lAssemblage_Ballon_ECS.Echangeur_Ballon.Eech_sto = 0;
                lAssemblage_Ballon_ECS.Echangeur_Ballon.UA_hx_Vtot = 0;

                // Ajout assemblage ECS décentralisé
                lBallon_PCAD.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(lAssemblage_Ballon_ECS);

                // assemblage appoint décentralisé
                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon lAssemblage_Ballon_Appoint = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
                // Only the first entry of the tank's backup source collection is turned into a
                // generator; any further entries are ignored.
                lAssemblage_Ballon_Appoint.Generateur_ECS = (COMETH_Data_Generateur)Prepro_Generateur.Create_Generateur(lData_Ballon_Decentralise.Source_Ballon_Appoint_Collection[0]);

                // eff echangeur pour appoint d'appoint
                lAssemblage_Ballon_Appoint.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                // The backup exchanger coefficient is derived from the tank's total volume V_tot
                // through Prepro_Ballon, rather than taken from the input.
                lAssemblage_Ballon_Appoint.Echangeur_Ballon.UA_hx_Vtot = Prepro_Ballon.Calcul_Coefficient_Echangeur_Hydraulique(lData_Ballon_Decentralise.V_tot);
                // Ajout d'assemblage d'appoint décentralisé
                lBallon_PCAD.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(lAssemblage_Ballon_Appoint);

                // Ajout dans PCAD
                lData_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.Add(lBallon_PCAD);
            }


            // CESCAI additionally has a centralised tank. It receives only the neutral ECS
            // placeholder, built exactly like the decentralised one, and no backup assembly.
            if (a_RT_Data_PCAD.Type_PCAD == RT2012.Entree.Gen.E_Type_PCAD.CESCAI)
            {
                // Ajout du ballon centralise
                COMETH_Data_Assemblage_Ballon_Centralise_PCAD lBallon_PCAD = Prepro_Ballon.Create_Assemblage_Ballon_Centralise_PCAD(a_RT_Data_PCAD.Ballon_Centralise, aType_Etude_Sensibilite);

                // assemblage ECS décentralisé
                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon lAssemblage_Ballon_ECS = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
                // generateur ECS
                lAssemblage_Ballon_ECS.Generateur_ECS = new COMETH_Data_Generateur_Electrique();
                ((COMETH_Data_Generateur)lAssemblage_Ballon_ECS.Generateur_ECS).Rdim = 0;
                ((COMETH_Data_Generateur)lAssemblage_Ballon_ECS.Generateur_ECS).Pn_Gen = 0;
                ((COMETH_Data_Generateur)lAssemblage_Ballon_ECS.Generateur_ECS).Id_Fou_Gen = RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Neutre;
                // echangeur ballon
                lAssemblage_Ballon_ECS.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                lAssemblage_Ballon_ECS.Echangeur_Ballon.Eech_sto = 0;
                lAssemblage_Ballon_ECS.Echangeur_Ballon.UA_hx_Vtot = 0;

                // Ajout assemblage ECS décentralisé
                lBallon_PCAD.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(lAssemblage_Ballon_ECS);


                // The centralised assembly is attached only in this branch. For other PCAD types
                // Assemblage_Ballon_Centralise_PCAD keeps whatever the new COMETH_Data_PCAD held,
                // and the CESCAI check reads its Name.
                lData_PCAD.Assemblage_Ballon_Centralise_PCAD = lBallon_PCAD;

                // Pas d'ajout d'appoint pour le moment (appoint impossible)
            }

            if (a_RT_Data_PCAD.Type_PCAD == RT2012.Entree.Gen.E_Type_PCAD.CESCI)
            {
                // Validation flag: it becomes true once one decentralised tank with at least two
                // assemblies is found, and only if the solar loop has a non-null Name and at least
                // one decentralised tank exists.
                bool lBallon = false;

                // Test au moins une source.
                if (((RT2012.Extensions.NORBEMEX_Data_Generateur)lData_PCAD.Boucle_solaire).Name != null && lData_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.Count > 0)
                {
                    foreach (object lAssemblage in lData_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection)
                    {
                        // Because the loop above gives every tank two assemblies, any tank built
                        // there passes this count test. The !lBallon condition only skips
                        // reassigning the flag; the loop itself keeps running over the remaining
                        // items.
                        if (((COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)lAssemblage).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Count >= 2 && !lBallon)
                        // le 2ème test est nécessaire pour vérifier add 1 générateur ECS + 1 générateur Appoint
                        {
                            lBallon = true;
                        }
                    }

                }

                // Failure covers any of these cases: a loop without a Name, no decentralised tank,
                // or no tank holding both its ECS and backup assemblies.
                if (!lBallon)
                {
                    throw new RT_Data_Exception("le CESCI doit être composée d'un objet boucle solaire, d'un objet (au moins) ballon décentralisé avec son générateur d'appoint", a_RT_Data_PCAD);
                }

            }
            else if (a_RT_Data_PCAD.Type_PCAD == RT2012.Entree.Gen.E_Type_PCAD.CESCAI)
            {
                // Same rule as CESCI, with one extra condition: the centralised tank attached
                // above must also have a non-null Name.
                bool lBallon = false;

                // Test au moins une source.
                if (((RT2012.Extensions.NORBEMEX_Data_Generateur)lData_PCAD.Boucle_solaire).Name != null && lData_PCAD.Assemblage_Ballon_Centralise_PCAD.Name != null && lData_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.Count > 0)
                {
                    foreach (object lAssemblage in lData_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection)
                    {
                        // The same count test as in the CESCI branch; two assemblies stand for one
                        // ECS generator plus one backup generator.
                        if (((COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)lAssemblage).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Count >= 2 && !lBallon)
                        // le 2ème test est nécessaire pour vérifier add 1 générateur ECS + 1 générateur Appoint
                        {
                            lBallon = true;
                        }
                    }
                }

                // The CESCAI message lists the solar loop, the centralised tank and at least one
                // decentralised tank with its backup generator.
                if (!lBallon)
                {
                    throw new RT_Data_Exception("la génération CESCAI doit être composée d'un objet boucle solaire, d'un objet ballon décentralisé et d'un (au moins) objet ballon décentralisé avec leur objet générateur d'appoint", a_RT_Data_PCAD);
                }


            }

            // PCAD types other than CESCI and CESCAI are returned without any composition check.
            return lData_PCAD;
        }

        /// <summary>
        /// Crée une source amont
        /// </summary>
        /// <param name="a_RTData_Source_Amont"></param>
        /// <returns></returns>
        internal static COMETH_Data_Source_Amont Convert_Data(RT2012.Entree.Gen.RT_Data_Source_Amont a_RTData_Source_Amont)
        {


            // Builds an upstream heat source by copying the RT fields one to one into the COMETH
            // object. The one exception is the capture pump power, which is picked according to
            // the kind of water source.
            COMETH_Data_Source_Amont lData_Source_Amont = new COMETH_Data_Source_Amont();
            lData_Source_Amont.Index = a_RTData_Source_Amont.Index;
            lData_Source_Amont.Id_Fl_Amont = a_RTData_Source_Amont.Id_Fl_Amont;
            lData_Source_Amont.Idamont_Eau_Type = a_RTData_Source_Amont.Source_Amont_Eau;
            lData_Source_Amont.Source_Amont_Air = a_RTData_Source_Amont.Source_Amont_Air;
            lData_Source_Amont.Idgestion_Captage = a_RTData_Source_Amont.Idgestion_Captage;
            lData_Source_Amont.IdTour_Refroidissement = a_RTData_Source_Amont.Tour_Refroidissement;
            lData_Source_Amont.Idgestion_Pompe_Captage = a_RTData_Source_Amont.Idgestion_Pompe_Captage;
            lData_Source_Amont.Type_Echangeur = a_RTData_Source_Amont.Type_Echangeur;
            lData_Source_Amont.Pvent_Gaine = a_RTData_Source_Amont.Pvent_Gaine;
            lData_Source_Amont.Delta_Theta_Evap_Ch = a_RTData_Source_Amont.Delta_Theta_Evap_Ch;
            lData_Source_Amont.Delta_Theta_Cond_Fr = a_RTData_Source_Amont.Delta_Theta_Cond_Fr;
            lData_Source_Amont.Tair_Lim = a_RTData_Source_Amont.Tair_Lim;
            lData_Source_Amont.Ppompes_Tour = a_RTData_Source_Amont.Ppompes_Tour;
            lData_Source_Amont.Pvent_Tour = a_RTData_Source_Amont.Pvent_Tour;
            lData_Source_Amont.Delta_Theta_Tour = a_RTData_Source_Amont.Delta_Theta_Tour;
            lData_Source_Amont.Theta_Es_Tour_Consigne = a_RTData_Source_Amont.Theta_Es_Tour_Consigne;

            // Ppompes_Cap takes its value from a different input field per water source. An
            // exchanger uses Ppompes_Cap, a loop uses Ppompes_Boucle_Eau, and both groundwater
            // variants use Ppompes_Nappe. Any other value leaves Ppompes_Cap as the new object had
            // it.
            if (a_RTData_Source_Amont.Source_Amont_Eau == RT2012.Extensions.RT_Source_Amont_Eau.echangeur)
            {
                lData_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Cap;
            }
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT2012.Extensions.RT_Source_Amont_Eau.boucle)
            {
                lData_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Boucle_Eau;
            }
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT2012.Extensions.RT_Source_Amont_Eau.sgnappeinter)
            {
                // Groundwater with an intermediate circuit is the only case that also sets
                // Ppompes_Inter, the intermediate-loop pump power.
                lData_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Nappe;
                lData_Source_Amont.Ppompes_Inter = a_RTData_Source_Amont.Ppompes_Inter;

            }
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT2012.Extensions.RT_Source_Amont_Eau.sgnappe)
            {
                lData_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Nappe;
            }

            // Source/loop temperature limits, borehole parameters (L, Rb) and extraction settings
            // are copied regardless of the source type.
            lData_Source_Amont.Idmois_Mini = a_RTData_Source_Amont.Idmois_Mini;
            lData_Source_Amont.Id_Et = a_RTData_Source_Amont.Id_Et;
            lData_Source_Amont.Theta_Min_Source = a_RTData_Source_Amont.Theta_Min_Source;
            lData_Source_Amont.Theta_Max_Source = a_RTData_Source_Amont.Theta_Max_Source;
            lData_Source_Amont.Theta_Min_Boucle = a_RTData_Source_Amont.Theta_Min_Boucle;
            lData_Source_Amont.Theta_Max_Boucle = a_RTData_Source_Amont.Theta_Max_Boucle;
            lData_Source_Amont.L = a_RTData_Source_Amont.L;
            lData_Source_Amont.Rb = a_RTData_Source_Amont.Rb;
            lData_Source_Amont.Id_SF_Extraction = a_RTData_Source_Amont.Id_SF_Extraction;

            // Nappe phreatique
            lData_Source_Amont.Qv_nappe_nom = a_RTData_Source_Amont.Qv_nappe_nom;
            // Intermediate-circuit, cooling-tower and exchanger parameters are also copied
            // unconditionally; the COMETH side decides which of them apply.
            lData_Source_Amont.Qv_inter_nom = a_RTData_Source_Amont.Qv_inter_nom;
            lData_Source_Amont.Qv_nom_tour = a_RTData_Source_Amont.Qv_nom_tour;
            lData_Source_Amont.Rho_inter = a_RTData_Source_Amont.Rho_inter;
            lData_Source_Amont.UA = a_RTData_Source_Amont.UA;
            lData_Source_Amont.Cpe_inter = a_RTData_Source_Amont.Cpe_inter;
            lData_Source_Amont.Type_Echangeur = a_RTData_Source_Amont.Type_Echangeur;

            // Ground-related minimum month and temperature bounds are copied as given, with no
            // range check.
            lData_Source_Amont.Idmois_Mini_sol = a_RTData_Source_Amont.Idmois_Mini_sol;
            lData_Source_Amont.Theta_min_sol = a_RTData_Source_Amont.Theta_min_sol;
            lData_Source_Amont.Theta_max_sol = a_RTData_Source_Amont.Theta_max_sol;

            // The same Index as the RT record is kept, so callers can match the COMETH source back
            // to its input.
            return lData_Source_Amont;

        }


        /// <summary>
        /// Crée un PV
        /// </summary>
        /// <param name="a_RT_Data_Capteur"></param>
        /// <param name="aCollect_COMETH_Data_Masque_Collection"></param>
        /// <param name="aCollect_Ori_Alpha"></param>
        /// <param name="aCollect_Ori_Beta"></param>
        /// <param name="aMode"></param>
        /// <returns></returns>
        internal static COMETH_Data_Capteur_PV Convert_Data(RT2012.Entree.Pv.RT_Data_Capteur_PV a_RT_Data_Capteur,
            COMETH.COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
            List<double> aCollect_Ori_Alpha,
            List<double> aCollect_Ori_Beta,
            RT2012.Extensions.Enums.E_Mode_de_calcul aMode)
        {

            // Builds a PV module in stages. It rejects near masks, resolves mask and orientation
            // indices, derives the temperature coefficient Mu, NOCT and peak power Pc from how the
            // values are justified, and then sets the efficiency, low-light and mounting
            // coefficients.
            COMETH_Data_Capteur_PV lData_Capteur_PV = new COMETH_Data_Capteur_PV();

            // Stays null when no COMETH mask collection is supplied, and Id_Mas is then set to
            // null.
            int[] lInt1stColOrigines = null;

            // Vertical right, vertical left and horizontal masks are near masks and are not
            // allowed on PV modules. A single one of them rejects the whole module before any
            // conversion happens.
            foreach (RT2012.Entree.Eex.RT_Data_Masque lMasqueTemporaire in a_RT_Data_Capteur.Masque_Collection)
            {
                if (lMasqueTemporaire is RT2012.Entree.Eex.RT_Data_Masque_Vert_Droite ||
                    lMasqueTemporaire is RT2012.Entree.Eex.RT_Data_Masque_Vert_Gauche ||
                    lMasqueTemporaire is RT2012.Entree.Eex.RT_Data_Masque_Horizontal)
                {
                    throw new RT_Data_Exception("Les masques proches sont interdis sur les panneaux photovoltaïques", a_RT_Data_Capteur);
                }
            }

            // The mask overload of Convert_Data appends the module's remaining masks to the shared
            // COMETH collection and returns index data for Id_Mas. It also takes the module's
            // Alpha/Beta and the shared orientation lists.
            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                // Trouver le premier index de masque (dans la collection de masque).
                lInt1stColOrigines = Convert_Data(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Capteur.Masque_Collection,
                                                aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta,
                                                aMode);
            }

            // The orientation is looked up from the module's Alpha and Beta in the shared
            // orientation lists, so those lists must already be populated.
            lData_Capteur_PV.Id_Ori = Find_Orientation(a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            // Floors applied to declared values and bases for default values: NOCT 40 and a
            // technology-dependent Mu. Mu_min stays 0 if the technology matches no case below.
            double lNOCT_min = 40,lMu_min = 0;

            // This switch has no default. An unrecognised technology keeps Mu_min at 0 here and is
            // rejected later by the CorBasseLumiere switch.
            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.Amorphe:
                    lMu_min = 0.00175;
                    break;
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.CdTe:
                    lMu_min = 0.00208;
                    break;
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.CIS:
                    lMu_min = 0.00325;
                    break;
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.Mono_Cristallin:
                    lMu_min = 0.00425;
                    break;
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.Multi_Cristallin:
                    lMu_min = 0.00433;
                    break;
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.Autre:
                    lMu_min = 0.00433;
                    break;
            }
            
           
            // The more weakly the values are justified, the more conservative the penalty.
            // Certified values are used as is, justified ones are penalised by 10 %, declared ones
            // by 20 % with floors, and default values come from the technology table.
            if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == RT2012.Entree.Pv.E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Certifiee_Pv)
            {
                lData_Capteur_PV.Mu = a_RT_Data_Capteur.Mu;
                lData_Capteur_PV.NOCT = a_RT_Data_Capteur.NOCT;
                lData_Capteur_PV.Pc = a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == RT2012.Entree.Pv.E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Justifiee_Pv)
            {
                // Justified: Mu and NOCT are raised by 10 % and Pc lowered by 10 %. For example,
                // Mu 0.004, NOCT 45 and Pc 300 become 0.0044, 49.5 and 270.
                lData_Capteur_PV.Mu = 1.1 * a_RT_Data_Capteur.Mu;
                lData_Capteur_PV.NOCT = 1.1 * a_RT_Data_Capteur.NOCT;
                lData_Capteur_PV.Pc = 0.9 * a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == RT2012.Entree.Pv.E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Declaree_Pv)
            {
                // Declared: 20 % penalty with floors. For a mono-crystalline module with Mu 0.003,
                // 1.2×0.003 = 0.0036 is below 0.00425, so Mu = 0.00425; NOCT 45 gives 54, above
                // the 40 floor; Pc 300 gives 240.
                lData_Capteur_PV.Mu = Math.Max(1.2 * a_RT_Data_Capteur.Mu, lMu_min);
                lData_Capteur_PV.NOCT = Math.Max(1.2 * a_RT_Data_Capteur.NOCT, lNOCT_min);
                lData_Capteur_PV.Pc = 0.8 * a_RT_Data_Capteur.Pc;
            }
            else // défaut
            {
                // Default: only Pc comes from the input. For mono-crystalline, Mu = 1.2×0.00425 =
                // 0.0051 and NOCT = 1.2×40 = 48.
                lData_Capteur_PV.Mu = 1.2 * lMu_min;
                lData_Capteur_PV.NOCT = 1.2 * lNOCT_min;
                lData_Capteur_PV.Pc = a_RT_Data_Capteur.Pc;
            }

            // A zero S is rejected so the division below cannot be by zero; negative surfaces are
            // not checked.
            if (a_RT_Data_Capteur.S == 0)
            {
                throw new RT_Data_Exception("La surface ensoleillée du module en oeuvre ne peut pas être nulle", a_RT_Data_Capteur, "S");
            }
            // STC efficiency as peak power over S times 1000. For example, Pc 300 and S 1.6 give
            // 300/1600 = 0.1875. This uses the entered Pc, so the penalties applied to
            // lData_Capteur_PV.Pc above do not change this ratio.
            lData_Capteur_PV.RendStc = a_RT_Data_Capteur.Pc / (a_RT_Data_Capteur.S * 1000);

            // Set after the mask conversion; it remains null when no mask collection was supplied.
            lData_Capteur_PV.Id_Mas = lInt1stColOrigines;

            // Low-light correction is 0 for amorphous and CdTe and 0.07 for every other listed
            // technology. Any unlisted technology throws here.
            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.Amorphe:
                    lData_Capteur_PV.CorBasseLumiere = 0.0;
                    break;
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.CdTe:
                    lData_Capteur_PV.CorBasseLumiere = 0.0;
                    break;
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.CIS:
                    lData_Capteur_PV.CorBasseLumiere = 7.0 / 100.0;
                    break;
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.Mono_Cristallin:
                    lData_Capteur_PV.CorBasseLumiere = 7.0 / 100.0;
                    break;
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.Multi_Cristallin:
                    lData_Capteur_PV.CorBasseLumiere = 7.0 / 100.0;
                    break;
                case RT2012.Entree.Pv.E_Type_Techno_Capteur.Autre:
                    lData_Capteur_PV.CorBasseLumiere = 7.0 / 100.0;
                    break;
                default:
                    throw new RT_Data_Exception("Le type de technologie de capteur photovoltaïque n'est pas reconnu", a_RT_Data_Capteur, "Type_Techno_Capteur");
            }

            // Fixed solar reduction factor, applied identically to every module.
            lData_Capteur_PV.CoefReducSolaire = 0.9;


            // Mounting coefficient Ct: 1 for a free rear face, 2 for a confined rear face, 1.5 for
            // other mountings.
            switch (a_RT_Data_Capteur.Type_Confinement)
            {
                case RT2012.Entree.Pv.E_Coef_Confinement.Face_Arriere_Libre:
                    lData_Capteur_PV.Ct = 1;
                    break;

                case RT2012.Entree.Pv.E_Coef_Confinement.Face_Arriere_Confine:
                    lData_Capteur_PV.Ct = 2;
                    break;

                case RT2012.Entree.Pv.E_Coef_Confinement.Autre:
                    lData_Capteur_PV.Ct = 1.5;
                    break;

                // Any unlisted confinement value falls back to 2, the confined value, rather than
                // failing.
                default:
                    lData_Capteur_PV.Ct = 2;
                    break;
            }

            return lData_Capteur_PV;

        }

        /// <summary>
        /// Crée un onduleur
        /// </summary>
        /// <param name="aRT_Data_Onduleur"></param>
        /// <returns></returns>
        internal static COMETH_Data_Onduleur_PV Convert_Data(RT2012.Entree.Pv.RT_Data_Onduleur_PV aRT_Data_Onduleur)
        {
            // Builds an inverter in two steps: first its AC power Pac_Onduleur, then a 7-point
            // efficiency table chosen by the curve type.
            COMETH_Data_Onduleur_PV lData_Onduleur = new COMETH_Data_Onduleur_PV();

            // Accumulator used only when Pac_Onduleur is not declared.
            double lTot_Pc = 0;

            // A declared Pac is used directly. In every other case it is estimated from the
            // modules attached to this inverter.
            if (aRT_Data_Onduleur.Valeur_Declaree_Defaut_Pac_Onduleur == RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut.Declare)
            {
                lData_Onduleur.Pac_Onduleur = aRT_Data_Onduleur.Pac_Onduleur;
            }
            else
            {
                // Estimate: 80 % of the summed peak power of all attached modules. For example, 10
                // modules of 300 and 5 of 250 give 0.8 × (3000 + 1250) = 3400. With no attached
                // modules it is 0.
                foreach (RT2012.Entree.Pv.RT_Data_Capteur_PV lData_Capteur in aRT_Data_Onduleur.Capteur_PV_Collection)
                {
                    // HE_3_PV
                    lTot_Pc += 0.8 * lData_Capteur.Nb_capteurs_PV * lData_Capteur.Pc;
                }
                lData_Onduleur.Pac_Onduleur = lTot_Pc;
            }

            // Constant factor Fm of 0.97, set the same way for every inverter.
            lData_Onduleur.Fm = 0.97;

            // Rend_Onduleur is filled as 7 rows by 2 columns. Column 0 is the load fraction, from
            // 0 to 1; column 1 is the efficiency at that load. The table on the object must
            // therefore hold at least 7 rows and 2 columns.
            switch (aRT_Data_Onduleur.Type_CourbeRend)
            {
                case RT2012.Entree.Pv.E_choix_Courbe_Rend.AucuneInfo:
                    // -- Définition de la courbe par défaut
                    lData_Onduleur.Rend_Onduleur[0, 0] = 0;
                    lData_Onduleur.Rend_Onduleur[1, 0] = 0.05;
                    lData_Onduleur.Rend_Onduleur[2, 0] = 0.10;
                    lData_Onduleur.Rend_Onduleur[3, 0] = 0.25;
                    lData_Onduleur.Rend_Onduleur[4, 0] = 0.50;
                    lData_Onduleur.Rend_Onduleur[5, 0] = 0.75;
                    lData_Onduleur.Rend_Onduleur[6, 0] = 1.00;

                    lData_Onduleur.Rend_Onduleur[0, 1] = 0;
                    // The default efficiency rises linearly from 0 to 0.9 at 20 % load:
                    // 0.9×0.05/0.2 = 0.225 and 0.9×0.10/0.2 = 0.45. It then stays at 0.9 from 25 %
                    // load up.
                    lData_Onduleur.Rend_Onduleur[1, 1] = 0.225;
                    lData_Onduleur.Rend_Onduleur[2, 1] = 0.450;
                    lData_Onduleur.Rend_Onduleur[3, 1] = 0.90;
                    lData_Onduleur.Rend_Onduleur[4, 1] = 0.90;
                    lData_Onduleur.Rend_Onduleur[5, 1] = 0.90;
                    lData_Onduleur.Rend_Onduleur[6, 1] = 0.90;
                    break;

                case RT2012.Entree.Pv.E_choix_Courbe_Rend.RendementEuro:
                    // -- Définition de la courbe par défaut
                    lData_Onduleur.Rend_Onduleur[0, 0] = 0;
                    lData_Onduleur.Rend_Onduleur[1, 0] = 0.05;
                    lData_Onduleur.Rend_Onduleur[2, 0] = 0.10;
                    lData_Onduleur.Rend_Onduleur[3, 0] = 0.25;
                    lData_Onduleur.Rend_Onduleur[4, 0] = 0.50;
                    lData_Onduleur.Rend_Onduleur[5, 0] = 0.75;
                    lData_Onduleur.Rend_Onduleur[6, 0] = 1.00;

                    lData_Onduleur.Rend_Onduleur[0, 1] = 0;

                    // Only the 5 % and 10 % points are computed, by Calcul_PointY_Courbe from the
                    // points (0, 0) and (0.2, n_EU) at abscissas 0.05 and 0.10.
                    lData_Onduleur.Rend_Onduleur[1, 1] = Math_GARTARA.COMETH_Math_GARTARA.Calcul_PointY_Courbe(0, 0, 0.2, aRT_Data_Onduleur.n_EU, 0.05);
                    lData_Onduleur.Rend_Onduleur[2, 1] = Math_GARTARA.COMETH_Math_GARTARA.Calcul_PointY_Courbe(0, 0, 0.2, aRT_Data_Onduleur.n_EU, 0.10);

                    // From 25 % load up, the efficiency is the declared European efficiency n_EU.
                    lData_Onduleur.Rend_Onduleur[3, 1] = aRT_Data_Onduleur.n_EU;
                    lData_Onduleur.Rend_Onduleur[4, 1] = aRT_Data_Onduleur.n_EU;
                    lData_Onduleur.Rend_Onduleur[5, 1] = aRT_Data_Onduleur.n_EU;
                    lData_Onduleur.Rend_Onduleur[6, 1] = aRT_Data_Onduleur.n_EU;
                    break;

                case RT2012.Entree.Pv.E_choix_Courbe_Rend.CourbeRendement:
                    // -- Définition de la courbe par défaut
                    lData_Onduleur.Rend_Onduleur[0, 0] = 0;
                    lData_Onduleur.Rend_Onduleur[1, 0] = 0.05;
                    lData_Onduleur.Rend_Onduleur[2, 0] = 0.10;
                    lData_Onduleur.Rend_Onduleur[3, 0] = 0.25;
                    lData_Onduleur.Rend_Onduleur[4, 0] = 0.50;
                    lData_Onduleur.Rend_Onduleur[5, 0] = 0.75;
                    lData_Onduleur.Rend_Onduleur[6, 0] = 1.0;

                    lData_Onduleur.Rend_Onduleur[0, 1] = 0;
                    // The six user reference values fill rows 1 to 6 in order, so ValeurRefCourbe
                    // must hold at least six entries; row 0 stays at efficiency 0 at zero load.
                    lData_Onduleur.Rend_Onduleur[1, 1] = aRT_Data_Onduleur.ValeurRefCourbe[0];
                    lData_Onduleur.Rend_Onduleur[2, 1] = aRT_Data_Onduleur.ValeurRefCourbe[1];
                    lData_Onduleur.Rend_Onduleur[3, 1] = aRT_Data_Onduleur.ValeurRefCourbe[2];
                    lData_Onduleur.Rend_Onduleur[4, 1] = aRT_Data_Onduleur.ValeurRefCourbe[3];
                    lData_Onduleur.Rend_Onduleur[5, 1] = aRT_Data_Onduleur.ValeurRefCourbe[4];
                    lData_Onduleur.Rend_Onduleur[6, 1] = aRT_Data_Onduleur.ValeurRefCourbe[5];
                    break;

                // An unlisted curve type gets the same table as AucuneInfo.
                default:
                    // -- Définition de la courbe par défaut
                    lData_Onduleur.Rend_Onduleur[0, 0] = 0;
                    lData_Onduleur.Rend_Onduleur[1, 0] = 0.05;
                    lData_Onduleur.Rend_Onduleur[2, 0] = 0.10;
                    lData_Onduleur.Rend_Onduleur[3, 0] = 0.25;
                    lData_Onduleur.Rend_Onduleur[4, 0] = 0.50;
                    lData_Onduleur.Rend_Onduleur[5, 0] = 0.75;
                    lData_Onduleur.Rend_Onduleur[6, 0] = 1.00;

                    lData_Onduleur.Rend_Onduleur[0, 1] = 0;
                    lData_Onduleur.Rend_Onduleur[1, 1] = 0.225;
                    lData_Onduleur.Rend_Onduleur[2, 1] = 0.450;
                    lData_Onduleur.Rend_Onduleur[3, 1] = 0.90;
                    lData_Onduleur.Rend_Onduleur[4, 1] = 0.90;
                    lData_Onduleur.Rend_Onduleur[5, 1] = 0.90;
                    lData_Onduleur.Rend_Onduleur[6, 1] = 0.90;
                    break;
            }

            return lData_Onduleur;
        }

        /// <summary>
        /// Crée une installation photovoltaïque
        /// </summary>
        /// <param name="aRT_Data_PV_install"></param>
        /// <returns></returns>
        internal static COMETH_Data_PV_install Convert_Data(RT2012.Entree.Pv.RT_Data_PV_install aRT_Data_PV_install)
        {
            // The input is not read; the caller receives a newly constructed
            // COMETH_Data_PV_install.
            COMETH_Data_PV_install lData_PV_install = new COMETH_Data_PV_install();

            return lData_PV_install;
        }

        #region Methodes specifiques systeme ventilation

        internal static void Convert_Data_Aeration(RT2012.Entree.Bat.RT_Data_Groupe a_RT_Data_Groupe, ref COMETH_Data_Groupe aData_Groupe, Typologie_Base aTypologie_Base, RT2012.Extensions.Enums.E_Mode_de_calcul a_Mode)
        {
            // Aeration objects are added only in the Th_C and Th_EC modes. In any other mode
            // aData_Groupe is left untouched.
            if (a_Mode == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_C || a_Mode == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EC)
            {
                // Pour chaque groupe on a pour chaque espace tampon :
                // un debits soufflage / debits extraction / debits aeration
                // un debit de depart occupe / debit de depart inocupee 

                double lConvertirm3hEn_m3s = 3600.0;
                // Each aeration record adds three objects to the group: one aeration entry, one
                // extract (repris) outlet and one supply (soufflage) outlet. All three share the
                // record's Index, and the divisor 3600 converts m3/h into m3/s.
                foreach (RT2012.Entree.Ven.RT_Data_Aeration lRT_Data_Aeration in a_RT_Data_Groupe.Aeration_Collection)
                {
                    // Creation des differents type de debits
                    // besoin en débit de renouvellement d'air d'un groupe de locaux considéré en l'état pour les logements (en m3/h) compte tenu du débit de référence par local (Qvréf local).
                    COMETH_Data_Aeration lData_Aeration = new COMETH_Data_Aeration();
                    // Links the aeration entry to its buffer space (espace tampon) by the RT
                    // identifier.
                    lData_Aeration.Espace_Tampon_Id = lRT_Data_Aeration.Id_Et;

                    // 168 hours is one week. The peak flow applies for 7 hours of it and the base
                    // flow for the remaining 161 hours.
                    double lconvertirh_s = 168.0;//24h*7j
                    double lNbHeureJourneePointe = 7;
                    double[] lDebitEnM3_s = new double[2];
                    double lCoefDebit = 1.7;

                    // Residential: a week-weighted mean flow times 1.7, used for both slots. For
                    // example, Qv_pointe 100 and Qv_base 50 give (100×7 + 50×161)/168 = 52.08
                    // m3/h, ×1.7 = 88.54 m3/h, /3600 ≈ 0.0246 m3/s. Otherwise the unoccupied and
                    // occupied flows are each multiplied by 1.7 and converted separately.
                    if (aTypologie_Base is Typologie_Residentiel)
                    {//CAS residentiel 1.7m3/(h.m)
                        //débit minimal de base (m3/s) de la journée de pointe
                        lDebitEnM3_s[0] = lCoefDebit * ((lRT_Data_Aeration.Qv_pointe * lNbHeureJourneePointe + lRT_Data_Aeration.Qv_base * (lconvertirh_s - lNbHeureJourneePointe)) / lconvertirh_s) / lConvertirm3hEn_m3s;
                        //débit minimal de pointe (m3/s) de la journée de pointe
                        lDebitEnM3_s[1] = lDebitEnM3_s[0];
                    }
                    else
                    {
                        //débit minimal de base (m3/s) de la journée de pointe
                        lDebitEnM3_s[0] = lCoefDebit * lRT_Data_Aeration.Qv_inocc / lConvertirm3hEn_m3s;
                        //débit minimal de pointe (m3/s) de la journée de pointe
                        lDebitEnM3_s[1] = lCoefDebit * lRT_Data_Aeration.Qv_occ / lConvertirm3hEn_m3s;
                    }

                    COMETH_Data_Bouche_Conduit_Soufflage lSoufflage = new COMETH_Data_Bouche_Conduit_Soufflage();
                    COMETH_Data_Bouche_Conduit_Repris lRepris = new COMETH_Data_Bouche_Conduit_Repris();

                    // The extract outlet takes the same flows as the supply but negated, so the
                    // two balance. Slot 1 feeds the occupied case and slot 0 the unoccupied case.
                    lRepris.Qv_rep_dep_occ = -lDebitEnM3_s[1];
                    lRepris.Qv_rep_dep_inocc = -lDebitEnM3_s[0];

                    // Leakage flows are set to zero on both outlets; only the aeration flows above
                    // are modelled.
                    lRepris.Qv_rep_fuites = 0;

                    lSoufflage.Qv_souf_dep_occ = lDebitEnM3_s[1];
                    lSoufflage.Qv_souf_dep_inocc = lDebitEnM3_s[0];

                    lSoufflage.Qv_souf_fuites = 0;



                    // The shared Index ties both outlets back to their aeration entry, because
                    // they are stored in a different collection of the group.
                    lData_Aeration.Index = lRT_Data_Aeration.Index;
                    lRepris.Index_Aeration = lRT_Data_Aeration.Index;
                    lSoufflage.Index_Aeration = lRT_Data_Aeration.Index;

                    // The group is modified in place and the method returns nothing. Calling it
                    // twice for the same group adds every entry again.
                    aData_Groupe.Aeration_Collection.Add(lData_Aeration);
                    aData_Groupe.Bouche_Conduit_Collection.Add(lRepris);
                    aData_Groupe.Bouche_Conduit_Collection.Add(lSoufflage);
                }//fin foreach (RT2012.Entree.Ven.RT_Data_Aeration a_Data_Aeration
            } //Fin cas Th-C
        }

        #endregion

    }
}
