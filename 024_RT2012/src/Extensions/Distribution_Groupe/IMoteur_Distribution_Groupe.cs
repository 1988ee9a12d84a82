/*
 * Extends the buffer-space-connected engine contract with read-only Phi_Sys_2nd and Id_Et, plus
 * Init and Calcul_Reseau methods.
 */
using RentaRo;
using RT2012.Extensions.EspaceTampon;

namespace RT2012.Extensions.Distribution_Groupe
{
    public interface IMoteur_Distribution_Groupe:IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        double Phi_Sys_2nd { get; }
        int Id_Et { get; }

        void Init();
        void Calcul_Reseau();

    }
}
