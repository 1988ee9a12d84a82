/*
 * Heating inter-group distribution data that points to its primary regulation data.
 */
namespace RE2020
{
    public interface NORBEMEX_Data_Distribution_Intergroupe_Chaud : NORBEMEX_Data_Base
    {
        NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }
    }
}
