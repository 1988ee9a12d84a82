/*
 * Converts RT input objects into the calculation engine's data objects for generation regulation,
 * combined solar hot-water units (PCAD), upstream sources and photovoltaic modules. Each method
 * creates a fresh output object, copies fields from the input, fills fixed defaults and throws
 * InputDataException when a composition or value rule is broken. The methods share no state. The
 * PCAD conversion hands work to Prepro_Generateur_Service, Prepro_Ballon_Service and the extension
 * manager, each created anew for every call. The PV conversion hands mask work to
 * PreproRTServiceMasque and the orientation lookup to Outils_Data.
 */
using System;
using COMETH.Data.Entree;
using COMETH.Data.Entree.Eex.Data_Boucle_Solaire.Data_Capteur_Plan_Vitre;
using COMETH.Data.Entree.Gen.Data_Masque;
using COMETH.Data.Entree.Gen.Data_Pac;
using COMETH.Data.Entree.ECS.Data_Rejet_Eau_Utilisee;
using COMETH.Data.Entree.Gen.Data_Rejet_Eau_Utilise_Echangeur;
using COMETH.Data.Entree.ECS.Data_Reseau;
using COMETH.Data.Entree.ECS.Data_Ventilation_Reseau_ECS;
using COMETH.Gestionnaire;
using COMETH.Moteur;
using RE2020.Entree;
using RE2020.Entree.Eex;
using RE2020.Entree.Gen;
using RE2020.Entree.Pv;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions.ExtensionsManager;
using System.Collections.Generic;
using System.Linq;
using RE2020.Extensions.Boucle_Solaire;
using COMETH.Moteur.Enum;
using RE2020.Extensions.Production_Stockage;
using RE2020.Extensions.PlugOut.Data_MODPAC_Rejet_Echangeur;
using COMETH.Data.Entree.Sto.Data_PCAD;
using COMETH.Data.Entree.Sto.Data_Eau_Chaude;
using COMETH.Data.Entree.Sto.Data_Echangeur_Ballon;
using COMETH.Data.Entree.Gen.Data_Source_Amont;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Mod_Ventil_Ballons;
using COMETH.Data.Entree.Gen.Data_Source_Nappe;
using COMETH.Data.Entree.Pv.Data_Photovoltaique;
using RE2020.Extensions.Enums.Cout;
using COMETH.Data.Entree.Eex.Data_Boucle_Solaire.Data_Transformateur_Hydraulique;
using COMETH.Data.Entree.Gen.Data_Gestion_Regulation_Generation;
using RE2020.Extensions.Process;
using RE2020.Extensions.Outils;

