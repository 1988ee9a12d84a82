/*
 * Describes a unit holding a NORBEMEX_Data_Generateur, a settable Theta_amb and parent id, and
 * read-only results. Q_fou is the one result member that also has a setter.
 */
using RE2020.Extensions.Enums;

namespace RE2020.Extensions
{
    public interface IMoteur_Generateur
    {
        int Id_Parent_Production_Stockage { get; set; }
        NORBEMEX_Data_Generateur Data { get; set; }
        double Theta_amb { get; set; }

        // outputs
        E_Id_En_Gen Id_En_Gen { get; }
        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }
        double Qrest { get; }
        double Phi_vc { get; }
        double Qprelec { get; }
        double Waux_Pro { get; }
        double Pmax { get; }
        double Q_cons { get; }
        double Taux_Charge { get; }

        double Q_fou { get; set; }

    }
}
