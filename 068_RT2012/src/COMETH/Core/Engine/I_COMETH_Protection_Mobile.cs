// Brought from 046_RE2020 (Core/Engine/I_COMETH_Protection_Mobile.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Every member here is get-only, so code that sees an object only through this interface can
    /// read the Sw and Tl values but cannot assign them. The one method is the only member that
    /// takes input.
    /// </summary>
    public interface I_COMETH_Protection_Mobile
    {
        /// <summary>
        /// The nine Sw values form a three-by-three set: indices 1 to 3, each crossed with the
        /// suffixes Dir, Dif and Ref.
        /// </summary>
        double Sw1_Dir {get;}

        double Sw2_Dir {get;}

        double Sw3_Dir {get;}

        double Sw1_Dif {get;}

        double Sw2_Dif {get;}

        double Sw3_Dif {get;}

        double Sw1_Ref {get;}

        double Sw2_Ref {get;}

        double Sw3_Ref {get;}

        double Tli_Dir {get;}

        double Tlid_Dir {get;}

        double Tld_Dif {get;}

        double Tli_Ref {get;}

        double Tlid_Ref {get;}

        double Tli2 {get;}

        double Tlid2 {get;}

        /// <summary>
        /// aAlpha_Sv is optional and defaults to 0, so a call without arguments passes zero.
        /// </summary>
        void Calcul_Facteur_Solaire_Transmission_Lumineuse(double aAlpha_Sv=0d);
    }
}
