/*
 * Serialisable mask data with an Equals_Instance test against another mask.
 */
namespace RT2012.Extensions.PlugOut
{
  using RT2012.Extensions.Base;

  public interface NORBEMEX_Data_Masque : NORBEMEX_Data_Base
  {
    bool Equals_Instance(NORBEMEX_Data_Masque aNORBEMEX_Masque);
  }
}
