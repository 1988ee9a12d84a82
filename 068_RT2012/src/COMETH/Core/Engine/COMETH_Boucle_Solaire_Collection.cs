// Brought from 046_RE2020 (Core/Engine/COMETH_Boucle_Solaire_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Boucle_Solaire;
namespace COMETH
{
    /// <summary>
    /// Collection of solar loops with no behaviour beyond its base.
    /// </summary>
    public class COMETH_Boucle_Solaire_Collection : COMETH_Collection_Base<IMoteur_Boucle_Solaire>
    {
        public COMETH_Boucle_Solaire_Collection() : base() { }
    }
}
