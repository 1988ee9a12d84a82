#region Path et encodage
// RT_Source_Ballon_Base.cs : Classe de base des sources de ballon
#endregion
#region version log
/* RT_Source_Ballon_Base.cs
 * 02/06/2025
 * */
#endregion


namespace RE2020
{
    /// <summary>
    /// Hérite de la classe partielle des paramètres d'entrée RT_Data_Source_Ballon
    /// </summary>
    public abstract class RT_Data_Source_Ballon_Base : RT_Data_Source_Ballon, IRT_Data_Source_Ballon_Base, IRT_Data_Generateur
    {
    }
}
