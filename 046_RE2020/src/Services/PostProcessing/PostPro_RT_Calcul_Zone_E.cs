/*
 * Records each zone's outdoor dry-bulb temperature and total horizontal solar irradiation over a
 * 24-hour window near the end of the simulation. It is called once per simulated hour, and hours
 * outside the window are ignored.
 */
using RE2020.Core.Engine;
using RE2020.Services;
using RE2020.Core;
using RE2020.Services.Typologie;

namespace RE2020.Services.PostProcessing
{
	class PostPro_RT_Calcul_Zone_E : COMETH_Objet
	{
		/*************************************************************
		* Handling des OnEndHour (Annexe E)
		*************************************************************/
		public void Post_Traitement_Horaire(RT_Data_Sortie_Zone_E aRT_Data_Sortie_Zone_E, COMETH_Data_Sortie_Zone aData_Sortie_Zone)
		{
			int lJourNum_22_24;
			int lJourNum_22_24_max;
			// Residential zones use the last 24 hours; other typologies use the 24 hours ending 48
			// hours before the end. Example: with Duree_Simul at 8760, residential zones store
			// hours 8736–8759 and others store hours 8688–8711.
			if (aRT_Data_Sortie_Zone_E.Typologie is Typologie_Residentiel)
			{
				lJourNum_22_24 = Cadenceur.Duree_Simul.Valeur - 24;				
				lJourNum_22_24_max = Cadenceur.Duree_Simul.Valeur;
			}
			else
			{
				lJourNum_22_24 = Cadenceur.Duree_Simul.Valeur - 72;
				lJourNum_22_24_max = Cadenceur.Duree_Simul.Valeur - 48;
			}

			
			int lHour = Cadenceur.T_Simul.Valeur;

			if ( (lHour >= lJourNum_22_24)&&(lHour < lJourNum_22_24_max) )
			{
				// ===========  Données climatiques  ===========

				// Tps [°C] Température sèche extérieure
				double lTheta_Ext = Climat.Theta_ext.Valeur;
				// Hour minus window start runs from 0 to 23, so both output series need at least
				// 24 entries.
				aRT_Data_Sortie_Zone_E.Theta_Ext[lHour - lJourNum_22_24].Valeur = lTheta_Ext;
						
				// Isr-horiz [W/m²] Irradiation solaire  sur un plan horizontal
				double lTilt = 0.0;
				double lOrientation = 0.0;
				double lInternal_Ray_Direct = EnvironnementProcheDuProjet.Calcul_Internal_Ray_Direct(lTilt,lOrientation);
				double lInternal_Ray_refl = EnvironnementProcheDuProjet.Calcul_Internal_Ray_refl(lTilt);
				double lInternal_Ray_Diffus = EnvironnementProcheDuProjet.Calcul_Internal_Ray_Diffus(lTilt);
				double lInternal_Ray = lInternal_Ray_Direct + lInternal_Ray_refl + lInternal_Ray_Diffus;

				aRT_Data_Sortie_Zone_E.Isr_Horiz[lHour - lJourNum_22_24].Valeur = lInternal_Ray;
			}
		}
	}
}
