// Brought from 046_RE2020 (Core/Engine/COMETH_Lineaire_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Each method adds up one figure over every linear element in the collection: Calcul_H_THl,
    /// Calcul_Flux_sh_s or Calcul_Flux_sh_vc from each element, or its length Ll. An empty
    /// collection gives 0. The element methods are called again on every call, so a total reflects
    /// the elements' state at that moment.
    /// </summary>
    public class COMETH_Lineaire_Collection : COMETH_Collection_Base<COMETH_Lineaire>
    {
        public double Calcul_H_THl_Total()
        {
            double a = 0;

            foreach (COMETH_Lineaire l in this)
                a += l.Calcul_H_THl();

            return a;
        }

        public double Calcul_Flux_sh_s_Total()
        {
            double a = 0;

            foreach (COMETH_Lineaire l in this)
                a += l.Calcul_Flux_sh_s();

            return a;
        }

        public double Calcul_Flux_sh_vc_Total()
        {
            double a = 0;

            foreach (COMETH_Lineaire l in this)
                a += l.Calcul_Flux_sh_vc();

            return a;
        }

        public double Calcul_Longueur_Total()
        {
            double a = 0;

            // This reads the stored length directly and computes nothing per element.
            foreach (COMETH_Lineaire l in this)
                a += l.Ll;

            return a;
        }

    }
}
