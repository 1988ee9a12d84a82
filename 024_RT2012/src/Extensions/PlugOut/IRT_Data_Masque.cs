namespace RT2012.Extensions.PlugOut
{
  /// <summary>
  /// Interface des données des masques
  /// </summary>
  public interface IRT_Data_Masque
  {
    /// <summary>
    /// Identity of a mask in the plug-out data.
    /// </summary>
    int Index { get; }
    string Name { get; }
  }
}
