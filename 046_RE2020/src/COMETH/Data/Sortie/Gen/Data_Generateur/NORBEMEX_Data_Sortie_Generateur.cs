/*
 * Declares the contract for a generator output record: a read-write IMoteur_Generateur engine
 * link, a read-write flag saying whether it is associated, and an E_Id_En_Gen value.
 */
using RE2020.Extensions;
using COMETH.Data.Conteneur.Etape;
using COMETH.Data.Conteneur.Services;
using COMETH.Opaque;
using COMETH.Moteur.Bat.Baie;
using COMETH.Data.Traitement.Generateur;
using COMETH.Element.Types;

namespace COMETH.Data.Sortie.Gen.Data_Generateur
{
    public interface NORBEMEX_Data_Sortie_Generateur
    {
        IMoteur_Generateur Generateur_Extension_Associe { get; set; }
        bool IsAssociatedToGenerateurExtension { get; set; }
        E_Id_En_Gen O_Id_En_Gen { get; set; }
    }
}
