/*
 * Declares the regulation contract shared by the heating and cooling group variants. Eight members
 * are settable inputs (Type_2nd, Gest_Circ_2nd, Mode_Reg_Debit, Q2nd_Resid, Qnom and three
 * dimensioning values); eight are get-only results such as Qeff, Irelance and Aut.
 */
namespace RE2020.Core.Engine
{
    internal interface I_COMETH_Gestion_Regulation_Groupe
    {
        E_Type_Reseau Type_2nd {get;set;}

        // XZi3
        E_Gest_Circ_2nd Gest_Circ_2nd {get;set;}

        E_Mode_Reg_Debit Mode_Reg_Debit {get;set;}

        double Q2nd_Resid {get;set;}

        double Qnom {get;set;}

        double Delta_Theta_Em_Dim {get;set;}

        double Theta_Dep_Dim {get;set;}

        double Theta_Ret_Dim {get;set;}

        /// <summary>
        /// From here on, every member is get-only, so callers read these results but cannot assign
        /// them.
        /// </summary>
        double Qeff {get;}

        double Mod_pertes {get;}

        // XZi37
        bool Irelance {get;}

        double Theta_Depart_2nd {get;}

        double Theta_Retour_2nd {get;}

        double Mod_Circ {get;}

        // XZi38
        bool Aut {get;}

        // XZi39
        int Delta_Fonc {get;}
    }
}
