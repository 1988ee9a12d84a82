/*
 * Declares the centralised tank, which inherits every tank setting from the shared base class and
 * adds nothing.
 */
using System.Xml.Schema;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
  /// <summary>
  /// Ballon centralisé
  /// </summary>
  public class RT_Data_Ballon_Centralise : RT_Data_Ballon_Base
  {
    #region Constructeur et destructeur
    public RT_Data_Ballon_Centralise()
    { }

    ~RT_Data_Ballon_Centralise()
    { }
    #endregion
  }
}
