// Brought from 046_RE2020 (Core/Engine/SifixData.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using static System.Net.Mime.MediaTypeNames;


namespace COMETH
{
    #region Methodes d'interfaces autorisées
    //Seul point d'entree pour les calculs
    public delegate void DCalcul_Reseau();
    /// <summary>
    /// Parameterless void delegates: a step hooked here gets no input and returns nothing, so it
    /// reads and writes only the state of its target object.
    /// </summary>
    public delegate void DCalcul_Energies_Pertes();
    #endregion
}
