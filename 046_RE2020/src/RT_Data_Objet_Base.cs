/*
 * Abstract DataContract base for RT data objects, adding nothing to Index, Name and Description.
 */
using System.Runtime.Serialization;

namespace RE2020
{
  [DataContract]
  [KnownType(typeof(RT_Data_Objet_Base))]
  public abstract class RT_Data_Objet_Base : Data_Object_Base
  {
    // Constructeurs
    protected RT_Data_Objet_Base() { }
  } // RT_Data_Objet_Base
} // RE2020
