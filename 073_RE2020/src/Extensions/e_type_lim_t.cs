/*
 * Temperature limit rule: none (0), limits on both Tmax and Tmin (1), or on either one (2).
 */
namespace RE2020.Extensions
{
    public enum E_Type_Lim_T
    {
        Pas_de_limite = 0,
        Limite_sur_Tmax_et_Tmin = 1,
        Limite_sur_Tmax_ou_Tmin = 2
    }
}
