/*
 * Converts a linear thermal bridge and an opaque wall from RT input objects into COMETH engine
 * objects. Both methods follow the same path. First they reject near masks on elements that are
 * not vertical. Then they turn the masks into ids through PreproRTServiceMasque, if a mask
 * collection is supplied, and look up the orientation id with Outils_Data. Last, they copy values,
 * or adjust them for sensitivity studies, and the calculation mode decides which solar factors
 * fill the annual and summer fields.
 */
using System;
using System.Collections.Generic;
using RE2020.Core;
using RE2020.Core.Engine;
using static System.Math;

namespace RE2020.Services.PreProcessing
{
	internal partial class Prepro_RT_Service : COMETH_Objet
	{
		#region Methodes Metiers

		/// <summary>
		/// The orientation comes from the aAlpha/aBeta parameters rather than from the linear
		/// object, and the length aLl is copied straight to Ll.
		/// </summary>
		internal COMETH_Data_Lineaire Convert_Data_Lineaire(RT_Data_Lineaire a_RT_Data_Lineaire, RT_Data_Simu a_RT_Data_Simu, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aLl, double aAlpha, double aBeta, bool aIs_Climatise)
		{
			COMETH_Data_Lineaire aOutput = new COMETH_Data_Lineaire();
			int[] aIds_Mas = null;

			foreach (RT_Data_Masque piece in a_RT_Data_Lineaire.Masque_Collection)
			{
				// The non-short-circuit | evaluates all three type tests, but the result is the
				// same as with ||.
				if ((piece is RT_Data_Masque_Vert_Droite) 
					| (piece is RT_Data_Masque_Vert_Gauche) 
					| (piece is RT_Data_Masque_Horizontal))
				{
					// This is an exact comparison, so a Beta of 89.9 with any near mask throws.
					if (aBeta != 90)
						throw new InputDataException("Un linéaire non vertical (Beta!=90) ne peut pas être caché par un masque proche.\nSi vous utilisez un linéaire simplifié, l'utilisation des masques n'est pas autorisé.", a_RT_Data_Lineaire);
				}
			}

			if (aCollect_COMETH_Data_Masque_Collection != null)
			{
				// Recuperation des ids des masques.
				PreproRTServiceMasque tmpPrepro = new PreproRTServiceMasque();
				// When no mask collection is given, aIds_Mas stays null and the output's Id_Mas is
				// null.
				aIds_Mas = tmpPrepro.Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Lineaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aAlpha, aBeta, a_RT_Data_Simu.Mode_Calcul_RT);
			}

			// Récupération de l'id de l'orientation
			Outils_Data tmpOutils_Data = new Outils_Data();
			aOutput.Id_Ori = tmpOutils_Data.FindOrientation(aAlpha, aBeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
			aOutput.Id_Et = a_RT_Data_Lineaire.Id_Et;
			aOutput.bl = 1;
			aOutput.Id_Mas = aIds_Mas;
			aOutput.Ll = aLl;
			// In the thermal-bridge impact study Psil is cut by 20%, for example 0.5 becomes 0.4.
			if(a_RT_Data_Simu.Type_Etude_Sensibilite ==E_Type_Etude_Sensibilite.Impact_Valeurs_Ponts_Th)
            {
				aOutput.Psil = 0.8 * a_RT_Data_Lineaire.Psil;
            }
            else
            {
				aOutput.Psil = a_RT_Data_Lineaire.Psil;
			}
			
			if (a_RT_Data_Lineaire.Is_Detail_Calcul == E_Simplifiee_Detaillee.Simplifiee)
			{
				aOutput.Is_Detail_Calcul = false;
			}
			else
			{
				aOutput.Is_Detail_Calcul = true;
			}
			aOutput.Is_Vegetalise = false;
			aOutput.T_Simul_Deb_V = 0;
			aOutput.T_Simul_Fin_V = 0;
			// For Th_B and Th_C, the else-if chain below assigns the same annual factor again and
			// also sets the summer factor.
			if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_B  || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
            {
				
				aOutput.Sfl_NonVegetalise_annee = a_RT_Data_Lineaire.Sf_cl;
				
			}
			if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
			{
				aOutput.Sfl_NonVegetalise_annee = a_RT_Data_Lineaire.Sf_el;
				aOutput.Sfl_NonVegetalise_ete = a_RT_Data_Lineaire.Sf_el;
			}
			else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_ERef)
			{

				// Th_ERef ignores the input factors and uses a fixed 0.02 for both periods.
				aOutput.Sfl_NonVegetalise_annee = 0.02;
				aOutput.Sfl_NonVegetalise_ete = 0.02;

			}
			else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_B || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC)
			{
				aOutput.Sfl_NonVegetalise_annee = a_RT_Data_Lineaire.Sf_cl;
				// The cooling factor Sf_cl is used for summer only for Th_DB/Th_DC on an
				// air-conditioned building; Th_B and Th_C always take Sf_el for summer.
				if((a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC) & aIs_Climatise==true)
				{
					aOutput.Sfl_NonVegetalise_ete = a_RT_Data_Lineaire.Sf_cl;
				}
				else
				{
					aOutput.Sfl_NonVegetalise_ete = a_RT_Data_Lineaire.Sf_el;
				}
				
			}
			else
			{
				// Any mode not listed above ends here with an InputDataException.
				throw new InputDataException("Mode de calcul non supporté");
			}

