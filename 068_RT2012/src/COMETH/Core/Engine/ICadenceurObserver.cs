// Brought from 046_RE2020 (Core/Engine/ICadenceurObserver.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    public interface ICadenceurObserver
    {
        /// <summary>
        /// Receives the current simulation step together with the total simulation duration.
        /// </summary>
        void UpdateValues(int aTsimul, int aDureeSimul);

        void Init();
    }
}
