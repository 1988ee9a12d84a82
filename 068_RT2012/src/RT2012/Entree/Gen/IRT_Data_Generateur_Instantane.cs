using RT2012.Extensions;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Générateur sans stockage (combustion, effet Joule, poêle/insert, réseau, thermodynamique) :
    /// les éléments que RT_Data_Generateur_Collection tient et lit.
    /// </summary>
    public interface IRT_Data_Generateur_Instantane : IRT_Data_Generateur
    {
    }
}
