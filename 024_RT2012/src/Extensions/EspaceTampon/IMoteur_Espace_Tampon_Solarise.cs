/*
 * A solarised buffer-space engine holds a replaceable collection of its exterior walls.
 */
namespace RT2012.Extensions.EspaceTampon
{
  public interface IMoteur_Espace_Tampon_Solarise
  {
    IMoteur_Paroi_Ext_Espace_Tampon_Collection Paroi_Ext_Espace_Tampon_Collection { get; set; }
  }
}
