/*
 * Converts RT zone input into COMETH simulation data. For each group of a zone,
 * Convert_Data_Permea picks a 4 Pa surface permeability, which a sensitivity study may override,
 * and turns it into leakage coefficients. It then adds windward, leeward and, if there is roof
 * area, roof openings with their pressure coefficients. Convert_Data copies the Puits_Climatique
 * parameters into a COMETH record. Both are static helpers of the partial Prepro_RT class and keep
 * no state between calls.
 */
using System;
using System.Linq;
using RT2012.Entree.Bat;
using RT2012.Typologie;
using RT2012.Entree.Eex;
using RT2012.Entree.Ven;
using COMETH.Data.Entree.Ven.Data_Permeabilite;
using RT2012.Constantes;
using COMETH.Data.Entree.Ven.Data_Puits_Climatique;
using RT2012.Extensions;
using COMETH;

namespace RT2012.Prepro_RT2012
{
	static partial class Prepro_RT
	{

		/// <summary>
		/// Adds openings to the groups of aZone in place and returns that same instance. The RT
		/// zone supplies heights and the traversing flag, and the typology supplies usage and the
		/// default permeability.
		/// </summary>
		internal static COMETH_Data_Zone Convert_Data_Permea(RT_Data_Zone aRT_Data_Zone, COMETH_Data_Zone aZone, Typologie_Base aTypologie, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
		{
			double PRF = aZone.Hauteur_Moyenne;
			E_Ecrantage l_Ecrantage = E_Ecrantage.Normal; // Ecrantage normal

			// Opening heights sit at a quarter and three quarters of the zone height, capped at
			// 15: a height of 20 gives {3.75, 11.25}, and a height of 8 gives {2, 6}.
			double[] z = new double[2] { 0.25 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15), 0.75 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15) };
			double Cp;

			Prepro_ventilation_Conventionnel l_ventilation_conv = new Prepro_ventilation_Conventionnel();
			double unite_demi_heure = 3600;

			foreach (COMETH_Data_Groupe l_Groupe in aZone.Groupe_Collection)
			{
				// Relies on each COMETH group's Index matching its position in the RT zone's group
				// collection.
				RT_Data_Groupe l_RT_Groupe = (RT_Data_Groupe)aRT_Data_Zone.Groupe_Collection.GetElementAtIndex(l_Groupe.Index);

                double Q4PaSurf_Utilise = 0;
				//0 Valeur saisie par l'utilisateur (Attention ça peut être aussi la tabulée si on a tapé la mesure test à Défaut), 1 Valeur réglementaire demandé 
				if ((l_RT_Groupe.Permeabilite.Valeur_Saisie_Defaut_Q4PaSurf == E_Valeur_Saisie_Defaut.Valeur_Saisie )
					|| (aTypologie.Usage == RT_Usage.Maison_individuelle)
					|| (aTypologie.Usage == RT_Usage.Residentiel_collectif))
				{
					Q4PaSurf_Utilise = l_RT_Groupe.Permeabilite.Q4PaSurf;
				}
				else
				{
					// Only non-residential usages whose value was not entered reach the typology
					// default; residential usages keep the entered value whatever the flag says.
					Q4PaSurf_Utilise = aTypologie.Q4PaSurf_Defaut();
				}

				double Q4PaSurf;
                // The study override applies only when the usage matches, checked on the RT zone's
                // usage. The tertiary case halves the chosen value, so 1.2 becomes 0.6, and every
                // other combination keeps it.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_RTex && aRT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
					Q4PaSurf = 0.2;
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_LC && aRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif)
					Q4PaSurf = 0.6;
				else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_Tertiaire && aRT_Data_Zone.Usage != RT_Usage.Maison_individuelle && aRT_Data_Zone.Usage != RT_Usage.Residentiel_collectif)
					Q4PaSurf = 0.5 * Q4PaSurf_Utilise;
				else
					Q4PaSurf = Q4PaSurf_Utilise;

				double n_q4 = 2.0 / 3;

