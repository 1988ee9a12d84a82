/*
 * Fixed 12-slot monthly collection built the same way as the hourly one but numbered from 1, with
 * a typed indexer over the underlying list.
 */
using System.Runtime.InteropServices;
using keru = System.ComponentModel;

namespace RE2020.Sortie.RT_Data_Sortie_Periodique
{
	[ClassInterface( ClassInterfaceType.AutoDual )] [ProgId( "RE2020.Sortie.Data_RT_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection" )]
	public class RT_Data_Sortie_Mensuelle_Collection : RE2020.Sortie.RT_Data_Base_Collection
	{
		/// <summary>
		/// Constructeur
		/// </summary>
		public RT_Data_Sortie_Mensuelle_Collection()
		{
			// Months are added in order from 1 to 12 while list positions start at 0, so the
			// indexer is offset by one: this[0] holds Mois 1, this[11] holds Mois 12, and this[12]
			// has no entry.
			for (int i = 1; i < 13; i++) Add(new RT_Data_Sortie_Mensuelle() { Index = i, Mois = i });
		}

		/// <summary>
		/// Proriété par défaut
		/// </summary>
		public RE2020.Sortie.RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle this[int aIndice] { get => (RT_Data_Sortie_Mensuelle)this.List[aIndice]; }

		/// <summary>
		/// Ajout d'un Sortie à la collection
		/// </summary>
		/// <param name="aSortie"></param>
		[keru.Browsable(false)]
		[keru.EditorBrowsable(keru.EditorBrowsableState.Never)]
		public void Add(RT_Data_Sortie_Mensuelle aSortie) { this.List.Add(aSortie); }
	}
}
