/*
 * Declares the settable data of a linear loss: orientation and mask ids, length Ll, Psil and bl,
 * four Sfl values split by vegetated or not and by year or summer, a simulation window and a state
 * id.
 */
#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface des données des déperditions linéaires
	/// </summary>
	interface NORBEMEX_Lineaire : IObjetBase
	{
		int Id_Ori { get; set; }
		int[] Id_Mas { get; set; }
		double Ll { get; set; }

		double Sfl_NonVegetalise_annee { get; set; }
		double Sfl_NonVegetalise_ete { get; set; }
		double Sfl_Vegetalise_annee { get; set; }
		double Sfl_Vegetalise_ete { get; set; }

		double Psil { get; set; }
		double bl { get; set; }
		bool Is_Vegetalise { get; set; }

		int T_Simul_Deb_V { get; set; }
		int T_Simul_Fin_V { get; set; }
		bool Is_Detail_Calcul { get; set; }
		int Id_Et { get; set; }
	}
}
