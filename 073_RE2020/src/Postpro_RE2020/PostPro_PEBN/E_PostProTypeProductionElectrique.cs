using ANO_Createur_Acteur;
using ANO_Createur_Acteur_WPF;
using ANO_Dimelec;
using ANO_DimElec_Network;
using ANO_DimElec_Network_WPF;
using ANO_Outils;
using ANO_Outils_WPF;
using ANO_Projet;
using ANO_Projet_WPF;
using ANO_Range;
using ANO_Range_WPF;
using RentaRo;
using RentaRoWPF;
using CSTB_Generic_CalculationService_WPF;
using RE2020.Extensions.Interfaces_Extension;
using RE2020.Sortie.RT_Data_Sortie;

namespace RE2020.Postpro_RE2020.PostPro_PEBN
{
	/// <summary>
	/// This enum has no XmlEnum attributes, so XML uses the member names. Renaming a member, or
	/// reordering when int values are stored, changes the stored data.
	/// </summary>
	public enum E_PostProTypeProductionElectrique
	{
		PV,
		Cogeneration
	}
}
