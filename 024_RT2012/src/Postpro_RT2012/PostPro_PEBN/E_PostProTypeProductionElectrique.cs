/*
 * Electric production types for post-processing; with no attributes, PV is 0 and Cogeneration 1 by
 * declaration order.
 */
namespace RT2012.Postpro_RT2012.PostPro_PEBN
{
  public enum E_PostProTypeProductionElectrique
  {
    PV,
    Cogeneration
  }
}
