/*
 * Envelope elements linked to a buffer space expose settable Bther, Becl and Bsol values.
 */
namespace RT2012.Extensions.EspaceTampon
{
  public interface IMoteur_Element_Enveloppe_Connecte_EspaceTampon
  {
    double Bther { get; set; }
    double Becl { get; set; }
    double Bsol { get; set; }
  }
}
