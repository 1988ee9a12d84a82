/*
 * Fixed 24-slot hourly collection: the constructor adds one RT_Data_Sortie_Horaire for each hour,
 * and the indexer returns the entry at a list position cast back to that type.
 */
using System.Runtime.InteropServices;
using keru = System.ComponentModel;

namespace RE2020.Sortie.RT_Data_Sortie_Periodique
{
	[ClassInterface( ClassInterfaceType.AutoDual )] [ProgId( "RE2020.Sortie.Data_RT_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection" )]
	public class RT_Data_Sortie_Horaire_Collection : RE2020.Sortie.RT_Data_Base_Collection
	{
		/// <summary>
		/// Constructeur
		/// </summary>
		public RT_Data_Sortie_Horaire_Collection()
		{
			// Index and Heure both take the loop counter, so after construction this[i] has Heure
			// i; for example this[23] holds hour 23, and no position outside 0 to 23 has an entry.
			for (int i = 0; i < 24; i++) Add(new RT_Data_Sortie_Horaire() { Index = i, Heure = i });
		}

		/// <summary>
		/// Proriété par défaut
		/// </summary>
		public RE2020.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire this[int aIndice] { get => (RT_Data_Sortie_Horaire)this.List[aIndice]; }

		/// <summary>
		/// Ajout d'un Sortie à la collection
		/// </summary>
		/// <param name="aSortie"></param>
		[keru.Browsable(false)]
		[keru.EditorBrowsable(keru.EditorBrowsableState.Never)]
		public void Add(RT_Data_Sortie_Horaire aSortie) { this.List.Add(aSortie); }
	}
}
