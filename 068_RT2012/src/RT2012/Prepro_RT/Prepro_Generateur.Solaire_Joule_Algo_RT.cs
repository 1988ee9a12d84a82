/*
 * Converts input descriptions of solar loops, Joule-effect electric generators and non-reversible
 * electric thermodynamic generators into the COMETH generator objects used by the calculation
 * engine. The three solar-loop builders share one path: reject near masks, convert the remaining
 * masks and the loop's orientation through the shared Prepro_RT.InstancePartagee instance, and
 * store the resulting indices. The two Create_Generateur_Boucle_Solaire overloads then set
 * collector area (with an optional ±10% sensitivity factor), efficiency coefficients and values
 * derived from the area. The Joule builder creates a new object. The thermodynamic copy instead
 * writes into an object supplied by the caller, resolving default, justified or certified statuses
 * and checking part-load consistency. Invalid input raises RT_Data_Exception.
 */
using System;
using System.Collections.Generic;
using RT2012.Entree;
using RT2012.Entree.Eex;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;

using COMETH;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT
{
	partial class Prepro_Generateur
	{
        /// <summary>
        /// Builds no new object: the input itself, cast to NORBEMEX_Data_Boucle_Solaire, receives a
        /// mask collection, mask indices and an orientation index and is returned. Only the mask
        /// and orientation steps of the other solar builders run here; area, efficiency and derived
        /// values are not set.
        /// </summary>
        private NORBEMEX_Data_Boucle_Solaire
            Create_Generateur_Boucle_Solaire_Extension(IRT_Data_Boucle_Solaire aRT_Data_Boucle_Solaire, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            var l_NORBEMEX_Data_Boucle_Solaire = aRT_Data_Boucle_Solaire as NORBEMEX_Data_Boucle_Solaire;
            // A new collection is assigned on every call, so each call starts from an empty mask
            // collection on the object.
            l_NORBEMEX_Data_Boucle_Solaire.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();

            int[] Lt_Mas = null;
            if (aRT_Data_Boucle_Solaire.Masque_Collection != null)
            {
                // All masks are checked before any conversion: the first vertical-right,
                // vertical-left or horizontal mask throws, so Convert_Data is not reached for a
                // loop that holds one.
                foreach (var l_MasqueBase in aRT_Data_Boucle_Solaire.Masque_Collection)
                {
                    if (l_MasqueBase is RT_Data_Masque_Vert_Droite || l_MasqueBase is RT_Data_Masque_Vert_Gauche || l_MasqueBase is RT_Data_Masque_Horizontal)
                    {
                        throw new RT_Data_Exception("Les masques proches sont interdis sur les boucles solaires");
                    }
                }

                // Convert_Data is handed the freshly created collection, the loop's masks, the
                // caller's orientation lists and the loop's own Alpha and Beta; its returned array
                // becomes Id_Mas.
                Lt_Mas = Prepro_RT.InstancePartagee.Convert_Data(l_NORBEMEX_Data_Boucle_Solaire.COMETH_Masque_Collection,
                                                aRT_Data_Boucle_Solaire.Masque_Collection,
                                                aCollect_Ori_Alpha,
                                                aCollect_Ori_Beta,
                                                aRT_Data_Boucle_Solaire.Alpha,
                                                aRT_Data_Boucle_Solaire.Beta,
                                                aE_Mode_de_calcul);
            }
            else
            {
                // Without masks the index array is empty here rather than null.
                Lt_Mas = new int[] { };
            }

            l_NORBEMEX_Data_Boucle_Solaire.Id_Mas = Lt_Mas;
            // Orientation is resolved from the loop's Alpha and Beta against the same orientation
            // lists that were passed to Convert_Data.
            l_NORBEMEX_Data_Boucle_Solaire.Id_Ori = Prepro_RT.InstancePartagee.Find_Orientation(aRT_Data_Boucle_Solaire.Alpha,
                                                                                        aRT_Data_Boucle_Solaire.Beta,
                                                                                        aCollect_Ori_Alpha,
                                                                                        aCollect_Ori_Beta);
            return l_NORBEMEX_Data_Boucle_Solaire;
        }


        /// <summary>
        /// Creates a new COMETH solar-loop generator from a tank-source solar loop. Its body
        /// matches the ProdCAD overload below step for step, so the two stay in step only if both
        /// are edited together.
        /// </summary>
        private COMETH_Data_Generateur
            Create_Generateur_Boucle_Solaire(RT_Data_Source_Ballon_Base_Boucle_Solaire aRT_Data_Base_Generateur_Boucle_Solaire,
                                                                List<double> aCollect_Ori_Alpha,
                                                                List<double> aCollect_Ori_Beta,
                                                                E_Mode_de_calcul aE_Mode_de_calcul,
                                                                E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {


            var l_COMETH_Data_Boucle_Solaire = new COMETH_Data_Boucle_Solaire();

            l_COMETH_Data_Boucle_Solaire.Index = aRT_Data_Base_Generateur_Boucle_Solaire.Index;

            l_COMETH_Data_Boucle_Solaire.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();
            int[] Lt_Mas = null;

            // Unlike the extension variant, a null mask collection leaves Lt_Mas null, so Id_Mas
            // is assigned null.
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            {
                foreach (var l_MasqueBase in aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection)
                {
                    if (l_MasqueBase is RT_Data_Masque_Vert_Droite || l_MasqueBase is RT_Data_Masque_Vert_Gauche || l_MasqueBase is RT_Data_Masque_Horizontal)
                    {
                        // This throw also passes the source object to the exception, unlike the
                        // extension variant.
                        throw new RT_Data_Exception("Les masques proches sont interdis sur les boucles solaires", aRT_Data_Base_Generateur_Boucle_Solaire);
                    }
                }

                Lt_Mas = Prepro_RT.InstancePartagee.Convert_Data(l_COMETH_Data_Boucle_Solaire.COMETH_Masque_Collection,
                                                aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection,
                                                aCollect_Ori_Alpha,
                                                aCollect_Ori_Beta,
                                                aRT_Data_Base_Generateur_Boucle_Solaire.Alpha,
                                                aRT_Data_Base_Generateur_Boucle_Solaire.Beta,
                                                aE_Mode_de_calcul);
            }

            l_COMETH_Data_Boucle_Solaire.Id_Mas = Lt_Mas;
            l_COMETH_Data_Boucle_Solaire.Id_Ori = Prepro_RT.InstancePartagee.Find_Orientation(aRT_Data_Base_Generateur_Boucle_Solaire.Alpha,
                                                                                        aRT_Data_Base_Generateur_Boucle_Solaire.Beta,
                                                                                        aCollect_Ori_Alpha,
                                                                                        aCollect_Ori_Beta);

			// Sensitivity scaling of collector area: Impact_Surf_Capteur_Sol_Aug multiplies A by
			// 1.1, Impact_Surf_Capteur_Sol_Dim by 0.9, any other study keeps A. Example: A = 20
			// gives a = 22, 18 or 20.
			if(aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Aug)
			{
				l_COMETH_Data_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A*1.1;
			}
			else if(aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Dim)
			{
				l_COMETH_Data_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A*0.9;
			}
			else
			{
				l_COMETH_Data_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A;
			}

			// Only the certified status takes Eta, a1 and a2 from the input; every other status
			// uses the collector-type defaults below.
			if(aRT_Data_Base_Generateur_Boucle_Solaire.Valeur_Certifiee_Defaut_Boucle_Solaire == E_Valeur_Certifiee_Defaut_Boucle_Solaire.Valeur_Certifiee_Boucle_Solaire)
			{
				l_COMETH_Data_Boucle_Solaire.Eta = aRT_Data_Base_Generateur_Boucle_Solaire.Eta;
				l_COMETH_Data_Boucle_Solaire.a_1 = aRT_Data_Base_Generateur_Boucle_Solaire.a1;
				l_COMETH_Data_Boucle_Solaire.a_2 = aRT_Data_Base_Generateur_Boucle_Solaire.a2;
			}
			else
			{
				// The defaults share Eta = 0.60 and a_2 = 0.0 and differ only in a_1: 20.0
				// unglazed, 6.0 glazed, 3.0 tubular. Any other collector type value throws and
				// names the Type_Capteur_Boucle_Solaire field.
				switch(aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire)
				{
					case E_Type_Capteur_Boucle_Solaire.Capteur_Non_Vitre:
					l_COMETH_Data_Boucle_Solaire.Eta = 0.60;
					l_COMETH_Data_Boucle_Solaire.a_1 = 20.0;
					l_COMETH_Data_Boucle_Solaire.a_2 = 0.0;
					break;
				case E_Type_Capteur_Boucle_Solaire.Capteur_Vitre:
					l_COMETH_Data_Boucle_Solaire.Eta = 0.60;
					l_COMETH_Data_Boucle_Solaire.a_1 = 6.0;
					l_COMETH_Data_Boucle_Solaire.a_2 = 0.0;
					break;
				case E_Type_Capteur_Boucle_Solaire.Capteur_Tubulaire:
					l_COMETH_Data_Boucle_Solaire.Eta = 0.60;
					l_COMETH_Data_Boucle_Solaire.a_1 = 3.0;
					l_COMETH_Data_Boucle_Solaire.a_2 = 0.0;
					break;
				default:
					throw new RT_Data_Exception("Le type de capteur solaire n'est pas renseigné", aRT_Data_Base_Generateur_Boucle_Solaire, "Type_Capteur_Boucle_Solaire");
				}
			}

			// Both flags are equality tests, so any value other than Avec_Echangeur, or other than
			// Regulation_Rayonnement_Solaire, gives false.
			l_COMETH_Data_Boucle_Solaire.Is_avec_echangeur = aRT_Data_Base_Generateur_Boucle_Solaire.Is_avec_echangeur == E_Presence_Echangeur.Avec_Echangeur;
			l_COMETH_Data_Boucle_Solaire.Is_regulateur_temperature = aRT_Data_Base_Generateur_Boucle_Solaire.Mode_Regul_BS == E_Mode_Regulation_Boucle_Solaire.Regulation_Rayonnement_Solaire;
			l_COMETH_Data_Boucle_Solaire.k_theta = aRT_Data_Base_Generateur_Boucle_Solaire.K_theta;
			l_COMETH_Data_Boucle_Solaire.p_np = aRT_Data_Base_Generateur_Boucle_Solaire.P_np;
			l_COMETH_Data_Boucle_Solaire.ua_te = aRT_Data_Base_Generateur_Boucle_Solaire.UA_te;
			l_COMETH_Data_Boucle_Solaire.ua_ti = aRT_Data_Base_Generateur_Boucle_Solaire.UA_ti;
			l_COMETH_Data_Boucle_Solaire.Id_type = E_Generateur.BSolaires;
			// mCp and ua_hx read a after the sensitivity factor has been applied, so a must be set
			// before these lines. Example: A = 20 under the Aug study gives a = 22, mCp = 58 × 22
			// = 1276 and ua_hx = 100 × 22 = 2200.
			l_COMETH_Data_Boucle_Solaire.mCp = 58 * l_COMETH_Data_Boucle_Solaire.a;
			// alpha_p and Isr_min are fixed values, not read from the input.
			l_COMETH_Data_Boucle_Solaire.alpha_p = 0.5;
			l_COMETH_Data_Boucle_Solaire.ua_hx = 100 * l_COMETH_Data_Boucle_Solaire.a;
			l_COMETH_Data_Boucle_Solaire.Isr_min = 200;
			l_COMETH_Data_Boucle_Solaire.delta_theta_reg = aRT_Data_Base_Generateur_Boucle_Solaire.delta_theta_reg;
			// Operating mode, downstream fluid and energy type are the same for every solar loop,
			// whatever the input.
			l_COMETH_Data_Boucle_Solaire.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
			l_COMETH_Data_Boucle_Solaire.Id_Fl_Aval = E_Id_Fluide.eau_chaude_sanitaire;
			l_COMETH_Data_Boucle_Solaire.Id_En_Gen = RT_Types_Energies.Energie_Electricite;

            return l_COMETH_Data_Boucle_Solaire;
        }




        /// <summary>
        /// Same construction as the tank-source overload above, for a
        /// RT_Data_Boucle_Solaire_ProdCAD input; only the parameter type differs.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Boucle_Solaire(RT_Data_Boucle_Solaire_ProdCAD aRT_Data_Base_Generateur_Boucle_Solaire,
                                                                        List<double> aCollect_Ori_Alpha,
                                                                        List<double> aCollect_Ori_Beta,
                                                                        E_Mode_de_calcul aE_Mode_de_calcul,
                                                                        E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            var l_COMETH_Data_Boucle_Solaire = new COMETH_Data_Boucle_Solaire();

            l_COMETH_Data_Boucle_Solaire.Index = aRT_Data_Base_Generateur_Boucle_Solaire.Index;

            l_COMETH_Data_Boucle_Solaire.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();
            int[] Lt_Mas = null;

            // A null mask collection leaves Lt_Mas null, so Id_Mas becomes null.
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            {
                foreach (var l_MasqueBase in aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection)
                {
                    if (l_MasqueBase is RT_Data_Masque_Vert_Droite || l_MasqueBase is RT_Data_Masque_Vert_Gauche || l_MasqueBase is RT_Data_Masque_Horizontal)
                    {
                        throw new RT_Data_Exception("Les masques proches sont interdis sur les boucles solaires", aRT_Data_Base_Generateur_Boucle_Solaire);
                    }
                }

                // Convert_Data receives the new empty collection and the loop's masks, orientation
                // lists, Alpha and Beta; its result becomes Id_Mas.
                Lt_Mas = Prepro_RT.InstancePartagee.Convert_Data(l_COMETH_Data_Boucle_Solaire.COMETH_Masque_Collection,
                                                aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection,
                                                aCollect_Ori_Alpha,
                                                aCollect_Ori_Beta,
                                                aRT_Data_Base_Generateur_Boucle_Solaire.Alpha,
                                                aRT_Data_Base_Generateur_Boucle_Solaire.Beta,
                                                aE_Mode_de_calcul);
            }

            l_COMETH_Data_Boucle_Solaire.Id_Mas = Lt_Mas;
            l_COMETH_Data_Boucle_Solaire.Id_Ori = Prepro_RT.InstancePartagee.Find_Orientation(aRT_Data_Base_Generateur_Boucle_Solaire.Alpha,
                                                                                        aRT_Data_Base_Generateur_Boucle_Solaire.Beta,
                                                                                        aCollect_Ori_Alpha,
                                                                                        aCollect_Ori_Beta);

			// Area scaling: ×1.1 for the Aug study, ×0.9 for the Dim study, unchanged otherwise; A
			// = 15 gives 16.5, 13.5 or 15.
			if(aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Aug)
			{
				l_COMETH_Data_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A*1.1;
			}
			else if(aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Dim)
			{
				l_COMETH_Data_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A*0.9;
			}
			else
			{
				l_COMETH_Data_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A;
			}

			// Input coefficients are used only for the certified status; otherwise the per-type
			// defaults apply.
			if(aRT_Data_Base_Generateur_Boucle_Solaire.Valeur_Certifiee_Defaut_Boucle_Solaire == E_Valeur_Certifiee_Defaut_Boucle_Solaire.Valeur_Certifiee_Boucle_Solaire)
			{
				l_COMETH_Data_Boucle_Solaire.Eta = aRT_Data_Base_Generateur_Boucle_Solaire.Eta;
				l_COMETH_Data_Boucle_Solaire.a_1 = aRT_Data_Base_Generateur_Boucle_Solaire.a1;
				l_COMETH_Data_Boucle_Solaire.a_2 = aRT_Data_Base_Generateur_Boucle_Solaire.a2;
			}
			else
			{
				// Default a_1 is 20.0, 6.0 or 3.0 by collector type, with Eta 0.60 and a_2 0.0;
				// any other type throws.
				switch(aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire)
				{
					case E_Type_Capteur_Boucle_Solaire.Capteur_Non_Vitre:
					l_COMETH_Data_Boucle_Solaire.Eta = 0.60;
					l_COMETH_Data_Boucle_Solaire.a_1 = 20.0;
					l_COMETH_Data_Boucle_Solaire.a_2 = 0.0;
					break;
				case E_Type_Capteur_Boucle_Solaire.Capteur_Vitre:
					l_COMETH_Data_Boucle_Solaire.Eta = 0.60;
					l_COMETH_Data_Boucle_Solaire.a_1 = 6.0;
					l_COMETH_Data_Boucle_Solaire.a_2 = 0.0;
					break;
				case E_Type_Capteur_Boucle_Solaire.Capteur_Tubulaire:
					l_COMETH_Data_Boucle_Solaire.Eta = 0.60;
					l_COMETH_Data_Boucle_Solaire.a_1 = 3.0;
					l_COMETH_Data_Boucle_Solaire.a_2 = 0.0;
					break;
				default:
					throw new RT_Data_Exception("Le type de capteur solaire n'est pas renseigné", aRT_Data_Base_Generateur_Boucle_Solaire, "Type_Capteur_Boucle_Solaire");
				}
			}

			// These flags are true only for Avec_Echangeur and Regulation_Rayonnement_Solaire
			// respectively.
			l_COMETH_Data_Boucle_Solaire.Is_avec_echangeur = aRT_Data_Base_Generateur_Boucle_Solaire.Is_avec_echangeur == E_Presence_Echangeur.Avec_Echangeur;
			l_COMETH_Data_Boucle_Solaire.Is_regulateur_temperature = aRT_Data_Base_Generateur_Boucle_Solaire.Mode_Regul_BS == E_Mode_Regulation_Boucle_Solaire.Regulation_Rayonnement_Solaire;
			l_COMETH_Data_Boucle_Solaire.k_theta = aRT_Data_Base_Generateur_Boucle_Solaire.K_theta;
			l_COMETH_Data_Boucle_Solaire.p_np = aRT_Data_Base_Generateur_Boucle_Solaire.P_np;
			l_COMETH_Data_Boucle_Solaire.ua_te = aRT_Data_Base_Generateur_Boucle_Solaire.UA_te;
			l_COMETH_Data_Boucle_Solaire.ua_ti = aRT_Data_Base_Generateur_Boucle_Solaire.UA_ti;
			l_COMETH_Data_Boucle_Solaire.Id_type = E_Generateur.BSolaires;
			// Derived from the already scaled a, so they follow the sensitivity study: a = 16.5
			// gives mCp = 957 and ua_hx = 1650.
			l_COMETH_Data_Boucle_Solaire.mCp = 58 * l_COMETH_Data_Boucle_Solaire.a;
			l_COMETH_Data_Boucle_Solaire.alpha_p = 0.5;
			l_COMETH_Data_Boucle_Solaire.ua_hx = 100 * l_COMETH_Data_Boucle_Solaire.a;
			l_COMETH_Data_Boucle_Solaire.Isr_min = 200;
			l_COMETH_Data_Boucle_Solaire.delta_theta_reg = aRT_Data_Base_Generateur_Boucle_Solaire.delta_theta_reg;
			// Fixed operating mode, downstream fluid and energy type for every solar loop.
			l_COMETH_Data_Boucle_Solaire.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
			l_COMETH_Data_Boucle_Solaire.Id_Fl_Aval = E_Id_Fluide.eau_chaude_sanitaire;
			l_COMETH_Data_Boucle_Solaire.Id_En_Gen = RT_Types_Energies.Energie_Electricite;

            return l_COMETH_Data_Boucle_Solaire;
        }
		

        /// <summary>
        /// Builds a new Joule-effect generator. Pmax is multiplied by 1000 into Pn_Gen (Pmax = 3
        /// gives 3000). Type, energy, Nb_Temp_Aval and the two temperature bounds are fixed values,
        /// while index, name, Rdim and operating mode come from the input.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Generique_Electrique(RT_Data_Generateur_Effet_Joule aRT_Data_Generateur_Electrique)
        {
            var l_COMETH_Data_Generateur_Electrique = new COMETH_Data_Generateur_Electrique
            {
            	Index = aRT_Data_Generateur_Electrique.Index,
            	Name = aRT_Data_Generateur_Electrique.Name,
                Pn_Gen = aRT_Data_Generateur_Electrique.Pmax * 1000,
                Rdim = aRT_Data_Generateur_Electrique.Rdim,
                Id_type = E_Generateur.Eff_Joule,
                Id_En_Gen = RT_Types_Energies.Energie_Electricite,
                Id_Fou_Gen = aRT_Data_Generateur_Electrique.Id_Fou_Gen,
                Nb_Temp_Aval = 2,
                Theta_max_av_IGen = 1000,
                Theta_min_av_IGen = -273
            };
            // Set after the initializer because it reads Id_Fou_Gen, which the initializer has
            // already copied; any mode other than Chauffage selects the domestic hot water fluid.
            l_COMETH_Data_Generateur_Electrique.Id_Fl_Aval = (l_COMETH_Data_Generateur_Electrique.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage) ? E_Id_Fluide.eau_chaude_chauffage : E_Id_Fluide.eau_chaude_sanitaire; // L'effet Joule fonctionne soit en chauffage soit en ECS
			// Only heating and hot water priorities are copied; no cooling priority is set on this
			// generator.
			l_COMETH_Data_Generateur_Electrique.Idpriorite_Ch = aRT_Data_Generateur_Electrique.Idpriorite_Ch;
			l_COMETH_Data_Generateur_Electrique.Idpriorite_Ecs = aRT_Data_Generateur_Electrique.Idpriorite_Ecs;
            return l_COMETH_Data_Generateur_Electrique;
        }


        /// <summary>
        /// Writes into the caller's object rather than creating one. Fields a branch does not reach
        /// keep their previous values: LRcontmin and CCP_LRcontmin when the compressor is not in
        /// continuous mode, Taux when the status is default and the mode is not heating, hot water
        /// or cooling, and Dfou0 for unlisted emitter types.
        /// </summary>
        private void Copy_Generateur_Thermodynamique_Algo_RT(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aData_Generateur_Thermodynamique)
        {

            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            aData_Generateur_Thermodynamique.Id_type = aRT_Generateur_Thermodynamique.Cat_Gen;
			aData_Generateur_Thermodynamique.Id_En_Gen = RT_Types_Energies.Energie_Electricite;
			aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
			aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;
			// Deq comes from the class field m_Deq_Conventionnel, not from the input.
			aData_Generateur_Thermodynamique.Deq = m_Deq_Conventionnel;

			aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
			aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
			aData_Generateur_Thermodynamique.Idpriorite_Ecs = aRT_Generateur_Thermodynamique.Idpriorite_Ecs;

			// cf. Annexe III, II.2.2 Point de charge standard et p.244, 10.21.3.6.1 Point de charge partielle
			Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);

            // The continuous-mode parameters are resolved only for a continuously running
            // compressor.
            if (aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur == RT2012.Entree.Gen.E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                // Default status takes both values from the class defaults.
                if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    aData_Generateur_Thermodynamique.LRcontmin = m_LRContMin_Elec_Default;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_Elec_Default;
                }
                else if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    // Justified values are corrected differently: LRcontmin is shifted by adding
                    // m_LRContMin_Correction, while CCP_LRcontmin is multiplied by
                    // m_CcpLRContMin_Correction.
                    aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + m_LRContMin_Correction;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * m_CcpLRContMin_Correction;
                }
                else if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
                }
                else
                {
                    // Any status outside default, justified or certified is rejected with the
                    // field name attached.
                    throw new RT_Data_Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Fonctionnement_Continu");
                }
            }

            // Taux follows the same three-status rule; with the default status, the heating and
            // hot water modes share one default and cooling has its own.
            if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    aData_Generateur_Thermodynamique.Taux = m_Taux_ChEcs_Default;
                }
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    aData_Generateur_Thermodynamique.Taux = m_Taux_Fr_Default;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                // A justified Taux is multiplied by m_Taux_Correction.
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux * m_Taux_Correction;
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux;
            }
            else
            {
                throw new RT_Data_Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Taux");
            }

            // Runs after both LRcontmin and Taux are set and reads the target object, so defaults
            // and corrections are included. Example: LRcontmin 0.5, CCP_LRcontmin 0.4, Taux 0.3
            // gives 0.15 − 0.12 = 0.03 and passes; Taux 0.5 gives 0.15 − 0.20 < 0 and throws.
            if (aData_Generateur_Thermodynamique.LRcontmin * 0.3 - aData_Generateur_Thermodynamique.CCP_LRcontmin * aData_Generateur_Thermodynamique.Taux < 0)
            {
                throw new RT_Data_Exception("Les données caractérisant la charge partielle du générateur thermodynamique sont en dehors des limites tolérées. Assurez vous de la cohérence des paramètres LRcontmin, CCP_LRcontmin, Pabs et Taux. Voir paragraphe 10.21.3.6.1.1 de la méthode Th-BCE.", aRT_Generateur_Thermodynamique, "LRcontmin, CCP_LRcontmin, Pabs, Taux");
            }

            // A PAC_Reversible declaration forces on-off cycling whatever compressor mode the
            // input gives.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut.PAC_Reversible)
            {
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = RT2012.Extensions.E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arrêt_compresseur; // SPF 2012 non disponible pour une PAC PAR => Valeurs par défaut
            }
            else
            {
                // The cast maps by underlying integer value, so the input and target compressor
                // enums must keep matching values.
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = (RT2012.Extensions.E_Fonctionnement_Compresseur)aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur;
            }

            // Also an integer-value cast between enum types, so Lim_Theta values must line up with
            // E_Type_Lim_T.
            aData_Generateur_Thermodynamique.Type_Lim_T = (COMETH.Moteur.Gen.Generateur.E_Type_Lim_T)aRT_Generateur_Thermodynamique.Lim_Theta;
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;

            // Heating and cooling set Dfou0 from the emitter type: 32, 19, 6 or 2 for the four
            // listed emitters; other emitters leave it unchanged.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 32;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 19;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 6;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.systemes_a_air)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 2;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                // Hot water mode uses a single Dfou0 of 26 whatever the emitter.
                aData_Generateur_Thermodynamique.Dfou0 = 26;
            }
        }
	}
}
