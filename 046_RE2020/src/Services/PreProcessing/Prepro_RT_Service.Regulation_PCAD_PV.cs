/*
 * Turns the user-side description of a generation, a solar-assisted hot water system (PCAD), an
 * upstream source, a photovoltaic module and an inverter into the objects the calculation engine
 * works on. Each Convert_ method builds a fresh engine object, copies fields across, fills in
 * fixed coefficients or derived values and throws InputDataException when the input breaks a
 * structural rule. PCAD conversion hands generators and tanks to Prepro_Generateur_Service and
 * Prepro_Ballon_Service and then adds its own extra exchanger entries to the tanks. PV module
 * conversion hands masks to PreproRTServiceMasque and orientations to Outils_Data.
 */
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.ObjectManager;
using RE2020.Math_GARTARA;
using System;
using System.Collections.Generic;


namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// Fonction permettant de convertir les données de génération en données de gestion pour exploitation dans la suite du calcul
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Generation Convert_Data_Gestion_Regulation_Generation(RT_Data_Generation a_RTData_Generation)
        {
            // Stays null until the loop below picks the water-loop subclass; otherwise the plain
            // generation object is created after the loop.
            COMETH_Data_Gestion_Regulation_Generation aData_Gestion_Regulation_Generation = null;
            bool aIsBoucle_Eau = false;

            // Only a source that is both a water loop and carries water as its upstream fluid
            // selects the water-loop variant; any other source leaves the choice untouched.
            foreach (IRT_Data_Source_Amont aSource in a_RTData_Generation.Source_Amont_Collection)
                if (aSource.Source_Amont_Eau == RT_Source_Amont_Eau.Boucle_Eau && aSource.Id_Fl_Amont == RT_Type_Fluide.Eau)
                {
                    // The flag is tested before it is set, so the first matching source passes and
                    // a second one in the same generation throws.
                    if (aIsBoucle_Eau)
                        throw new InputDataException("Vous ne pouvez pas mettre plus d'une boucle d'eau par génération.", a_RTData_Generation);

                    // R_eff_trBE is set through a cast because the variable is typed as the base
                    // class; 0.8 is a fixed value, not read from the input.
                    aData_Gestion_Regulation_Generation = new COMETH_Data_Gestion_Regulation_Boucle_Eau();
                    aIsBoucle_Eau = true;

                    ((COMETH_Data_Gestion_Regulation_Boucle_Eau)aData_Gestion_Regulation_Generation).R_eff_trBE = 0.8;
                }

            if (!aIsBoucle_Eau)
                aData_Gestion_Regulation_Generation = new COMETH_Data_Gestion_Regulation_Generation();

            // The shared fields are copied after the subclass choice so that both variants receive
            // them the same way.
            aData_Gestion_Regulation_Generation.Index = a_RTData_Generation.Index;
            aData_Gestion_Regulation_Generation.Type_Gest_Ch = a_RTData_Generation.Type_Gestion_Chaud_Gen;
            aData_Gestion_Regulation_Generation.Type_Gest_Fr = a_RTData_Generation.Type_Gestion_Froid_Gen;
            aData_Gestion_Regulation_Generation.Pos_Gen = (int)a_RTData_Generation.Pos_Gen;
            aData_Gestion_Regulation_Generation.Id_Bat = a_RTData_Generation.Id_Bat;
            aData_Gestion_Regulation_Generation.Type_Priorite = a_RTData_Generation.Type_Priorite;
            aData_Gestion_Regulation_Generation.Idraccord_Gnr = (int)a_RTData_Generation.Idraccord_Gnr;

            //Attention: Il existe un mode en cascade avec un accord multi-energie STR très particulier

            if (a_RTData_Generation.Production_Stockage_ECS_Collection.Count != 0 && a_RTData_Generation.Type_Priorite != E_Type_Priorite.Generateurs_En_Cascade)
                throw new InputDataException("Vous avez un ballon dans une génération. Le mode de priorité doit donc être en cascade", a_RTData_Generation, "Type_Priorite");

            // Only the alternating and cascade priority modes keep the connection code from the
            // input.
            if (a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_Alternes || a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_En_Cascade)
            {
                aData_Gestion_Regulation_Generation.Idraccord_Gnr = (int)a_RTData_Generation.Idraccord_Gnr;
            }
            else
            {
                // Any other priority mode gets code 1. For example, a generation in simultaneous
                // mode declared with code 3 still leaves here with 1.
                aData_Gestion_Regulation_Generation.Idraccord_Gnr = 1; //Tout en simultané si l'utilisateur se trompe !
            }

            if (a_RTData_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Reseau_Distribution)
                aData_Gestion_Regulation_Generation.Theta_Wm_Ch = 0;

            if (a_RTData_Generation.Type_Gestion_Froid_Gen == E_Type_Gestion_Froid.Fonctionnement_Temperature_Moyenne_Reseau_Distribution)
                aData_Gestion_Regulation_Generation.Theta_Wm_Fr = 100;

            aData_Gestion_Regulation_Generation.Theta_Wm_Fr = a_RTData_Generation.Theta_Wm_Fr;
            aData_Gestion_Regulation_Generation.Theta_Wm_Ch = a_RTData_Generation.Theta_Wm_Ch;
            aData_Gestion_Regulation_Generation.Theta_Wm_Ecs = a_RTData_Generation.Theta_Wm_Ecs;
            aData_Gestion_Regulation_Generation.Idraccord_Reseau_Gen = (int)a_RTData_Generation.Idraccord_Reseau_Gen;
            aData_Gestion_Regulation_Generation.Id_Et = a_RTData_Generation.Id_Et;
            // The input holds no value for this field; 20 is written for every generation.
            aData_Gestion_Regulation_Generation.Nbasculement = 20; //Valeur par défaut, ne sert que pour PV avec mode bascule dans le moteur (dernière colonne de tableau avec des 0).

            return aData_Gestion_Regulation_Generation;
        }

        internal COMETH_Data_PCAD Convert_Data_PCAD(RT_Data_PCAD a_RT_Data_PCAD, List<Double> aOri_Alpha, List<Double> aOri_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_PCAD aCOMETH_Data_PCAD = new COMETH_Data_PCAD();

            aCOMETH_Data_PCAD.Index = a_RT_Data_PCAD.Index;
            aCOMETH_Data_PCAD.Pos_Gen = (int)a_RT_Data_PCAD.Pos_Gen;
            aCOMETH_Data_PCAD.Type_PCAD = a_RT_Data_PCAD.Type_PCAD;
            aCOMETH_Data_PCAD.Type_Gest_Ch = a_RT_Data_PCAD.Type_Gestion_Chaud;
            aCOMETH_Data_PCAD.Theta_Wm_Ch = a_RT_Data_PCAD.Theta_Wm_Ch;

            //Bloc productions solaires

            if (a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection.Count > 1)
                throw new InputDataException("Il ne peut y avoir plus d'une boucle solaire dans une PCAD", a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection);

            // Only element 0 is read; the check above rules out more than one loop. The cast
            // assumes Create_Generateur returns a solar loop for this input. Null is passed as the
            // owning generation.
            aCOMETH_Data_PCAD.Boucle_solaire = (NORBEMEX_Data_Boucle_Solaire)new Prepro_Generateur_Service().Create_Generateur(a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection[0], aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, null); // a PCAD belongs to the project, not to a generation
            aCOMETH_Data_PCAD.Boucle_solaire.Is_regulateur_temperature = true; //PCAD Toujours en mode régulateur de température, il y a beaucoup d'entrées sorties sur cet objet

            //Bloc ballons décentralisés
            Prepro_Ballon_Service aPrepro_Ballon_Service = new Prepro_Ballon_Service();

            // Each decentralised tank becomes an assembly holding two exchanger-generator entries,
            // in this order: a fictitious zero-power electric one first, then the single backup
            // generator.
            foreach (IRT_Data_Ballon_Decentralise aData in a_RT_Data_PCAD.Ballon_Decentralise_Collection)
            {
                NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD;

                // Built-in tanks and extension tanks go through different builders. The built-in
                // type is tested first, so it never takes the extension path.
                if (aData is RT_Data_Ballon_Decentralise)
                {
                    aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD = aPrepro_Ballon_Service.Create_Assemblage_Ballon_Decentralise_PCAD(aData as RT_Data_Ballon_Decentralise, aType_Etude_Sensibilite);
                }
                else if (aData is IData_Ballon_Decentralise_Extension)
                {
                    // An extension tank is accepted only if its concrete type is registered with
                    // the extensions manager; otherwise NotAKnownObject is thrown with that type.
                    if (Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataBallonDecentralise().ContainsKey(aData.GetType()))
                    {
                        aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD = aPrepro_Ballon_Service.Create_Assemblage_Ballon_Decentralise_PCAD_Extension(aData, aType_Etude_Sensibilite);
                    }
                    else
                    {
                        throw new NotAKnownObject(aData.GetType());
                    }
                }
                else
                {
                    // Reached when the entry is neither the built-in type nor an extension, which
                    // leaves the assembly variable unassigned past this point.
                    throw new InputDataException("Type de ballon décentralisé non-reconnu");
                }

                //Pour les PCAD on rajoute un Echangeur_Generateur-Ballon avec electricité à zéro pour les appels multiples à la même source depuis le même système.

                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon aData_Assemblage_Echangeur_Generateur_Ballon = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();

                // Name, Rdim, Pn_Gen, service type and energy are set through a cast to
                // COMETH_Data_Generateur, so Generateur_ECS is typed more loosely than the object
                // created here.
                aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS = new COMETH_Data_Generateur_Electrique();
                (aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Name = "BallonDecentralise_BaseFictive";
                (aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Rdim = 0;
                (aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Pn_Gen = 0;
                (aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                (aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Id_En_Gen = E_Id_En_Gen.Electricite;
                aData_Assemblage_Echangeur_Generateur_Ballon.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                aData_Assemblage_Echangeur_Generateur_Ballon.Echangeur_Ballon.Eech_sto = 0;
                aData_Assemblage_Echangeur_Generateur_Ballon.Echangeur_Ballon.UA_hx_Vtot = 0; //Pas de caractéristique physique de l'objet afin d'éviter un poids non désiré. On ne compte que l'objet Source

                // This entry is added before the backup, so the backup is always the last entry in
                // the tank's collection.
                aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(aData_Assemblage_Echangeur_Generateur_Ballon);

                //On ajoute l'appoint à la fin

                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon aData_Appoint = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();

                // Zero backups and two or more both throw. The tank must name exactly one.
                if (aData.Source_Ballon_Appoint_Collection.Count != 1)
                    throw new InputDataException("Le ballon décentralisé de la PCAD doit contenir un seul et unique appoint");

                // Each backup gets its own new generator service and is created with no owning
                // generation.
                aData_Appoint.Generateur_ECS = new Prepro_Generateur_Service().Create_Generateur(aData.Source_Ballon_Appoint_Collection[0], null);
                aData_Appoint.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                // The exchanger coefficient of the backup comes from the tank's total volume
                // V_tot, unlike the fictitious entry, whose coefficient is 0.
                aData_Appoint.Echangeur_Ballon.UA_hx_Vtot = new Prepro_Ballon_Service().Calcul_Coefficient_Echangeur_Hydraulique(aData.V_tot);

                aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(aData_Appoint);

                // The assembly joins the PCAD only after both entries have been added, so every
                // assembly produced by this loop holds at least two entries.
                aCOMETH_Data_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.Add(aCOMETH_Data_Assemblage_Ballon_Decentralise_PCAD);
            }

            //Bloc ballon centralisé
            if (a_RT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCAI)
            {
                // Only a CESCAI gets a centralised tank; for any other type
                // Assemblage_Ballon_Centralise_PCAD is not set here.
                COMETH_Data_Assemblage_Ballon_Centralise_PCAD aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD = new Prepro_Ballon_Service().Create_Assemblage_Ballon_Centralise_PCAD(a_RT_Data_PCAD.Ballon_Centralise, aType_Etude_Sensibilite);

                //Pour les PCAD on rajoute un Echangeur_Generateur-Ballon avec electricité à zéro pour les appels multiples à la même source depuis le même système.

                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon aData_Assemblage_Echangeur_Generateur_Ballon = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();

                // Same fictitious zero electric generator as for decentralised tanks, under its
                // own name. The centralised tank gets no backup entry here.
                aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS = new COMETH_Data_Generateur_Electrique();
                (aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Name = "BallonCentralise_BaseFictive";
                (aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Rdim = 0;
                (aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Pn_Gen = 0;
                (aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                (aData_Assemblage_Echangeur_Generateur_Ballon.Generateur_ECS as COMETH_Data_Generateur).Id_En_Gen = E_Id_En_Gen.Electricite;
                aData_Assemblage_Echangeur_Generateur_Ballon.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                aData_Assemblage_Echangeur_Generateur_Ballon.Echangeur_Ballon.Eech_sto = 0;
                aData_Assemblage_Echangeur_Generateur_Ballon.Echangeur_Ballon.UA_hx_Vtot = 0; //Pas de caractéristique physique de l'objet afin d'éviter un poids non désiré. On ne compte que l'objet Source

                aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(aData_Assemblage_Echangeur_Generateur_Ballon);


                // Set after the fictitious entry has been added, so the object attached to the
                // PCAD already contains it.
                aCOMETH_Data_PCAD.Assemblage_Ballon_Centralise_PCAD = aCOMETH_Data_Assemblage_Ballon_Centralise_PCAD;
            }

            //Contrôle de la structure de l'objet
            if (a_RT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCI)
            {
                // aIsOK becomes true once at least one decentralised assembly holds two or more
                // exchanger-generator entries; the backup loop above always produces two.
                bool aIsOK = false;
                // Set when an item of the decentralised collection is not a
                // COMETH_Data_Assemblage_Ballon_Decentralise_PCAD; when set, the throw below does
                // not happen even if aIsOK stays false.
                bool aIsErrConstructeurDece = false;
                // Requires a named solar loop and at least one decentralised assembly. An empty
                // collection leaves aIsOK false and leads to the throw below.
                if (aCOMETH_Data_PCAD.Boucle_solaire.Name != null && aCOMETH_Data_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.Count > 0)
                {
                    foreach (var Ballon_Collection in aCOMETH_Data_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection)
                    {
                        // Tests the runtime type of each entry. Only entries of that type are
                        // counted toward aIsOK.
                        if (Ballon_Collection is COMETH_Data_Assemblage_Ballon_Decentralise_PCAD is true)
                        {
                            if ((Ballon_Collection as COMETH_Data_Assemblage_Ballon_Decentralise_PCAD).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Count >= 2)
                            {
                                if (!aIsOK)
                                {
                                    aIsOK = true;
                                }
                            }
                        }
                        else
                        {
                            aIsErrConstructeurDece = true;
                        }

                    }
                }

                //Décentralisé doit au moins contenir de 2 à X objet
                if (!aIsOK && !aIsErrConstructeurDece)
                    throw new InputDataException("Le CESCI doit être composée d'un objet boucle solaire, d'un objet (au moins) ballon décentralisé avec son générateur d'appoint", a_RT_Data_PCAD);
            }
            else if (a_RT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCAI)
            {
                bool aIsOK = false;
                bool aIsErrConstructeurDece = false;
                // Same test as for CESCI, with the added condition that the centralised tank built
                // above has a name.
                if (aCOMETH_Data_PCAD.Boucle_solaire.Name != null && aCOMETH_Data_PCAD.Assemblage_Ballon_Centralise_PCAD.Name != null && aCOMETH_Data_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.Count > 0)
                {
                    foreach (var Ballon_Collection in aCOMETH_Data_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection)
                    {
                        if (Ballon_Collection is COMETH_Data_Assemblage_Ballon_Decentralise_PCAD is true)
                        {
                            if ((Ballon_Collection as COMETH_Data_Assemblage_Ballon_Decentralise_PCAD).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Count >= 2)
                            {
                                if (!aIsOK)
                                {
                                    aIsOK = true;
                                }
                            }
                        }
                        else
                        {
                            // Same flag as in the CESCI branch: an entry of another type keeps the
                            // throw below from happening.
                            aIsErrConstructeurDece = true;
                        }
                    }
                }

                //Décentralisé doit au moins contenir de 2 à X objet
                if (!aIsOK && !aIsErrConstructeurDece)
                    throw new InputDataException("La génération CESCAI doit être composée d'un objet boucle solaire, d'un objet ballon décentralisé et d'un (au moins) objet ballon décentralisé avec leur objet générateur d'appoint", a_RT_Data_PCAD);
            }

            return aCOMETH_Data_PCAD;
        }

        internal COMETH_Data_Source_Amont Convert_Data_Source_Amont(RT_Data_Source_Amont a_RTData_Source_Amont)
        {
            // Builds a new source object. Most fields are copied one to one; only pump powers
            // depend on the kind of water source.
            COMETH_Data_Source_Amont aData_Source_Amont = new COMETH_Data_Source_Amont();

            aData_Source_Amont.Index = a_RTData_Source_Amont.Index;
            aData_Source_Amont.Name = a_RTData_Source_Amont.Name;
            aData_Source_Amont.Id_Fl_Amont = a_RTData_Source_Amont.Id_Fl_Amont;
            aData_Source_Amont.Idamont_Eau_Type = a_RTData_Source_Amont.Source_Amont_Eau;
            aData_Source_Amont.Source_Amont_Air = a_RTData_Source_Amont.Source_Amont_Air;
            aData_Source_Amont.Idgestion_Captage = a_RTData_Source_Amont.Idgestion_Captage;
            aData_Source_Amont.IdTour_Refroidissement = a_RTData_Source_Amont.Type_Generateur_Fr;
            aData_Source_Amont.Idgestion_Pompe_Captage = a_RTData_Source_Amont.Idgestion_Pompe_Captage;
            aData_Source_Amont.Type_Echangeur = a_RTData_Source_Amont.Type_Echangeur;
            aData_Source_Amont.Pvent_Gaine = a_RTData_Source_Amont.Pvent_Gaine;
            aData_Source_Amont.Delta_Theta_Evap_Ch = a_RTData_Source_Amont.Delta_Theta_Evap_Ch;
            aData_Source_Amont.Delta_Theta_Cond_Fr = a_RTData_Source_Amont.Delta_Theta_Cond_Fr;
            aData_Source_Amont.Tair_Lim = a_RTData_Source_Amont.Tair_Lim;
            aData_Source_Amont.Tair_Lim_Fr = a_RTData_Source_Amont.Tair_Lim_Fr;
            aData_Source_Amont.Ppompes_Tour = a_RTData_Source_Amont.Ppompes_Tour;
            aData_Source_Amont.Pvent_Tour = a_RTData_Source_Amont.Pvent_Tour;
            aData_Source_Amont.Delta_Theta_Tour = a_RTData_Source_Amont.Delta_Theta_Tour;
            aData_Source_Amont.Theta_Es_Tour_Consigne = a_RTData_Source_Amont.Theta_Es_Tour_Consigne;

            // Ppompes_Cap takes the pump power that matches the water source kind. The
            // intermediate pump is copied only for groundwater with a separating exchanger. Kinds
            // not listed leave both values as the new object holds them.
            switch (a_RTData_Source_Amont.Source_Amont_Eau)
            {
                case RT_Source_Amont_Eau.Captage:
                    aData_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Cap;
                    break;
                case RT_Source_Amont_Eau.Boucle_Eau:
                    aData_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Boucle_Eau;
                    break;
                case RT_Source_Amont_Eau.Eau_Nappe_Avec_Echangeur_Separation:
                    aData_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Nappe;
                    aData_Source_Amont.Ppompes_Inter = a_RTData_Source_Amont.Ppompes_Inter;
                    break;
                case RT_Source_Amont_Eau.Eau_Nappe_Sans_Echangeur:
                    aData_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Nappe;
                    break;
            }

            aData_Source_Amont.Idmois_Mini = a_RTData_Source_Amont.Idmois_Mini;
            aData_Source_Amont.Id_Et = a_RTData_Source_Amont.Id_Et;

            //Données du sol
            aData_Source_Amont.Theta_Min_Source = a_RTData_Source_Amont.Theta_Min_Source;
            aData_Source_Amont.Theta_Max_Source = a_RTData_Source_Amont.Theta_Max_Source;
            aData_Source_Amont.Theta_Min_Boucle = a_RTData_Source_Amont.Theta_Min_Boucle;
            aData_Source_Amont.Theta_Max_Boucle = a_RTData_Source_Amont.Theta_Max_Boucle;
            aData_Source_Amont.Theta_Max_Rech_BE = a_RTData_Source_Amont.Theta_Max_Rech_BE;
            aData_Source_Amont.Theta_Min_Fr_BE = a_RTData_Source_Amont.Theta_Min_Fr_BE;
            aData_Source_Amont.L = a_RTData_Source_Amont.L;
            aData_Source_Amont.Rb = a_RTData_Source_Amont.Rb;
            aData_Source_Amont.Id_SF_Extraction = a_RTData_Source_Amont.Id_SF_Extraction;

            //Nappe-intermediaire
            aData_Source_Amont.Qv_nappe_nom = a_RTData_Source_Amont.Qv_nappe_nom;
            aData_Source_Amont.Qv_inter_nom = a_RTData_Source_Amont.Qv_inter_nom;
            aData_Source_Amont.Qv_nom_tour = a_RTData_Source_Amont.Qv_nom_tour;
            aData_Source_Amont.Rho_inter = a_RTData_Source_Amont.Rho_inter;
            aData_Source_Amont.UA = a_RTData_Source_Amont.UA;
            aData_Source_Amont.Cpe_inter = a_RTData_Source_Amont.Cpe_inter;
            aData_Source_Amont.Type_Echangeur = a_RTData_Source_Amont.Type_Echangeur;

            aData_Source_Amont.Idmois_Mini_sol = a_RTData_Source_Amont.Idmois_Mini_sol;
            aData_Source_Amont.Theta_min_sol = a_RTData_Source_Amont.Theta_min_sol;
            aData_Source_Amont.Theta_max_sol = a_RTData_Source_Amont.Theta_max_sol;


            // The `is` test also matches subclasses of this air-source type. Every other source
            // gets false.
            if (a_RTData_Source_Amont is RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec)
            {
                aData_Source_Amont.Is_Ixbetec = true;
            }
            else
            {
                aData_Source_Amont.Is_Ixbetec = false;
            }

            return aData_Source_Amont;
        }

        internal COMETH_Data_Capteur_PV Convert_Data_Capteur_PV(RT_Data_Capteur_PV a_RT_Data_Capteur, NORBEMEX_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aMode)
        {
            // Builds the engine module. Mu, NOCT and Pc are weighted by how their values are
            // justified, then the temperature loss coefficient U1 is derived from NOCT and
            // mounting.
            COMETH_Data_Capteur_PV aCOMETH_Data_Capteur_PV = new COMETH_Data_Capteur_PV();

            aCOMETH_Data_Capteur_PV.Index = a_RT_Data_Capteur.Index;
            aCOMETH_Data_Capteur_PV.Name = a_RT_Data_Capteur.Name;
            aCOMETH_Data_Capteur_PV.Nb_capteurs_PV = a_RT_Data_Capteur.Nb_capteurs_PV;

            //Création du tableau des masques associé, SANS construction proche
            int[] aMas = null;

            // Vertical-side and horizontal masks on the module are rejected before any mask
            // conversion, so a single one aborts the whole conversion.
            foreach (var aMasOfCapteur in a_RT_Data_Capteur.Masque_Collection)
            {
                if (aMasOfCapteur is RT_Data_Masque_Vert_Droite || aMasOfCapteur is RT_Data_Masque_Vert_Gauche || aMasOfCapteur is RT_Data_Masque_Horizontal)
                    throw new InputDataException("Les masques proches sont interdis sur les panneaux photovoltaïques", a_RT_Data_Capteur);
            }

            // With no project mask collection, aMas stays null and Id_Mas is set to null below.
            if (aCollect_COMETH_Data_Masque_Collection != null)
                aMas = new PreproRTServiceMasque().Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Capteur.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta, aMode);

            // The module's Alpha and Beta are matched against the project orientation lists to
            // give an orientation index.
            aCOMETH_Data_Capteur_PV.Id_Ori = new Outils_Data().FindOrientation(a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            //On définit des objet threshold pour stocker les valeurs min dans l'hypothèse où l'utilisateur a des certifications que de déclaration
            double Mu_threshold = 40;
            // Pc_threshold has no default case. An unlisted technology leaves it at 0, but the
            // second switch on the same value throws, so no module is returned with that 0.
            double Pc_threshold = 0;

            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                case E_Type_Techno_Capteur.Amorphe:
                    Pc_threshold = 0.00175;
                    break;
                case E_Type_Techno_Capteur.CdTe:
                    Pc_threshold = 0.00208;
                    break;
                case E_Type_Techno_Capteur.CIS:
                    Pc_threshold = 0.00325;
                    break;
                case E_Type_Techno_Capteur.Mono_Cristallin:
                    Pc_threshold = 0.00425;
                    break;
                case E_Type_Techno_Capteur.Multi_Cristallin:
                    Pc_threshold = 0.00433;
                    break;
                case E_Type_Techno_Capteur.Autre:
                    Pc_threshold = 0.00433;
                    break;
            }
            // Certified values pass unchanged. Justified, declared and default values are
            // weighted. For example, Pc of 300 gives 300, 270, 240 and 240 across the four
            // branches.
            if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Certifiee_Pv)
            {
                aCOMETH_Data_Capteur_PV.Mu = a_RT_Data_Capteur.Mu;
                aCOMETH_Data_Capteur_PV.NOCT = a_RT_Data_Capteur.NOCT;
                aCOMETH_Data_Capteur_PV.Pc = a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Justifiee_Pv)
            {
                // Justified values: Mu and NOCT are raised by 10% and Pc is lowered by 10%. For
                // example, NOCT of 45 gives 49.5.
                aCOMETH_Data_Capteur_PV.Mu = 1.1 * a_RT_Data_Capteur.Mu;
                aCOMETH_Data_Capteur_PV.NOCT = 1.1 * a_RT_Data_Capteur.NOCT;
                aCOMETH_Data_Capteur_PV.Pc = 0.9 * a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Valeur_Declaree_Pv)
            {
                // Declared values use a floor after the 20% increase. For example, a NOCT of 30
                // gives max(36, 40) = 40. A Mono_Cristallin Mu of 0.004 gives max(0.0048, 0.00425)
                // = 0.0048.
                aCOMETH_Data_Capteur_PV.Mu = Math.Max(1.2 * a_RT_Data_Capteur.Mu, Pc_threshold);
                aCOMETH_Data_Capteur_PV.NOCT = Math.Max(1.2 * a_RT_Data_Capteur.NOCT, Mu_threshold);
                aCOMETH_Data_Capteur_PV.Pc = 0.8 * a_RT_Data_Capteur.Pc;
            }
            else
            {
                // Values not declared, justified or certified ignore the input Mu and NOCT. NOCT
                // becomes 1.2 × 40 = 48 and Mu becomes 1.2 × Pc_threshold; Pc still comes from the
                // input, reduced by 20%.
                aCOMETH_Data_Capteur_PV.Mu = 1.2 * Pc_threshold;
                aCOMETH_Data_Capteur_PV.NOCT = 1.2 * Mu_threshold;
                aCOMETH_Data_Capteur_PV.Pc = 0.8 * a_RT_Data_Capteur.Pc;
            }

            //Controle utilisateur
            if (a_RT_Data_Capteur.S == 0)
                throw new InputDataException("La surface ensoleillée du module en oeuvre ne peut pas être nulle", a_RT_Data_Capteur, "S");

            // Uses the unweighted input Pc, not the weighted one above. For example, Pc 300 and S
            // 1.6 give 300 / 1600 = 0.1875. The zero check just before keeps this division from
            // dividing by zero.
            aCOMETH_Data_Capteur_PV.RendStc = a_RT_Data_Capteur.Pc / (a_RT_Data_Capteur.S * 1000);

            aCOMETH_Data_Capteur_PV.Id_Mas = aMas;

            // Only Amorphe and CdTe get no low-light correction; the four other listed
            // technologies get 0.07. Any other value throws here.
            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                case E_Type_Techno_Capteur.Amorphe:
                    aCOMETH_Data_Capteur_PV.CorBasseLumiere = 0;
                    break;
                case E_Type_Techno_Capteur.CdTe:
                    aCOMETH_Data_Capteur_PV.CorBasseLumiere = 0;
                    break;
                case E_Type_Techno_Capteur.CIS:
                    aCOMETH_Data_Capteur_PV.CorBasseLumiere = 0.07;
                    break;
                case E_Type_Techno_Capteur.Mono_Cristallin:
                    aCOMETH_Data_Capteur_PV.CorBasseLumiere = 0.07;
                    break;
                case E_Type_Techno_Capteur.Multi_Cristallin:
                    aCOMETH_Data_Capteur_PV.CorBasseLumiere = 0.07;
                    break;
                case E_Type_Techno_Capteur.Autre:
                    aCOMETH_Data_Capteur_PV.CorBasseLumiere = 0.07;
                    break;
                default:
                    throw new InputDataException("Le type de technologie de capteur photovoltaïque n'est pas reconnu", a_RT_Data_Capteur, "Type_Techno_Capteur");
            }

            aCOMETH_Data_Capteur_PV.CoefReducSolaire = 0.9;

            // Mounting sets Ct: 1 for a free rear face, 2 for a confined one, 1.5 for other. An
            // unlisted value falls back to 2, the confined value.
            switch (a_RT_Data_Capteur.Type_Confinement)
            {
                case E_Coef_Confinement.Face_Arriere_Libre:
                    aCOMETH_Data_Capteur_PV.Ct = 1;
                    break;
                case E_Coef_Confinement.Face_Arriere_Confine:
                    aCOMETH_Data_Capteur_PV.Ct = 2;
                    break;
                case E_Coef_Confinement.Autre:
                    aCOMETH_Data_Capteur_PV.Ct = 1.5;
                    break;
                default:
                    aCOMETH_Data_Capteur_PV.Ct = 2;
                    break;
            }

            aCOMETH_Data_Capteur_PV.U2 = 5;
            aCOMETH_Data_Capteur_PV.DeltaThetaCR = -13;
            aCOMETH_Data_Capteur_PV.Fm = 0.97;
            // Fixed 30° tilt: (1 + cos 30°) / 2 ≈ (1 + 0.866) / 2 ≈ 0.933. F below uses the
            // module's own Beta, so 0° gives 1 and 90° gives 0.5.
            aCOMETH_Data_Capteur_PV.Fr = (1 + Math.Cos(30 * Math.PI / 180)) / 2;
            aCOMETH_Data_Capteur_PV.F = (1 + Math.Cos(a_RT_Data_Capteur.Beta * Math.PI / 180)) / 2;

            // Parsed as (1 / Ct) × (…) and uses the weighted NOCT. For example, NOCT 45, Ct 1 and
            // Fr 0.933: 0.9 × 800 / 25 = 28.8, minus 0.933 × 5 × (45 + 13 − 20) / 25 ≈ 7.09, so U1
            // ≈ 21.7; with Ct 2 it halves to about 10.9.
            aCOMETH_Data_Capteur_PV.U1 = 1 / aCOMETH_Data_Capteur_PV.Ct * (aCOMETH_Data_Capteur_PV.CoefReducSolaire * 800 / (aCOMETH_Data_Capteur_PV.NOCT - 20) - aCOMETH_Data_Capteur_PV.Fr * aCOMETH_Data_Capteur_PV.U2 * (aCOMETH_Data_Capteur_PV.NOCT - aCOMETH_Data_Capteur_PV.DeltaThetaCR - 20) / (aCOMETH_Data_Capteur_PV.NOCT - 20));

            return aCOMETH_Data_Capteur_PV;
        }


        internal COMETH_Data_Onduleur_PV Convert_Data_Onduleur_PV(RT_Data_Onduleur_PV aRT_Data_Onduleur)
        {
            // Builds the inverter with its AC power and a seven-point efficiency curve. Column 0
            // of Rend_Onduleur holds load fractions and column 1 holds efficiencies.
            COMETH_Data_Onduleur_PV aCOMETH_Data_Onduleur_PV = new COMETH_Data_Onduleur_PV();


            COMETH_Math_GARTARA aMath_GARTARA = new COMETH_Math_GARTARA(); //Class avec des fonctions mathématiques


            // Accumulator used only when the AC power is not a declared value.
            double Pac_Onduleur_Max = 0;

            //Pac de l'onduleur
            if (aRT_Data_Onduleur.Valeur_Declaree_Defaut_Pac_Onduleur == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
            {
                aCOMETH_Data_Onduleur_PV.Pac_Onduleur = aRT_Data_Onduleur.Pac_Onduleur; //W. Donnée saisie.
            }
            else
            {
                //C'est la somme des Pc du champ
                foreach (RT_Data_Capteur_PV aCapteurPV in aRT_Data_Onduleur.Capteur_PV_Collection)
                {
                    // Each module field adds 80% of its installed peak power. For example, 10
                    // modules at 300 and 5 at 250 give 0.8 × (3000 + 1250) = 3400 W. No inverter
                    // fields give 0.
                    Pac_Onduleur_Max += 0.8 * aCapteurPV.Nb_capteurs_PV * aCapteurPV.Pc;
                }

                aCOMETH_Data_Onduleur_PV.Pac_Onduleur = Pac_Onduleur_Max; //W.
            }

            // Same 0.97 constant as the Fm of the module conversion.
            aCOMETH_Data_Onduleur_PV.Fm = 0.97;

            // Every branch writes the same load fractions 0, 0.05, 0.1, 0.25, 0.5, 0.75 and 1 in
            // column 0. Only the efficiency column differs.
            switch (aRT_Data_Onduleur.Type_CourbeRend)
            {
                case E_choix_Courbe_Rend.AucuneInfo:
                    //Construction courbe pour STR:
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[0, 0] = 0;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[1, 0] = 0.05;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[2, 0] = 0.1;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[3, 0] = 0.25;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[4, 0] = 0.5;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[5, 0] = 0.75;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[6, 0] = 1;

                    // Fixed curve with no inverter data: efficiency follows a straight line from 0
                    // to 0.9 at a load of 0.2, since 0.9 × 0.05 / 0.2 = 0.225 and 0.9 × 0.1 / 0.2
                    // = 0.45. It then stays at 0.9.
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[0, 1] = 0;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[1, 1] = 0.225;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[2, 1] = 0.45;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[3, 1] = 0.9;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[4, 1] = 0.9;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[5, 1] = 0.9;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[6, 1] = 0.9;
                    break;
                case E_choix_Courbe_Rend.RendementEuro:
                    //Construction courbe pour STR:
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[0, 0] = 0;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[1, 0] = 0.05;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[2, 0] = 0.1;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[3, 0] = 0.25;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[4, 0] = 0.5;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[5, 0] = 0.75;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[6, 0] = 1;

                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[0, 1] = 0;
                    // The points at 0.05 and 0.1 load come from Calcul_PointY_Courbe with the
                    // points (0, 0) and (0.2, n_EU). From a load of 0.25 upward the efficiency is
                    // n_EU itself.
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[1, 1] = aMath_GARTARA.Calcul_PointY_Courbe(0,0,0.2,aRT_Data_Onduleur.n_EU,0.0500);
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[2, 1] = aMath_GARTARA.Calcul_PointY_Courbe(0,0,0.2,aRT_Data_Onduleur.n_EU,0.1000);
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[3, 1] = aRT_Data_Onduleur.n_EU;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[4, 1] = aRT_Data_Onduleur.n_EU;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[5, 1] = aRT_Data_Onduleur.n_EU;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[6, 1] = aRT_Data_Onduleur.n_EU;
                    break;
                case E_choix_Courbe_Rend.CourbeRendement:
                    //Construction courbe pour STR:
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[0, 0] = 0;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[1, 0] = 0.05;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[2, 0] = 0.1;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[3, 0] = 0.25;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[4, 0] = 0.5;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[5, 0] = 0.75;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[6, 0] = 1;

                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[0, 1] = 0;
                    // The six reference values fill rows 1 to 6 in order, so ValeurRefCourbe must
                    // hold at least six entries. Row 0 stays at 0 efficiency.
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[1, 1] = aRT_Data_Onduleur.ValeurRefCourbe[0];
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[2, 1] = aRT_Data_Onduleur.ValeurRefCourbe[1];
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[3, 1] = aRT_Data_Onduleur.ValeurRefCourbe[2];
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[4, 1] = aRT_Data_Onduleur.ValeurRefCourbe[3];
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[5, 1] = aRT_Data_Onduleur.ValeurRefCourbe[4];
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[6, 1] = aRT_Data_Onduleur.ValeurRefCourbe[5];
                    break;
                // Any other curve choice gets the same fixed curve as the no-information case.
                default:
                    //Construction courbe pour STR:
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[0, 0] = 0;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[1, 0] = 0.05;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[2, 0] = 0.1;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[3, 0] = 0.25;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[4, 0] = 0.5;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[5, 0] = 0.75;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[6, 0] = 1;

                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[0, 1] = 0;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[1, 1] = 0.225;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[2, 1] = 0.45;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[3, 1] = 0.9;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[4, 1] = 0.9;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[5, 1] = 0.9;
                    aCOMETH_Data_Onduleur_PV.Rend_Onduleur[6, 1] = 0.9;
                    break;
            }

            return aCOMETH_Data_Onduleur_PV;
        }

        internal COMETH_Data_PV_install Convert_Data_PV_install(RT_Data_PV_install aRT_Data_PV_install)
        {
            return new COMETH_Data_PV_install();
        }
    }
}
