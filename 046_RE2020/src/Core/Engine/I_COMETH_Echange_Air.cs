/*
 * Extends IMoteur_Echange_Air with Get_T_From_Groupe, which takes a COMETH_Rc sender and returns
 * nothing.
 */
namespace RE2020.Core.Engine
{
    internal interface I_COMETH_Echange_Air:IMoteur_Echange_Air
    {
        void Get_T_From_Groupe(COMETH_Rc aSender);
    }
}
