using COMETH.Data.Sortie.Ven;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using RT2012.Extensions;


namespace COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques
{
    /// <summary>
    /// Réprésentation d'une collection de différentes ventilations mécaniques pour la sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Ventilation_Mecanique_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Sortie_Ventilation_Mecanique>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Ventilation_Mecanique_Collection()
        {
        }
        /// <summary>
        /// Items are typed by interface, so different ventilation output implementations can sit in
        /// one collection. The empty finalizer only adds a finalization cost.
        /// </summary>
        ~COMETH_Data_Sortie_Ventilation_Mecanique_Collection()
        {
        }
    }
}
