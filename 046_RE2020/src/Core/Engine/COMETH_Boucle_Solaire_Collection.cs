/*
 * Typed collection of solar loops held through IMoteur_Boucle_Solaire, adding nothing to its base.
 */
namespace RE2020.Core.Engine
{
    class COMETH_Boucle_Solaire_Collection : COMETH_Collection_Base<IMoteur_Boucle_Solaire>
    {
        public COMETH_Boucle_Solaire_Collection() : base() { }
    }
}
