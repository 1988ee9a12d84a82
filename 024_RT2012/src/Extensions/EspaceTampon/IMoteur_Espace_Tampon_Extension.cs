/*
 * Combines the buffer-space engine contract with IMoteur_Extension and adds a settable Data object
 * of type NORBEMEX_Data_Espace_Tampon.
 */
using System.ComponentModel.Composition;
using RT2012.Extensions.Base;

namespace RT2012.Extensions.EspaceTampon
{
  public interface IMoteur_Espace_Tampon_Extension: IMoteur_Espace_Tampon, IMoteur_Extension
  {
    NORBEMEX_Data_Espace_Tampon Data { get; set; }
  }
}
