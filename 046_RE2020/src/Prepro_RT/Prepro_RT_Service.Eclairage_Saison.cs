/*
 * Converts input read in RT format into COMETH calculation objects for lighting, group season
 * settings, an EG exchanger and local fan units. The lighting conversion is the longest path. It
 * classifies the volume and builds a working lighting object from the input. It then fills that
 * object's power and control settings by calculation mode and typology, applies any
 * sensitivity-study change, and hands the object to the typology to derive C1 and the C2 curve
 * points. The other three methods are independent of it and mostly copy fields or set fixed
 * values, and none of the methods keeps state between calls.
 */
using COMETH.Moteur;
using RentaRo_Lib.Dataset;
using System;
using System.Linq;
using RE2020.Entree.Bat;
using RE2020.Entree.Sortie;
using COMETH.Data.Sortie;
using COMETH.Data.Entree.Tra;
using COMETH.Data.Entree.Emi.Data_Emetteur;
using COMETH.Data.Entree.Emi.Data_Emetteur_ECS;
using COMETH.Data.Entree.Rec;
using COMETH.Data.Entree.Ecs;
using COMETH.Data.Entree.Ecl;
using COMETH.Data.Entree.Ecl.Data_Eclairage;
using COMETH.Lib;
using COMETH.Data.Entree.Vent;
using COMETH.Ext;
using COMETH.Data.Entree.Ein;
using COMETH.Data.Entree.General;
using COMETH.Data.Entree.Climat;
using COMETH.Data.Entree.Bat;
using Ext;
using RE2020.Entree.Eex;
using COMETH.Data.Global;
using COMETH.Data.Entree.Ein.Data_Saison;
using COMETH.Data.Entree.Fr;
using static PackPilotage;
using RE2020.Entree.Emi;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Ext;

namespace RE2020.Prepro_RT
{        
	/// <summary>
	/// Classe contenant les méthodes permettant de transformer les données lues au
	/// format RT en données COMETH
	/// </summary>
	internal partial class Prepro_RT_Service : COMETH_Objet
	{
		#region Eclairage

