/*
 * Minimal tank data: read-only Index, Name and Id_Fou_Sto, which IRT_Data_Ballon redeclares with
 * setters.
 */
namespace RT2012.Extensions.Production_Stockage
{
  using RT2012.Extensions.Enums;

  public interface IRT_Data_Ballon_Base
  {
    int Index { get; }
    string Name { get; }
    RT_Id_FouGen_Mode1 Id_Fou_Sto { get; }
  }
}
