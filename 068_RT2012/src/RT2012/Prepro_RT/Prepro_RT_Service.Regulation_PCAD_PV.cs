/*
 * Converts RT2012 input objects for a generation's regulation, a PCAD, an upstream source and a
 * photovoltaic module into COMETH engine data objects, and throws InputDataException when the
 * input breaks a composition rule. Each method builds a new object from its argument alone and
 * shares no state with the others. The PCAD conversion hands the solar loop, the tanks and the
 * back-up generators to Prepro_Generateur_Service and Prepro_Ballon_Service, adds
 * exchanger-generator assemblies and then checks the result. The PV conversion adjusts the
 * module's Mu, NOCT and Pc according to whether each value is declared, justified, certified or a
 * default.
 */
#region Usings
using System;
using System.Collections.Generic;
using System.Linq;

using COMETH.Data;
using COMETH.Moteur;

using COMETH.Data.Entree.Gen.Data_Generateur;

using RT2012.Entree.Gen;
using RT2012.Entree.Eex;
using RT2012.Entree.Pv;

using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.ExtensionsManager;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Enums;
using COMETH;



#endregion
namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {

        /// <summary>
        /// Builds the regulation object for one generation. It is a water-loop subtype when the
        /// generation has an engine water-loop source, and the base type otherwise. Most fields are
        /// then copied from the generation.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Generation Convert_Data_Gestion_Regulation_Generation(RT_Data_Generation a_RTData_Generation)
        {
            COMETH_Data_Gestion_Regulation_Generation _COMETH_Data_Gestion = null;
            // Records whether a water-loop source has already been seen, so a second one can be
            // rejected.
            Boolean b_Existe_BE = false;
            foreach (IRT_Data_Source_Amont iRT_Data_Source_Amont in a_RTData_Generation.Source_Amont_Collection)
            {
                // A plug-in source models its network itself: the water-loop management only
                // drives the engine's own loop source (it skips plug-in sources).
                if (iRT_Data_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Boucle_Eau && iRT_Data_Source_Amont.Id_Fl_Amont == RT_Type_Fluide.Eau
                    && !(iRT_Data_Source_Amont is IData_Source_Amont_Extension))
                {
                    // A second qualifying water-loop source in the same generation fails here, so
                    // at most one loop regulation is ever created.
                    if (b_Existe_BE == true)
                        throw new InputDataException("Vous ne pouvez pas mettre plus d'une boucle d'eau par génération.", a_RTData_Generation);
                    _COMETH_Data_Gestion = new COMETH_Data_Gestion_Regulation_Boucle_Eau();
                    b_Existe_BE = true;
                    (_COMETH_Data_Gestion as COMETH_Data_Gestion_Regulation_Boucle_Eau).R_eff_trBE = 0.8d;
                }
            }
            // No water-loop source was found, including when the source collection is empty, so
            // the plain regulation type is used.
            if (b_Existe_BE == false)
                _COMETH_Data_Gestion = new COMETH_Data_Gestion_Regulation_Generation();
            _COMETH_Data_Gestion.Index = a_RTData_Generation.Index;
            _COMETH_Data_Gestion.Type_Gest_Ch = a_RTData_Generation.Type_Gestion_Chaud_Gen;
            _COMETH_Data_Gestion.Type_Gest_Fr = a_RTData_Generation.Type_Gestion_Froid_Gen;
            _COMETH_Data_Gestion.Pos_Gen = (Int32)a_RTData_Generation.Pos_Gen;
            _COMETH_Data_Gestion.Id_Bat = a_RTData_Generation.Id_Bat;
            _COMETH_Data_Gestion.Type_Priorite = a_RTData_Generation.Type_Priorite;
            _COMETH_Data_Gestion.Idraccord_Gnr = (Int32)a_RTData_Generation.Idraccord_Gnr;
            // A generation that holds any ECS storage must use cascade priority. Any other
            // priority mode is rejected, with Type_Priorite named as the faulty field.
            if (a_RTData_Generation.Production_Stockage_ECS_Collection.Count != 0 && a_RTData_Generation.Type_Priorite != E_Type_Priorite.Generateurs_En_Cascade)
                throw new InputDataException("Vous avez un ballon dans une génération. Le mode de priorité doit donc être en cascade", a_RTData_Generation, "Type_Priorite");

            // The connection index is kept from the input only for alternated or cascade priority.
            // For every other priority mode it is set to 1, which replaces the value copied above.
            if (a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_Alternes || a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_En_Cascade)
            {
                _COMETH_Data_Gestion.Idraccord_Gnr = (Int32)a_RTData_Generation.Idraccord_Gnr;
            }
            else
            {
                _COMETH_Data_Gestion.Idraccord_Gnr = 1;
            }
            if (a_RTData_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Constante)
                _COMETH_Data_Gestion.Theta_Wm_Ch = 0.0d;
            if (a_RTData_Generation.Type_Gestion_Froid_Gen == E_Type_Gestion_Froid.Fonctionnement_Temperature_Moyenne_Constante)
                _COMETH_Data_Gestion.Theta_Wm_Fr = 100.0d;
            _COMETH_Data_Gestion.Theta_Wm_Fr = a_RTData_Generation.Theta_Wm_Fr;
            _COMETH_Data_Gestion.Theta_Wm_Ch = a_RTData_Generation.Theta_Wm_Ch;
            _COMETH_Data_Gestion.Theta_Wm_Ecs = a_RTData_Generation.Theta_Wm_Ecs;
            _COMETH_Data_Gestion.Idraccord_Reseau_Gen = (Int32)a_RTData_Generation.Idraccord_Reseau_Gen;
            _COMETH_Data_Gestion.Id_Et = a_RTData_Generation.Id_Et;
            // A fixed value is set here for every generation. It is not read from the input.
            _COMETH_Data_Gestion.Nbasculement = 20;
            return _COMETH_Data_Gestion;
        }

        /// <summary>
        /// Builds a PCAD from its solar loop, its decentralised tanks and, for CESCAI, its
        /// centralised tank. It then checks that the built parts match the PCAD type. The
        /// orientation lists, calculation mode and sensitivity study type are passed to the solar
        /// loop generator, and the sensitivity type is also passed to the tank builders.
        /// </summary>
        internal COMETH_Data_PCAD Convert_Data_PCAD(RT_Data_PCAD a_RT_Data_PCAD, List<Double> aOri_Alpha, List<Double> aOri_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_PCAD result = new COMETH_Data_PCAD();

            result.Index = a_RT_Data_PCAD.Index;
            result.Pos_Gen = (Int32)a_RT_Data_PCAD.Pos_Gen;

            result.Type_PCAD = a_RT_Data_PCAD.Type_PCAD;
            result.Type_Gest_Ch = a_RT_Data_PCAD.Type_Gestion_Chaud;
            result.Theta_Wm_Ch = a_RT_Data_PCAD.Theta_Wm_Ch;

            // More than one solar loop is rejected. The single loop at index 0 is then converted
            // below.
            if (a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection.Count > 1)
                throw new InputDataException("Il ne peut y avoir plus d'une boucle solaire dans une PCAD", a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection);

            // The generator service returns a general object, so the result is cast to the solar
            // loop type. The loop is then flagged as a temperature regulator.
            result.Boucle_solaire = (NORBEMEX_Data_Boucle_Solaire)new Prepro_Generateur_Service().Create_Generateur(a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection[0], aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
            result.Boucle_solaire.Is_regulateur_temperature = true;

            foreach (IRT_Data_Ballon_Decentralise iRT_Data_Ballon_Decentralise in a_RT_Data_PCAD.Ballon_Decentralise_Collection)
            {

                // Each decentralised tank becomes one assembly. The builder is chosen by the
                // tank's concrete type.
                NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD eResult;
                if (iRT_Data_Ballon_Decentralise is RT_Data_Ballon_Decentralise)
                {
                    eResult = new Prepro_Ballon_Service().Create_Assemblage_Ballon_Decentralise_PCAD(iRT_Data_Ballon_Decentralise as RT_Data_Ballon_Decentralise, aType_Etude_Sensibilite);
                }
                else if (iRT_Data_Ballon_Decentralise is IData_Ballon_Decentralise_Extension)
                {
                    // An extension tank is accepted only if its runtime type is a key in the
                    // extension manager's registered decentralised tank types. Any other extension
                    // type raises NotAKnownExtension.
                    if (RT2012.Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataBallonDecentralise().ContainsKey(iRT_Data_Ballon_Decentralise.GetType()))
                    {
                        eResult = new Prepro_Ballon_Service().Create_Assemblage_Ballon_Decentralise_PCAD_Extension(iRT_Data_Ballon_Decentralise, aType_Etude_Sensibilite);
                    }
                    else
                    {
                        throw new NotAKnownExtension(iRT_Data_Ballon_Decentralise.GetType());
                    }
                }
                else
                {
                    // A tank that is neither the built-in type nor an extension is rejected.
                    throw new InputDataException("Type de ballon décentralisé non-reconnu");
                }

                // The first exchanger-generator pair added to each tank is an electric ECS
                // generator with zero sizing ratio and zero power, coupled to an exchanger whose
                // Eech_sto and UA_hx_Vtot are both zero.
                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon _COMETH_Data_Echangeur_Generateur_Ballon = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
                _COMETH_Data_Echangeur_Generateur_Ballon.Generateur_ECS = new COMETH_Data_Generateur_Electrique();
                (_COMETH_Data_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Rdim = 0;
                (_COMETH_Data_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Pn_Gen = 0;
                (_COMETH_Data_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                _COMETH_Data_Echangeur_Generateur_Ballon.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                _COMETH_Data_Echangeur_Generateur_Ballon.Echangeur_Ballon.Eech_sto = 0;
                _COMETH_Data_Echangeur_Generateur_Ballon.Echangeur_Ballon.UA_hx_Vtot = 0;
                eResult.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(_COMETH_Data_Echangeur_Generateur_Ballon);

                // The second pair holds the tank's back-up generator. So every decentralised
                // assembly gains two entries on top of any its builder created, which the CESCI
                // and CESCAI checks below count.
                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon _COMETH_Data_Echangeur_Generateur_Ballon_App = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
                // The back-up collection must hold exactly one source. Both zero and two or more
                // sources are rejected.
                if (!(iRT_Data_Ballon_Decentralise.Source_Ballon_Appoint_Collection.Count == 1))
                    throw new InputDataException("Le ballon décentralisé de la PCAD doit contenir un seul et unique appoint");

                _COMETH_Data_Echangeur_Generateur_Ballon_App.Generateur_ECS = (COMETH_Data_Generateur)new Prepro_Generateur_Service().Create_Generateur(iRT_Data_Ballon_Decentralise.Source_Ballon_Appoint_Collection[0]);
                _COMETH_Data_Echangeur_Generateur_Ballon_App.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                // The back-up exchanger's UA is computed from the tank's total volume V_tot by the
                // tank service.
                _COMETH_Data_Echangeur_Generateur_Ballon_App.Echangeur_Ballon.UA_hx_Vtot = new Prepro_Ballon_Service().Calcul_Coefficient_Echangeur_Hydraulique(iRT_Data_Ballon_Decentralise.V_tot);
                eResult.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(_COMETH_Data_Echangeur_Generateur_Ballon_App);

                result.Assemblage_Ballon_Decentralise_PCAD_Collection.Add(eResult);
            }

            // Only a CESCAI PCAD gets a centralised tank. It is given the same zero-power electric
            // ECS generator and zero exchanger as the decentralised tanks, but no back-up pair.
            if (a_RT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCAI)
            {
                COMETH_Data_Assemblage_Ballon_Centralise_PCAD c_Assemb = new Prepro_Ballon_Service().Create_Assemblage_Ballon_Centralise_PCAD(a_RT_Data_PCAD.Ballon_Centralise, aType_Etude_Sensibilite);
                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon _COMETH_Data_Echangeur_Generateur_Ballon = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
                _COMETH_Data_Echangeur_Generateur_Ballon.Generateur_ECS = new COMETH_Data_Generateur_Electrique();
                (_COMETH_Data_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Rdim = 0;
                (_COMETH_Data_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Pn_Gen = 0;
                (_COMETH_Data_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                _COMETH_Data_Echangeur_Generateur_Ballon.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                _COMETH_Data_Echangeur_Generateur_Ballon.Echangeur_Ballon.Eech_sto = 0;
                _COMETH_Data_Echangeur_Generateur_Ballon.Echangeur_Ballon.UA_hx_Vtot = 0;
                c_Assemb.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(_COMETH_Data_Echangeur_Generateur_Ballon);

                result.Assemblage_Ballon_Centralise_PCAD = c_Assemb;
            }
            if (a_RT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCI)
            {
                // BoolBoucleSolaire is set by a built-in assembly holding at least two
                // exchanger-generator pairs. BallonAppointOk is set by any assembly of another
                // subtype. The PCAD is rejected only when neither flag is set.
                Boolean BoolBoucleSolaire = false;
                Boolean BallonAppointOk = false;
                // The assemblies are scanned only if the solar loop has a name and at least one
                // decentralised assembly exists. Otherwise both flags stay false and the exception
                // below is raised.
                if (result.Boucle_solaire.Name != null && result.Assemblage_Ballon_Decentralise_PCAD_Collection.Count > 0)
                {
                    foreach (NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD _appoints in result.Assemblage_Ballon_Decentralise_PCAD_Collection)
                    {
                        if (_appoints is COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)
                        {
                            if ((_appoints as COMETH_Data_Assemblage_Ballon_Decentralise_PCAD).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Count >= 2 && BoolBoucleSolaire == false)
                                BoolBoucleSolaire = true;
                        }
                        else
                            BallonAppointOk = true;
                    }
                }
                if (BoolBoucleSolaire == false && BallonAppointOk == false)
                    throw new InputDataException("Le CESCI doit être composée d'un objet boucle solaire, d'un objet (au moins) ballon décentralisé avec son générateur d'appoint", a_RT_Data_PCAD);

            }
            else if (a_RT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCAI)
            {
                Boolean BoolBoucleSolaire = false;
                Boolean BallonAppointOk = false;
                // Same check as for CESCI, but the centralised tank built above must also have a
                // name before the decentralised assemblies are scanned.
                if (result.Boucle_solaire.Name != null && result.Assemblage_Ballon_Centralise_PCAD.Name != null && result.Assemblage_Ballon_Decentralise_PCAD_Collection.Count > 0)
                {
                    foreach (NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD _appoints in result.Assemblage_Ballon_Decentralise_PCAD_Collection)
                    {
                        if (_appoints is COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)
                        {
                            if ((_appoints as COMETH_Data_Assemblage_Ballon_Decentralise_PCAD).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Count >= 2 && BoolBoucleSolaire == false)
                                BoolBoucleSolaire = true;
                        }
                        else
                            BallonAppointOk = true;
                    }
                }
                if (BoolBoucleSolaire == false && BallonAppointOk == false)
                    throw new InputDataException("La génération CESCAI doit être composée d'un objet boucle solaire, d'un objet ballon décentralisé et d'un (au moins) objet ballon décentralisé avec leur objet générateur d'appoint", a_RT_Data_PCAD);
            }
            return result;
        }



        /// <summary>
        /// Copies an upstream source field by field into a new COMETH source. The only branching is
        /// on the water source kind, which decides where the capture pump power comes from.
        /// </summary>
        internal COMETH_Data_Source_Amont Convert_Data_Source_Amont(RT_Data_Source_Amont a_RTData_Source_Amont)
        {
            COMETH_Data_Source_Amont _COMETH_Data_Source_Amont = new COMETH_Data_Source_Amont();


            _COMETH_Data_Source_Amont.Index = a_RTData_Source_Amont.Index;
            _COMETH_Data_Source_Amont.Name = a_RTData_Source_Amont.Name;


            _COMETH_Data_Source_Amont.Id_Fl_Amont = a_RTData_Source_Amont.Id_Fl_Amont;
            _COMETH_Data_Source_Amont.Idamont_Eau_Type = a_RTData_Source_Amont.Source_Amont_Eau;
            _COMETH_Data_Source_Amont.Source_Amont_Air = a_RTData_Source_Amont.Source_Amont_Air;
            _COMETH_Data_Source_Amont.Idgestion_Captage = a_RTData_Source_Amont.Idgestion_Captage;
            _COMETH_Data_Source_Amont.IdTour_Refroidissement = a_RTData_Source_Amont.Type_Generateur_Fr;
            _COMETH_Data_Source_Amont.Idgestion_Pompe_Captage = a_RTData_Source_Amont.Idgestion_Pompe_Captage;

            _COMETH_Data_Source_Amont.Type_Echangeur = a_RTData_Source_Amont.Type_Echangeur;
            _COMETH_Data_Source_Amont.Pvent_Gaine = a_RTData_Source_Amont.Pvent_Gaine;
            _COMETH_Data_Source_Amont.Delta_Theta_Evap_Ch = a_RTData_Source_Amont.Delta_Theta_Evap_Ch;
            _COMETH_Data_Source_Amont.Delta_Theta_Cond_Fr = a_RTData_Source_Amont.Delta_Theta_Cond_Fr;
            _COMETH_Data_Source_Amont.Tair_Lim = a_RTData_Source_Amont.Tair_Lim;
            _COMETH_Data_Source_Amont.Ppompes_Tour = a_RTData_Source_Amont.Ppompes_Tour;
            _COMETH_Data_Source_Amont.Pvent_Tour = a_RTData_Source_Amont.Pvent_Tour;
            _COMETH_Data_Source_Amont.Delta_Theta_Tour = a_RTData_Source_Amont.Delta_Theta_Tour;
            _COMETH_Data_Source_Amont.Theta_Es_Tour_Consigne = a_RTData_Source_Amont.Theta_Es_Tour_Consigne;

            // Ppompes_Cap takes the pump power that matches the water source kind: capture, water
            // loop or groundwater. Groundwater behind a separation exchanger also sets the
            // intermediate pump power. For any other kind, Ppompes_Cap is left unset.
            if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Captage)
                _COMETH_Data_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Cap;
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Boucle_Eau)
                _COMETH_Data_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Boucle_Eau;
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Eau_Nappe_Avec_Echangeur_Separation)
            {
                _COMETH_Data_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Nappe;
                _COMETH_Data_Source_Amont.Ppompes_Inter = a_RTData_Source_Amont.Ppompes_Inter;
            }
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Eau_Nappe_Sans_Echangeur)
                _COMETH_Data_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Nappe;

            _COMETH_Data_Source_Amont.Idmois_Mini = a_RTData_Source_Amont.Idmois_Mini;
            _COMETH_Data_Source_Amont.Id_Et = a_RTData_Source_Amont.Id_Et;
            _COMETH_Data_Source_Amont.Theta_Min_Source = a_RTData_Source_Amont.Theta_Min_Source;
            _COMETH_Data_Source_Amont.Theta_Max_Source = a_RTData_Source_Amont.Theta_Max_Source;
            _COMETH_Data_Source_Amont.Theta_Min_Boucle = a_RTData_Source_Amont.Theta_Min_Boucle;
            _COMETH_Data_Source_Amont.Theta_Max_Boucle = a_RTData_Source_Amont.Theta_Max_Boucle;
            _COMETH_Data_Source_Amont.Theta_Max_Rech_BE = a_RTData_Source_Amont.Theta_Max_Rech_BE;
            _COMETH_Data_Source_Amont.Theta_Min_Fr_BE = a_RTData_Source_Amont.Theta_Min_Fr_BE;
            _COMETH_Data_Source_Amont.L = a_RTData_Source_Amont.L;
            _COMETH_Data_Source_Amont.Rb = a_RTData_Source_Amont.Rb;
            _COMETH_Data_Source_Amont.Id_SF_Extraction = a_RTData_Source_Amont.Id_SF_Extraction;
            _COMETH_Data_Source_Amont.Qv_nappe_nom = a_RTData_Source_Amont.Qv_nappe_nom;
            _COMETH_Data_Source_Amont.Qv_inter_nom = a_RTData_Source_Amont.Qv_inter_nom;
            _COMETH_Data_Source_Amont.Qv_nom_tour = a_RTData_Source_Amont.Qv_nom_tour;
            _COMETH_Data_Source_Amont.Rho_inter = a_RTData_Source_Amont.Rho_inter;
            _COMETH_Data_Source_Amont.UA = a_RTData_Source_Amont.UA;
            _COMETH_Data_Source_Amont.Cpe_inter = a_RTData_Source_Amont.Cpe_inter;
            _COMETH_Data_Source_Amont.Type_Echangeur = a_RTData_Source_Amont.Type_Echangeur;

            _COMETH_Data_Source_Amont.Idmois_Mini_sol = a_RTData_Source_Amont.Idmois_Mini_sol;
            _COMETH_Data_Source_Amont.Theta_min_sol = a_RTData_Source_Amont.Theta_min_sol;
            _COMETH_Data_Source_Amont.Theta_max_sol = a_RTData_Source_Amont.Theta_max_sol;

            return _COMETH_Data_Source_Amont;
        }




        /// <summary>
        /// Converts one photovoltaic module into engine data. It rejects near masks and converts
        /// far masks when a shared mask collection is given. It finds the orientation index in the
        /// given orientation lists and derives Mu, NOCT, Pc, nominal efficiency and fixed
        /// correction factors.
        /// </summary>
        internal COMETH_Data_Capteur_PV Convert_Data_Capteur_PV(RT_Data_Capteur_PV a_RT_Data_Capteur, NORBEMEX_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<Double> aCollect_Ori_Alpha, List<Double> aCollect_Ori_Beta, E_Mode_de_calcul aMode)
        {

            COMETH_Data_Capteur_PV result = new COMETH_Data_Capteur_PV();
            result.Index = a_RT_Data_Capteur.Index;
            result.Name = a_RT_Data_Capteur.Name;

            result.Nb_capteurs_PV = a_RT_Data_Capteur.Nb_capteurs_PV;

            // Stays null when no shared mask collection is passed, so the result then has no mask
            // indices.
            Int32[] vTable_Id_Mas = null;

            foreach (RT_Data_Masque _Masque in a_RT_Data_Capteur.Masque_Collection)
            {

                // Vertical right, vertical left and horizontal masks are all refused on PV
                // modules. Every mask is checked before any conversion takes place.
                if (_Masque is RT_Data_Masque_Vert_Droite || _Masque is RT_Data_Masque_Vert_Gauche || _Masque is RT_Data_Masque_Horizontal)
                    throw new InputDataException("Les masques proches sont interdis sur les panneaux photovoltaïques", a_RT_Data_Capteur);
            }

            if (aCollect_COMETH_Data_Masque_Collection != null)
                vTable_Id_Mas = new PreproRTServiceMasque().Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Capteur.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta, aMode);

            // The module's Alpha and Beta are matched against the shared orientation lists to
            // obtain the orientation index.
            result.Id_Ori = new Outils_Data().FindOrientation(a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            // Default NOCT and Mu values are used for certified values, as lower bounds, and for
            // default values. Mu stays 0 for a technology this switch does not list, and the
            // second switch below then rejects that technology anyway.
            Double valeur_defaut_NOCT = 40.00;
            Double valeur_defaut_Mu = 0.0;

            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                case E_Type_Techno_Capteur.Amorphe:
                    valeur_defaut_Mu = 0.00175;
                    break;
                case E_Type_Techno_Capteur.CdTe:
                    valeur_defaut_Mu = 0.00208;
                    break;
                case E_Type_Techno_Capteur.Mono_Cristallin:
                    valeur_defaut_Mu = 0.00325;
                    break;
                case E_Type_Techno_Capteur.Multi_Cristallin:
                    valeur_defaut_Mu = 0.00425;
                    break;
                case E_Type_Techno_Capteur.CIS:
                    valeur_defaut_Mu = 0.00433;
                    break;
                case E_Type_Techno_Capteur.Autre:
                    valeur_defaut_Mu = 0.00433;
                    break;
            }

            // Declared values are used unchanged.
            if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Declaree_Pv)
            {
                result.Mu = a_RT_Data_Capteur.Mu;
                result.NOCT = a_RT_Data_Capteur.NOCT;
                result.Pc = a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Justifiee_Pv)
            {
                // Justified values are adjusted. Mu and NOCT are raised by 10% and Pc is lowered
                // by 10%, so Mu 0.004 gives 0.0044 and Pc 300 gives 270.
                result.Mu = 1.1 * a_RT_Data_Capteur.Mu;
                result.NOCT = 1.1 * a_RT_Data_Capteur.NOCT;
                result.Pc = 0.9 * a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Certifiee_Pv)
            {
                // Certified values are raised by 20% but never fall below the technology default.
                // For a mono-crystalline module with Mu 0.003 and NOCT 30, this gives Mu
                // max(0.0036, 0.00325) = 0.0036 and NOCT max(36, 40) = 40, with Pc at 80%.
                result.Mu = Math.Max(1.2 * a_RT_Data_Capteur.Mu, valeur_defaut_Mu);
                result.NOCT = Math.Max(1.2 * a_RT_Data_Capteur.NOCT, valeur_defaut_NOCT);
                result.Pc = 0.8 * a_RT_Data_Capteur.Pc;
            }
            else
            {
                // Any other choice uses defaults raised by 20%. A mono-crystalline module gets Mu
                // 1.2 × 0.00325 = 0.0039 and NOCT 48, while Pc is kept as entered.
                result.Mu = 1.2 * valeur_defaut_Mu;
                result.NOCT = 1.2 * valeur_defaut_NOCT;
                result.Pc = a_RT_Data_Capteur.Pc;
            }

            // A zero surface would make the efficiency below a division by zero, so it is rejected
            // with S named as the field.
            if (a_RT_Data_Capteur.S == 0)
                throw new InputDataException("La surface ensoleillée du module en oeuvre ne peut pas être nulle", a_RT_Data_Capteur, "S");

            // Nominal efficiency is the unadjusted input Pc divided by S × 1000, not the adjusted
            // result.Pc. Pc 300 and S 1.6 give 300 / 1600 = 0.1875.
            result.RendStc = a_RT_Data_Capteur.Pc / (a_RT_Data_Capteur.S * 1000);

            result.Id_Mas = vTable_Id_Mas;

            // Thin-film types Amorphe and CdTe get no low-light correction, and every other listed
            // type gets 0.07. A technology outside the list raises an exception at this point,
            // after the fields above have already been computed.
            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                case E_Type_Techno_Capteur.Amorphe:
                    result.CorBasseLumiere = 0.00;
                    break;
                case E_Type_Techno_Capteur.CdTe:
                    result.CorBasseLumiere = 0.00;
                    break;
                case E_Type_Techno_Capteur.Mono_Cristallin:
                    result.CorBasseLumiere = 0.07;
                    break;
                case E_Type_Techno_Capteur.Multi_Cristallin:
                    result.CorBasseLumiere = 0.07;
                    break;
                case E_Type_Techno_Capteur.CIS:
                    result.CorBasseLumiere = 0.07;
                    break;
                case E_Type_Techno_Capteur.Autre:
                    result.CorBasseLumiere = 0.07;
                    break;
                default:
                    throw new InputDataException("Le type de technologie de capteur photovoltaïque n'est pas reconnu", a_RT_Data_Capteur, "Type_Techno_Capteur");
            }

            // The solar reduction coefficient is fixed at 0.9 for every module.
            result.CoefReducSolaire = 0.9;

            // Ct is 1 for a free rear face, 2 for a confined rear face and 1.5 for Autre. Any
            // unlisted confinement value also gets 2.
            switch (a_RT_Data_Capteur.Type_Confinement)
            {
                case E_Coef_Confinement.Face_Arriere_Libre:
                    result.Ct = 1;
                    break;
                case E_Coef_Confinement.Face_Arriere_Confine:
                    result.Ct = 2;
                    break;
                case E_Coef_Confinement.Autre:
                    result.Ct = 1.5;
                    break;
                default:
                    result.Ct = 2;
                    break;
            }
            return result;
        }

    }
}
