/*
 * Holds a programme type and one Theta value for heating, and the same pair for cooling, all
 * settable.
 */
#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface d'une relance
	/// </summary>
	interface NORBEMEX_Relance : IObjetBase
	{
		RT_Type_Pgrm_Ch Type_Pgrm_Ch { get; set; }
		RT_Type_Pgrm_Fr Type_Pgrm_Fr { get; set; }
		double Theta_iich { get; set; }
		double Theta_iifr { get; set; }
	}
}
