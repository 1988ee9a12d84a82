/*
 * A list of local fans exposing collection-level Phi_Vent_Loc_vc and W_vent_loc and its own Run;
 * IMoteur_Groupe holds one.
 */
using System.Collections.Generic;

namespace RE2020
{
    public interface IMoteur_Ventilateur_Local_Collection : IList<IMoteur_Ventilateur_Local>
    {
        double Phi_Vent_Loc_vc { get; }
        double W_vent_loc { get; }

        void Run();
    }
}
