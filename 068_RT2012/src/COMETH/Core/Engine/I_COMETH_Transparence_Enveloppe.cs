// Brought from 046_RE2020 (Core/Engine/I_COMETH_Transparence_Enveloppe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    public interface I_COMETH_Transparence_Enveloppe
    {
        double Calcul_Debit_Volumique(double aDeltaP);

        double Calcul_Debit_Massique(double aDeltP,double aRho);

        double Calcul_Diff_Pression(double aPib,double aRho);

        /// <summary>
        /// This overload shares its name with the double-returning one but returns void.
        /// </summary>
        void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil);


        double Rho_Int {get;set;}

        double W_Int {get;set;}

        double Qm {get;}
    }
}