			// The vegetated factors are fixed at 0.01 even though Is_Vegetalise is set to false
			// above.
			aOutput.Sfl_Vegetalise_annee = 0.01;
			aOutput.Sfl_Vegetalise_ete = 0.01;

			return aOutput;
		}

		/// <summary>
		/// Unlike the linear method, the orientation and the near-mask check use the wall's own
		/// Alpha and Beta.
		/// </summary>
		internal COMETH_Data_Paroi_Opaque Convert_Data_Paroi_Opaque(RT_Data_Paroi_Opaque a_RT_Data_Paroi, RT_Data_Simu a_RT_Data_Simu, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, bool aIs_Climatise)
		{
			COMETH_Data_Paroi_Opaque aOutput = new COMETH_Data_Paroi_Opaque();

			aOutput.Index = a_RT_Data_Paroi.Index;

			int[] aIds_Mas = null;
			// Verification de la compatibilité entre la paroi et les masques proches
			foreach (RT_Data_Masque piece in a_RT_Data_Paroi.Masque_Collection)
			{
				if ((piece is RT_Data_Masque_Vert_Droite) 
					| (piece is RT_Data_Masque_Vert_Gauche) 
					| (piece is RT_Data_Masque_Horizontal))
				{
					if (a_RT_Data_Paroi.Beta != 90)
						throw new InputDataException("Une paroi opaque non verticale (Beta!=90) ne peut pas être cachée par un masque proche.", a_RT_Data_Paroi);
				}
			}

			if (aCollect_COMETH_Data_Masque_Collection != null)
			{
				// Recuperation des ids des masques.
				PreproRTServiceMasque tmpPrepro = new PreproRTServiceMasque();
				aIds_Mas = tmpPrepro.Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Paroi.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Paroi.Alpha, a_RT_Data_Paroi.Beta, a_RT_Data_Simu.Mode_Calcul_RT);
			}

			// Récupération de l'id de l'orientation
			Outils_Data tmpOutils_Data = new Outils_Data();
			aOutput.Id_Ori = tmpOutils_Data.FindOrientation(a_RT_Data_Paroi.Alpha, a_RT_Data_Paroi.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

			double Ubeta_h30;
			double Ubeta_h60;
			double Ubeta_h150;
			double Rsi_beta;
			double Uk_comp;

			Ubeta_h30 = 0;
			Ubeta_h60 = 0;
			Ubeta_h150 = 0;
			Rsi_beta = 0;
			if (a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Valeurs_U || a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Valeurs_U)
			{
				// In the U-value impact studies Uk is cut by 10%, for example 0.30 becomes 0.27.
				Uk_comp = 0.9*a_RT_Data_Paroi.Uk;
			}
            else
            {
				Uk_comp = a_RT_Data_Paroi.Uk;
            }

			// Rsi is 1/Uk minus the surface term for the wall's declared flow type. For example,
			// Uk 0.25 on a vertical wall gives 4 - 0.17 = 3.83. If the type matches no case, Rsi
			// stays 0.
			double Rsi=0;
            switch (a_RT_Data_Paroi.Type_Paroi_Inclk)
            {
				case E_Type_Paroi_Inclk.Parois_Verticale:
					Rsi = 1 / Uk_comp - 0.17;
				break;
				case E_Type_Paroi_Inclk.Paroi_Horizontale_Flux_Asc:
					Rsi = 1 / Uk_comp - 0.14;
				break;
				case E_Type_Paroi_Inclk.Paroi_Horizontale_Flux_Des:
					Rsi = 1 / Uk_comp - 0.21;
				break;
			}
			// Adding back the term for each flow direction gives the U value at each tilt. For the
			// example: h30 = 1/4.00 = 0.25, h60 = 1/3.97 ≈ 0.252, h150 = 1/4.04 ≈ 0.248.
			Ubeta_h30 = 1 / (Rsi + 0.17);
			Ubeta_h60 = 1 / (Rsi + 0.14);
			Ubeta_h150 = 1 / (Rsi + 0.21);
			// Beta in [0,30) takes h60, [60,120) takes h30 and [150,180] takes h150, and the two
			// bands between are interpolated. A Beta outside 0..180 leaves Uk_Beta at its default.
			if (a_RT_Data_Paroi.Beta < 30 && a_RT_Data_Paroi.Beta >= 0)
			{
				aOutput.Uk_Beta = Ubeta_h60;
			}
			else if (a_RT_Data_Paroi.Beta < 60 && a_RT_Data_Paroi.Beta >= 30)
			{
				// Linear interpolation that gives h60 at Beta 30 and h30 at Beta 60, so it joins
				// the flat bands on both sides; at 45 it gives their average.
				aOutput.Uk_Beta = ((Ubeta_h30 - Ubeta_h60) * a_RT_Data_Paroi.Beta + (60 * Ubeta_h60 - 30 * Ubeta_h30)) / 30;
			}
			else if (a_RT_Data_Paroi.Beta < 120 && a_RT_Data_Paroi.Beta >= 60)
			{
				aOutput.Uk_Beta = Ubeta_h30;
			}
			else if (a_RT_Data_Paroi.Beta < 150 && a_RT_Data_Paroi.Beta >= 120)
			{
				// Linear interpolation that gives h30 at Beta 120 and h150 at Beta 150, for
				// example about 0.249 at 135 for the values above.
				aOutput.Uk_Beta = ((Ubeta_h150 - Ubeta_h30) * a_RT_Data_Paroi.Beta + (150 * Ubeta_h30 - 120 * Ubeta_h150)) / 30;
			}
			else if (a_RT_Data_Paroi.Beta <= 180 && a_RT_Data_Paroi.Beta >= 150)
			{
				aOutput.Uk_Beta = Ubeta_h150;
			}

			// Récupération du type de calcul
			if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_B  || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC)
			{
				// Summer values come from Sf_ek/Sfe_Vk only for Th_DB/Th_DC on an air-conditioned
				// building; otherwise all four fields take the cooling-side values Sf_ck/Sfc_Vk.
				if((a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC) & aIs_Climatise)
				{   
					aOutput.Sfk_annee = a_RT_Data_Paroi.Sf_ck;
					aOutput.Sfk_ete = a_RT_Data_Paroi.Sf_ek;
					aOutput.Sf_Vk_annee = a_RT_Data_Paroi.Sfc_Vk;
					aOutput.Sf_Vk_ete = a_RT_Data_Paroi.Sfe_Vk;
				}
                else
                {
					aOutput.Sfk_annee = a_RT_Data_Paroi.Sf_ck;
					aOutput.Sfk_ete = a_RT_Data_Paroi.Sf_ck;
					aOutput.Sf_Vk_annee = a_RT_Data_Paroi.Sfc_Vk; 
					aOutput.Sf_Vk_ete = a_RT_Data_Paroi.Sfc_Vk; 
                }
				
			}
			else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
			{
				aOutput.Sfk_annee = a_RT_Data_Paroi.Sf_ek;
				aOutput.Sfk_ete = a_RT_Data_Paroi.Sf_ek;
				aOutput.Sf_Vk_annee = a_RT_Data_Paroi.Sfe_Vk;
				aOutput.Sf_Vk_ete = a_RT_Data_Paroi.Sfe_Vk;
			}
			else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_ERef)
			{
				// Under Th_ERef all factors are a fixed 0.02, except for horizontal walls with
				// downward flow, which get 0.
				if (a_RT_Data_Paroi.Type_Paroi_Inclk != E_Type_Paroi_Inclk.Paroi_Horizontale_Flux_Des)
				{
					aOutput.Sfk_annee = 0.02;
					aOutput.Sfk_ete = 0.02;
					aOutput.Sf_Vk_annee = 0.02;
					aOutput.Sf_Vk_ete = 0.02;
				}
				else
				{
					aOutput.Sfk_annee = 0;
					aOutput.Sfk_ete = 0;
					aOutput.Sf_Vk_annee = 0;
					aOutput.Sf_Vk_ete = 0;
				}
			}
			else
			{
				// Unsupported modes throw NotSupportedException here, while the linear method
				// throws InputDataException.
				throw new System.NotSupportedException("Mode de calcul non supporté");
			}
			aOutput.Id_Et = a_RT_Data_Paroi.Id_Et;
			aOutput.Ak = a_RT_Data_Paroi.Ak;
			aOutput.Alpha = a_RT_Data_Paroi.Alpha;
			aOutput.Beta = a_RT_Data_Paroi.Beta;
			aOutput.Id_Mas = aIds_Mas;
			aOutput.Type_Paroi_Inclk = a_RT_Data_Paroi.Type_Paroi_Inclk;

			// Only RT_Oui_Non.Oui maps to true; any other value gives false.
			aOutput.Is_Vegetalise = a_RT_Data_Paroi.Is_Vegetalise == RT_Oui_Non.Oui ? true : false;
			aOutput.T_Simul_Deb_V = a_RT_Data_Paroi.T_Simul_Deb_V;
			aOutput.T_Simul_Fin_V = a_RT_Data_Paroi.T_Simul_Fin_V;

			return aOutput;
		}
        #endregion Methodes Metiers
    }
}
