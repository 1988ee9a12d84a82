/*
 * A list of local fans with its own Run and a read-only Phi_Vent_Loc_vc for the whole list.
 */
using System.Collections.Generic;

namespace RT2012.Extensions.Ventilateur_Local
{
  public interface IMoteur_Ventilateur_Local_Collection : IList<IMoteur_Ventilateur_Local>
  {
    double Phi_Vent_Loc_vc { get; }

    void Run();
  }
}
