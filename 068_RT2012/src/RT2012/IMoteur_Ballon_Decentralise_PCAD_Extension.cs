// Brought from 046_RE2020 (IMoteur_Ballon_Decentralise_PCAD_Extension.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace RT2012
{
    /// <summary>
    /// Engine of a Titre V decentralised tank fed by a solar loop.
    /// </summary>
    public interface IMoteur_Ballon_Decentralise_PCAD_Extension : IMoteur_Extension
    {
    }
}
