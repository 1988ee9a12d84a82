/*
 * Solar loop generator data that keeps both a mask collection and a separate Id_Mas array. This
 * contract does not keep the two in step.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface NORBEMEX_Data_Boucle_Solaire : NORBEMEX_Data_Generateur
    {
        bool Is_regulateur_temperature { get; set; }

        NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }

        int[] Id_Mas { get; set; }

        int Id_Ori { get; set; }
    }
}
