/*
 * Typed collection of COMETH_Emetteur_ECS items that adds no members to its base.
 */
using RE2020.Core.Engine;

namespace RE2020.Core {
    class COMETH_Emetteur_ECS_Collection : COMETH_Collection_Base<COMETH_Emetteur_ECS> {
    }
}
