/*
 * Tank appoint-source data: an IRT_Data_Generateur that also declares Index and Name.
 */
namespace RT2012.Extensions.PlugOut
{
  using RT2012.Extensions.Enums;

  public interface IRT_Data_Source_Ballon_Appoint : IRT_Data_Generateur
	{
    int Index { get; }
    string Name { get; }
  }
}
