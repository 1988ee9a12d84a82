/*
 * Gives COMETH_Puits_Hydraulique instances a typed collection and adds no members to
 * COMETH_Collection_Base.
 */
namespace COMETH.Moteur.Ven.Puits_Hydraulique
{
    public class COMETH_Puits_Hydraulique_Collection : COMETH_Collection_Base <COMETH_Puits_Hydraulique>
    {
      #region Methodes

      public COMETH_Puits_Hydraulique_Collection()
      {

      }
      #endregion
    }
}
