using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
	/// <summary>
	/// Types de fonctionnement du générateur
	/// </summary>
	 public enum E_Id_FouGen
	{
		/// <summary>
		/// Chauffage
		/// </summary>
		Chauffage = 1,

		/// <summary>
		/// Refroidissement
		/// </summary>
		Refroidissement = 2,

		/// <summary>
		/// ECS
		/// </summary>
		ECS = 3,

		/// <summary>
		/// Chauffage et ECS
		/// </summary>
		Chauffage_et_ECS = 4,

		/// <summary>
		/// Chauffage et refroidissement
		/// </summary>
		Chauffage_et_Refroidissement = 5,
	}
}
