using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    /// <summary>
    /// Fonction du générateur ou plus précisément le service associé au générateur
    /// </summary>
    public enum E_Fonction_Generateur{
		/// <summary>
		/// Single service of a generator; these values match the single-service codes of
		/// E_Id_FouGen.
		/// </summary>
		Chauffage = 1,
		Refroidissement = 2,
		ECS = 3
    }
}
