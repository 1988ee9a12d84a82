using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020.Extensions.Ventilateur_Local
{
    /// <summary>
    /// Collection de tous les ventilateurs locaux connectés à un groupe MTA
    /// </summary>
    public interface IMoteur_Ventilateur_Local_MTA_Collection : IList<IMoteur_Ventilateur_Local>
    {
        /// <summary>
        /// Déperditions thermiques MTA  du ventilateur local , en W
        /// </summary>
        double Phi_Vent_Loc_vc
        {
            // Losses in W for every fan in the collection.
            get;
        }

        /// <summary>
        ///Humidité spécifique calculée par le ventilateur local d'entrée de la zone par m3 de ventilation, en g/kg
        /// </summary>
        double W_vent_loc
        {
            get;
        }

        /// <summary>
        /// Exécution
        /// </summary>
        void Run();
    }
}
