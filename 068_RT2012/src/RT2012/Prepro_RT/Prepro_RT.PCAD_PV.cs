/*
 * Converts RT2012 input records into the data objects used by the COMETH calculation engines, one
 * overload of Convert_Data per record kind: PCAD, upstream source, photovoltaic panel, inverter
 * and PV installation. Each overload creates a fresh output object, copies or derives its fields
 * from the input, and returns it; none shares state with the others. The PCAD overload is the only
 * one that calls other services: the shared Prepro_Generateur, Prepro_Ballon and ExtensionsManager
 * instances build the solar loop, the tank assemblies and their generators. It then validates the
 * finished object, so its type checks run after all assemblies have been added. The PV overloads
 * turn declared, justified or certified manufacturer values into engine values, applying fixed
 * factors and floors.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Data.Entree.Gen;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Gestion_Regulation_Generation;
using RT2012.Entree.Eex;
using RT2012.Entree.Gen;
using RT2012.Entree.Pv;
using RT2012.Extensions;
using RT2012.Extensions.ExtensionsManager;
using RT2012.Extensions.Production_Stockage;
using COMETH;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT
    {
        #region Inst::Membres privés de la classe ne contenant pas de logique

        #endregion

        #region Inst::Accesseurs membres privés de la classe ne contenant pas de logique

        #endregion

        #region Inst::Membres privés de la classe contenant de la logique

        #endregion

        #region Inst::Accesseurs membres privés de la classe contenant de la logique

        #endregion

        #region Membres de classe privés ne contenant pas de logique
        #endregion

        #region Accesseurs de classe privés ne contenant pas de logique
        #endregion

        #region Membres de classe privés contenant de la logique
        #endregion

        #region Accesseurs de classe privés contenant de la logique
        #endregion

        #region Données de classe membres de la classe
        #endregion

        #region Méthodes d'instance protected

        #endregion

        #region Méthodes de classe internes
        #region Overload Convert_Data pour créer un COMETH_Data_PCAD

        /// <summary>
        /// Méthode qui permet de transformer les données RT de PCAD en données pour le moteur SOL_load2
        /// </summary>
        /// <returns>données convertis pour le moteur SOL_load2</returns>
        internal COMETH.COMETH_Data_PCAD Convert_Data(
            RT_Data_PCAD a_RT_Data_PCAD,
            List<double> aOri_Alpha,
            List<double> aOri_Beta,
            E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite
            aType_Etude_Sensibilite)
        {
            // Result object; every field set below is written here, and the validation at the end
            // of the method reads this object rather than the input.
            COMETH.COMETH_Data_PCAD lRetour = new COMETH.COMETH_Data_PCAD();

            lRetour.Index = a_RT_Data_PCAD.Index;
            // Pos_Gen and Type_PCAD are cast straight across to the engine's types, so the two
            // enum definitions must keep matching underlying values.
            lRetour.Pos_Gen = (int)a_RT_Data_PCAD.Pos_Gen;
            lRetour.Type_PCAD = (COMETH.Moteur.Sto.PCAD.E_Type_PCAD)a_RT_Data_PCAD.Type_PCAD;

            // The heating management mode and its temperature are copied as they are; no check is
            // made on their range here.
            lRetour.Type_Gest_Ch = (E_Type_Gestion_Chaud)a_RT_Data_PCAD.Type_Gestion_Chaud;
            lRetour.Theta_Wm_Ch = a_RT_Data_PCAD.Theta_Wm_Ch;

            // Generateurs Boucle solaire
            if (a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection.Count > 1)
            {
                // A PCAD may carry at most one solar loop; two or more stop the conversion with
                // the offending collection attached to the exception.
                throw new RT_Data_Exception("Il ne peut y avoir plus d'une boucle solaire dans une PCAD", a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection);
            }

            // Builds the solar loop from element 0 of the loop collection, so at least one loop
            // must be present. The generator factory receives the orientation lists, calculation
            // mode and sensitivity study type, and its result is cast to the solar loop data type.
            lRetour.Boucle_solaire = (RT2012.Extensions.Boucle_Solaire.NORBEMEX_Data_Boucle_Solaire)Prepro_Generateur.InstancePartagee.Create_Generateur(a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection[0], aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);

            // The solar loop is always flagged as the temperature regulator of the PCAD, whatever
            // the input says.
            lRetour.Boucle_solaire.Is_regulateur_temperature = true;
            // Generateurs ballons décentralisés
            foreach (IRT_Data_Ballon_Decentralise aRT_Data_ballon_Decentralisé in a_RT_Data_PCAD.Ballon_Decentralise_Collection)
            {
                // Each decentralised tank becomes one assembly, built either from the built-in RT
                // type or from a registered extension type.
                NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD lInter_Assemblage_Ballon_decentralisé;
                // The built-in RT type is tested first, so an object that is both that type and an
                // extension takes the built-in path.
                if (aRT_Data_ballon_Decentralisé is RT_Data_Ballon_Decentralise)
                {
                    lInter_Assemblage_Ballon_decentralisé = Prepro_Ballon.InstancePartagee.Create_Assemblage_Ballon_Decentralise_PCAD(aRT_Data_ballon_Decentralisé as RT_Data_Ballon_Decentralise, aType_Etude_Sensibilite);
                }
                else if (aRT_Data_ballon_Decentralisé is IData_Ballon_Decentralise_Extension)
                {
                    // An extension tank is accepted only if its concrete runtime type is a key in
                    // the extension manager's registry of decentralised tank data types; any other
                    // implementation raises NotAKnownExtension.
                    if (ExtensionsManager.InstancePartagee.ObtientTypesDataBallonDecentralise().ContainsKey(aRT_Data_ballon_Decentralisé.GetType()))
                    {
                        lInter_Assemblage_Ballon_decentralisé = Prepro_Ballon.InstancePartagee.Create_Assemblage_Ballon_Decentralise_PCAD_Extension(aRT_Data_ballon_Decentralisé, aType_Etude_Sensibilite);
                    }
                    else
                    {
                        // Reached for an extension object whose type was never registered; objects
                        // that are neither type fall to the generic data exception on the next
                        // line.
                        throw new NotAKnownExtension(aRT_Data_ballon_Decentralisé.GetType());
                    }
                }
                else throw new RT_Data_Exception("Type de ballon décentralisé non-reconnu");

                // First exchanger/generator pair added to each decentralised tank: an electric
                // generator with zero Rdim and zero nominal power, and an exchanger whose Eech_sto
                // and UA_hx_Vtot are both zero.
                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Generateur_ECS = new COMETH_Data_Generateur_Electrique();
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Generateur_ECS.Rdim = 0;
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Generateur_ECS.Pn_Gen = 0;
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Generateur_ECS.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Electrique;
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Echangeur_Ballon.Eech_sto = 0;
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Echangeur_Ballon.UA_hx_Vtot = 0;
                // The zero-power pair is added before the backup pair, so in the assembly's list
                // it comes first and the backup from the input comes second.
                lInter_Assemblage_Ballon_decentralisé.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint);

                // Second pair: the tank's own backup generator with a hydraulic exchanger sized
                // from the tank volume.
                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Source_Appoint = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
                // Exactly one backup source is required; zero or two or more stop the conversion.
                if (aRT_Data_ballon_Decentralisé.Source_Ballon_Appoint_Collection.Count != 1)
                {
                    throw new RT_Data_Exception("Le ballon décentralisé de la PCAD doit contenir un seul et unique appoint");
                }
                // This call passes only the source record, unlike the solar loop call, and the
                // result is cast to COMETH_Data_Generateur.
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Source_Appoint.Generateur_ECS = (COMETH_Data_Generateur)Prepro_Generateur.InstancePartagee.Create_Generateur(aRT_Data_ballon_Decentralisé.Source_Ballon_Appoint_Collection[0]);
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Source_Appoint.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                // UA_hx_Vtot is derived from the tank's total volume V_tot by Prepro_Ballon;
                // Eech_sto is left at the new exchanger's default.
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Source_Appoint.Echangeur_Ballon.UA_hx_Vtot = Prepro_Ballon.InstancePartagee.Calcul_Coefficient_Echangeur_Hydraulique(aRT_Data_ballon_Decentralisé.V_tot);
                lInter_Assemblage_Ballon_decentralisé.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Source_Appoint);

                // After this, each decentralised assembly built by this loop holds the two pairs
                // added above, which is what the count test in the checks below looks for.
                lRetour.Assemblage_Ballon_Decentralise_PCAD_Collection.Add(lInter_Assemblage_Ballon_decentralisé);
            }

            // Only CESCAI adds a centralised tank; for every other PCAD type
            // Assemblage_Ballon_Centralise_PCAD is not set by this method.
            if (a_RT_Data_PCAD.Type_PCAD == RT2012.Entree.Gen.E_Type_PCAD.CESCAI)
            {
                // The centralised tank assembly is built from the input's single Ballon_Centralise
                // record with the sensitivity study type.
                COMETH_Data_Assemblage_Ballon_Centralise_PCAD lCOMETH_Data_Assemblage_Ballon_Centralise_PCAD = Prepro_Ballon.InstancePartagee.Create_Assemblage_Ballon_Centralise_PCAD(a_RT_Data_PCAD.Ballon_Centralise, aType_Etude_Sensibilite);

                // The centralised tank receives the same zero-power electric pair as each
                // decentralised tank, but no backup pair from the input.
                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Generateur_ECS = new COMETH_Data_Generateur_Electrique();
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Generateur_ECS.Rdim = 0;
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Generateur_ECS.Pn_Gen = 0;
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Generateur_ECS.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Electrique;
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Echangeur_Ballon.Eech_sto = 0;
                lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint.Echangeur_Ballon.UA_hx_Vtot = 0;

                lCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(lCOMETH_Data_Assemblage_Echangeur_Generateur_Ballon_Appoint);

                // Stored only once its zero-power pair is attached, so the CESCAI check below can
                // read its Name.
                lRetour.Assemblage_Ballon_Centralise_PCAD = lCOMETH_Data_Assemblage_Ballon_Centralise_PCAD;
            }



            // Verification des erreurs de calcul:
            if (a_RT_Data_PCAD.Type_PCAD == RT2012.Entree.Gen.E_Type_PCAD.CESCI)
            {
                // Two flags drive the CESCI check: one set when a decentralised assembly of the
                // COMETH type has at least two pairs, one set when an assembly of any other type
                // is present.
                bool lAppoint_Decentralise_OK = false;
                bool lObjet_Heterogene_present = false;
                // The loop runs only when the solar loop has a Name and at least one decentralised
                // assembly exists; otherwise both flags stay false and the check throws.
                if (lRetour.Boucle_solaire.Name != null && lRetour.Assemblage_Ballon_Decentralise_PCAD_Collection.Count > 0)
                {
                    foreach (NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD lAssemblage_Ballon in lRetour.Assemblage_Ballon_Decentralise_PCAD_Collection)
                    {
                        // Assemblies produced by the extension path may not be of this COMETH
                        // type; those set the heterogeneous flag instead of being counted.
                        if (lAssemblage_Ballon is COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)
                        {
                            // A count of two or more is met by every assembly this method built,
                            // since each received both pairs above.
                            if ((lAssemblage_Ballon as COMETH_Data_Assemblage_Ballon_Decentralise_PCAD).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Count >= 2 && lAppoint_Decentralise_OK == false)
                            {
                                lAppoint_Decentralise_OK = true;
                            }
                        }
                        else
                        {
                            // Any assembly of another type sets this flag, which is enough on its
                            // own to pass the check below.
                            lObjet_Heterogene_present = true;
                        }
                    }
                }

                // Throws only when both flags are false, for example with no named solar loop, no
                // decentralised tank, or only COMETH assemblies holding fewer than two pairs. The
                // non-short-circuit & evaluates both comparisons, which gives the same result here
                // since both are plain booleans.
                if ((lAppoint_Decentralise_OK == false & lObjet_Heterogene_present == false))
                {
                    throw new RT_Data_Exception("Le CESCI doit être composée d'un objet boucle solaire, d'un objet (au moins) ballon décentralisé avec son générateur d'appoint", a_RT_Data_PCAD);
                }
            }

            if (a_RT_Data_PCAD.Type_PCAD == RT2012.Entree.Gen.E_Type_PCAD.CESCAI)
            {
                bool lAppoint_Decentralise_OK = false;
                bool lObjet_Heterogene_present = false;
                // Same rule as for CESCI, with the added condition that the centralised tank
                // assembly, set earlier only for CESCAI, also has a Name.
                if (lRetour.Boucle_solaire.Name != null && lRetour.Assemblage_Ballon_Centralise_PCAD.Name != null && lRetour.Assemblage_Ballon_Decentralise_PCAD_Collection.Count > 0)
                {
                    foreach (NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD lAssemblage_Ballon in lRetour.Assemblage_Ballon_Decentralise_PCAD_Collection)
                    {
                        if (lAssemblage_Ballon is COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)
                        {
                            if ((lAssemblage_Ballon as COMETH_Data_Assemblage_Ballon_Decentralise_PCAD).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Count >= 2 && lAppoint_Decentralise_OK == false)
                            {
                                lAppoint_Decentralise_OK = true;
                            }
                        }
                        else
                        {
                            lObjet_Heterogene_present = true;
                        }
                    }
                }

                // As above: the conversion stops only when no qualifying decentralised assembly
                // and no assembly of another type was found.
                if ((lAppoint_Decentralise_OK == false & lObjet_Heterogene_present == false))
                {
                    throw new RT_Data_Exception("La génération CESCAI doit être composée d'un objet boucle solaire, d'un objet ballon décentralisé et d'un (au moins) objet ballon décentralisé avec leur objet générateur d'appoint", a_RT_Data_PCAD);
                }
            }
            // Returned only after every PCAD-type check has passed.
            return lRetour;
        }
        #endregion

        #region Overload Convert_Data pour créer un COMETH_Data_Source_Amont
        /// <summary>
        /// Méthode de conversion des données d'entrée (RT2012) en données pour le moteur de séjour libre
        /// </summary>
        internal COMETH_Data_Source_Amont Convert_Data(RT_Data_Source_Amont a_RTData_Source_Amont)
        {
            // Straight field-by-field copy of an upstream source record; only the pump power
            // Ppompes_Cap depends on the water source type.
            COMETH_Data_Source_Amont sortie = new COMETH_Data_Source_Amont();

            sortie.Index = a_RTData_Source_Amont.Index;
            sortie.Id_Fl_Amont = a_RTData_Source_Amont.Id_Fl_Amont;
            // The input's water source type is stored as Idamont_Eau_Type and also chooses which
            // pump power goes into Ppompes_Cap below.
            sortie.Idamont_Eau_Type = a_RTData_Source_Amont.Source_Amont_Eau;
            sortie.Source_Amont_Air = a_RTData_Source_Amont.Source_Amont_Air;

            sortie.Idgestion_Captage = a_RTData_Source_Amont.Idgestion_Captage;
            sortie.Type_Generateur_Fr = a_RTData_Source_Amont.Type_Generateur_Fr;
            sortie.Idgestion_Pompe_Captage = a_RTData_Source_Amont.Idgestion_Pompe_Captage;
            sortie.Type_Echangeur = a_RTData_Source_Amont.Type_Echangeur;
            sortie.Pvent_Gaine = a_RTData_Source_Amont.Pvent_Gaine;
            sortie.Delta_Theta_Evap_Ch = a_RTData_Source_Amont.Delta_Theta_Evap_Ch;
            sortie.Delta_Theta_Cond_Fr = a_RTData_Source_Amont.Delta_Theta_Cond_Fr;
            sortie.Tair_Lim = a_RTData_Source_Amont.Tair_Lim;
            sortie.Ppompes_Tour = a_RTData_Source_Amont.Ppompes_Tour;
            sortie.Pvent_Tour = a_RTData_Source_Amont.Pvent_Tour;
            sortie.Delta_Theta_Tour = a_RTData_Source_Amont.Delta_Theta_Tour;
            sortie.Theta_Es_Tour_Consigne = a_RTData_Source_Amont.Theta_Es_Tour_Consigne;
            // Ppompes_Cap comes from a different input field per water source: Ppompes_Cap for
            // groundwater, Ppompes_Boucle_Eau for surface water, Ppompes_Nappe for both
            // glycol-water cases. For any other source type Ppompes_Cap keeps the output object's
            // default value.
            if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Eau_nappe)
            {
                sortie.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Cap;
            }
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Eau_surface)
            {
                sortie.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Boucle_Eau;
            }
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Eaux_et_glycolees_aquifere)
            {
                sortie.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Nappe;
                // Only the aquifer case also carries an intermediate loop pump power; in the other
                // cases Ppompes_Inter is not set here.
                sortie.Ppompes_Inter = a_RTData_Source_Amont.Ppompes_Inter;
            }
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Eaux_et_glycolees_sol)
            {
                sortie.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Nappe;
            }
            // The remaining temperature limits, flow rates and exchanger properties are copied
            // without conversion or range checks.
            sortie.Idmois_Mini = a_RTData_Source_Amont.Idmois_Mini;
            sortie.Id_Et = a_RTData_Source_Amont.Id_Et;
            sortie.Theta_Min_Source = a_RTData_Source_Amont.Theta_Min_Source;
            sortie.Theta_Max_Source = a_RTData_Source_Amont.Theta_Max_Source;
            sortie.Theta_Min_Boucle = a_RTData_Source_Amont.Theta_Min_Boucle;
            sortie.Theta_Max_Boucle = a_RTData_Source_Amont.Theta_Max_Boucle;
            sortie.Theta_Max_Rech_BE = a_RTData_Source_Amont.Theta_Max_Rech_BE;
            sortie.Theta_Min_Fr_BE = a_RTData_Source_Amont.Theta_Min_Fr_BE;
            sortie.L = a_RTData_Source_Amont.L;
            sortie.Rb = a_RTData_Source_Amont.Rb;
            sortie.Id_SF_Extraction = a_RTData_Source_Amont.Id_SF_Extraction;
            sortie.Qv_nappe_nom = a_RTData_Source_Amont.Qv_nappe_nom;
            sortie.Qv_inter_nom = a_RTData_Source_Amont.Qv_inter_nom;
            sortie.Qv_nom_tour = a_RTData_Source_Amont.Qv_nom_tour;
            sortie.Rho_inter = a_RTData_Source_Amont.Rho_inter;
            sortie.UA = a_RTData_Source_Amont.UA;
            sortie.Cpe_inter = a_RTData_Source_Amont.Cpe_inter;
            sortie.Type_Echangeur = a_RTData_Source_Amont.Type_Echangeur;
            sortie.Idmois_Mini_sol = a_RTData_Source_Amont.Idmois_Mini_sol;
            sortie.Theta_min_sol = a_RTData_Source_Amont.Theta_min_sol;
            sortie.Theta_max_sol = a_RTData_Source_Amont.Theta_max_sol;



            return sortie;
        }
        #endregion
        #region Overload Convert_Data pour créer un COMETH_Data_Capteur_PV

        /// <summary>
        /// Méthode qui permet de transformer les données RT de capteurs PHOTOVOLTAIQUES en données pour le moteur SOL_Photovoltaique
        /// </summary>
        /// <returns>données convertis pour le moteur SOL_Photovoltaique</returns>
        internal COMETH.COMETH_Data_Capteur_PV Convert_Data(RT_Data_Capteur_PV a_RT_Data_Capteur, COMETH.COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aMode)
        {
            // Builds a PV panel record: rejects near masks, resolves the mask positions and
            // orientation index, then derives Mu, NOCT, Pc, STC efficiency, low-light correction
            // and the Ct coefficient.
            COMETH.COMETH_Data_Capteur_PV lRetour = new COMETH.COMETH_Data_Capteur_PV();

            // Stays null when no engine mask collection is supplied, and Id_Mas is then set to
            // null.
            int[] lPos_Mask = null;

            double lNoct_Min_Val;
            double lMu_Certif_Min;
            // Any vertical right, vertical left or horizontal near mask on a PV panel stops the
            // conversion before any field is set.
            foreach (RT_Data_Masque lMasque in a_RT_Data_Capteur.Masque_Collection)
            {
                if (lMasque is RT_Data_Masque_Vert_Droite || lMasque is RT_Data_Masque_Vert_Gauche || lMasque is RT_Data_Masque_Horizontal)
                {
                    throw new RT_Data_Exception("Les masques proches sont interdis sur les panneaux photovoltaïques", a_RT_Data_Capteur);
                }
            }

            // The mask overload of Convert_Data maps the panel's masks, seen from its Alpha and
            // Beta, into positions in the shared engine mask collection.
            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                lPos_Mask = Convert_Data(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Capteur.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta, aMode);
            }
            // Id_Ori is taken from Find_Orientation on the panel's Alpha and Beta against the
            // shared orientation lists.
            lRetour.Id_Ori = Find_Orientation(a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            // Floor and default value for NOCT, used by the declared and default branches below.
            lNoct_Min_Val = 40d;
            // Gestion des Valeurs déclarées et Certifiées
            lMu_Certif_Min = 0;
            // Chooses the minimum Mu for the panel technology; an unlisted technology leaves it at
            // 0, but the second switch on the same technology then throws before the method
            // returns.
            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                // Gestion des cas par défaut (donc Valeurs déclarées)
                case E_Type_Techno_Capteur.Amorphe:
                    {
                        lMu_Certif_Min = 0.00175;
                        break;
                    }
                case E_Type_Techno_Capteur.CdTe:
                    {
                        lMu_Certif_Min = 0.00208;
                        break;
                    }
                case E_Type_Techno_Capteur.CIS:
                    {
                        lMu_Certif_Min = 0.00325;
                        break;
                    }
                case E_Type_Techno_Capteur.Mono_Cristallin:
                    {
                        lMu_Certif_Min = 0.00425;
                        break;
                    }
                case E_Type_Techno_Capteur.Multi_Cristallin:
                    {
                        lMu_Certif_Min = 0.00433;
                        break;
                    }

                // Autre takes the same minimum as Multi_Cristallin.
                case E_Type_Techno_Capteur.Autre:
                    {
                        lMu_Certif_Min = 0.00433;
                        break;
                    }
            }

            // Certified values are used unchanged.
            if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Certifiee_Pv)
            {
                lRetour.Mu = a_RT_Data_Capteur.Mu;
                lRetour.NOCT = a_RT_Data_Capteur.NOCT;
                lRetour.Pc = a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Justifiee_Pv)
            {
                // Justified values are penalised: Mu and NOCT raised by 10 % and Pc cut by 10 %;
                // with Mu 0.004, NOCT 45 and Pc 300 the engine gets 0.0044, 49.5 and 270.
                lRetour.Mu = 1.1d * a_RT_Data_Capteur.Mu;
                lRetour.NOCT = 1.1d * a_RT_Data_Capteur.NOCT;
                lRetour.Pc = 0.9d * a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Declaree_Pv)
            {
                // Declared values are penalised by 20 % and then floored; for Mono_Cristallin with
                // Mu 0.003, NOCT 30 and Pc 300: Mu = max(0.0036, 0.00425) = 0.00425, NOCT =
                // max(36, 40) = 40, Pc = 240.
                lRetour.Mu = Math.Max(1.2d * a_RT_Data_Capteur.Mu, lMu_Certif_Min);
                lRetour.NOCT = Math.Max(1.2d * a_RT_Data_Capteur.NOCT, lNoct_Min_Val);
                lRetour.Pc = 0.8d * a_RT_Data_Capteur.Pc;
            }
            else
            {
                // With no usable value, Mu and NOCT come from the technology minimum and the NOCT
                // floor, raised by 20 % (Mono_Cristallin gives Mu 0.0051 and NOCT 48), while Pc is
                // copied from the input without reduction.
                lRetour.Mu = 1.2d * lMu_Certif_Min;
                lRetour.NOCT = 1.2d * lNoct_Min_Val;
                lRetour.Pc = a_RT_Data_Capteur.Pc;
            }

            // S is the divisor of the STC efficiency, so exactly zero is rejected with the field
            // name S; negative values are not checked.
            if (a_RT_Data_Capteur.S == 0)
            {
                throw new RT_Data_Exception("La surface ensoleillée du module en oeuvre ne peut pas être nulle", a_RT_Data_Capteur, "S");
            }
            // STC efficiency is peak power over S × 1000; with Pc 300 and S 1.6 this gives 300 /
            // 1600 = 0.1875. It uses the input Pc, not the penalised value stored above.
            lRetour.RendStc = a_RT_Data_Capteur.Pc / (a_RT_Data_Capteur.S * 1000d);
            // Id_Mas receives the mask positions found above, or null when no mask collection was
            // passed.
            lRetour.Id_Mas = lPos_Mask;
            // Low-light correction: 0 for Amorphe and CdTe, 0.07 for the crystalline, CIS and
            // Autre technologies.
            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                case E_Type_Techno_Capteur.Amorphe:
                case E_Type_Techno_Capteur.CdTe:
                    {
                        lRetour.CorBasseLumiere = 0d;
                        break;
                    }
                case E_Type_Techno_Capteur.CIS:
                case E_Type_Techno_Capteur.Mono_Cristallin:
                case E_Type_Techno_Capteur.Multi_Cristallin:
                case E_Type_Techno_Capteur.Autre:
                    {
                        lRetour.CorBasseLumiere = 0.07d;
                        break;
                    }
                default:
                    {
                        // Any technology outside the six listed stops the conversion, naming the
                        // Type_Techno_Capteur field.
                        throw new RT_Data_Exception("Le type de technologie de capteur photovoltaïque n'est pas reconnu", a_RT_Data_Capteur, "Type_Techno_Capteur");
                    }
            }

            // The solar reduction coefficient is a fixed 0.9 for every panel.
            lRetour.CoefReducSolaire = 0.9d;

            // Ct by rear-face mounting: 1 when the rear face is free, 2 when confined, 1.5 for
            // Autre.
            switch (a_RT_Data_Capteur.Type_Confinement)
            {
                case E_Coef_Confinement.Face_Arriere_Libre:
                    {
                        lRetour.Ct = 1d;
                        break;
                    }
                case E_Coef_Confinement.Face_Arriere_Confine:
                    {
                        lRetour.Ct = 2d;
                        break;
                    }
                case E_Coef_Confinement.Autre:
                    {
                        lRetour.Ct = 1.5d;
                        break;
                    }
                // Any unlisted mounting value falls back to the confined value of 2 instead of
                // raising an error.
                default:
                    {
                        lRetour.Ct = 2d;
                        break;
                    }
            }

            return lRetour;
        }
        #endregion
        #region Overload Convert_Data pour créer un COMETH_Data_Onduleur_PV
        /// <summary>
        /// Builds an inverter record: AC power, the fixed module-to-inverter factor Fm, and a
        /// seven-row efficiency table chosen by the curve type.
        /// </summary>
        internal COMETH.COMETH_Data_Onduleur_PV Convert_Data(RT_Data_Onduleur_PV aRT_Data_Onduleur)
        {
            COMETH.COMETH_Data_Onduleur_PV lRetour = new COMETH.COMETH_Data_Onduleur_PV();

            double lPac_Onduleur_Val;

            // Running total for the default AC power; it stays 0 when the inverter has no panel
            // groups.
            lPac_Onduleur_Val = 0;
            // A certified AC power is used as given; any other choice replaces it with a total
            // computed from the connected panels.
            if (aRT_Data_Onduleur.Valeur_Declaree_Defaut_Pac_Onduleur == RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut.Certifie)
            {
                lRetour.Pac_Onduleur = aRT_Data_Onduleur.Pac_Onduleur;
            }
            else
            {
                foreach (RT_Data_Capteur_PV lRT_data_capteur in aRT_Data_Onduleur.Capteur_PV_Collection)
                {
                    // Each panel group adds 0.8 × panel count × Pc; for 10 panels of 300 and 5 of
                    // 250 the total is 2400 + 1000 = 3400. Pc is the input value, not the
                    // penalised one from the panel overload.
                    lPac_Onduleur_Val = lPac_Onduleur_Val + 0.8d * lRT_data_capteur.Nb_capteurs_PV * lRT_data_capteur.Pc;
                }
                lRetour.Pac_Onduleur = lPac_Onduleur_Val;
            }

            // Fm: facteur d'adaptation modules / onduleur
            lRetour.Fm = 0.97d;

            // Courbe de rendement des onduleurs décentralisés 
            switch (aRT_Data_Onduleur.Type_CourbeRend)
            {
                // Each curve type fills column 0 with the same seven x values (0, 0.05, 0.1, 0.25,
                // 0.5, 0.75, 1) and column 1 with the matching y values; only column 1 differs
                // from case to case.
                case E_choix_Courbe_Rend.AucuneInfo:
                    {
                        // Courbe type par défaut
                        lRetour.Rend_Onduleur[0, 0] = 0d;
                        lRetour.Rend_Onduleur[1, 0] = 0.05d;
                        lRetour.Rend_Onduleur[2, 0] = 0.1d;
                        lRetour.Rend_Onduleur[3, 0] = 0.25d;
                        lRetour.Rend_Onduleur[4, 0] = 0.5d;
                        lRetour.Rend_Onduleur[5, 0] = 0.75d;
                        lRetour.Rend_Onduleur[6, 0] = 1d;

                        lRetour.Rend_Onduleur[0, 1] = 0d;
                        lRetour.Rend_Onduleur[1, 1] = 0.225d;
                        lRetour.Rend_Onduleur[2, 1] = 0.45d;
                        lRetour.Rend_Onduleur[3, 1] = 0.9d;
                        lRetour.Rend_Onduleur[4, 1] = 0.9d;
                        lRetour.Rend_Onduleur[5, 1] = 0.9d;
                        lRetour.Rend_Onduleur[6, 1] = 0.9d;
                        break;
                    }

                // Column 1 is built from the single value n_EU: row 0 is 0, rows 3 to 6 equal
                // n_EU.
                case E_choix_Courbe_Rend.RendementEuro:
                    {
                        lRetour.Rend_Onduleur[0, 0] = 0d;
                        lRetour.Rend_Onduleur[1, 0] = 0.05d;
                        lRetour.Rend_Onduleur[2, 0] = 0.1d;
                        lRetour.Rend_Onduleur[3, 0] = 0.25d;
                        lRetour.Rend_Onduleur[4, 0] = 0.5d;
                        lRetour.Rend_Onduleur[5, 0] = 0.75d;
                        lRetour.Rend_Onduleur[6, 0] = 1d;

                        lRetour.Rend_Onduleur[0, 1] = 0d;
                        // Rows 1 and 2 come from Calcul_PointY_Courbe, called with fixed points
                        // (0, 0) and (0.2, n_EU) and the row's own x value, 0.05 or 0.10.
                        lRetour.Rend_Onduleur[1, 1] = Math_GARTARA.COMETH_Math_GARTARA.Calcul_PointY_Courbe(0.0d, 0.0d, 0.2d, aRT_Data_Onduleur.n_EU, 0.05d);
                        lRetour.Rend_Onduleur[2, 1] = Math_GARTARA.COMETH_Math_GARTARA.Calcul_PointY_Courbe(0.0d, 0.0d, 0.2d, aRT_Data_Onduleur.n_EU, 0.10d);
                        lRetour.Rend_Onduleur[3, 1] = aRT_Data_Onduleur.n_EU;
                        lRetour.Rend_Onduleur[4, 1] = aRT_Data_Onduleur.n_EU;
                        lRetour.Rend_Onduleur[5, 1] = aRT_Data_Onduleur.n_EU;
                        lRetour.Rend_Onduleur[6, 1] = aRT_Data_Onduleur.n_EU;   // comme 3, 4 et 5
                        break;
                    }

                // Column 1 rows 1 to 6 are read from the first six entries of ValeurRefCourbe, so
                // the input list must hold at least six values; row 0 is fixed at 0.
                case E_choix_Courbe_Rend.CourbeRendement:
                    {
                        lRetour.Rend_Onduleur[0, 0] = 0d;
                        lRetour.Rend_Onduleur[1, 0] = 0.05d;
                        lRetour.Rend_Onduleur[2, 0] = 0.1d;
                        lRetour.Rend_Onduleur[3, 0] = 0.25d;
                        lRetour.Rend_Onduleur[4, 0] = 0.5d;
                        lRetour.Rend_Onduleur[5, 0] = 0.75d;
                        lRetour.Rend_Onduleur[6, 0] = 1d;

                        lRetour.Rend_Onduleur[0, 1] = 0d;

                        lRetour.Rend_Onduleur[1, 1] = aRT_Data_Onduleur.ValeurRefCourbe[0];
                        lRetour.Rend_Onduleur[2, 1] = aRT_Data_Onduleur.ValeurRefCourbe[1];
                        lRetour.Rend_Onduleur[3, 1] = aRT_Data_Onduleur.ValeurRefCourbe[2];
                        lRetour.Rend_Onduleur[4, 1] = aRT_Data_Onduleur.ValeurRefCourbe[3];
                        lRetour.Rend_Onduleur[5, 1] = aRT_Data_Onduleur.ValeurRefCourbe[4];
                        lRetour.Rend_Onduleur[6, 1] = aRT_Data_Onduleur.ValeurRefCourbe[5];
                        break;
                    }

                // Any other curve type gets the same table as AucuneInfo.
                default:
                    {  // Cas par défaut 
                        lRetour.Rend_Onduleur[0, 0] = 0d;
                        lRetour.Rend_Onduleur[1, 0] = 0.05d;
                        lRetour.Rend_Onduleur[2, 0] = 0.1d;
                        lRetour.Rend_Onduleur[3, 0] = 0.25d;
                        lRetour.Rend_Onduleur[4, 0] = 0.5d;
                        lRetour.Rend_Onduleur[5, 0] = 0.75d;
                        lRetour.Rend_Onduleur[6, 0] = 1d;

                        lRetour.Rend_Onduleur[0, 1] = 0d;
                        lRetour.Rend_Onduleur[1, 1] = 0.225d;
                        lRetour.Rend_Onduleur[2, 1] = 0.45d;
                        lRetour.Rend_Onduleur[3, 1] = 0.9d;
                        lRetour.Rend_Onduleur[4, 1] = 0.9d;
                        lRetour.Rend_Onduleur[5, 1] = 0.9d;
                        lRetour.Rend_Onduleur[6, 1] = 0.9d;
                        break;
                    }
            }
            // Fm and the table are set on every path; Pac_Onduleur is either the certified input
            // or the panel-based total.
            return lRetour;
        }
        #endregion
        #region Overload Convert_Data pour créer un COMETH_Data_PV_install

        /// <summary>
        /// Méthode qui permet de transformer les données RT de PV_install en données pour le moteur SOL_Photovoltaique
        /// </summary>
        /// <returns>données convertis pour le moteur SOL_Photovoltaique</returns>
        internal COMETH.COMETH_Data_PV_install Convert_Data(RT_Data_PV_install aRT_Data_PV_install)
        {
            // Returns a new COMETH_Data_PV_install with its default field values; no field of the
            // input record is read.
            COMETH.COMETH_Data_PV_install lRetour = new COMETH.COMETH_Data_PV_install();
            return lRetour;
        }
        #endregion


        #endregion

        #region Accesseurs de classe internes
        #endregion

        #region Evénements
        #endregion

        #region Méthodes d'instance publiques

        #endregion

        #region Méthodes d'instance privées

        #endregion

        #region Méthodes de classe privées
        #endregion

        #region Initialisations de l'instance
        #endregion
    }
}
