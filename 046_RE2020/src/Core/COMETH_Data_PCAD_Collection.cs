/*
 * Typed collection of COMETH_Data_PCAD entries that adds nothing to its base.
 */
using System.Xml.Serialization;

namespace RE2020.Core
{
  class COMETH_Data_PCAD_Collection : COMETH_Data_Base_Collection<COMETH_Data_PCAD>
  {
    public COMETH_Data_PCAD_Collection() : base()
    {
    }
  }
}
