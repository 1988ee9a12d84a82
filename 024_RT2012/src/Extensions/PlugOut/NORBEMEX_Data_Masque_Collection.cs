/*
 * A list of mask data whose is_Exist returns an integer for a given mask.
 */
using System.Collections.Generic;

namespace RT2012.Extensions.PlugOut
{
  public interface NORBEMEX_Data_Masque_Collection  : IList<NORBEMEX_Data_Masque>
  {
    int is_Exist(NORBEMEX_Data_Masque aNORBEMEX_Masque);
  }
}
