/*
 * Declares the contract for a mechanical-ventilation output record: a read-write
 * IMoteur_Ventilation_Mecanique_Extension engine link and a read-write flag saying whether that
 * association is made.
 */
using RE2020.Extensions;
using COMETH.Data.Traitement.Ventilation_Mecanique;
using COMETH.Data.Conteneur.Etape;
using COMETH.Data.Conteneur.Services;
using RE2020.Data.Conteneur.Batiments;
using COMETH.Element.Types;
using RE2020.Data.Base.Etape;

namespace COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques
{
    public interface NORBEMEX_Data_Sortie_Ventilation_Mecanique
    {
        IMoteur_Ventilation_Mecanique_Extension Ventilation_Mecanique_Extension_Associe { get; set; }
        bool IsAssociatedToVentilationMecaniqueExtension { get; set; }
    }
}
