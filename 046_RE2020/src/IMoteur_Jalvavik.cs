namespace RE2020
{
    /// <summary>
    /// Members are fixed at 101 and 102, so default(E_jalvavik) is 0 and matches neither member.
    /// </summary>
    enum E_jalvavik { Stock_ECS = 101, Emet_ECS = 102 }
    /// <summary>
    /// Internal; visible only in this assembly and its friend assemblies.
    /// </summary>
    internal interface IMoteur_Jalvavik
    {
        int drapeau_Q_cef_ECS { get; set; }
    }
}
