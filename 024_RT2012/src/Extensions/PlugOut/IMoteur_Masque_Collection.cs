/*
 * A list of masks with settable integer mask data, which can be added as an array or a list, and
 * an integer lookup Get_indice.
 */
namespace RT2012.Extensions.PlugOut
{
  using System.Collections.Generic;

  public interface IMoteur_Masque_Collection : IList<IMoteur_Masque>
  {
    List<int> Mat_Mask_Data { get; set; }

    int Get_indice(int aIndex);

    void Add_Mat_Masque(int[] aMat);

    void Add_Mat_Masque(List<int> aMat);
  }
}
