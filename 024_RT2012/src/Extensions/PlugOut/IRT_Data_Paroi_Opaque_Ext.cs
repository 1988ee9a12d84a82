namespace RT2012.Extensions.PlugOut
{
  /// <summary>
  /// Interface du masque associé aux ombres portées des parois
  /// </summary>
  public interface IRT_Data_Paroi_Opaque_Ext
  {
    /// <summary>
    /// Opaque outer wall in the plug-out data, together with the masks that shade it.
    /// </summary>
    int Index { get; }
    string Name { get; }

    /// <summary>
    /// Accesseur en lecture à la collection des masques de la paroi
    /// </summary>
    Data_Masque_Collection Masque_Collection { get; }
  }
}