namespace RE2020.Prepro_RT
{
    /// <summary>
    /// Contient les méthodes pour chaque equivalences RT -> MOTEUR
    /// </summary>
    class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        ///  Convertit un objet RT_Data_Generation en Data_Gestion_Regulation_Generation
        /// </summary>
        /// <param name="a_RTData_Generation">Entrée RT à convertir</param>
        /// <returns>Un objet Data_Gestion_Regulation_Generation</returns>
        internal COMETH_Data_Gestion_Regulation_Generation Convert_Data_Gestion_Regulation_Generation(RT_Data_Generation a_RTData_Generation)
        {
            // The result starts as null. It becomes a water-loop regulation object only if a
            // matching upstream source is found below; otherwise the base regulation type is
            // created after the loop.
            COMETH_Data_Gestion_Regulation_Generation a_Gestion_Regulation_Generation = null;
            // This flag is set once the first electric water-loop source has been seen. A second
            // such source in the same generation throws, so at most one water-loop object is ever
            // created.
            bool Unicite_BE = false;
            foreach (IRT_Data_Source_Amont source_amont in a_RTData_Generation.Source_Amont_Collection)
            {
                // Only sources whose water side is a water loop and whose upstream fluid is
                // electricity count. Every other source is skipped and leaves the flag false.
                if (source_amont.Source_Amont_Eau == RT_Source_Amont_Eau.Boucle_Eau)
                {
                    if (source_amont.Id_Fl_Amont == RT_Type_Fluide.Electricite)
                    {
                        if (Unicite_BE)
                            throw new InputDataException("Vous ne pouvez pas mettre plus d'une boucle d'eau par génération.", a_RTData_Generation);
                        else
                            a_Gestion_Regulation_Generation = new COMETH_Data_Gestion_Regulation_Boucle_Eau();
                        // The transfer efficiency of 0.8 is fixed for the water-loop case and is
                        // not read from the input.
                        Unicite_BE = true;
                        (a_Gestion_Regulation_Generation as COMETH_Data_Gestion_Regulation_Boucle_Eau).R_eff_trBE = 0.8;
                    }
                }
            }
            // When there is no electric water-loop source, including when the source collection is
            // empty, the plain regulation object is created, so the copies below always have a
            // target.
            if (!Unicite_BE)
                a_Gestion_Regulation_Generation = new COMETH_Data_Gestion_Regulation_Generation();
            // From here on, fields are copied onto whichever object was created, so both variants
            // receive the same common settings.
            a_Gestion_Regulation_Generation.Index = a_RTData_Generation.Index;
            a_Gestion_Regulation_Generation.Type_Gest_Ch = a_RTData_Generation.Type_Gestion_Chaud_Gen;
            a_Gestion_Regulation_Generation.Type_Gest_Fr = a_RTData_Generation.Type_Gestion_Froid_Gen;
            a_Gestion_Regulation_Generation.Pos_Gen = (int)a_RTData_Generation.Pos_Gen;
            a_Gestion_Regulation_Generation.Id_Bat = a_RTData_Generation.Id_Bat;
            a_Gestion_Regulation_Generation.Type_Priorite = a_RTData_Generation.Type_Priorite;
            a_Gestion_Regulation_Generation.Idraccord_Gnr = (int)a_RTData_Generation.Idraccord_Gnr;
            // Any storage tank in the generation forces cascade priority. For example, one tank
            // with Appoint_Dernier priority throws here.
            if (a_RTData_Generation.Production_Stockage_ECS_Collection.Count != 0 && a_RTData_Generation.Type_Priorite != E_Type_Priorite.Cascade)
                throw new InputDataException("Vous avez un ballon dans une génération. Le mode de priorité doit donc être en cascade", a_RTData_Generation, "Type_Priorite");
            // Appoint toujours dernier
            if (a_RTData_Generation.Type_Priorite == E_Type_Priorite.Appoint_Dernier || a_RTData_Generation.Type_Priorite == E_Type_Priorite.Cascade)
            {
                a_Gestion_Regulation_Generation.Idraccord_Gnr = (int)a_RTData_Generation.Idraccord_Gnr;
            }
            // La priorité n'a pas d'importance
            else
            {
                // For priority modes other than Appoint_Dernier and Cascade, the connection index
                // is set to 1 whatever the input said.
                a_Gestion_Regulation_Generation.Idraccord_Gnr = 1;
            }
            if (a_RTData_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.sans_emission)
                a_Gestion_Regulation_Generation.Theta_Wm_Ch = 0;
            if (a_RTData_Generation.Type_Gestion_Froid_Gen == E_Type_Gestion_Froid.sans_emission)
                a_Gestion_Regulation_Generation.Theta_Wm_Fr = 100;
            a_Gestion_Regulation_Generation.Theta_Wm_Fr = a_RTData_Generation.Theta_Wm_Fr;
            a_Gestion_Regulation_Generation.Theta_Wm_Ch = a_RTData_Generation.Theta_Wm_Ch;
            a_Gestion_Regulation_Generation.Theta_Wm_Ecs = a_RTData_Generation.Theta_Wm_Ecs;
            a_Gestion_Regulation_Generation.Idraccord_Reseau_Gen = (int)a_RTData_Generation.Idraccord_Reseau_Gen;
            a_Gestion_Regulation_Generation.Id_Et = a_RTData_Generation.Id_Et;
            // The number of switchovers is not taken from the input; every converted generation
            // gets 20.
            a_Gestion_Regulation_Generation.Nbasculement = 20; // Valeur par défaut
            return a_Gestion_Regulation_Generation;
        }
        /// <summary>
        /// Builds the engine PCAD object. It copies the header fields, converts the solar loop,
        /// then builds one decentralized tank assembly per input tank, plus a centralized assembly
        /// for CESCAI. Finally it checks that a CESCI or CESCAI is complete. The orientation lists,
        /// calculation mode and sensitivity-study type are only passed through to the generator and
        /// tank services.
        /// </summary>
        internal COMETH_Data_PCAD Convert_Data_PCAD(RT_Data_PCAD a_RT_Data_PCAD, List<double> aOri_Alpha, List<double> aOri_Beta, Enums.E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_PCAD PCAD = new COMETH_Data_PCAD();
            PCAD.Index = a_RT_Data_PCAD.Index;
            PCAD.Pos_Gen = (int)a_RT_Data_PCAD.Pos_Gen;
            PCAD.Type_PCAD = a_RT_Data_PCAD.Type_PCAD;
            PCAD.Type_Gest_Ch = a_RT_Data_PCAD.Type_Gestion_Chaud;
            PCAD.Theta_Wm_Ch = a_RT_Data_PCAD.Theta_Wm_Ch;
            // At most one solar loop is allowed, and the conversion below reads element 0 of this
            // collection.
            if (a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection.Count > 1)
                throw new InputDataException("Il ne peut y avoir plus d'une boucle solaire dans une PCAD", a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection);
            //Convertit le capteur solaire de la PCESInd
            PCAD.Boucle_solaire = (NORBEMEX_Data_Boucle_Solaire)(new Prepro_Generateur_Service().Create_Generateur(a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection[0], aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, null));
            // Marks the solar loop as the temperature regulator of the PCAD.
            PCAD.Boucle_solaire.Is_regulateur_temperature = true;

            foreach (IRT_Data_Ballon_Decentralise a_RT_Data_Ballon_Decen in a_RT_Data_PCAD.Ballon_Decentralise_Collection)
            {
                // Each branch below either assigns this variable or throws, so it is always set
                // before the collection additions further down.
                NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD a_assemblage_Ballon_Decentralise_PCAD;

                // En premier on converti le Ballon décentralisé en assemblage ballon décentralisé
                if (a_RT_Data_Ballon_Decen is RT_Data_Ballon_Decentralise)
                {
                    a_assemblage_Ballon_Decentralise_PCAD = (new Prepro_Ballon_Service().Create_Assemblage_Ballon_Decentralise_PCAD(a_RT_Data_Ballon_Decen as RT_Data_Ballon_Decentralise, aType_Etude_Sensibilite));
                }
                else if (a_RT_Data_Ballon_Decen is IData_Ballon_Decentralise_Extension)
                {
                    // An extension tank is accepted only if its runtime type is a key in the
                    // extension manager's dictionary of decentralized tank data types. An
                    // unregistered type throws NotAKnownExtension.
                    if (ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataBallonDecentralise().ContainsKey(a_RT_Data_Ballon_Decen.GetType()))
                    {
                        a_assemblage_Ballon_Decentralise_PCAD = (new Prepro_Ballon_Service().Create_Assemblage_Ballon_Decentralise_PCAD_Extension(a_RT_Data_Ballon_Decen, aType_Etude_Sensibilite));
                    }
                    else
                        throw new NotAKnownExtension(a_RT_Data_Ballon_Decen.GetType());
                }
                else
                {
                    throw new InputDataException("Type de ballon décentralisé non-reconnu");
                }
                // On rajoute à l'assemblage ballon décentralisé son échangeur et générateur sans action
                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon generateur_Solaire_PCAD = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
                // This is the solar-side placeholder: an electric generator with zero sizing ratio
                // and zero nominal power, paired with an exchanger whose efficiency and UA are
                // both zero. It is added to the tank before the backup entry.
                generateur_Solaire_PCAD.Generateur_ECS = new COMETH_Data_Generateur_Electrique();

                generateur_Solaire_PCAD.Generateur_ECS.Rdim = 0;
                generateur_Solaire_PCAD.Generateur_ECS.Pn_Gen = 0;
                // The generator operating type is set by casting the integer 3 to the enum; the
                // centralized tank below does the same.
                generateur_Solaire_PCAD.Generateur_ECS.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)3; // CSTB n'aime pas les string
                generateur_Solaire_PCAD.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                generateur_Solaire_PCAD.Echangeur_Ballon.Eech_sto = 0;
                generateur_Solaire_PCAD.Echangeur_Ballon.UA_hx_Vtot = 0;

                a_assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(generateur_Solaire_PCAD);

                // On rajoute à l'assemblage ballon décentralisé son échangeur et générateur d'appoint
                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon appoint_PCAD = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();
                // Each decentralized tank needs exactly one backup source. Zero sources or two
                // sources both throw.
                if (a_RT_Data_Ballon_Decen.Source_Ballon_Appoint_Collection.Count != 1)
                    throw new InputDataException("Le ballon décentralisé de la PCAD doit contenir un seul et unique appoint");
                appoint_PCAD.Generateur_ECS = (COMETH_Data_Generateur)new Prepro_Generateur_Service().Create_Generateur(a_RT_Data_Ballon_Decen.Source_Ballon_Appoint_Collection[0], null);
                appoint_PCAD.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                // The backup exchanger coefficient is derived from the tank's total volume by the
                // tank service; no UA value is read from the input.
                appoint_PCAD.Echangeur_Ballon.UA_hx_Vtot = new Prepro_Ballon_Service().Calcul_Coefficient_Echangeur_Hydraulique(a_RT_Data_Ballon_Decen.V_tot);

                a_assemblage_Ballon_Decentralise_PCAD.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(appoint_PCAD);

                PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.Add(a_assemblage_Ballon_Decentralise_PCAD);
            }

