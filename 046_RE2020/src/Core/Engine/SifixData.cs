using RE2020.Core;
using RE2020.Core.Data;
using RE2020.GARTARADecoration;
using RE2020.Extension;
using RE2020.Moteur.Distribution;
using RE2020.Moteur.Distribution.Data;
using RE2020.Moteur.Inertie;
using RE2020.Moteur.Vent_Double_Flux;
using Vertigo.Decoration;
using Vertigo.Library;
using static System.Net.Mime.MediaTypeNames;
using static System.Runtime.InteropServices.JavaScript.JSType;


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
