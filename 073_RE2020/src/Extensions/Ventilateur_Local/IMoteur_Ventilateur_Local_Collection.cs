/*
 * A list of local fan engines that also exposes aggregate Phi_Vent_Loc_vc and W_vent_loc values
 * and its own Run method.
 */
using System.Collections.Generic;
using RentaRo;
using RE2020.Extensions.Base;

namespace RE2020.Extensions.Ventilateur_Local
{
    public interface IMoteur_Ventilateur_Local_Collection : IList<IMoteur_Ventilateur_Local>
    {
        double Phi_Vent_Loc_vc { get; }

        double W_vent_loc { get; }

        void Run();

    }
}