            // Only CESCAI gets a centralized tank. It carries only the zero-power solar
            // placeholder and no backup entry. For other PCAD types, the centralized assembly is
            // left as the new object had it.
            if (a_RT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCAI)
            {
                COMETH_Data_Assemblage_Ballon_Centralise_PCAD assemblage_Ballon_Centralise_PCAD = new Prepro_Ballon_Service().Create_Assemblage_Ballon_Centralise_PCAD(a_RT_Data_PCAD.Ballon_Centralise, aType_Etude_Sensibilite);

                COMETH_Data_Assemblage_Echangeur_Generateur_Ballon generateur_Solaire_PCAD = new COMETH_Data_Assemblage_Echangeur_Generateur_Ballon();

                generateur_Solaire_PCAD.Generateur_ECS = new COMETH_Data_Generateur_Electrique();
                generateur_Solaire_PCAD.Generateur_ECS.Rdim = 0;
                generateur_Solaire_PCAD.Generateur_ECS.Pn_Gen = 0;
                generateur_Solaire_PCAD.Generateur_ECS.Id_Fou_Gen = (RT_Types_Fonctionnements_Generateur)3; // CSTB n'aime pas les string
                generateur_Solaire_PCAD.Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
                generateur_Solaire_PCAD.Echangeur_Ballon.Eech_sto = 0;
                generateur_Solaire_PCAD.Echangeur_Ballon.UA_hx_Vtot = 0;

                assemblage_Ballon_Centralise_PCAD.Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Add(generateur_Solaire_PCAD);

                // This is assigned before the CESCAI check below, which reads the assembly's Name.
                PCAD.Assemblage_Ballon_Centralise_PCAD = assemblage_Ballon_Centralise_PCAD;
            }
            // On verifie que les PCAD multi-usages sont composées d'au moins une boucle solaire et d'un ballon décentralisé (CESCI)
            if (a_RT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCI)
            {
                // The check passes if either flag is set: a standard assembly with at least two
                // exchanger-generator entries, or any assembly of another type, which is accepted
                // as an extension.
                bool Is_CESCI = false;
                bool Is_CESCI_extension = false;
                // The solar loop must have a non-null name and there must be at least one
                // decentralized assembly. Otherwise both flags stay false and the check below
                // throws.
                if (PCAD.Boucle_solaire.Name != null && PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.Count > 0)
                {
                    foreach (NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD assemblage_Ballon_Decentralise in PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection)
                    {
                        if (assemblage_Ballon_Decentralise is COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)
                        {
                            // A standard assembly built in the loop above has the solar
                            // placeholder and the backup entry, which makes at least two entries.
                            if ((assemblage_Ballon_Decentralise as COMETH_Data_Assemblage_Ballon_Decentralise_PCAD).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Count >= 2)
                            {
                                if (!Is_CESCI)
                                    Is_CESCI = true;
                            }
                        }
                        else
                        {
                            // Assemblies of any other type are accepted without inspecting their
                            // contents.
                            Is_CESCI_extension = true;
                        }
                    }
                }

                if (!Is_CESCI && !Is_CESCI_extension)
                    throw new InputDataException("Le CESCI doit être composée d'un objet boucle solaire, d'un objet (au moins) ballon décentralisé avec son générateur d'appoint", a_RT_Data_PCAD);
            }
            else if (a_RT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCAI)
            {
                bool Is_CESCAI = false;
                bool Is_CESCAI_extension = false;
                // This is the same rule as for CESCI, except that the centralized assembly's name
                // must also be non-null.
                if (PCAD.Boucle_solaire.Name != null && PCAD.Assemblage_Ballon_Centralise_PCAD.Name != null && PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.Count > 0)
                {
                    foreach (NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD assemblage_Ballon_Decentralise in PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection)
                    {
                        if (assemblage_Ballon_Decentralise is COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)
                        {
                            if ((assemblage_Ballon_Decentralise as COMETH_Data_Assemblage_Ballon_Decentralise_PCAD).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection.Count >= 2)
                            {
                                if (!Is_CESCAI)
                                    Is_CESCAI = true;
                            }
                        }
                        else
                        {
                            Is_CESCAI_extension = true;
                        }
                    }
                }

                if (!Is_CESCAI && !Is_CESCAI_extension)
                    throw new InputDataException("La génération CESCAI doit être composée d'un objet boucle solaire, d'un objet ballon décentralisé et d'un (au moins) objet ballon décentralisé avec leur objet générateur d'appoint", a_RT_Data_PCAD);
            }

