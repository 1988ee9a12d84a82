using RT2012.Extensions.Distribution_Groupe;

namespace RT2012.Extensions.Distribution_Groupe_Froid
{
    /// <summary>
    /// Cooling flavour of the group regulation contract.
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Groupe_Froid : IMoteur_Gestion_Regulation_Groupe
    {
    }
}
