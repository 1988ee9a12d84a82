/// <summary>
/// RE2020.Services.PreProcessing.E_Hauteur_EA
/// </summary>
namespace RE2020.Services.PreProcessing;

#region Enumeration
/// <summary>
///  Hauteur d'installation des panneaux
/// </summary>
internal enum E_Hauteur_EA
{
    /// <summary>
    /// Being 0, Altitude_Basse is what an unset field holds.
    /// </summary>
    Altitude_Basse = 0,
    Altitude_Haute,
}
#endregion
