/*
 * Modes 1 to 4: automatic, manual unmotorised, manual motorised, and always closed.
 */
using RentaRo;

namespace RE2020.Extensions
{
    public enum E_Type_GPM_SE_V
    {
        Automatique = 1,
        Manuel_Non_Motorisee = 2,
        Manuel_Motorisee = 3,
        Toujours_Ferme = 4
    }
}
