/*
 * Converts ventilation input records into the data objects of the COMETH calculation engine, and
 * supplies small helpers used during that pre-processing. A double-flux unit gets its exchanger
 * efficiency adjusted and its fan powers either mapped or averaged over a week. A mechanical
 * assistance system gathers the natural or hybrid vents of its zone that point to it and converts
 * each one through the conduit overload. That overload checks the inputs and derives flows, leaks
 * and sections from fixed tables. The helpers hand out a lazily built shared instance, widen float
 * arrays, flag accommodation typologies, index orientation pairs in two parallel lists, and derive
 * reference solar and light factors from the climate zone held in RT_DonneesSimulations.Instance.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Entree.Eex;
using RT2012.Entree.Ven;
using RT2012.Constantes;
using RT2012.Typologie;
using RT2012.Simu;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT
{
	internal partial class Prepro_RT
	{
		/// <summary>
		/// Builds a double-flux unit from the input record. Epsilon passes through four steps in
		/// order: scaling by certificate, a cap of 0.5 when the certificate is Absent, the
		/// sensitivity-study factor, then a ceiling of 1.0. The bouche collection is only read for
		/// residential typologies. Example: Epsilon 0.9 with the certificate mapping to 1.0 and an
		/// Impact_Ventilation_Amelio study gives 0.9 × 1.15 = 1.035, which is clipped to 1.0.
		/// </summary>
		internal COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique Convert_Data(IRT_Data_Double_Flux a_RT_Data_Ven_Meca, Typologie.Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT2012.Entree.Ven.RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection, COMETH.COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
		{
			// The object is created as the double-flux type but held as the base type, hence the
			// casts on every assignment; the night-cooling fields at the end are set through the
			// base type.
			COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique aCOMETH_Data_Ventilation_Mecanique = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux();
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Index = a_RT_Data_Ven_Meca.Index;
			// The scale factor is picked by the certificate enum's numeric value, so that value
			// must lie from 0 to 2: index 0 gives 0.8, 1 gives 0.9 and 2 gives 1.0.
			double[] variationEpsilon = new double[3] { 0.8, 0.9, 1.0 };
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Epsilon = (double)a_RT_Data_Ven_Meca.Epsilon * variationEpsilon[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];
			// Applied after the scaling, so without a certificate the efficiency is at most 0.5
			// before the sensitivity factor; a later ×1.15 can still lift it to 0.575.
			if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Absent)
			{
				double epsilonMaxAbsent = 0.5;
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Epsilon = Math.Min(((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Epsilon, epsilonMaxAbsent);
			}
			// Sensitivity studies raise or lower the efficiency by 15 %; any other study type
			// leaves it unchanged.
			if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
			{
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Epsilon *= 1.15;
			}
			else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
			{
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Epsilon *= 0.85;
			}
			// Only an upper bound is enforced, and it comes after the sensitivity factor so that a
			// boosted value cannot pass 1.0.
			if (((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Epsilon > 1.0)
			{
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Epsilon = 1.0;
			}
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Type_Echangeur = ((COMETH.Moteur.Ven.Ventilation_Mecanique.COMETH_Ventilation_Mecanique.E_Type_Echangeur)a_RT_Data_Ven_Meca.Type_Echangeur);
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Type_Echangeur_Detaille = ((COMETH.Moteur.Ven.Ventilation_Mecanique.COMETH_Ventilation_Mecanique.E_Type_Echangeur_Detaille)a_RT_Data_Ven_Meca.Type_Echangeur_Detaille);
			((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).UA = a_RT_Data_Ven_Meca.UA;
			// Non-residential units take occupied and unoccupied fan powers as entered.
			// Residential units only have peak and base powers, which are averaged over a week
			// below.
			if (!(aTypologie_Base is Typologie_Residentiel))
			{
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Pventinocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Pventocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Pventinocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Pventocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
			}
			else
			{
				// Hours in a week. The average weights peak power by the peak hours and base power
				// by the remaining hours, and the same result is stored for both occupied and
				// unoccupied periods.
				double hperiodeDebitBase = 168.0;
				double[] HperiodeDebitPointeResidentiel = new double[2] { 14.0, 7.0 };
				// Peak hours per week come from a two-entry table indexed by the bouche regulation
				// type, so that enum's value must be 0 or 1. The first bouche seeds the maximum,
				// so the collection must hold at least one entry.
				double hperiodeDebitPointe = HperiodeDebitPointeResidentiel[(uint)aBouche_Conduit_Collection[0].Type_Regul_Res];
				foreach (RT2012.Entree.Ven.RT_Data_Bouche_Conduit aRT_Data_Bouche_Conduit in aBouche_Conduit_Collection)
				{
					// The longest peak duration over all bouches wins. Example: peak 30 W, base 20
					// W and 14 peak hours give (30 × 14 + 20 × 154) / 168 = 3500 / 168 ≈ 20.83 W.
					hperiodeDebitPointe = Math.Max(HperiodeDebitPointeResidentiel[(uint)aRT_Data_Bouche_Conduit.Type_Regul_Res], hperiodeDebitPointe);
				}
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Pventinocc_rep = ((double)a_RT_Data_Ven_Meca.Pvent_pointe_rep * hperiodeDebitPointe + (double)a_RT_Data_Ven_Meca.Pvent_base_rep * (hperiodeDebitBase - hperiodeDebitPointe)) / hperiodeDebitBase;
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Pventocc_rep = ((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Pventinocc_rep;
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Pventinocc_souf = ((double)a_RT_Data_Ven_Meca.Pvent_pointe_souf * hperiodeDebitPointe + (double)a_RT_Data_Ven_Meca.Pvent_base_souf * (hperiodeDebitBase - hperiodeDebitPointe)) / hperiodeDebitBase;
				((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Pventocc_souf = ((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux)aCOMETH_Data_Ventilation_Mecanique).Pventinocc_souf;
			}
			// Night-cooling settings belong to the base mechanical-ventilation type, so they are
			// set without the cast.
			aCOMETH_Data_Ventilation_Mecanique.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Raf_noc;
			// CopyTo fills the arrays already held by the target object, so those arrays must be
			// at least as long as the source arrays or the copy throws.
			a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(aCOMETH_Data_Ventilation_Mecanique.Param_Rafnoc_Ete, 0);
			a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(aCOMETH_Data_Ventilation_Mecanique.Param_Rafnoc_MiSaison, 0);
			aCOMETH_Data_Ventilation_Mecanique.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
			aCOMETH_Data_Ventilation_Mecanique.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
			return aCOMETH_Data_Ventilation_Mecanique;
		}

		/// <summary>
		/// Builds the hybrid or natural ventilation attached to one mechanical assistance system.
		/// Every group of the zone is scanned for vents whose Id_Systeme_Mecanique equals the
		/// system's Index; each match is converted by the conduit overload and its type is
		/// recorded. All matched vents must share one type. The regulation vectors and power matrix
		/// are then copied, and H_gd is filled either from the record or from fixed values chosen
		/// by typology.
		/// </summary>
		internal COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride.COMETH_Data_Ventilation_Naturelle_Hybride Convert_Data(RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique, RT2012.Entree.Bat.RT_Data_Zone aRT_Data_Zone, Typologie.Typologie_Base aTypologie_Base, double aHauteurZone)
		{
			COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride.COMETH_Data_Ventilation_Naturelle_Hybride aCOMETH_Data_Ventilation_Naturelle_Hybride = new COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride.COMETH_Data_Ventilation_Naturelle_Hybride();
			aCOMETH_Data_Ventilation_Naturelle_Hybride.Index = a_RT_Data_Ventilation_Mecanique.Index;
			List<COMETH.Moteur.Ven.Ventilation_Naturelle_Hybride.E_Type_Ventilation_NatHyb> list_type_vent_nathyb = new List<COMETH.Moteur.Ven.Ventilation_Naturelle_Hybride.E_Type_Ventilation_NatHyb>(0);
			// Matching is by index only, so a vent in any group of the zone can attach to this
			// system.
			foreach (RT2012.Entree.Bat.RT_Data_Groupe groupe in aRT_Data_Zone.Groupe_Collection)
			{
				foreach (RT2012.Entree.Ven.RT_Data_Ventilation_Naturelle_Hybride a_RT_Data_Ventilation_Naturelle_Hybride in groupe.Ventilation_Naturelle_Hybride_Collection)
				{
					if (a_RT_Data_Ventilation_Naturelle_Hybride.Id_Systeme_Mecanique == a_RT_Data_Ventilation_Mecanique.Index)
					{
						aCOMETH_Data_Ventilation_Naturelle_Hybride.Conduit_Ventilation_Naturelle_Hybride_Collection.Add(Convert_Data(a_RT_Data_Ventilation_Naturelle_Hybride, a_RT_Data_Ventilation_Mecanique, aTypologie_Base, groupe.Index, aHauteurZone));
						// Only the vents linked to this system give their type, so the single-type
						// rule below covers this system alone.
						list_type_vent_nathyb.Add((COMETH.Moteur.Ven.Ventilation_Naturelle_Hybride.E_Type_Ventilation_NatHyb)a_RT_Data_Ventilation_Naturelle_Hybride.id_type_vent);
					}
				}
			}
			// Each type is compared with the first, so a single differing vent raises the error;
			// with no linked vents the loop does nothing.
			foreach (COMETH.Moteur.Ven.Ventilation_Naturelle_Hybride.E_Type_Ventilation_NatHyb aType in list_type_vent_nathyb)
			{
				if (aType != list_type_vent_nathyb[0])
				{
					throw new RT_Data_Exception("Des ventilations naturelles assistées et non assistée sont raccordées à la même ventilation mécanique. Ceci est impossible, elles doivent toutes être du même type", a_RT_Data_Ventilation_Mecanique);
				}
			}
			// Element 0 is read only when at least one vent is linked to this system.
			if (list_type_vent_nathyb.Count > 0)
				aCOMETH_Data_Ventilation_Naturelle_Hybride.id_type_vent = list_type_vent_nathyb[0];
			// The arrays are sized from the record before copying, so that CopyTo and Array.Copy
			// have room. The conduit conversion above checks these vectors only for hybrid vents.
			aCOMETH_Data_Ventilation_Naturelle_Hybride.DimArrays(a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length, a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length);
			a_RT_Data_Ventilation_Mecanique.V_vent_reg.CopyTo(aCOMETH_Data_Ventilation_Naturelle_Hybride.V_vent_reg, 0);
			a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.CopyTo(aCOMETH_Data_Ventilation_Naturelle_Hybride.Theta_ext_reg, 0);
			// Array.Copy with Pvent.Length copies every element of the matrix, so the target must
			// hold at least as many elements.
			Array.Copy(a_RT_Data_Ventilation_Mecanique.Pvent, aCOMETH_Data_Ventilation_Naturelle_Hybride.Pvent, a_RT_Data_Ventilation_Mecanique.Pvent.Length);
			aCOMETH_Data_Ventilation_Naturelle_Hybride.Pvent_pointe = a_RT_Data_Ventilation_Mecanique.Pvent_pointe;
			// The first entries of the temperature and wind-speed vectors become the switching
			// thresholds. Both vectors must be non-empty, or these reads throw.
			aCOMETH_Data_Ventilation_Naturelle_Hybride.Theta_hyb = a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[0];
			aCOMETH_Data_Ventilation_Naturelle_Hybride.V_vent_hyb = a_RT_Data_Ventilation_Mecanique.V_vent_reg[0];
			// Avis_Technique copies the entered H_gd, No_TH_BCE uses fixed values chosen by
			// typology, and any other origin is rejected.
			if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.Avis_Technique)
			{
				a_RT_Data_Ventilation_Mecanique.H_gd.CopyTo(aCOMETH_Data_Ventilation_Naturelle_Hybride.H_gd, 0);
			}
			else if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.No_TH_BCE)
			{
				// Fixed H_gd values: a single-family house gets 11, 12, 18 and 19, and any other
				// typology gets 11, 13, 18 and 20. Only the first four entries are written.
				if (aTypologie_Base is Typologie_Maison_Individuelle)
				{
					aCOMETH_Data_Ventilation_Naturelle_Hybride.H_gd[0] = 11;
					aCOMETH_Data_Ventilation_Naturelle_Hybride.H_gd[1] = 12;
					aCOMETH_Data_Ventilation_Naturelle_Hybride.H_gd[2] = 18;
					aCOMETH_Data_Ventilation_Naturelle_Hybride.H_gd[3] = 19;
				}
				else
				{
					aCOMETH_Data_Ventilation_Naturelle_Hybride.H_gd[0] = 11;
					aCOMETH_Data_Ventilation_Naturelle_Hybride.H_gd[1] = 13;
					aCOMETH_Data_Ventilation_Naturelle_Hybride.H_gd[2] = 18;
					aCOMETH_Data_Ventilation_Naturelle_Hybride.H_gd[3] = 20;
				}
			}
			else
			{
				throw new RT_Data_Exception("Origine horaire de la gestion de l'assistance mécanique inconnue", a_RT_Data_Ventilation_Mecanique, "Origine_Horaire");
			}
			return aCOMETH_Data_Ventilation_Naturelle_Hybride;
		}

		/// <summary>
		/// Converts one natural or hybrid extraction conduit, and accepts only residential
		/// typologies. Peak hours per week (ihper) start at 14 for a single-family house and 28
		/// otherwise. A hybrid vent whose system takes its hours from Avis_Technique uses Dugd
		/// instead. This value weights peak against base in both the hybrid flow and the
		/// fixed-bouche area. A hybrid vent also has its system's wind, temperature and power
		/// inputs checked before the flows are derived.
		/// </summary>
		internal COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride.COMETH_Data_Conduit_Ventilation_Naturelle_Hybride Convert_Data(RT2012.Entree.Ven.RT_Data_Ventilation_Naturelle_Hybride a_RT_Data_Ventilation_Naturelle_Hybride, RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique, Typologie.Typologie_Base aTypologie_Base, int aGroupe_Index, double aHauteurZone)
		{
			if (!(aTypologie_Base is Typologie_Residentiel))
			{
				throw new RT_Data_Exception("Il n'est pas possible d'avoir des ventilations naturelles dans une typologie autre que résidentielle (maison individuelle ou logement collectif", a_RT_Data_Ventilation_Naturelle_Hybride);
			}
			COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride.COMETH_Data_Conduit_Ventilation_Naturelle_Hybride aCOMETH_Data_Ventilation_Naturelle_Hybride = new COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride.COMETH_Data_Conduit_Ventilation_Naturelle_Hybride();
			int ihper = 0;
			if (aTypologie_Base is Typologie_Maison_Individuelle)
			{
				ihper = 14;
			}
			else
			{
				ihper = 28;
			}
			aCOMETH_Data_Ventilation_Naturelle_Hybride.Groupe_Index = aGroupe_Index;
			// Reference pressure difference of 20, used for dP_ref and in every leak and bouche
			// flow below.
			double PRef = 0.0;
			PRef = 20;
			aCOMETH_Data_Ventilation_Naturelle_Hybride.dP_ref = PRef;
			aCOMETH_Data_Ventilation_Naturelle_Hybride.A_cond = a_RT_Data_Ventilation_Naturelle_Hybride.A_cond;
			aCOMETH_Data_Ventilation_Naturelle_Hybride.Nid = a_RT_Data_Ventilation_Naturelle_Hybride.Nid;
			a_RT_Data_Ventilation_Naturelle_Hybride.dP_bea.CopyTo(aCOMETH_Data_Ventilation_Naturelle_Hybride.dP_bea, 0);
			// Each Qv_bea value is divided by 3600, the number of seconds in an hour, turning an
			// hourly flow into a per-second one; the target array must be at least as long as the
			// source.
			for (int i = 0; i < a_RT_Data_Ventilation_Naturelle_Hybride.Qv_bea.Length; i++)
			{
				aCOMETH_Data_Ventilation_Naturelle_Hybride.Qv_bea[i] = a_RT_Data_Ventilation_Naturelle_Hybride.Qv_bea[i] / 3600.0;
			}
			aCOMETH_Data_Ventilation_Naturelle_Hybride.Ratfuite_vc = a_RT_Data_Ventilation_Naturelle_Hybride.Ratfuite_vc;
			aCOMETH_Data_Ventilation_Naturelle_Hybride.Crdbnr = 1;
			// CDEP is indexed by the Cdep enum's numeric value, so only the first two values may
			// reach it; Composant_ATec_ou_equivalent bypasses the table and uses the entered
			// Cdep_Value.
			double[] CDEP = new[] { 1.25, 1.1 };

			// Leak coefficient per tightness class, picked by the Classe_Etancheite enum's numeric
			// value, which must lie from 0 to 3. The same entry feeds Kres and both leak flows
			// below.
			double[] CKRES = new[] {
	0.027 * Math.Pow(10.0, -3.0),
	0.009 * Math.Pow(10.0, -3.0),
	0.003 * Math.Pow(10.0, -3.0),
	0.0675 * Math.Pow(10.0, -3.0)
};
			if (a_RT_Data_Ventilation_Naturelle_Hybride.Cdep != E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
			{
				aCOMETH_Data_Ventilation_Naturelle_Hybride.Cdep = CDEP[(uint)a_RT_Data_Ventilation_Naturelle_Hybride.Cdep];
			}
			else
			{
				aCOMETH_Data_Ventilation_Naturelle_Hybride.Cdep = a_RT_Data_Ventilation_Naturelle_Hybride.Cdep_Value;
			}
			aCOMETH_Data_Ventilation_Naturelle_Hybride.Kres = CKRES[(uint)a_RT_Data_Ventilation_Naturelle_Hybride.Classe_Etancheite];
			aCOMETH_Data_Ventilation_Naturelle_Hybride.id_type_bouche = ((COMETH.Moteur.Ven.Ventilation_Naturelle_Hybride.E_Type_Bouche_Extraction)a_RT_Data_Ventilation_Naturelle_Hybride.id_type_bouche);
			aCOMETH_Data_Ventilation_Naturelle_Hybride.Lambda_cond = 0.05;
			aCOMETH_Data_Ventilation_Naturelle_Hybride.X_coud = 1.15;
			// Rejects any speed lower than the one before it; an array with a single element or
			// none passes unchecked.
			for (int i = 1; i < a_RT_Data_Ventilation_Naturelle_Hybride.v_cond.Length; i = checked(i + 1))
			{
				if (a_RT_Data_Ventilation_Naturelle_Hybride.v_cond[i] < a_RT_Data_Ventilation_Naturelle_Hybride.v_cond[checked(i - 1)])
				{
					throw new RT_Data_Exception("Le tableau des vitesses d'air dans le conduit n'est pas valide car il n'est pas strictement croissant", a_RT_Data_Ventilation_Naturelle_Hybride, "v_cond");
				}
			}
			a_RT_Data_Ventilation_Naturelle_Hybride.v_cond.CopyTo(aCOMETH_Data_Ventilation_Naturelle_Hybride.v_cond, 0);
			a_RT_Data_Ventilation_Naturelle_Hybride.C_extr.CopyTo(aCOMETH_Data_Ventilation_Naturelle_Hybride.C_extr, 0);
			aCOMETH_Data_Ventilation_Naturelle_Hybride.V_vent_ref = 8;
			aCOMETH_Data_Ventilation_Naturelle_Hybride.Epsilon_Extr = a_RT_Data_Ventilation_Naturelle_Hybride.Epsilon_Extr;

			// The motor height is 2 above the zone height only when the zone is higher than 3 and
			// the typology is not an accommodation one; otherwise it is 2 above the conduit height
			// h_cond. GetIHeberg also writes I_Hebergement on the typology as a side effect.
			bool aCond_2m_au_dessus_zone = (aHauteurZone > 3) && (GetIHeberg(aTypologie_Base) != 1);

			if (aCond_2m_au_dessus_zone)
			{
				aCOMETH_Data_Ventilation_Naturelle_Hybride.h_mot = aHauteurZone + 2.0;
			}
			else
			{
				aCOMETH_Data_Ventilation_Naturelle_Hybride.h_mot = a_RT_Data_Ventilation_Naturelle_Hybride.h_cond + 2;
			}
			// Hybrid vents need a mechanical system. Natural vents skip all of these checks and do
			// not set the two hybrid flows.
			if (a_RT_Data_Ventilation_Naturelle_Hybride.id_type_vent == E_Type_Ventilation_NatHyb.Ventilation_Hybride)
			{
				if (a_RT_Data_Ventilation_Mecanique == null)
				{
					throw new RT_Data_Exception("Vous avez oublié de spécifier la assistance mécanique associée à votre ventilation hybride", a_RT_Data_Ventilation_Naturelle_Hybride, "Id_Systeme_Mecanique");
				}
				if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.Avis_Technique)
				{
					// Overrides the typology default for ihper, so it also changes the
					// fixed-bouche area computed further down.
					ihper = a_RT_Data_Ventilation_Mecanique.Dugd;
				}
				if (a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length < 1)
				{
					throw new RT_Data_Exception("Le vecteur des vitesses de vent doit possèder au moins une valeur", a_RT_Data_Ventilation_Mecanique, "V_vent_reg");
				}
				// Because the loop below requires the wind speeds to be non-increasing, the last
				// entry is the smallest one, so checking it alone rules out any negative value.
				if (a_RT_Data_Ventilation_Mecanique.V_vent_reg[checked(a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length - 1)] < 0.0)
				{
					throw new RT_Data_Exception("Le vecteur des vitesses de vent prises en compte pour le basculement de la ventilation hybride n'est pas valide car il y a des valeurs négatives", a_RT_Data_Ventilation_Mecanique, "V_vent_reg");
				}
				// Wind speeds must not increase along the vector: equal neighbours pass, and a
				// rise throws.
				for (int k = 1; k < a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length; k = checked(k + 1))
				{
					if (a_RT_Data_Ventilation_Mecanique.V_vent_reg[k] > a_RT_Data_Ventilation_Mecanique.V_vent_reg[checked(k - 1)])
					{
						throw new RT_Data_Exception("Le vecteur des vitesses de vent prises en compte pour le basculement de la ventilation hybride n'est pas valide car il n'est pas décroissant", a_RT_Data_Ventilation_Mecanique, "V_vent_reg");
					}
				}
				if (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length < 1)
				{
					throw new RT_Data_Exception("Le vecteur des températures extérieures doit possèder au moins une valeur", a_RT_Data_Ventilation_Mecanique, "Theta_ext_reg");
				}
				// Temperatures must not decrease along the vector: equal neighbours pass, and a
				// drop throws.
				for (int k = 1; k < a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length; k = checked(k + 1))
				{
					if (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[k] < a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[checked(k - 1)])
					{
						throw new RT_Data_Exception("Le vecteur des températures extérieures prises en compte pour le basculement de la ventilation hybride n'est pas valide car il n'est pas croissant", a_RT_Data_Ventilation_Mecanique, "Theta_ext_reg");
					}
				}
				// Pvent must have one row per wind speed and one column per temperature.
				if (a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length != a_RT_Data_Ventilation_Mecanique.Pvent.GetLength(0) || a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length != a_RT_Data_Ventilation_Mecanique.Pvent.GetLength(1))
				{
					throw new RT_Data_Exception("La matrice de puissance de l'assistance mécanique de ventilation n'a pas la bonne dimension", a_RT_Data_Ventilation_Mecanique, "Pvent");
				}
				// Weekly average of the peak and base flows, where 604800 is 168 × 3600 seconds,
				// scaled by Cdep and negated. Example: Cdep 1.25, ihper 14, peak 90 and base 45
				// give −1.25 × (1260 + 6930) / 604800 ≈ −0.01693.
				aCOMETH_Data_Ventilation_Naturelle_Hybride.Qv_rep_dep_ven_hyb = (0.0 - aCOMETH_Data_Ventilation_Naturelle_Hybride.Cdep) * (ihper * a_RT_Data_Ventilation_Naturelle_Hybride.qspec_rep_conv_pointe + checked(168 - ihper) * a_RT_Data_Ventilation_Naturelle_Hybride.qspec_rep_conv_base) / 604800.0;
				// Negated leak flow at the reference pressure: Nid × Kres × A_cond × 20^0.667,
				// using the same CKRES entry as Kres.
				aCOMETH_Data_Ventilation_Naturelle_Hybride.Qv_rep_fuite_ven_hyb = 0.0 - a_RT_Data_Ventilation_Naturelle_Hybride.Nid * CKRES[(uint)a_RT_Data_Ventilation_Naturelle_Hybride.Classe_Etancheite] * a_RT_Data_Ventilation_Naturelle_Hybride.A_cond * Math.Pow(PRef, 0.667);
			}
			if (a_RT_Data_Ventilation_Naturelle_Hybride.id_type_bouche == E_Type_Bouche_Extraction.Bouche_Fixe)
			{
				// The factor equals 1/(168 × 10 000), so the bracket is averaged over the 168
				// hours of a week and scaled by 10⁻⁴. Example: ihper 14, peak 100 and base 50 give
				// (1400 + 7700) × 5.95e-7 ≈ 0.005417.
				aCOMETH_Data_Ventilation_Naturelle_Hybride.A_bouche_eq = 5.952380952380953E-07 * (ihper * a_RT_Data_Ventilation_Naturelle_Hybride.A_sect_pointe + checked(168 - ihper) * a_RT_Data_Ventilation_Naturelle_Hybride.A_sect_base);
				aCOMETH_Data_Ventilation_Naturelle_Hybride.Qv_fuites_Pref = CKRES[(uint)a_RT_Data_Ventilation_Naturelle_Hybride.Classe_Etancheite] * a_RT_Data_Ventilation_Naturelle_Hybride.A_cond * Math.Pow(PRef, 0.667);
				// Orifice relation Cd × A × √(2/ρ) × √ΔP, evaluated at the reference pressure of
				// 20.
				aCOMETH_Data_Ventilation_Naturelle_Hybride.Qv_bouche_Pref = RT_Constantes.m_Cd * aCOMETH_Data_Ventilation_Naturelle_Hybride.A_bouche_eq * Math.Pow(2.0 / RT_Constantes.m_Rho_Ref, 0.5) * Math.Pow(PRef, 0.5);
			}
			// Area of a circle whose perimeter is Per_cond: P = 2πr gives πr² = P² / (4π).
			// Example: P = 0.5 gives 0.25 / 12.566 ≈ 0.0199.
			aCOMETH_Data_Ventilation_Naturelle_Hybride.A_section_cond = Math.Pow(a_RT_Data_Ventilation_Naturelle_Hybride.Per_cond, 2.0) / (Math.PI * 4.0);
			return aCOMETH_Data_Ventilation_Naturelle_Hybride;
		}

		/// <summary>
		/// Creates one shared instance on first read, keeps it in _instance, and returns that same
		/// object on every later read.
		/// </summary>
		public static Prepro_RT InstancePartagee
		{
			get
			{
				if (_instance == null)
				{
					_instance = new Prepro_RT();
				}
				return _instance;
			}
		}

		/// <summary>
		/// Raises a status message before pre-processing, then passes the whole project to the
		/// Convert_Data overload that takes a project.
		/// </summary>
		internal COMETH.COMETH_Data_Projet Convert(RT_Data_Projet aRT_Data_Projet)
		{
			Status.Declenche_Status("Pré-traitement des données d'entrée");
			return Convert_Data(aRT_Data_Projet);
		}

		/// <summary>
		/// Array.CopyTo widens each float to double during the copy; the result has the same length
		/// as the input.
		/// </summary>
		internal static double[] Convert_Double(float[] aT)
		{
			double[] result = new double[aT.Length];
			aT.CopyTo(result, 0);
			return result;
		}

		/// <summary>
		/// Returns 1 for the listed accommodation typologies and 0 otherwise, and writes the same
		/// value to I_Hebergement so the typology keeps it. The checks use is, so subclasses of a
		/// listed typology also count.
		/// </summary>
		private static int GetIHeberg(Typologie_Base aTypologie_Base)
		{
			if (aTypologie_Base is Typologie_Residentiel
				|| aTypologie_Base is Typologie_Secondaire_Nuit
				|| aTypologie_Base is Typologie_Foyer_JT
				|| aTypologie_Base is Typologie_CiteU
				|| aTypologie_Base is Typologie_Hotel_1s_Nuit
				|| aTypologie_Base is Typologie_Hotel_2s_Nuit
				|| aTypologie_Base is Typologie_Hotel_3s_Nuit
				|| aTypologie_Base is Typologie_Hotel_4s_Nuit
				|| aTypologie_Base is Typologie_Hotel_4s_Nuit
				|| aTypologie_Base is Typologie_Etablissement_Sanitaire_Avec_Hebergement
				|| aTypologie_Base is Typologie_Hopital_Nuit)
			{
				aTypologie_Base.I_Hebergement = 1;
				return 1;
			}
			aTypologie_Base.I_Hebergement = 0;
			return 0;
		}

		/// <summary>
		/// Returns the position of an exact (alpha, beta) pair in two parallel lists, appending the
		/// pair when it is absent. Both lists must stay the same length, since the loop walks the
		/// alpha list and reads beta at the same index. Doubles are compared for exact equality.
		/// Example: with pairs (0, 90) and (180, 90), asking for (180, 90) returns 1, and asking
		/// for (90, 90) appends it and returns 2.
		/// </summary>
		internal int Find_Orientation(double aAlpha, double aBeta, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta)
		{
			if (aCollect_Ori_Beta != null)
			{
				if (aCollect_Ori_Alpha != null)
				{
					for (int j = 0; j < aCollect_Ori_Alpha.Count; j = checked(j + 1))
					{
						if (aAlpha == aCollect_Ori_Alpha[j] && aBeta == aCollect_Ori_Beta[j])
						{
							return checked((int)j);
						}
					}
				}
			}
			aCollect_Ori_Alpha.Add(aAlpha);
			aCollect_Ori_Beta.Add(aBeta);
			return checked(aCollect_Ori_Beta.Count - 1);
		}

		/// <summary>
		/// Derives one reference factor from the climate zone, the altitude class, Loc_Occ_Pass,
		/// ExpoBr and the two angles. It then writes Sw1 = 0, Sw2 = Sw3 = half the factor, and Tli
		/// = Tlid = the factor. The zone comes from RT_DonneesSimulations.Instance, so it must be
		/// set before the call. Combinations that match no branch leave the factor at 0, so every
		/// output is then 0.
		/// </summary>
		internal void Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(double aAlpha, double aBeta, int aLoc_Occ_Pass, int aExpoBr, int aDepartement, RT2012.Entree.Eex.E_Classe_Altitude aAltitude, ref double aSw1, ref double aSw2, ref double aSw3, ref double aTli, ref double aTlid)
		{
			double num = 0.0;
			E_Zone_Climatique zc = RT_DonneesSimulations.Instance.Zone_Climatique_ThBC;
			bool zoneFroide;
			// The coldest band covers H1A and H2A at any altitude, H1B and H2B above 400 m, and
			// H1C and H2C above 800 m.
			switch (zc)
			{
				case E_Zone_Climatique.H1A:
				case E_Zone_Climatique.H2A:
					zoneFroide = true;
					break;
				default:
					zoneFroide = ((zc == E_Zone_Climatique.H1B || zc == E_Zone_Climatique.H2B) && (aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus || aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m))
						|| ((zc == E_Zone_Climatique.H1C || zc == E_Zone_Climatique.H2C) && aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m);
					break;
			}
			if (zoneFroide)
			{
				// With Loc_Occ_Pass 0 the factor depends on ExpoBr: 1 uses the higher pair of
				// values, 2 or more uses the lower pair, and 0 or below leaves the factor at 0.
				if (aLoc_Occ_Pass == 0)
				{
					if (aExpoBr == 1)
					{
						// An alpha from 135 to 225 inclusive gets the higher value of each pair.
						if (135.0 <= aAlpha && aAlpha <= 225.0)
						{
							num = 0.65;
						}
						else
						{
							num = 0.45;
						}
						// Tested after the alpha rule, so a beta from 0 up to but not including 30
						// overrides it. Example: alpha 180 with beta 90 gives 0.65, so Sw2 = Sw3 =
						// 0.325; with beta 10 it gives 0.25.
						if (0.0 <= aBeta && aBeta < 30.0)
						{
							num = 0.25;
						}
					}
					if (aExpoBr >= 2)
					{
						if (135.0 <= aAlpha && aAlpha <= 225.0)
						{
							num = 0.45;
						}
						else
						{
							num = 0.25;
						}
						if (0.0 <= aBeta && aBeta < 30.0)
						{
							num = 0.15;
						}
					}
				}
				else if (aLoc_Occ_Pass == 1)
				{
					// With Loc_Occ_Pass 1 only beta counts: below 30 gives 0.45, 30 to 90 gives
					// 0.65, and any other beta leaves 0.
					if (0.0 <= aBeta && aBeta < 30.0)
					{
						num = 0.45;
					}
					else if (30.0 <= aBeta && aBeta <= 90.0)
					{
						num = 0.65;
					}
				}
				else
				{
					// Only this band rejects a Loc_Occ_Pass other than 0 or 1; the later bands
					// leave the factor at 0 for such values.
					throw new RT_Data_Exception("La valeur du Loc_Occ_Pass dans les baies doit être 0 (Faux) ou 1 (Vrai)");
				}
			}
			else if ((((zc == E_Zone_Climatique.H1B || zc == E_Zone_Climatique.H2B) && aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Inferieure_ou_egale_a_400m)) || (((zc == E_Zone_Climatique.H1C || zc == E_Zone_Climatique.H2C) && (aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Inferieure_ou_egale_a_400m || aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus))) || (((zc == E_Zone_Climatique.H2D || zc == E_Zone_Climatique.H3) && (aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus || aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m))))
			{
				// The middle band covers H1B and H2B up to 400 m, H1C and H2C up to 800 m, and H2D
				// and H3 above 400 m. Its pairs are one step lower than those of the coldest band.
				if (aLoc_Occ_Pass == 0)
				{
					if (aExpoBr == 1)
					{
						if (135.0 <= aAlpha && aAlpha <= 225.0)
						{
							num = 0.45;
						}
						else
						{
							num = 0.25;
						}
						if (0.0 <= aBeta && aBeta < 30.0)
						{
							num = 0.15;
						}
					}
					if (aExpoBr >= 2)
					{
						if (135.0 <= aAlpha && aAlpha <= 225.0)
						{
							num = 0.25;
						}
						else
						{
							num = 0.15;
						}
						if (0.0 <= aBeta && aBeta < 30.0)
						{
							num = 0.1;
						}
					}
				}
				else if (aLoc_Occ_Pass == 1)
				{
					if (0.0 <= aBeta && aBeta < 30.0)
					{
						num = 0.45;
					}
					else if (30.0 <= aBeta && aBeta <= 90.0)
					{
						num = 0.65;
					}
				}
			}
			else if ((((zc == E_Zone_Climatique.H2D || zc == E_Zone_Climatique.H3) && aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Inferieure_ou_egale_a_400m)) && aLoc_Occ_Pass == 0)
			{
				// Warmest band, H2D and H3 up to 400 m with Loc_Occ_Pass 0. Both ExpoBr cases use
				// 0.25 and 0.15, and a low beta gives 0.1 for ExpoBr 1 and 0 for 2 or more.
				if (aExpoBr == 1)
				{
					if (135.0 <= aAlpha && aAlpha <= 225.0)
					{
						num = 0.25;
					}
					else
					{
						num = 0.15;
					}
					if (0.0 <= aBeta && aBeta < 30.0)
					{
						num = 0.1;
					}
				}
				if (aExpoBr >= 2)
				{
					if (135.0 <= aAlpha && aAlpha <= 225.0)
					{
						num = 0.25;
					}
					else
					{
						num = 0.15;
					}
					if (0.0 <= aBeta && aBeta < 30.0)
					{
						num = 0.0;
					}
				}
			}
			else if ((((zc == E_Zone_Climatique.H2D || zc == E_Zone_Climatique.H3) && aAltitude == RT2012.Entree.Eex.E_Classe_Altitude.Inferieure_ou_egale_a_400m)) && aLoc_Occ_Pass == 1)
			{
				// For Loc_Occ_Pass 1 in the warmest band, a beta from 0 to 90 gives 0.45 in both
				// ranges.
				if (0.0 <= aBeta && aBeta < 30.0)
				{
					num = 0.45;
				}
				else if (30.0 <= aBeta && aBeta <= 90.0)
				{
					num = 0.45;
				}
			}
			// Sw1 is always 0, and the two other solar factors split the reference value equally.
			aSw1 = 0.0;
			aSw2 = 0.5 * num;
			aSw3 = 0.5 * num;
			aTli = num;
			aTlid = num;
		}
	}
}
