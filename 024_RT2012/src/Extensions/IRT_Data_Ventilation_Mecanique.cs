/*
 * Read-only mechanical ventilation data: type, T_aux_AN, and integer ids for a Puits_Climatique
 * and a Puits_Hydraulique.
 */
namespace RT2012.Extensions
{
    public interface IRT_Data_Ventilation_Mecanique
    {
        int Index { get; }
        string Name { get; }

        RT_Type_Ven_Meca Type_Ventilation_Mecanique { get; }

        double T_aux_AN { get; }

        int Id_Puits_Climatique { get; }

        int Id_Puits_Hydraulique { get; }
    }
}
