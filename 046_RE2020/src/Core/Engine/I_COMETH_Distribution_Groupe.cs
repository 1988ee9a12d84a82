/*
 * Declares a group distribution contract that pairs eight settable inputs (Lvc through Pcirc_Vc)
 * with five get-only values (Phi_Sys_2nd, Waux, Phi_Aux_Vc_2nd, Phi_Pertes_Vc_2nd, Id_Et) and two
 * parameterless operations, Init and Calcul_Reseau. Callers can only read the get-only values; the
 * implementer sets them.
 */
namespace RE2020.Core.Engine
{
    public interface I_COMETH_Distribution_Groupe
    {
        // XZi1
        double Lvc {get;set;}

        // XZi5
        double Lhvc {get;set;}

        // XZi9
        double B2nd {get;set;}

        /// <summary>
        /// Uses the same E_Type_Reseau type as Type_2nd on I_COMETH_Gestion_Regulation_Groupe.
        /// </summary>
        E_Type_Reseau Type_2nd {get;set;}

        // XZi17
        double Pcirculateur {get;set;}

        // XZi19
        double Umoyen_Vc {get;set;}

        // XZi20
        double Umoyen_Hvc {get;set;}

        // XZi27
        double Pcirc_Vc {get;set;}

        // XZi54
        double Phi_Sys_2nd {get;}

        // XZi55
        double Waux {get;}

        // XZi56
        double Phi_Aux_Vc_2nd {get;}

        // XZi57
        double Phi_Pertes_Vc_2nd {get;}

        // Ei11
        int Id_Et {get;}

        void Init();
        void Calcul_Reseau();
    }
}
