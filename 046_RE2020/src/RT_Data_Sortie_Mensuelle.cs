/*
 * One monthly output: a month number and a double value, creatable only within this assembly.
 */
#region Using
#endregion

namespace RE2020
{
	public class RT_Data_Sortie_Mensuelle : RT_Data_Sortie_Base
	{
		#region Proprietees 
		public int Mois { get; set; }
		public double Valeur { get; set; }
		#endregion

		#region Constructeur(s) / Destructeur
		internal RT_Data_Sortie_Mensuelle()
		{

		}
		#endregion
	}
}
