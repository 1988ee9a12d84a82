/*
 * Internal contract, visible only inside its assembly, that holds one settable int,
 * drapeau_Q_cef_ECS.
 */
namespace RE2020.Extensions
{
    internal interface IMoteur_Jalvavik
    {
        int drapeau_Q_cef_ECS { get; set; }
    }
}