		/// <summary>
		/// Converti les données RT d'éclairage
		/// </summary>
		/// <returns></returns>
        internal COMETH_Data_Eclairage Convert_Data_Eclairage(RT_Data_Zone aData_Zone, Entree.Ecl.RT_Data_Eclairage aRT_Ecl, Typologie.Typologie_Base aTypologie, double aAgr, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Result object, filled from aRT_Ecl, from the working object below, from the typology
            // and from fixed constants.
            COMETH_Data_Eclairage aData_Ecl = new COMETH_Data_Eclairage();

			// Working object built from aRT_Ecl. Every mode-specific setting is written here
			// rather than into aRT_Ecl, and this object is what getEiref, getC1 and getPointsForC2
			// receive. Values not assigned below keep whatever the constructor gave them.
			var aData_Ecl_Entree = new Entree.Ecl.RT_Data_Eclairage(aRT_Ecl);

			aData_Ecl.Index = aRT_Ecl.Index;

			// Etape 1 : Détermination du type de volume
			if (aTypologie is Typologie.Typologie_Commerces && aRT_Ecl.Locaux_Commerce_Magazin_ZI == Entree.Ecl.E_Locaux_Commerce_Magazin_ZI.Locaux_commerce_superMagasin_hyperMarché ||
				aTypologie is Typologie.Typologie_Industrie_3_8h_7j_7 && aRT_Ecl.Locaux_Industrie_3_8 == Entree.Ecl.E_Locaux_Industrie_3_8.Parcs_stationnement_clos_et_couverts ||
				 aTypologie is Typologie.Typologie_Industrie_Autre && aRT_Ecl.Locaux_Industrie_8h_18 == Entree.Ecl.E_Locaux_Industrie_8h_18.Parcs_stationnement_clos_et_couverts ||
				aTypologie is Typologie.Typologie_Gymnase && aRT_Ecl.Locaux_Gymnase == Entree.Ecl.E_Locaux_Gymnase.Gymnase_Entrepot_sportif) 
			{
				// Parking results only from the four typology and local-type pairs tested above,
				// for example a commerce typology whose local type is supermarket or hypermarket.
				// Every other combination, including all other typologies, falls to Autre.
				aData_Ecl.Type_volume = E_Type_volume.Parking;
            }
            else
            {
				aData_Ecl.Type_volume = E_Type_volume.Autre;
            }


			// Etape 2 (modifié) : Calcul de la densité de puissance d'éclairage :
			switch (aMode)
			{
				// These four modes share one path: residential zones get fixed defaults, night
				// hotel zones get a fixed 4.65, and every other zone gets a power derived from the
				// typology's reference value.
				case E_Mode_de_calcul.RT2012:
				case E_Mode_de_calcul.RE2020:
				case E_Mode_de_calcul.Test_SOC2_Sycomore:
				case E_Mode_de_calcul.Max_Granularite_Usage:
					if (aTypologie is Typologie.Typologie_Residentiel)
                    {
						// Residential defaults: total power 1, no auxiliary power, presence
						// detection without dimming and both ratios set to 1, whatever the entered
						// values were.
						aData_Ecl_Entree.Pecl_tot = 1;
						aData_Ecl_Entree.Pecl_aux = 0;
						aData_Ecl_Entree.Gest_Ecl = E_Gest_Ecl.Detection_de_présence;
						aData_Ecl_Entree.Grad_Ecl = E_Grad_Ecl.Pas_de_gradation;
						aData_Ecl_Entree.Fr_Grad_Ecl = E_Fr_Grad_ecl.Manuelle_locale;
						aData_Ecl_Entree.Ratio_ecl_nat = 1;
						aData_Ecl_Entree.Rat_local = 1;
					}
					else
                    {
						if (aTypologie is Typologie.Typologie_Hotel_1s_2s_Nuit && aRT_Ecl.Locaux_Hotel_1etoile_Nuit == Entree.Ecl.E_Locaux_Hotel_1etoile_Nuit.Oui ||
							aTypologie is Typologie.Typologie_Hotel_3s_4s_5s_Nuit && aRT_Ecl.Locaux_Hotel_3etoile_Nuit == Entree.Ecl.E_Locaux_Hotel_3etoile_Nuit.Oui)
                        {
							aData_Ecl_Entree.Pecl_tot = 4.65;
							aData_Ecl_Entree.Pecl_aux = 0;
							aData_Ecl_Entree.Gest_Ecl = E_Gest_Ecl.Detection_de_présence;
							aData_Ecl_Entree.Grad_Ecl = E_Grad_Ecl.Pas_de_gradation;
							aData_Ecl_Entree.Fr_Grad_Ecl = E_Fr_Grad_ecl.Manuelle_locale;
						}
						else
                        {
							double Fich = 2;
							// Pecl_tot is twice the typology reference value divided by 100, so a
							// reference value of 300 gives 2 * 300 / 100 = 6. Manual control with
							// no dimming is then forced.
							aData_Ecl_Entree.Pecl_tot = Fich * aTypologie.getEiref(aData_Ecl_Entree) / 100;
							aData_Ecl_Entree.Pecl_aux = 0;
							aData_Ecl_Entree.Gest_Ecl = E_Gest_Ecl.Manuelle;
							aData_Ecl_Entree.Grad_Ecl = E_Grad_Ecl.Pas_de_gradation;
							aData_Ecl_Entree.Fr_Grad_Ecl = E_Fr_Grad_ecl.Manuelle_locale;
						}

						// Zeroes auxiliary power for switch or manual control combined with no
						// dimming or on/off switching, tested on the working object's settings
						// just assigned.
						if ((aData_Ecl_Entree.Gest_Ecl == E_Gest_Ecl.Interrupteur_nonactive_en_fin_de_journée || aData_Ecl_Entree.Gest_Ecl == E_Gest_Ecl.Interrupteur_activé_en_fin_de_journée || aData_Ecl_Entree.Gest_Ecl == E_Gest_Ecl.Manuelle) &&
							(aData_Ecl_Entree.Grad_Ecl == E_Grad_Ecl.Activation_extinction_desservies_par_interrup_atteint_x_et_desservies_par_detec_pres_atteint_x || aData_Ecl_Entree.Grad_Ecl == E_Grad_Ecl.Pas_de_gradation))
							aData_Ecl_Entree.Pecl_aux = 0;
					}
					break;
				// Reference modes apply fixed or recomputed powers per typology. A typology
				// matched by none of the branches below keeps the working object's values as built
				// from the input.
				case E_Mode_de_calcul.Min_Granularite_Usage:
				case E_Mode_de_calcul.Usage_5_usages:
				case E_Mode_de_calcul.RE2020_REF:
					// These reference values are indexed by the integer value of Eff_immo_projet
					// in the supermarket branch. That index must lie between 0 and 4, or the array
					// access throws IndexOutOfRangeException.
					double[] NbOccRef = { 20, 70, 80, 90, 110 };
					if (aTypologie is Typologie.Typologie_Residentiel)
					{
						aData_Ecl_Entree.Fr_Grad_Ecl = E_Fr_Grad_ecl.Manuelle_locale;
						aData_Ecl_Entree.Pecl_aux = 0;
						aData_Ecl_Entree.Pecl_tot = 1;
						aData_Ecl_Entree.Ratio_ecl_nat = 1;
						aData_Ecl_Entree.Gest_Ecl = E_Gest_Ecl.Detection_de_présence;
						// Unlike the other mode group, the residential reference case selects
						// gradation for both switch-served and detector-served areas instead of no
						// dimming.
						aData_Ecl_Entree.Grad_Ecl = E_Grad_Ecl.Gradation_desservies_par_interrupt_atteint_x_et_gradation_desserv_par_detec_pres_atteint_x;
						aData_Ecl_Entree.Rat_local = 1;
					}
					else if (aTypologie is Typologie.Typologie_Hotel_1s_2s_Nuit && aRT_Ecl.Locaux_Hotel_1etoile_Nuit == Entree.Ecl.E_Locaux_Hotel_1etoile_Nuit.Oui ||
							aTypologie is Typologie.Typologie_Hotel_3s_4s_5s_Nuit && aRT_Ecl.Locaux_Hotel_3etoile_Nuit == Entree.Ecl.E_Locaux_Hotel_3etoile_Nuit.Oui)
					{
						aData_Ecl_Entree.Pecl_tot = 4.65;
						aData_Ecl_Entree.Pecl_aux = 0;
						aData_Ecl_Entree.Gest_Ecl = E_Gest_Ecl.Detection_de_présence;
						aData_Ecl_Entree.Grad_Ecl = E_Grad_Ecl.Pas_de_gradation;
					}
					else if (aTypologie is Typologie.Typologie_Immeuble_bureaux && aRT_Ecl.Locaux_Bureau == Entree.Ecl.E_Locaux_Bureau.IB_reel)
					{
						// For office zones with IB_reel, an entered power below 10 is topped up
						// toward Eiproj, while a power of 10 or more is kept as entered.
						double Pecl_srt = aRT_Ecl.Pecl_tot;
						if (Pecl_srt < 10)
						{
							double Eff_ecl_srt;

							// A zero or negative efficiency is rejected with an InputDataException
							// naming the field, which also keeps the division below from dividing
							// by zero.
							if (aRT_Ecl.Eff_ecl_immo_projet <= 0)
								throw new InputDataException("La valeur de Eff_ecl_immo_projet doit être strictement supérieure à 0",aRT_Ecl, "Eff_ecl_immo_projet");
							// Example: Pecl_srt 8 and Eff_ecl_immo_projet 100 give Eff_ecl_srt 8.
							// With Eiproj 12 the LED supplement is (12 - 8) / 100 = 0.04, so
							// Pecl_tot becomes 8.04. If Eff_ecl_srt already reaches Eiproj,
							// nothing is added.
							Eff_ecl_srt = ((double)100) * Pecl_srt / aRT_Ecl.Eff_ecl_immo_projet;
							double Pecl_leds;
							if (Eff_ecl_srt < aRT_Ecl.Eiproj)
								Pecl_leds = (aRT_Ecl.Eiproj - Eff_ecl_srt) / ((double)100);
							else
								Pecl_leds = 0;
							aData_Ecl_Entree.Pecl_tot = Pecl_leds + Pecl_srt;
						}
						else
							aData_Ecl_Entree.Pecl_tot = Pecl_srt;
					}
					else if (aTypologie is Typologie.Typologie_Centre_Commerciel_Magasin_ZI)
					{
						if (aRT_Ecl.Locaux_Commerce_Magazin_ZI == Entree.Ecl.E_Locaux_Commerce_Magazin_ZI.Bâtiment_de_stockage_logistique)
						{
							// Logistics storage buildings get a fixed total power of 50. Other
							// local types in this typology, apart from supermarkets, keep the
							// input-derived value.
							aData_Ecl_Entree.Pecl_tot = 50;
						}
						else if(aRT_Ecl.Locaux_Commerce_Magazin_ZI == Entree.Ecl.E_Locaux_Commerce_Magazin_ZI.Locaux_commerce_superMagasin_hyperMarché)
						{
							double Cintens_Lumin = 20;
							double Index_3 = 80;
							// Example: an Eff_immo_projet with integer value 2 selects 80, so
							// Eqref_commerce = 20 * 80 / 80 = 20. An entered Pecl_tot of 15 then
							// adds max(0, 50 * (1 - 15 / 20)) = 12.5, giving 27.5. An entered
							// power at or above Eqref_commerce adds nothing.
							double Eqref_commerce = Cintens_Lumin * Index_3 / NbOccRef[(int)aRT_Ecl.Eff_immo_projet];
							double Pecl_1 = aRT_Ecl.Pecl_tot;
							double Pecl_2 = Math.Max(0, ((double)50) * (1 - Pecl_1 / Eqref_commerce));
							aData_Ecl_Entree.Pecl_tot = Pecl_1 + Pecl_2;
						}
					}

					aData_Ecl_Entree.Pecl_tot = aData_Ecl_Entree.Pecl_tot;

					break;
				default:
					// Any mode not listed above stops the conversion with NotSupportedException,
					// before any result field beyond Index and Type_volume is used.
					throw new NotSupportedException("Le mode de calcul " + aMode + " n'est pas supporté");

			}

			// This reset tests aRT_Ecl's own control and dimming values, not the working object's.
			// It therefore applies in every supported mode whenever the entered settings are
			// switch or manual control without real dimming.
			if ((aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_nonactive_en_fin_de_journée || aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_activé_en_fin_de_journée || aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Manuelle) &&
				(aRT_Ecl.Grad_Ecl == E_Grad_Ecl.Pas_de_gradation || aRT_Ecl.Grad_Ecl == E_Grad_Ecl.Activation_extinction_desservies_par_interrup_atteint_x_et_desservies_par_detec_pres_atteint_x))
				aData_Ecl_Entree.Pecl_aux = 0;

			aData_Ecl_Entree.Ratio_ecl_nat = aData_Ecl_Entree.Ratio_ecl_nat;



			aData_Ecl.Pecl_aux = aData_Ecl_Entree.Pecl_aux;

			// Etape 3 : Calcul des ratios
			aData_Ecl.Ratio_ecl_nat = aData_Ecl_Entree.Ratio_ecl_nat;

			// Etape 4 : Coefficients de récupération
			aData_Ecl.Crec_ecl_conv = 0.5;
			// Recovered lighting heat is split evenly between the convective and radiative parts,
			// with nothing counted as non-emitted.
			aData_Ecl.Crec_ecl_rad = 0.5;
			aData_Ecl.Crec_ecl_non_emis = 0;
			aData_Ecl.Rat_local = aData_Ecl_Entree.Rat_local;
			// Alocal scales the local ratio by aAgr, so a ratio of 1 and an aAgr of 250 give 250.
			aData_Ecl.Alocal = aData_Ecl_Entree.Rat_local * aAgr;
			// Nb_Gest_Ecl takes the dimming-control setting. In the reference-mode branches that
			// do not assign Fr_Grad_Ecl, it stays as built from aRT_Ecl.
			aData_Ecl.Nb_Gest_Ecl = aData_Ecl_Entree.Fr_Grad_Ecl;

			aData_Ecl.Ind_Eclairage = Convert_Double(aTypologie.IndEclairageZone);

			// Sensitivity studies change Pecl_tot, which is copied back to aData_Ecl.Pecl_tot
			// below and also reaches C1 and the C2 points. For example, 5
			// becomes 4 under DivPECLI, 5.4 under AugPECLI and 4.6 under DimPECLI.
			if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.DivPECLI_TMON_TTRA || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.DivPECLI_PECLAUX)
				aData_Ecl_Entree.Pecl_tot *= 0.8;
			else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.AugPECLI)
				aData_Ecl_Entree.Pecl_tot += 0.4;
			else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.DimPECLI)
				aData_Ecl_Entree.Pecl_tot -= 0.4;
			aData_Ecl.Pecl_tot = aData_Ecl_Entree.Pecl_tot;

			//Data eclairage_entree
			aData_Ecl.C1 = aTypologie.getC1(aData_Ecl_Entree);
			aData_Ecl.Points_Courbe_C2 = aTypologie.getPointsForC2(aData_Ecl_Entree);

			aData_Ecl_Entree = null;

			return aData_Ecl;
        }
		#endregion

		#region calcul REF
		/// <summary>
		/// Builds group season data from fixed default day and threshold values. Nb_occ_ref is the
		/// only field whose value comes from the typology.
		/// </summary>
		internal COMETH_Data_Saison Convert_Data_Saison(RT_Data_Groupe aRT_Data_Groupe, Typologie.Typologie_Base aTypologie, E_Classe_Altitude aAltitude)
		{


			// On crée le data saison
			var aCOMETH_Data = new COMETH_Data_Saison_Groupe_Algo2012();

			// Valeurs par défaut

			aCOMETH_Data.jour_fin_vrai_ch = 56;
			aCOMETH_Data.jour_debut_faux_ch = 182;
			aCOMETH_Data.jour_fin_faux_ch = 252;
			aCOMETH_Data.jour_debut_vrai_ch = 0;
			aCOMETH_Data.jour_fin_vrai_fr = 245;
			aCOMETH_Data.jour_debut_faux_fr = 365;
			aCOMETH_Data.jour_fin_faux_fr = 8;
			aCOMETH_Data.jour_debut_vrai_fr = 182;
			if (aTypologie.Usage == RT_Usage.Logements_collectifs || aTypologie.Usage == RT_Usage.Logements_individuels ||
				aTypologie.Usage == RT_Usage.Cinemas_Theatres_Salle_spectacle)
			{
				aCOMETH_Data.cat_amb = 1;
			}
			else
			{
				aCOMETH_Data.cat_amb = 1;
			}
			aCOMETH_Data.seuil_debut_ch = 40;
			aCOMETH_Data.seuil_debut_fr = 40;
			aCOMETH_Data.seuil_fin_ch = 2;
			aCOMETH_Data.seuil_fin_fr = 2;
			aCOMETH_Data.Seuil_nb_redemarrage = 1; // par défaut 

			aCOMETH_Data.Nb_occ_ref = aTypologie.Nb_occ_ref;

			return aCOMETH_Data;
		}
		#endregion
		#region Réseau aéraulique

		/// <summary>
		/// Converti les données RT d'échangeur EG en données COMETH
		/// </summary>
		/// <returns></returns>
        internal COMETH_Data_Echangeur_EG Convert_Data(RT_Data_Echangeur_EG aRT_EchangeurEG)
		{
			// A missing exchanger converts to null instead of throwing, so callers get null back
			// for absent input.
			if (aRT_EchangeurEG == null)
            {
				return null;
            }
		
			var aNew = new COMETH_Data_Echangeur_EG();
			aNew.Index = aRT_EchangeurEG.Index;
			aNew.Name = aRT_EchangeurEG.Name;
			aNew.Statut_Efficacite_Recuperateur = aRT_EchangeurEG.Statut_Efficacite_Recuperateur;
			aNew.Efficacite_Echangeur_fixe = aRT_EchangeurEG.Efficacite_Echangeur_fixe;
			aNew.Ctrans = aRT_EchangeurEG.Ctrans;
			aNew.Id_Gen = aRT_EchangeurEG.Id_Gen;
			return aNew;

		}
		#endregion

		#region déperdition


		/// <summary>
		/// Builds local fan data from an emitter. It first rejects an invalid speed combination,
		/// then copies the speed powers, converts the recirculation flows and sets fixed thresholds
		/// and battery values.
		/// </summary>
		private COMETH_Data_Ventilateur_Local Convert_Data_Ventilateur_Local(RT_Data_Emetteur aRT_Data_Emetteur)
        {
			double Conv_m3s_m3h = 3600;
			double Theta_batt_dim = 0;

			COMETH_Data_Ventilateur_Local aCOMETH_Data_Ventilateur_Local = new COMETH_Data_Ventilateur_Local();

			// Automatic control combined with I_spv set to Oui is rejected with InputDataException
			// before any field is set.
			if (aRT_Data_Emetteur.Gest_vcv == E_Gestion_Ventilation.Automatique && aRT_Data_Emetteur.I_spv == RT_Oui_Non.Oui)
				throw new InputDataException("En mode automatique avec sonde déportée, la super petite vitesse est interdite.", aRT_Data_Emetteur, "I_spv");

			aCOMETH_Data_Ventilateur_Local.Gest_vcv = (int)aRT_Data_Emetteur.Gest_vcv;
			// The RT yes/no value becomes a boolean, and only Oui gives true.
			aCOMETH_Data_Ventilateur_Local.I_spv = (aRT_Data_Emetteur.I_spv == RT_Oui_Non.Oui);
			aCOMETH_Data_Ventilateur_Local.P_VCV_gv = aRT_Data_Emetteur.P_VCV_gv;
			aCOMETH_Data_Ventilateur_Local.P_VCV_mv = aRT_Data_Emetteur.P_VCV_mv;
			aCOMETH_Data_Ventilateur_Local.P_VCV_pv = aRT_Data_Emetteur.P_VCV_pv;
			aCOMETH_Data_Ventilateur_Local.P_VCV_spv = aRT_Data_Emetteur.P_VCV_spv;
			// Both VCV thresholds are fixed, at 20 and -20, rather than read from the emitter.
			aCOMETH_Data_Ventilateur_Local.Seuil_VCV_pvmv_ch = 20;
			aCOMETH_Data_Ventilateur_Local.Seuil_VCV_pvmv_fr = -20;

			// La batterie dimensionnante n'existe pas toujours ...
			if (aRT_Data_Emetteur.Is_emetteur_froid ==RT_Oui_Non.Oui)
			{
				// For cooling emitters the local value is 9 when there is no cold distribution or
				// its secondary type is Aucun. Otherwise Fonction_theta_re gives Theta_Dep_Dim_Fr
				// minus half of Delta_Theta_Em_Dim_Fr, and Fonction_theta_ae gives the sum, so 7
				// and 5 give 4.5 or 9.5. Any other mode leaves 0.
				if (aRT_Data_Emetteur.Distribution_Groupe_Froid == null || aRT_Data_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Aucun)
					Theta_batt_dim = 9; // la valeur de canicule (donc la plus faible)
				else
				{
					if (aRT_Data_Emetteur.Distribution_Groupe_Froid.Gest_2nd_Fr == E_Gest_2nd_Fr.Fonction_theta_re)
						Theta_batt_dim = aRT_Data_Emetteur.Distribution_Groupe_Froid.Theta_Dep_Dim_Fr - aRT_Data_Emetteur.Distribution_Groupe_Froid.Delta_Theta_Em_Dim_Fr/2;
					else if (aRT_Data_Emetteur.Distribution_Groupe_Froid.Gest_2nd_Fr == E_Gest_2nd_Fr.Fonction_theta_ae)
						Theta_batt_dim = aRT_Data_Emetteur.Distribution_Groupe_Froid.Theta_Dep_Dim_Fr + aRT_Data_Emetteur.Distribution_Groupe_Froid.Delta_Theta_Em_Dim_Fr / 2;
				}
			}

			aCOMETH_Data_Ventilateur_Local.Id_Em = aRT_Data_Emetteur.Index;
			// Dividing by 3600 turns an hourly flow into a per-second one, so 720 becomes 0.2.
			aCOMETH_Data_Ventilateur_Local.Q_v_recirc_GV = aRT_Data_Emetteur.Q_v_recirc_GV / Conv_m3s_m3h;
			aCOMETH_Data_Ventilateur_Local.Q_v_recirc_MV = aRT_Data_Emetteur.Q_v_recirc_MV / Conv_m3s_m3h;
			aCOMETH_Data_Ventilateur_Local.Q_v_recirc_PV = aRT_Data_Emetteur.Q_v_recirc_PV / Conv_m3s_m3h;
			aCOMETH_Data_Ventilateur_Local.Id_Regul_Batt = aRT_Data_Emetteur.Id_Regul_Batt;
			aCOMETH_Data_Ventilateur_Local.Theta_batt_dim = 9;
			aCOMETH_Data_Ventilateur_Local.FB_batt = 0.8;

			return aCOMETH_Data_Ventilateur_Local;

        }

		#endregion
	}
}
