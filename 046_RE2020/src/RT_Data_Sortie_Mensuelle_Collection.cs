/*
 * A typed list of monthly outputs that starts with twelve entries, Mois and Index 1 to 12, so
 * indexer position 0 is month 1 and position 11 is month 12.
 */
#region Using
using System;
using System.Collections.Generic;
using System.ComponentModel;
#endregion

namespace RE2020
{
	public class RT_Data_Sortie_Mensuelle_Collection : RT_Data_Base_Collection
	{
		#region Accesseurs
		/// <summary>
		/// Accesseur indexe permettant d'obtenir la ligne de donnee a l'indice fourni
		/// </summary>
		/// <param name="aIndice">Indice dans la collection</param>
		public RT_Data_Sortie_Mensuelle this[int aIndice]
		{
			get { return (RT_Data_Sortie_Mensuelle)this.List[aIndice]; }
		}
		#endregion

		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		[BrowsableAttribute(false)]
		public void Add(RT_Data_Sortie_Mensuelle aSortie)
		{
			List.Add(aSortie);
		}

		#region Constructeur(s) / Destructeur

		public RT_Data_Sortie_Mensuelle_Collection()
		{
			// Add appends, so calling Add again later creates a 13th entry instead of replacing a
			// month.
			for (int lOcc = 1; lOcc < 13; lOcc++)
			{
				RT_Data_Sortie_Mensuelle lDonnee = new RT_Data_Sortie_Mensuelle
				{
					Index = lOcc,
					Mois = lOcc
				};
				Add(lDonnee);
			}

		}

		#endregion
	}
}
