/*
 * A generator that also serves IMoteur_Service_Chauffage and IMoteur_Service_ECS, with a settable
 * list of generator assemblies for its tank.
 */
namespace RT2012.Extensions.Production_Stockage
{
  using System.Collections.Generic;

  public interface IMoteur_Production_Stockage :
    IMoteur_Generateur, IMoteur_Service_Chauffage, IMoteur_Service_ECS
  {
    List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }
  }
}
