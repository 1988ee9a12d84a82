using RE2020.Core;
using RE2020.GARTARADecoration;
using static System.Net.Mime.MediaTypeNames;


namespace RE2020.Core.Engine
{
    #region Methodes d'interfaces autorisées
    //Seul point d'entree pour les calculs
    delegate void DCalcul_Reseau();
    /// <summary>
    /// Parameterless void delegates: a step hooked here gets no input and returns nothing, so it
    /// reads and writes only the state of its target object.
    /// </summary>
    delegate void DCalcul_Energies_Pertes();
    #endregion
}
