#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
    /// <summary>
    /// Defini l'interface de gestion d'une regulation de circuit primaire intergroupe.
    /// </summary>
    public interface NORBEMEX_Gestion_Regulation_Intergroupe
    {
        /// <summary>
        /// The interface is public, so the types used by its members must be public too or the
        /// build fails.
        /// </summary>
        E_Type_Reseau Type_Prim { get; set; }
        E_Fonction_Prim Fonction_Prim { get; set; }
        E_Gest_Circ_2nd Gest_Circ_Prim { get; set; }
    }
}
