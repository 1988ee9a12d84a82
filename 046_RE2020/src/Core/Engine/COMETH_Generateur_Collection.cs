/*
 * Collection of generator engines, with all behaviour inherited from COMETH_Collection_Base.
 */
namespace RE2020.Core.Engine {
    internal class COMETH_Generateur_Collection : COMETH_Collection_Base<IMoteur_Generateur> {
        public COMETH_Generateur_Collection() { }
    }
}
