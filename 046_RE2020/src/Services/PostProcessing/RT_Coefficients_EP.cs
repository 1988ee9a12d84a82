/*
 * Maps an energy generator id, cast to int, to a factor held in one of two six-entry tables; the
 * _nr table differs only at index 3, where it holds 0 instead of 1.
 */
namespace RE2020.Services.PostProcessing;

public static class RT_Coefficients_EP
{
    public static double m_Coef_EP(E_Id_En_Gen aId_En_Gen)
    {
        return Coef_EP[(int)aId_En_Gen];
    }

    /// <summary>
    /// Overwrites a shared entry process-wide; readonly stops only reassignment of the array, and
    /// an index outside 0 to 5 throws.
    /// </summary>
    public static void Set_Coef_EP(int a, double b)
    {
        Coef_EP[a] = b;
    }

    public static double m_Coef_EP_nr(E_Id_En_Gen aId_En_Gen)
    {
        return Coef_EP_nr[(int)aId_En_Gen];
    }

    private static readonly double[] Coef_EP =
    {
        1, 1, 1, 1, 2.3, 1
    };

    private static readonly double[] Coef_EP_nr =
    {
        1, 1, 1, 0, 2.3, 1
    };
}
