// Brought from 046_RE2020 (Core/Engine/COMETH_Ballon_Decentralise_PCAD_Extension.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012;

namespace COMETH
{
    public class COMETH_Ballon_Decentralise_PCAD_Extension : COMETH_Ballon_Decentralise_PCAD
    {
        /// <summary>
        /// The caller attaches this through the setter; it is null until then.
        /// </summary>
        public IMoteur_Ballon_Decentralise_PCAD_Extension Extension { get; set; }

        /// <summary>
        /// All four arguments go straight to the base constructor, and this class adds no state of
        /// its own.
        /// </summary>
        public COMETH_Ballon_Decentralise_PCAD_Extension(COMETH_Data_Assemblage_Ballon_Decentralise_PCAD aAssemblage_Ballon, COMETH_Data_Sortie_Ballon_PCAD aData_Sortie_Assemblage_Ballon_D_PCAD, int aPos_Gen, int aId_raccord_gnr)
            : base(aAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_D_PCAD, aPos_Gen, aId_raccord_gnr)
        {

        }



        /// <summary>
        /// Because of new, which method runs depends on the reference's static type: a call through
        /// a base-typed variable runs the base method directly.
        /// </summary>
        public new void Calcul_Consommation_Ch()
        {
            base.Calcul_Consommation_Ch();
        }
    }
}
