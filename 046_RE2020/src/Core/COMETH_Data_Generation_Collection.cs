/*
 * Typed collection of COMETH_Data_Generation entries that adds nothing to
 * COMETH_Data_Base_Collection.
 */
using System.Xml.Serialization;

namespace RE2020.Core
{
  internal class COMETH_Data_Generation_Collection : COMETH_Data_Base_Collection<COMETH_Data_Generation>
  {
    public COMETH_Data_Generation_Collection() : base()
    {
    }
  }
}