            // PCAD types other than CESCI and CESCAI reach here without any composition check.
            return PCAD;
        }

        /// <summary>
        /// Copies an RT upstream source into the engine's upstream source field by field. The only
        /// logic is the choice of capture pump power for each water source kind and the Ixbetec
        /// flag.
        /// </summary>
        internal COMETH_Data_Source_Amont Convert_Data_Source_Amont(RT_Data_Source_Amont a_RTData_Source_Amont)
        {
            COMETH_Data_Source_Amont a_Source_Amont = new COMETH_Data_Source_Amont();
            a_Source_Amont.Index = a_RTData_Source_Amont.Index;
            a_Source_Amont.Name = a_RTData_Source_Amont.Name;
            a_Source_Amont.Id_Fl_Amont = a_RTData_Source_Amont.Id_Fl_Amont;
            a_Source_Amont.Idamont_Eau_Type = a_RTData_Source_Amont.Source_Amont_Eau;
            a_Source_Amont.Source_Amont_Air = a_RTData_Source_Amont.Source_Amont_Air;
            a_Source_Amont.Idgestion_Captage = a_RTData_Source_Amont.Idgestion_Captage;
            a_Source_Amont.IdTour_Refroidissement = a_RTData_Source_Amont.Type_Generateur_Fr;
            a_Source_Amont.Idgestion_Pompe_Captage = a_RTData_Source_Amont.Idgestion_Pompe_Captage;
            a_Source_Amont.Type_Echangeur = a_RTData_Source_Amont.Type_Echangeur;
            a_Source_Amont.Pvent_Gaine = a_RTData_Source_Amont.Pvent_Gaine;
            a_Source_Amont.Delta_Theta_Evap_Ch = a_RTData_Source_Amont.Delta_Theta_Evap_Ch;
            a_Source_Amont.Delta_Theta_Cond_Fr = a_RTData_Source_Amont.Delta_Theta_Cond_Fr;
            a_Source_Amont.Tair_Lim = a_RTData_Source_Amont.Tair_Lim;
            a_Source_Amont.Ppompes_Tour = a_RTData_Source_Amont.Ppompes_Tour;
            a_Source_Amont.Pvent_Tour = a_RTData_Source_Amont.Pvent_Tour;
            a_Source_Amont.Delta_Theta_Tour = a_RTData_Source_Amont.Delta_Theta_Tour;
            a_Source_Amont.Theta_Es_Tour_Consigne = a_RTData_Source_Amont.Theta_Es_Tour_Consigne;
            // The capture pump power comes from a different input field for each water source.
            // Surface capture uses Ppompes_Cap, a water loop uses Ppompes_Boucle_Eau, an
            // intermediate aquifer uses Ppompes_Nappe plus the intermediate pump power, and
            // drilling uses Ppompes_Nappe. Any other kind leaves Ppompes_Cap at the new object's
            // initial value.
            if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Captage_Surface)
                a_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Cap;
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Boucle_Eau)
                a_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Boucle_Eau;
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Nappe_Inter)
            {
                a_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Nappe;
                a_Source_Amont.Ppompes_Inter = a_RTData_Source_Amont.Ppompes_Inter;
            }
            else if (a_RTData_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Forage)
            {
                a_Source_Amont.Ppompes_Cap = a_RTData_Source_Amont.Ppompes_Nappe;
            }
            a_Source_Amont.Idmois_Mini = a_RTData_Source_Amont.Idmois_Mini;
            a_Source_Amont.Id_Et = a_RTData_Source_Amont.Id_Et;
            a_Source_Amont.Theta_Min_Source = a_RTData_Source_Amont.Theta_Min_Source;
            a_Source_Amont.Theta_Max_Source = a_RTData_Source_Amont.Theta_Max_Source;
            a_Source_Amont.Theta_Min_Boucle = a_RTData_Source_Amont.Theta_Min_Boucle;
            a_Source_Amont.Theta_Max_Boucle = a_RTData_Source_Amont.Theta_Max_Boucle;
            a_Source_Amont.Theta_Max_Rech_BE = a_RTData_Source_Amont.Theta_Max_Rech_BE;
            a_Source_Amont.Theta_Min_Fr_BE = a_RTData_Source_Amont.Theta_Min_Fr_BE;
            a_Source_Amont.L = a_RTData_Source_Amont.L;
            a_Source_Amont.Rb = a_RTData_Source_Amont.Rb;
            a_Source_Amont.Id_SF_Extraction = a_RTData_Source_Amont.Id_SF_Extraction;
            a_Source_Amont.Qv_nappe_nom = a_RTData_Source_Amont.Qv_nappe_nom;
            a_Source_Amont.Qv_inter_nom = a_RTData_Source_Amont.Qv_inter_nom;
            a_Source_Amont.Qv_nom_tour = a_RTData_Source_Amont.Qv_nom_tour;
            a_Source_Amont.Rho_inter = a_RTData_Source_Amont.Rho_inter;
            a_Source_Amont.UA = a_RTData_Source_Amont.UA;
            a_Source_Amont.Cpe_inter = a_RTData_Source_Amont.Cpe_inter;
            a_Source_Amont.Type_Echangeur = a_RTData_Source_Amont.Type_Echangeur;
            a_Source_Amont.Idmois_Mini_sol = a_RTData_Source_Amont.Idmois_Mini_sol;
            a_Source_Amont.Theta_min_sol = a_RTData_Source_Amont.Theta_min_sol;
            a_Source_Amont.Theta_max_sol = a_RTData_Source_Amont.Theta_max_sol;
            // The flag is true only when the input is the Ixbetec extracted-air/outdoor-air type,
            // or a type derived from it, since "is" also matches subclasses.
            if (a_RTData_Source_Amont is RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec)
            {
                a_Source_Amont.Is_Ixbetec = true;
            }
            else
            {
                a_Source_Amont.Is_Ixbetec = false;
            }

            return a_Source_Amont;
        }

        /// <summary>
        /// Converts a photovoltaic module. It rejects near masks and converts distant masks and
        /// orientation. It then derives the temperature coefficient, NOCT and peak power from how
        /// the values were justified. Finally it computes the STC efficiency and the thermal
        /// coefficient U1, using fixed constants for the remaining fields.
        /// </summary>
        internal COMETH_Data_Capteur_PV Convert_Data_Capteur_PV(RT_Data_Capteur_PV a_RT_Data_Capteur, NORBEMEX_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, Enums.E_Mode_de_calcul aMode)
        {
            COMETH_Data_Capteur_PV Capteur_Pv = new COMETH_Data_Capteur_PV();
            Capteur_Pv.Index = a_RT_Data_Capteur.Index;
            Capteur_Pv.Name = a_RT_Data_Capteur.Name;
            Capteur_Pv.Nb_capteurs_PV = a_RT_Data_Capteur.Nb_capteurs_PV;

            int[] Array_Masque = null;

            // Any vertical or horizontal near mask on the module throws before any conversion work
            // is done.
            foreach (RT_Data_Masque masque in a_RT_Data_Capteur.Masque_Collection)
                if ((masque is RT_Data_Masque_Vert_Droite) || (masque is RT_Data_Masque_Vert_Gauche) || (masque is RT_Data_Masque_Horizontal))
                    throw new InputDataException("Les masques proches sont interdis sur les panneaux photovoltaïques", a_RT_Data_Capteur);

            // Without a mask collection, the mask array stays null and Id_Mas is set to null
            // below.
            if (aCollect_COMETH_Data_Masque_Collection != null)
                Array_Masque = new PreproRTServiceMasque().Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Capteur.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta, aMode);

            // The orientation index is looked up from the module's azimuth and tilt in the same
            // orientation lists the mask conversion receives.
            Capteur_Pv.Id_Ori = new Outils_Data().FindOrientation(a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            //Valeurs par défaut
            double NOCT_Default = 40.0;
            // This is the default temperature coefficient for each technology. An unlisted
            // technology keeps 0 here, but the second technology switch further down throws for
            // it, so no module is returned with that value.
            double Mu_Default = 0.0;
            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                case E_Type_Techno_Capteur.Amorphe:
                    Mu_Default = 0.00175;
                    break;
                case E_Type_Techno_Capteur.Cadmium_Tellure:
                    Mu_Default = 0.00208;
                    break;
                case E_Type_Techno_Capteur.Cuivre_Indium_Diseluniure:
                    Mu_Default = 0.00325;
                    break;
                case E_Type_Techno_Capteur.Polycristallin:
                    Mu_Default = 0.00425;
                    break;
                case E_Type_Techno_Capteur.Monocristallin:
                    Mu_Default = 0.00433;
                    break;
                case E_Type_Techno_Capteur.HJT:
                    Mu_Default = 0.00433;
                    break;
            }

            //Valeur Certifiée
            if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Certifiee)
            {
                // Certified values are used exactly as given.
                Capteur_Pv.Mu = a_RT_Data_Capteur.Mu;
                Capteur_Pv.NOCT = a_RT_Data_Capteur.NOCT;
                Capteur_Pv.Pc = a_RT_Data_Capteur.Pc;
            }
            //Valeur Justifée
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Justifiee)
            {
                // Justified values carry a 10 percent penalty: Mu and NOCT are raised and Pc is
                // lowered. For example, Mu 0.004, NOCT 45 and Pc 300 become 0.0044, 49.5 and 270.
                Capteur_Pv.Mu = 1.1 * a_RT_Data_Capteur.Mu;
                Capteur_Pv.NOCT = 1.1 * a_RT_Data_Capteur.NOCT;
                Capteur_Pv.Pc = 0.9 * a_RT_Data_Capteur.Pc;
            }
            //Valeur Déclarée
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Declaree)
            {
                // Declared values carry a 20 percent penalty but never fall below the technology
                // defaults. A polycrystalline Mu of 0.003 gives max(0.0036, 0.00425) = 0.00425,
                // and NOCT 45 gives max(54, 40) = 54.
                Capteur_Pv.Mu = Math.Max(1.2 * a_RT_Data_Capteur.Mu, Mu_Default);
                Capteur_Pv.NOCT = Math.Max(1.2 * a_RT_Data_Capteur.NOCT, NOCT_Default);
                Capteur_Pv.Pc = 0.8 * a_RT_Data_Capteur.Pc;
            }
            //Valeurs par défaut
            else
            {
                // When no declaration kind matches, the defaults themselves are penalized by 20
                // percent, so NOCT becomes 48. Pc is still read from the input and taken at 80
                // percent.
                Capteur_Pv.Mu = 1.2 * Mu_Default;
                Capteur_Pv.NOCT = 1.2 * NOCT_Default;
                Capteur_Pv.Pc = 0.8 * a_RT_Data_Capteur.Pc;
            }

            // A surface of zero is rejected because it is the divisor on the next line; negative
            // surfaces are not checked.
            if (a_RT_Data_Capteur.S == 0)
                throw new InputDataException("La surface ensoleillée du module en oeuvre ne peut pas être nulle", a_RT_Data_Capteur, "S");

            // The STC efficiency is peak power divided by surface times 1000 W/m². For example,
            // 300 W over 1.6 m² gives 300 / 1600 = 0.1875.
            Capteur_Pv.RendStc = (a_RT_Data_Capteur.Pc / (a_RT_Data_Capteur.S * 1000.0));
            Capteur_Pv.Id_Mas = Array_Masque;

            // The low-light correction is 0 for amorphous and cadmium telluride, and 0.07 for CIS,
            // polycrystalline, monocrystalline and HJT. Any other technology throws here.
            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                case E_Type_Techno_Capteur.Amorphe:
                    Capteur_Pv.CorBasseLumiere = 0.00;
                    break;
                case E_Type_Techno_Capteur.Cadmium_Tellure:
                    Capteur_Pv.CorBasseLumiere = 0.00;
                    break;
                case E_Type_Techno_Capteur.Cuivre_Indium_Diseluniure:
                    Capteur_Pv.CorBasseLumiere = 0.07;
                    break;
                case E_Type_Techno_Capteur.Polycristallin:
                    Capteur_Pv.CorBasseLumiere = 0.07;
                    break;
                case E_Type_Techno_Capteur.Monocristallin:
                    Capteur_Pv.CorBasseLumiere = 0.07;
                    break;
                case E_Type_Techno_Capteur.HJT:
                    Capteur_Pv.CorBasseLumiere = 0.07;
                    break;
                default:
                    throw new InputDataException("Le type de technologie de capteur photovoltaïque n'est pas reconnu", a_RT_Data_Capteur, "Type_Techno_Capteur");
            }

            Capteur_Pv.CoefReducSolaire = 0.9;

            // Ct grows as cooling weakens: 1 for strong cooling, 1.5 for intermediate and 2 for
            // weak. An unrecognized confinement value is treated as weak instead of throwing.
            switch (a_RT_Data_Capteur.Type_Confinement)
            {
                case E_Coef_Confinement.Important:
                    Capteur_Pv.Ct = 1; //Effet de refroissment important
                    break;
                case E_Coef_Confinement.Faible:
                    Capteur_Pv.Ct = 2; //Effet de refroissment faible
                    break;
                case E_Coef_Confinement.Intermediaire:
                    Capteur_Pv.Ct = 1.5; //Effet de refroissment intermediaire
                    break;
                default:
                    Capteur_Pv.Ct = 2; //Effet de refroissment faible
                    break;
            }

            Capteur_Pv.U2 = 5;
            Capteur_Pv.DeltaThetaCR = -13;
            Capteur_Pv.Fm = 0.97;
            // Fr uses a fixed tilt of 30 degrees whatever the module: (1 + cos 30°) / 2 ≈ 0.933.
            Capteur_Pv.Fr = (1 + Math.Cos(30 * Math.PI / 180)) / 2;
            // F uses the module's own tilt Beta in degrees. For example, Beta 0 gives 1 and Beta
            // 90 gives 0.5.
            Capteur_Pv.F = (1 + Math.Cos(a_RT_Data_Capteur.Beta * Math.PI / 180)) / 2;
            // U1 depends on the penalized NOCT chosen above, on Ct, and on the constants just set.
            // With Ct 2 and NOCT 48, 0.9 × 800 / 28 = 25.714 and 0.933 × 5 × (48 + 13 − 20) / 28 =
            // 6.831, so U1 = (25.714 − 6.831) / 2 ≈ 9.44.
            Capteur_Pv.U1 = 1 / Capteur_Pv.Ct * ((Capteur_Pv.CoefReducSolaire * 800) / (Capteur_Pv.NOCT - 20) - Capteur_Pv.Fr * Capteur_Pv.U2 * (Capteur_Pv.NOCT - Capteur_Pv.DeltaThetaCR - 20) / (Capteur_Pv.NOCT - 20));
            return Capteur_Pv;
        }
    }

}
