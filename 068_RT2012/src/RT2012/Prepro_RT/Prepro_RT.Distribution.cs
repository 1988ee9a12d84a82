/*
 * Converts distribution input for heating, cooling, DHW and air-handling (CTA) networks into
 * COMETH objects, and derives extreme design temperatures from the converted objects. The
 * Convert_Data overloads and the two CTA converters copy fields, validate flow rates and
 * temperatures, fill default lengths, and zero heat-loss inputs when a matching sensitivity study
 * is requested. The Calcul_Theta_Max methods read the regulation sub-objects that these converters
 * attach, so conversion must run first. The intergroup versions call the group versions once per
 * primary network. A separate pair of methods walks the building, zone, group and emitter tree and
 * sets delta_theta_reg on each linked solar loop from the zone usage.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Extensions.Enums;
using RT2012.Typologie;
using RT2012.Entree.Bat;
using RT2012.Entree.Dis;
using RT2012.Entree.Eex;
using RT2012.Entree.Emi;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Groupe_Froid;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RT2012.Typologie;
using COMETH.Data.Entree.Bat;
using Batiment = COMETH.COMETH_Data_Batiment;

using COMETH.Data.Entree.Gen;
using RT2012.Typologie;
using Projet = COMETH.COMETH_Data_Projet;
using System.ComponentModel.Composition.Primitives;
using COMETH;
namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT
    {
        #region Méthode
        /// <summary>
        /// Visits every DHW emitter in every group, zone and building. An emitter is kept only when
        /// its group distribution names an intergroup DHW network as primary (Id_Dist_Primaire
        /// equals the network's Index) and that network is fed by the given generation (Id_Gen
        /// equals the generation's Index). For each kept emitter, every solar-loop source of every
        /// storage in that generation is updated from the emitter's zone usage. Because
        /// SetDeltaThetaReg never leaves 3 once it is set, a loop ends at 3 if any matching zone is
        /// non-residential, and at 1 if all matching zones are residential. A loop with no matching
        /// zone keeps its previous value.
        /// </summary>
        private void SetDeltaThetaRegBoucleSolaire(RT_Data_Projet a_RT_Data_Projet, RT_Data_Generation aRT_Data_Generation)
        {
            //on boucle sur les groupes
            foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
            {
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        foreach (RT_Data_Emetteur_ECS lRT_Data_Emetteur_ECS in lRT_Data_Groupe.Emetteur_ECS_Collection)
                        {
                            foreach (IRT_Data_Distribution_Intergroupe_ECS lIRT_Data_Distribution_Intergroupe_ECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                            {
                                // Both links must hold: emitter to primary network, and primary
                                // network to this generation. A match on only one of them does not
                                // update anything.
                                if (lRT_Data_Emetteur_ECS.Distribution_Groupe_ECS.Id_Dist_Primaire == lIRT_Data_Distribution_Intergroupe_ECS.Index && lIRT_Data_Distribution_Intergroupe_ECS.Id_Gen == aRT_Data_Generation.Index)
                                {
                                    // The update is not limited to the storage that serves the
                                    // emitter. Every storage of the generation is scanned, so all
                                    // of its solar-loop sources receive the zone's usage.
                                    foreach (IRT_Data_Production_Stockage production_Stockage_ECS in aRT_Data_Generation.Production_Stockage_ECS_Collection)
                                    {
                                        foreach (IRT_Data_Source_Ballon_Base item in production_Stockage_ECS.Source_Ballon_Base_Collection)
                                        {

                                            // Sources of any other kind are skipped. After this
                                            // type test the `as` cast cannot give null.
                                            if (item is RT_Data_Source_Ballon_Base_Boucle_Solaire)
                                            {
                                                SetDeltaThetaReg(lRT_Data_Zone, item as RT_Data_Source_Ballon_Base_Boucle_Solaire);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }

        }
        /// <summary>
        /// This overload handles decentralised tanks of a PCAD generation. For each tank, it looks
        /// for DHW emitters whose group distribution has Id_Ballon equal to the tank's Index, and
        /// for heating emitters whose Distribution_Groupe_Chaud has that Id_Ballon. Each match
        /// updates every solar loop in Boucle_Solaire_ProdCAD_Collection from the emitter's zone
        /// usage. The loop is not narrowed to one tied to the tank. The same sticky-3 rule applies,
        /// so the final value does not depend on the order in which tanks or zones are visited.
        /// </summary>
        private void SetDeltaThetaRegBoucleSolaire(RT_Data_Projet a_RT_Data_Projet, RT_Data_PCAD a_RT_Data_PCAD)
        {
            foreach (IRT_Data_Ballon_Decentralise lIRT_Data_Ballon_Decentralise in a_RT_Data_PCAD.Ballon_Decentralise_Collection)
            {
                //on boucle sur les groupes
                foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                {
                    foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            foreach (RT_Data_Emetteur_ECS lRT_Data_Emetteur_ECS in lRT_Data_Groupe.Emetteur_ECS_Collection)
                            {
                                // The test inside this loop does not read the intergroup entry. It
                                // is evaluated once per entry, and repeating the update does not
                                // change the result. If the project has no intergroup DHW network,
                                // DHW emitters never reach the update.
                                foreach (IRT_Data_Distribution_Intergroupe_ECS lIRT_Data_Distribution_Intergroupe_ECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                                {
                                    //on garde seulement les émetteurs branché à un ballon déjà rencontré
                                    if (lRT_Data_Emetteur_ECS.Distribution_Groupe_ECS.Id_Ballon == lIRT_Data_Ballon_Decentralise.Index)
                                    {
                                        foreach (RT_Data_Boucle_Solaire_ProdCAD lRT_Data_Boucle_Solaire_ProdCAD in a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection)
                                        {
                                            SetDeltaThetaReg(lRT_Data_Zone, lRT_Data_Boucle_Solaire_ProdCAD);
                                        }
                                    }
                                }
                            }
                            // Heating emitters follow the same tank match through
                            // Distribution_Groupe_Chaud.Id_Ballon. Here the intergroup heating
                            // collection sets how many times the test runs. An empty collection
                            // means heating emitters update nothing.
                            foreach (RT_Data_Emetteur lRT_Data_Emetteur in lRT_Data_Groupe.Emetteur_Collection)
                            {
                                foreach (IRT_Data_Distribution_Intergroupe_Chaud lIRT_Data_Distribution_Intergroupe_Chaud in a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection)
                                {
                                    //on garde seulement les émetteurs branché à un ballon déjà rencontré
                                    if (lRT_Data_Emetteur.Distribution_Groupe_Chaud.Id_Ballon == lIRT_Data_Ballon_Decentralise.Index)
                                    {
                                        foreach (RT_Data_Boucle_Solaire_ProdCAD lRT_Data_Boucle_Solaire_ProdCAD in a_RT_Data_PCAD.Boucle_Solaire_ProdCAD_Collection)
                                        {
                                            SetDeltaThetaReg(lRT_Data_Zone, lRT_Data_Boucle_Solaire_ProdCAD);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }

        }

        /// <summary>
        /// Setter la valeur delta_theta_reg suivant l'usage de la zone
        /// </summary>
        /// <param name="lRT_Data_Zone"></param>
        /// <param name="_bcl_solaireProdCAD"></param>
        private static void SetDeltaThetaReg(RT_Data_Zone lRT_Data_Zone, RT_Data_Boucle_Solaire_ProdCAD _bcl_solaireProdCAD)
        {
            // A value of 3 is final and is never lowered here. For example, a residential zone and
            // then an office zone give 1 and then 3. In the reverse order the office zone gives 3,
            // and the residential call is skipped. Both orders end at 3.
            if (_bcl_solaireProdCAD.delta_theta_reg != 3)
            {

                // Residential collective and single-house zones give 1. Every other usage gives 3.
                if (lRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || lRT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                {
                    _bcl_solaireProdCAD.delta_theta_reg = 1;
                }
                else
                {
                    _bcl_solaireProdCAD.delta_theta_reg = 3;
                }
            }
        }
        /// <summary>
        /// Setter la valeur delta_theta_reg suivant l'usage de la zone
        /// </summary>
        /// <param name="lRT_Data_Zone"></param>
        /// <param name="_bcl_Solaire"></param>
        private static void SetDeltaThetaReg(RT_Data_Zone lRT_Data_Zone, RT_Data_Source_Ballon_Base_Boucle_Solaire _bcl_Solaire)
        {
            // This applies the same rule as the ProdCAD overload, but to solar-loop sources
            // attached to a storage. It is kept separate because the two loop types are distinct
            // classes with their own delta_theta_reg field.
            if (_bcl_Solaire.delta_theta_reg != 3)
            {
                if (lRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || lRT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                {
                    _bcl_Solaire.delta_theta_reg = 1;
                }
                else
                {
                    _bcl_Solaire.delta_theta_reg = 3;
                }
            }
        }

        #region distribution CTA
        /// <summary>
        /// Convertir les données de distribution CTA en objet COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution_CTA"></param>
        /// <returns></returns>
        internal COMETH_Data_Distribution_CTA_Chaud Convert_Data_Dist_CTA_Chaud(
            RT_Data_Distribution_CTA_Chaud aData_Gestion_Regulation_Distribution_CTA)
        {
            // Copies the geometry fields unchanged and takes the heating-side fields (the _Ch
            // suffix) for circulator power and mean U values. Pcirc_Vc is set to the fixed 0.5 and
            // is not read from input. Unlike the group converter, no sensitivity-study zeroing or
            // flow check is applied. The regulation sub-object is built from the same input, and
            // Calcul_Theta_Max_Distribution_CTA_Ch later reads it.
            COMETH_Data_Distribution_CTA_Chaud res = new COMETH_Data_Distribution_CTA_Chaud()
            {
                Index = aData_Gestion_Regulation_Distribution_CTA.Index,
                Lvc = aData_Gestion_Regulation_Distribution_CTA.Lvc,
                Lhvc = aData_Gestion_Regulation_Distribution_CTA.Lhvc,
                Id_Et = aData_Gestion_Regulation_Distribution_CTA.Id_Et,
                Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd,
                Pcirculateur = aData_Gestion_Regulation_Distribution_CTA.Pcirculateur_Ch,
                Umoyen_Vc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Vc_Ch,
                Umoyen_Hvc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Hvc_Ch,
                Pcirc_Vc = 0.5,
                Gestion_Regulation_CTA_Chaud = Convert_Data_Gestion_Regulation_CTA_Chaud(aData_Gestion_Regulation_Distribution_CTA)
            };
            return res;
        }
        /// <summary>
        /// For each CTA, takes the larger of the design supply temperature and the return
        /// temperature plus the emitter delta. It then returns the maximum over all CTAs. For
        /// example, supply 55, return 40 and delta 20 gives max(55, 60) = 60. Each entry must
        /// expose a non-null IGestion_Regulation_CTA_Chaud.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_CTA_Ch(COMETH_Data_Distribution_CTA_Chaud_Collection aDist_CTA_Chaud_Collection)
        {
            int i = 0;
            double res = 0;
            double[] theta_max_tab = new double[aDist_CTA_Chaud_Collection.Count];
            foreach (COMETH_Data_Distribution_CTA_Chaud lCOMETH_Data_Distribution_CTA_Chaud in aDist_CTA_Chaud_Collection)
            {
                theta_max_tab[i] = Math.Max(lCOMETH_Data_Distribution_CTA_Chaud.IGestion_Regulation_CTA_Chaud.Theta_Dep_Dim, lCOMETH_Data_Distribution_CTA_Chaud.IGestion_Regulation_CTA_Chaud.Theta_Ret_Dim + lCOMETH_Data_Distribution_CTA_Chaud.IGestion_Regulation_CTA_Chaud.Delta_Theta_Em_Dim);
                i += 1;
            }
            // The seed of -273 is below any real temperature, so an empty collection returns -273
            // and any real entry replaces it.
            res = -273;

            for (int j = 0; j < theta_max_tab.Length; j++)
            {
                res = Math.Max(res, theta_max_tab[j]);
            }
            return res;
        }
        /// <summary>
        /// Convertir les données de distribution CTA en objet COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution_CTA"></param>
        /// <returns></returns>
        internal COMETH_Data_Distribution_CTA_Froid Convert_Data_Dist_CTA_Froid(
            RT_Data_Distribution_CTA_Froid aData_Gestion_Regulation_Distribution_CTA)
        {
            // Mirrors the heating CTA converter, but takes the _Fr circulator power and U values
            // and builds the cooling regulation sub-object.
            COMETH_Data_Distribution_CTA_Froid res = new COMETH_Data_Distribution_CTA_Froid()
            {
                Index = aData_Gestion_Regulation_Distribution_CTA.Index,
                Lvc = aData_Gestion_Regulation_Distribution_CTA.Lvc,
                Lhvc = aData_Gestion_Regulation_Distribution_CTA.Lhvc,
                Id_Et = aData_Gestion_Regulation_Distribution_CTA.Id_Et,
                Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd,
                Pcirculateur = aData_Gestion_Regulation_Distribution_CTA.Pcirculateur_Fr,
                Umoyen_Vc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Vc_Fr,
                Umoyen_Hvc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Hvc_Fr,
                Pcirc_Vc = 0.5,
                Gestion_Regulation_CTA_Froid = Convert_Data_Gestion_Regulation_CTA_Froid(aData_Gestion_Regulation_Distribution_CTA)
            };
            return res;
        }
        /// <summary>
        /// For each CTA, takes the lower of the design supply temperature and the return
        /// temperature plus the emitter delta. It then returns the minimum over all CTAs. For
        /// example, supply 7, return 12 and delta -3 gives min(7, 9) = 7.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_CTA_Fr(COMETH_Data_Distribution_CTA_Froid_Collection aDist_CTA_Froid_Collection)
        {
            int i = 0;
            double res = 0;
            double[] theta_max_tab = new double[aDist_CTA_Froid_Collection.Count];
            foreach (COMETH_Data_Distribution_CTA_Froid lCOMETH_Data_Distribution_CTA_Froid in aDist_CTA_Froid_Collection)
            {
                theta_max_tab[i] = Math.Min(lCOMETH_Data_Distribution_CTA_Froid.IGestion_Regulation_CTA_Froid.Theta_Dep_Dim, lCOMETH_Data_Distribution_CTA_Froid.IGestion_Regulation_CTA_Froid.Theta_Ret_Dim + lCOMETH_Data_Distribution_CTA_Froid.IGestion_Regulation_CTA_Froid.Delta_Theta_Em_Dim);
                i += 1;
            }
            // The result is seeded from the first entry, so an empty collection throws
            // IndexOutOfRangeException. The loop compares the first entry with itself, which is
            // harmless.
            res = theta_max_tab[0];
            for (int j = 0; j < theta_max_tab.Length; j++)
            {
                res = Math.Min(res, theta_max_tab[j]);
            }
            return res;
        }
        #endregion

        #region Distribution groupe

        /// <summary>
        /// Convertir les données de distribution groupe en objet COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution"></param>
        /// <returns></returns>
        internal COMETH_Data_Distribution_Groupe_Chaud Convert_Data(
            RT_Data_Distribution_Groupe_Chaud aData_Gestion_Regulation_Distribution,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite
            )
        {
            //Vérif du débit nominal
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                // The flow rate is checked only for hydraulic secondary networks. Other Type_2nd
                // values pass through whatever Qnom_Ch holds. Zero is rejected as well as negative
                // values.
                if (aData_Gestion_Regulation_Distribution.Qnom_Ch <= 0)
                {
                    throw new RT_Data_Exception("Réseau de distribution d'eau de chauffage du groupe: le débit nominal d'eau chaude Qnom_ch (m3/h) a été saisi nul ou négatif.");
                }
            }
            COMETH_Data_Distribution_Groupe_Chaud lCOMETH_Data_Distribution_Groupe = new COMETH_Data_Distribution_Groupe_Chaud();
            lCOMETH_Data_Distribution_Groupe.Index = aData_Gestion_Regulation_Distribution.Index;
            lCOMETH_Data_Distribution_Groupe.Lvc = aData_Gestion_Regulation_Distribution.Lvc;
            lCOMETH_Data_Distribution_Groupe.Lhvc = aData_Gestion_Regulation_Distribution.Lhvc;
            lCOMETH_Data_Distribution_Groupe.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            lCOMETH_Data_Distribution_Groupe.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            lCOMETH_Data_Distribution_Groupe.Pcirculateur = aData_Gestion_Regulation_Distribution.Pcirculateur_Ch;

            //Si Type_Etude_Sensibilite == Impact_Reseau_Distrib
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Chauff)
            {
                // Mean U values are zeroed only for the heating-network sensitivity study. A
                // cooling or DHW study leaves the entered heating U values in place.
                lCOMETH_Data_Distribution_Groupe.Umoyen_Vc = 0;
                lCOMETH_Data_Distribution_Groupe.Umoyen_Hvc = 0;
            }
            else
            {
                lCOMETH_Data_Distribution_Groupe.Umoyen_Vc = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Ch;
                lCOMETH_Data_Distribution_Groupe.Umoyen_Hvc = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Ch;
            }

            // This is a fixed value and does not come from input. The intergroup converters set
            // Pcirc_Vc to 0 instead.
            lCOMETH_Data_Distribution_Groupe.Pcirc_Vc = 0.5;

            // The regulation sub-object must be filled here.
            // Calcul_Theta_Max_Distribution_Secondaire_Ch reads its design supply, return and
            // emitter-delta temperatures through this property.
            lCOMETH_Data_Distribution_Groupe.Gestion_Regulation_Chaud = Convert_Data_Gestion_Regulation_Chaud(aData_Gestion_Regulation_Distribution);

            return lCOMETH_Data_Distribution_Groupe;
        }

        /// <summary>
        /// Calculer le theta_max des distribution secondaires du primaire en cours
        /// </summary>
        /// <param name="aDist_Second_Chaud_Collection"></param>
        /// <returns></returns>
        internal double Calcul_Theta_Max_Distribution_Secondaire_Ch(List<NORBEMEX_Data_Distribution_Groupe_Chaud> aDist_Second_Chaud_Collection)
        {
            int i = 0;
            double res = 0;
            double[] theta_max_tab = new double[aDist_Second_Chaud_Collection.Count];
            foreach (NORBEMEX_Data_Distribution_Groupe_Chaud lCOMETH_Data_Distribution_Groupe_Chaud in aDist_Second_Chaud_Collection)
            {
                // Each entry is cast to the concrete type to reach Gestion_Regulation_Chaud. An
                // entry of another NORBEMEX type makes the cast null, and reading the member then
                // throws NullReferenceException.
                theta_max_tab[i] = Math.Max((lCOMETH_Data_Distribution_Groupe_Chaud as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud.Theta_Dep_Dim,
                    (lCOMETH_Data_Distribution_Groupe_Chaud as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud.Theta_Ret_Dim + (lCOMETH_Data_Distribution_Groupe_Chaud as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud.Delta_Theta_Em_Dim);
                i += 1;
            }
            // The seed of -273 means a primary network with no secondaries reports -273. In the
            // intergroup maximum, that value loses to any primary that has real secondaries.
            // Example: secondaries at 60 and 70 give 70.
            res = -273;

            for (int j = 0; j < theta_max_tab.Length; j++)
            {
                res = Math.Max(res, theta_max_tab[j]);
            }
            return res;
        }

        /// <summary>
        /// Convertit les données d'ECS
        /// </summary>
        /// <param name="a_RT_Data_Dist_Second_ECS">Données d'ECS à convertir</param>
        /// <returns></returns>
        internal COMETH_Data_Distribution_Groupe_ECS Convert_Data(
            RT_Data_Distribution_Groupe_ECS a_RT_Data_Dist_Second_ECS,
            RT_Usage aUsage,
            double agr_em_e,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Builds the DHW group object from four inputs: the loop count set by usage, a default
            // or entered heated-length value, a scaled diameter, the tank link, and a validated
            // distribution temperature. The sensitivity switch for DHW networks is applied after
            // the defaults, so it overrides them.
            COMETH_Data_Distribution_Groupe_ECS lCOMETH_Data_Distribution_Groupe_ECS = new COMETH_Data_Distribution_Groupe_ECS();

            lCOMETH_Data_Distribution_Groupe_ECS.Index = a_RT_Data_Dist_Second_ECS.Index;
            //Nombre_Bouchon
            Fabrique_Typologie lFabrique_Typologie = new Fabrique_Typologie();
            // The typology built for the zone usage supplies nb_bouc. The value is cast through
            // object to the Typologie_Base type in scope. If the created instance is not that
            // type, the cast throws InvalidCastException.
            COMETH.Typologie.Typologie_Base lTypologie_Base = lFabrique_Typologie.Create(aUsage);
            lCOMETH_Data_Distribution_Groupe_ECS.nb_bouc = ((Typologie_Base)(object)lTypologie_Base).Get_Nb_Bouchon();
            lTypologie_Base = null;



            //longueur du tronçon vert
            if (a_RT_Data_Dist_Second_ECS.delta_lvc == E_Valeur_Defaut_Distribution_Secondaire.Valeur_Par_Defaut)
            {

                // When a default is requested, the heated length comes from agr_em_e. For
                // residential use it is 6 × agr_em_e / 80, and for other use it is 0.05 ×
                // agr_em_e. For example, agr_em_e = 160 gives 12 for residential and 8 for other
                // usages.
                if (aUsage == RT_Usage.Maison_individuelle || aUsage == RT_Usage.Residentiel_collectif)
                {
                    lCOMETH_Data_Distribution_Groupe_ECS.l_vc_2nd_e = 6 * agr_em_e / 80;
                }
                else
                {
                    lCOMETH_Data_Distribution_Groupe_ECS.l_vc_2nd_e = 0.05 * agr_em_e;
                }
            }
            else
            {
                lCOMETH_Data_Distribution_Groupe_ECS.l_vc_2nd_e = a_RT_Data_Dist_Second_ECS.l_vc_2nd_e;
            }
            lCOMETH_Data_Distribution_Groupe_ECS.Id_Et = a_RT_Data_Dist_Second_ECS.Id_Et;
            // The entered diameter is divided by 1000 before it is stored. For example, 20 becomes
            // 0.02.
            lCOMETH_Data_Distribution_Groupe_ECS.d_int_2nd_e = a_RT_Data_Dist_Second_ECS.d_int_2nd_e / 1000;
            lCOMETH_Data_Distribution_Groupe_ECS.l_hvc_2nd_e = a_RT_Data_Dist_Second_ECS.l_hvc_2nd_e;
            lCOMETH_Data_Distribution_Groupe_ECS.nb_dist_2nd_e = a_RT_Data_Dist_Second_ECS.nb_dist_2nd_e;
            lCOMETH_Data_Distribution_Groupe_ECS.Id_Ballon = a_RT_Data_Dist_Second_ECS.Id_Ballon;

            //Si Type_Etude_Sensibilite == Impact_Reseau_Distrib
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_ECS)
            {
                // This runs after the default or entered heated length has been stored, so both
                // lengths end at zero whatever was computed above. Diameter, count and tank link
                // are kept.
                lCOMETH_Data_Distribution_Groupe_ECS.l_vc_2nd_e = 0;
                lCOMETH_Data_Distribution_Groupe_ECS.l_hvc_2nd_e = 0;
            }


            //Théta_2nd_e 17.5.1.1.1- Température distribution secondaire en ECS 
            if (a_RT_Data_Dist_Second_ECS.theta_2nd_e < 40)
            {
                // A value of exactly 40 is accepted, and anything below it throws. The object
                // built so far is discarded and nothing is returned.
                throw new RT_Data_Exception("Theta_2nd_e doit être supérieur à Theta_ec=40°C", a_RT_Data_Dist_Second_ECS);
            }

            lCOMETH_Data_Distribution_Groupe_ECS.theta_2nd_e = a_RT_Data_Dist_Second_ECS.theta_2nd_e;
            return lCOMETH_Data_Distribution_Groupe_ECS;

        }

        /// <summary>
        /// Convertir les données de distribution groupe en objet COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution"></param>
        /// <returns></returns>
        internal COMETH_Data_Distribution_Groupe_Froid Convert_Data(
            RT_Data_Distribution_Groupe_Froid aData_Gestion_Regulation_Distribution,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite
            )
        {

            //Vérif du débit Nominal
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                // The same rule as for heating applies: only hydraulic networks are checked, and a
                // Qnom_Fr of zero or below stops the conversion.
                if (aData_Gestion_Regulation_Distribution.Qnom_Fr <= 0)
                {
                    throw new RT_Data_Exception("Réseau de distribution d'eau de refroidissement du groupe: le débit nominal d'eau froide Qnom_fr (m3/h) a été saisi nul ou négatif.");
                }
            }
            COMETH_Data_Distribution_Groupe_Froid lCOMETH_Data_Distribution_Groupe_Froid = new COMETH_Data_Distribution_Groupe_Froid();
            lCOMETH_Data_Distribution_Groupe_Froid.Index = aData_Gestion_Regulation_Distribution.Index;
            lCOMETH_Data_Distribution_Groupe_Froid.Lvc = aData_Gestion_Regulation_Distribution.Lvc;
            lCOMETH_Data_Distribution_Groupe_Froid.Lhvc = aData_Gestion_Regulation_Distribution.Lhvc;
            lCOMETH_Data_Distribution_Groupe_Froid.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            lCOMETH_Data_Distribution_Groupe_Froid.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            lCOMETH_Data_Distribution_Groupe_Froid.Pcirculateur = aData_Gestion_Regulation_Distribution.Pcirculateur_Fr;

            //Si Type_Etude_Sensibilite == Impact_Reseau_Distrib
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Froid)
            {
                // Mean U values are zeroed only for the cooling-network sensitivity study.
                // Otherwise the _Fr values are copied.
                lCOMETH_Data_Distribution_Groupe_Froid.Umoyen_Vc = 0;
                lCOMETH_Data_Distribution_Groupe_Froid.Umoyen_Hvc = 0;
            }
            else
            {
                lCOMETH_Data_Distribution_Groupe_Froid.Umoyen_Vc = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Fr;
                lCOMETH_Data_Distribution_Groupe_Froid.Umoyen_Hvc = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Fr;
            }
            lCOMETH_Data_Distribution_Groupe_Froid.Pcirc_Vc = 0.5;

            // This regulation sub-object holds the design temperatures that
            // Calcul_Theta_Max_Distribution_Secondaire_Fr reads through IGestion_Regulation_Froid.
            lCOMETH_Data_Distribution_Groupe_Froid.Gestion_Regulation_Froid = Convert_Data_Gestion_Regulation_Froid(aData_Gestion_Regulation_Distribution);
            lCOMETH_Data_Distribution_Groupe_Froid.Index = aData_Gestion_Regulation_Distribution.Index;
            return lCOMETH_Data_Distribution_Groupe_Froid;
        }

        /// <summary>
        /// Calculer le theta_max des distribution secondaires du primaire en cours
        /// </summary>
        /// <param name="aDist_Second_Froid_Collection"></param>
        /// <returns></returns>
        internal double Calcul_Theta_Max_Distribution_Secondaire_Fr(COMETH_Data_Distribution_Groupe_Froid_Collection aDist_Second_Froid_Collection)
        {
            int i = 0;
            double res = 0;
            double[] theta_max_tab = new double[aDist_Second_Froid_Collection.Count];
            foreach (COMETH_Data_Distribution_Groupe_Froid lCOMETH_Data_Distribution_Groupe_Froid in aDist_Second_Froid_Collection)
            {
                // For each secondary, takes the lower of the supply temperature and the return
                // temperature plus the emitter delta. For example, supply 7, return 12 and delta
                // -4 gives min(7, 8) = 7. The method then keeps the minimum over all secondaries.
                theta_max_tab[i] = Math.Min(lCOMETH_Data_Distribution_Groupe_Froid.IGestion_Regulation_Froid.Theta_Dep_Dim, lCOMETH_Data_Distribution_Groupe_Froid.IGestion_Regulation_Froid.Theta_Ret_Dim + lCOMETH_Data_Distribution_Groupe_Froid.IGestion_Regulation_Froid.Delta_Theta_Em_Dim);
                i += 1;
            }
            // An empty collection returns double.MaxValue, which the intergroup minimum then
            // ignores.
            res = double.MaxValue;
            for (int j = 0; j < theta_max_tab.Length; j++)
            {
                res = Math.Min(res, theta_max_tab[j]);
            }
            return res;
        }

        #endregion Distribution groupe

        #region Distribution intergroupe
        /// <summary>
        /// Convertir les données de distribution primaire en objet COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution"></param>
        /// <returns></returns>
        internal COMETH_Data_Distribution_Intergroupe_Chaud Convert_Data(
            RT_Data_Distribution_Intergroupe_Chaud aData_Gestion_Regulation_Distribution,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite
            )
        {
            // Converts a heating primary network. A ring network is stored as an empty
            // distribution with no losses. Any other type keeps its lengths, its circulator power
            // and, unless the heating sensitivity study is active, its mean U values.
            // Fonction_Prim is fixed to heating, and Pcirc_Vc is fixed to 0.
            COMETH_Data_Distribution_Intergroupe_Chaud res = new COMETH_Data_Distribution_Intergroupe_Chaud();
            res.Index = aData_Gestion_Regulation_Distribution.Index;

            // si Type_Prim == Reseau_Anneau (code 2), alors Type_Prim = Distribution_Vide (code 1)
            if (aData_Gestion_Regulation_Distribution.Type_Prim == RT_Type_Prim.Reseau_Anneau)
            {
                // For a ring network, the entered lengths, pump power and U values are ignored and
                // all set to zero. The sensitivity switch is then irrelevant.
                res.Type_Prim = RT_Type_2nd.Distribution_Vide;
                res.Lvc_Prim = 0;
                res.Lhvc_Prim = 0;
                res.Pcirc_Prim = 0;
                res.Umoyen_Vc_Prim = 0;
                res.Umoyen_Hvc_Prim = 0;
            }
            else
            {
                res.Type_Prim = aData_Gestion_Regulation_Distribution.Type_Prim;
                res.Lvc_Prim = aData_Gestion_Regulation_Distribution.Lvc_Prim;
                res.Lhvc_Prim = aData_Gestion_Regulation_Distribution.Lhvc_Prim;
                res.Pcirc_Prim = aData_Gestion_Regulation_Distribution.Pcirc_Prim_Ch;

                //Si Type_Etude_Sensibilite == Impact_Reseau_Distrib
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Chauff)
                {
                    res.Umoyen_Vc_Prim = 0;
                    res.Umoyen_Hvc_Prim = 0;
                }
                else
                {
                    res.Umoyen_Vc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim_Ch;
                    res.Umoyen_Hvc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim_Ch;
                }
            }
            // Fonction_Prim tells a heating primary apart from a cooling one.
            res.Fonction_Prim = E_Fonction_Prim.Chauffage;
            res.Pcirc_Vc = 0;
            res.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;

            // Ges_Reg_Primaire_Chaud carries the Dist_Second_Chaud_Collection.
            // Calcul_Theta_Max_Distribution_Primaire_Ch walks that collection, so this step is
            // needed before the temperature calculation.
            res.Ges_Reg_Primaire_Chaud = Convert_Data_Gestion_Regulation_Chaud(aData_Gestion_Regulation_Distribution);
            return res;
        }

        /// <summary>
        /// Calculer le theta_max des distributions primaires
        /// </summary>
        /// <param name="aDistPrimaire_Chaud_Collection"></param>
        /// <returns></returns>
        internal double Calcul_Theta_Max_Distribution_Primaire_Ch(COMETH_Data_Distribution_Intergroupe_Chaud_Collection aDistPrimaire_Chaud_Collection)
        {
            int i = 0;
            double res = 0;
            double[] theta_max_tab = new double[aDistPrimaire_Chaud_Collection.Count];
            foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud lCOMETH_Data_Distribution_Intergroupe_Chaud in aDistPrimaire_Chaud_Collection)
            {
                // Each primary contributes the maximum over its own secondaries. For example, two
                // primaries whose secondaries peak at 60 and 70 give 70.
                theta_max_tab[i] = Calcul_Theta_Max_Distribution_Secondaire_Ch(lCOMETH_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection);
                i += 1;
            }
            // The result is seeded from the first primary, so an empty collection throws
            // IndexOutOfRangeException.
            res = theta_max_tab[0];

            for (int j = 0; j < theta_max_tab.Length; j++)
            {
                res = Math.Max(res, theta_max_tab[j]);
            }
            return res;
        }
        /// <summary>
        /// Converts a DHW primary network. The loop and trace lengths (heated and unheated) are
        /// copied unchanged. Only u_prim_e is zeroed under the DHW sensitivity study, unlike the
        /// group converter, which zeroes the lengths instead.
        /// </summary>
        internal COMETH_Data_Distribution_Intergroupe_ECS Convert_Data(RT_Data_Distribution_Intergroupe_ECS a_RT_Data_Dist_Primaire_ECS,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite
            )
        {
            COMETH_Data_Distribution_Intergroupe_ECS lCOMETH_Data_Distribution_Intergroupe_ECS = new COMETH_Data_Distribution_Intergroupe_ECS();
            lCOMETH_Data_Distribution_Intergroupe_ECS.Index = a_RT_Data_Dist_Primaire_ECS.Index;
            lCOMETH_Data_Distribution_Intergroupe_ECS.l_vc_prim_bcl_e = a_RT_Data_Dist_Primaire_ECS.l_vc_prim_bcl_e;
            lCOMETH_Data_Distribution_Intergroupe_ECS.l_hvc_prim_bcl_e = a_RT_Data_Dist_Primaire_ECS.l_hvc_prim_bcl_e;
            lCOMETH_Data_Distribution_Intergroupe_ECS.l_vc_prim_trac_e = a_RT_Data_Dist_Primaire_ECS.l_vc_prim_trac_e;
            lCOMETH_Data_Distribution_Intergroupe_ECS.l_hvc_prim_trac_e = a_RT_Data_Dist_Primaire_ECS.l_hvc_prim_trac_e;

            //Si Type_Etude_Sensibilite == Impact_Reseau_ECS
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_ECS)
            {
                lCOMETH_Data_Distribution_Intergroupe_ECS.u_prim_e = 0;
            }
            else
            {
                lCOMETH_Data_Distribution_Intergroupe_ECS.u_prim_e = a_RT_Data_Dist_Primaire_ECS.u_prim_e;
            }

            lCOMETH_Data_Distribution_Intergroupe_ECS.Id_Et = a_RT_Data_Dist_Primaire_ECS.Id_Et;
            // The reheating flag, network type and circulator management are stored as the
            // underlying integer codes of their enums.
            lCOMETH_Data_Distribution_Intergroupe_ECS.is_rechauf_prim_e = (int)a_RT_Data_Dist_Primaire_ECS.Is_Rechauf_Bcl_e;
            lCOMETH_Data_Distribution_Intergroupe_ECS.type_reseau_primaire_e = (int)a_RT_Data_Dist_Primaire_ECS.Type_Reseau_Intergroupe_ECS;
            lCOMETH_Data_Distribution_Intergroupe_ECS.type_gest_circ_prim_e = (int)a_RT_Data_Dist_Primaire_ECS.type_gest_circ_e;
            lCOMETH_Data_Distribution_Intergroupe_ECS.p_circ_prim_e = a_RT_Data_Dist_Primaire_ECS.p_circ_prim_e;
            return lCOMETH_Data_Distribution_Intergroupe_ECS;
        }

        /// <summary>
        /// Convertir les données de distribution primaire froid en objet COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution"></param>
        /// <returns></returns>
        internal COMETH_Data_Distribution_Intergroupe_Froid Convert_Data(
            RT_Data_Distribution_Intergroupe_Froid aData_Gestion_Regulation_Distribution,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite
            )
        {
            // Mirrors the heating primary converter with the _Fr circulator power and U values. A
            // ring network is again mapped to an empty distribution with all losses zeroed.
            // Fonction_Prim is fixed to cooling.
            COMETH_Data_Distribution_Intergroupe_Froid res = new COMETH_Data_Distribution_Intergroupe_Froid();
            res.Index = aData_Gestion_Regulation_Distribution.Index;

            // si Type_Prim == Reseau_Anneau (code 2), alors Type_Prim = Distribution_Vide (code 1)
            if (aData_Gestion_Regulation_Distribution.Type_Prim == RT_Type_Prim.Reseau_Anneau)
            {
                res.Type_Prim = RT_Type_2nd.Distribution_Vide;
                res.Lvc_Prim = 0;
                res.Lhvc_Prim = 0;
                res.Pcirc_Prim = 0;
                res.Umoyen_Vc_Prim = 0;
                res.Umoyen_Hvc_Prim = 0;
            }
            else
            {
                res.Type_Prim = aData_Gestion_Regulation_Distribution.Type_Prim;
                res.Lvc_Prim = aData_Gestion_Regulation_Distribution.Lvc_Prim;
                res.Lhvc_Prim = aData_Gestion_Regulation_Distribution.Lhvc_Prim;
                res.Pcirc_Prim = aData_Gestion_Regulation_Distribution.Pcirc_Prim_Fr;

                //Si Type_Etude_Sensibilite == Impact_Reseau_Distrib
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Froid)
                {
                    res.Umoyen_Vc_Prim = 0;
                    res.Umoyen_Hvc_Prim = 0;
                }
                else
                {
                    res.Umoyen_Vc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim_Fr;
                    res.Umoyen_Hvc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim_Fr;
                }
            }
            res.Fonction_Prim = E_Fonction_Prim.Refroidissement;
            res.Pcirc_Vc = 0;

            // Ges_Reg_Primaire_Froid carries the Dist_Second_Froid_Collection read by
            // Calcul_Theta_Max_Distribution_Primaire_Fr.
            res.Ges_Reg_Primaire_Froid = Convert_Data_Gestion_Regulation_Froid(aData_Gestion_Regulation_Distribution);
            res.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            return res;
        }

        /// <summary>
        /// Calculer le theta_max des distribution primaires froid
        /// </summary>
        /// <param name="aDistPrimaire_Froid_Collection"></param>
        /// <returns></returns>
        internal double Calcul_Theta_Max_Distribution_Primaire_Fr(COMETH_Data_Distribution_Intergroupe_Froid_Collection aDistPrimaire_Froid_Collection)
        {
            int i = 0;
            double res = 0;
            double[] theta_max_tab = new double[aDistPrimaire_Froid_Collection.Count];
            foreach (COMETH_Data_Distribution_Intergroupe_Froid lCOMETH_Data_Distribution_Intergroupe_Froid in aDistPrimaire_Froid_Collection)
            {
                // Each primary contributes the minimum over its own secondaries. A primary with
                // none contributes double.MaxValue, which any real value beats. If every primary
                // is empty, the result is double.MaxValue.
                theta_max_tab[i] = Calcul_Theta_Max_Distribution_Secondaire_Fr(lCOMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection);
                i += 1;
            }
            // Seeded from the first primary, so an empty collection throws
            // IndexOutOfRangeException.
            res = theta_max_tab[0];
            for (int j = 0; j < theta_max_tab.Length; j++)
            {
                res = Math.Min(res, theta_max_tab[j]);
            }
            return res;
        }

        #endregion Distribution intergroupe


        #endregion Méthode
    }
}
