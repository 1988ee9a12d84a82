/*
 * System elements linked to a buffer space expose one settable value, B2nd.
 */
namespace RT2012.Extensions.EspaceTampon
{
  public interface IMoteur_Element_Systeme_Connecte_Espace_Tampon
  {
    double B2nd { get; set; }
  }
}
