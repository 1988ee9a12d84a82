/*
 * Regulation contract where Type_2nd, Q2nd_Resid and Qnom are settable, while Mod_pertes, Qeff,
 * Irelance, the 2nd-circuit departure and return temperatures and Delta_Fonc are read-only.
 */
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Extensions.Distribution_Groupe
{
    public interface IMoteur_Gestion_Regulation_Groupe
    {
        RT_Type_2nd Type_2nd {get;set;}
        double Q2nd_Resid {get;set;}
        double Qnom {get;set;}
        double Mod_pertes {get;}
        double Qeff{get;}
        bool  Irelance {get;}
        double Theta_Depart_2nd {get;}
        double Theta_Retour_2nd{get;}
        int Delta_Fonc{get;}
    }
}
