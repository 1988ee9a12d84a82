/*
 * Numbers five dimming or threshold lighting modes from 0, where 0 means neither management nor a
 * manual switch.
 */
using System;

namespace COMETH.Moteur.Ecl.Eclairage
{
	/// <summary>
	/// Type de gradation
	/// </summary>
	internal	enum E_Grad_Ecl
	{
		Pas_gestion_pas_interrupteur_manuel					= 0,
		Gradation_manuelle_en_fonction_de_lumiere_du_jour	= 1,
		Gradation_automatique_a_eclairement_constant		= 2,
		Allumage_extinction_par_detection_seuil				= 3,
		Extinction_par_franchissement_seuil					= 4
	}

}
