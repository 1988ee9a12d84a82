/*
 * Declares how a mechanical ventilation output object records its linked extension engine and
 * whether that link has already been made.
 */
using RT2012.Extensions;

namespace COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques
{
    /// <summary>
    /// Définit les interfaces des calculs
    /// </summary>
    public interface NORBEMEX_Data_Sortie_Ventilation_Mecanique
    {
        IMoteur_Ventilation_Mecanique_Extension Ventilation_Mecanique_Extension_Associe {get;set;}

        bool IsAssociatedToVentilationMecaniqueExtension { get; set; }
    }
}