				// With exponent 2/3, the coefficient times the reference pressure difference
				// raised to n_q4 gives back Q4PaSurf times the area over 3600. Deb_Fuites1 takes a
				// quarter of Af because four openings share it.
				double Deb_Fuites1 = Q4PaSurf * 0.25 * l_Groupe.Af / unite_demi_heure / Math.Pow(RT_Constantes.m_DeltaP_Ref2, n_q4);
				double Deb_Fuites2 = Q4PaSurf * (l_Groupe.At) / unite_demi_heure / Math.Pow(RT_Constantes.m_DeltaP_Ref2, n_q4);

				// Convertion data_groupeMerge
				Cp = l_ventilation_conv.Get_Cp(PRF, E_Facade_vent.facade_au_vent, l_Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
				// The windward facade gets two openings, at the lower and upper heights.
				l_Groupe.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(Deb_Fuites1, z[0], Cp, n_q4));
				l_Groupe.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(Deb_Fuites1, z[1], Cp, n_q4));

				// The leeward facade gets the same two flows with its own pressure coefficient.
				Cp = l_ventilation_conv.Get_Cp(PRF, E_Facade_vent.facade_sous_le_vent, l_Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
				l_Groupe.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(Deb_Fuites1, z[0], Cp, n_q4));
				l_Groupe.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(Deb_Fuites1, z[1], Cp, n_q4));

				// The roof opening is added only when the zone's At_zone is non-zero. It uses the
				// At-based flow and the uncapped zone height.
				if (aZone.At_zone != 0)
				{
					Cp = l_ventilation_conv.Get_Cp(PRF, E_Facade_vent.facade_toiture80, l_Ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
					l_Groupe.Permeabilite_Collection.Add(new COMETH_Data_Permeabilite(Deb_Fuites2, aRT_Data_Zone.Hauteur_Zone, Cp, n_q4));
				}
			}
			return aZone;
		}

		internal static COMETH_Data_Puits_Climatique Convert_Data(RT_Data_Puits_Climatique a_RT_Data_Puits_Climatique)
		{
			
			COMETH_Data_Puits_Climatique l_Data_PC = new COMETH_Data_Puits_Climatique();

			// This five-entry table is indexed by Type_Sol cast to int, so a value outside 0–4
			// throws IndexOutOfRangeException.
			double[] l_gm_Sol = new double[] { 1.0, 0.9, 0.98, 1.04, 1.05 };

			l_Data_PC.Index = a_RT_Data_Puits_Climatique.Index;					// Indice Puits climatique
			l_Data_PC.d_i =  a_RT_Data_Puits_Climatique.d_i;						// Diametre interieur tube
			l_Data_PC.e_p = a_RT_Data_Puits_Climatique.e_p;						// Epaisseur tube
			l_Data_PC.L = a_RT_Data_Puits_Climatique.L;							// Longueur tube
			l_Data_PC.Lamda_tube=a_RT_Data_Puits_Climatique.Lamda_tube; 			// Conductivite du tube
			l_Data_PC.n_d = a_RT_Data_Puits_Climatique.n_d;						// Nombre tube
			l_Data_PC.gm = l_gm_Sol[(int)a_RT_Data_Puits_Climatique.Type_Sol];  // Coef. PC Type_Sol
			l_Data_PC.Z = a_RT_Data_Puits_Climatique.Z;							// Profondeur pose tube
			// Stores the underlying integer of the management enum.
			l_Data_PC.Is_ByPassed = (int)a_RT_Data_Puits_Climatique.Type_gest_PC;				// 0 PC  1 PC+BP
			l_Data_PC.T_ext_bp_ete = a_RT_Data_Puits_Climatique.T_ext_bp_ete;		// Te>Te_bp_ete      en periode estivale BP activé
			l_Data_PC.T_ext_bp_hiver = a_RT_Data_Puits_Climatique.T_ext_bp_hiver;	// Te<Te_bp_hiver    en periode hivernal BP activé
			l_Data_PC.T_int_bp_ete = a_RT_Data_Puits_Climatique.T_int_bp_ete;		// Ti>Te             en periode estivale BP ativé
			l_Data_PC.T_int_bp_hiver = a_RT_Data_Puits_Climatique.T_int_bp_hiver;	// Ti<Te             en periode hivernale BP ativé

			return l_Data_PC;
		}
	}
}
