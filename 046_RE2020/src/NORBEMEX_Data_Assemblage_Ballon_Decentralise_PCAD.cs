/*
 * Decentralised tank generator data. It has a settable count nb_sto_b and links to hot-water and
 * heating inter-group distributions and to one tank assembly.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD : NORBEMEX_Data_Generateur
    {
        int nb_sto_b { get; set; }
        NORBEMEX_Distribution_Intergroupe_ECS Distribution_Intergroupe_ECS { get; set; }
        NORBEMEX_Distribution_Intergroupe_Chaud Distribution_Intergroupe_Chaud { get; set; }
        NORBEMEX_Assemblage_Ballon Assemblage_Ballon { get; set; }
}
}
