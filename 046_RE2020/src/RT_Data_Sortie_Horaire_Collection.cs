#region Using
using System;
using System.Collections.Generic;
using System.ComponentModel;
#endregion

namespace RE2020
{
	/// <summary>
	/// A fixed day of 24 hourly entries created up front.
	/// </summary>
	public class RT_Data_Sortie_Horaire_Collection : RT_Data_Base_Collection
	{
		#region Accesseurs
		/// <summary>
		/// Accesseur indexe permettant d'obtenir la ligne de donnee a l'indice fourni
		/// </summary>
		/// <param name="aIndice">Indice dans la collection</param>
		public RT_Data_Sortie_Horaire this[int aIndice]
		{
			// The argument is the list position, so this[5] is the entry with Heure 5.
			get { return (RT_Data_Sortie_Horaire)this.List[aIndice]; }
		}
		#endregion

		/// <summary>
		/// Ajoute une sortie horaire a la liste
		/// </summary>
		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		[BrowsableAttribute(false)]
		public void Add(RT_Data_Sortie_Horaire aSortie)
		{
			// Appends after the 24 prefilled entries, so one call makes a 25th item.
			List.Add(aSortie);
		}

		#region Constructeur(s) / Destructeur

		public RT_Data_Sortie_Horaire_Collection()
		{
			// Index and Heure both equal the position, 0 to 23.
			for (int lOcc = 0; lOcc < 24; lOcc++)
			{
				RT_Data_Sortie_Horaire lDonnee = new RT_Data_Sortie_Horaire
				{
					Index = lOcc,
					Heure = lOcc
				};
				Add(lDonnee);
			}

		}

		#endregion

	}
}
