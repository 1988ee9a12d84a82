using RE2020.Extensions.Emetteur_Froid;
using System.Xml.Serialization;

namespace RE2020.Extensions.Ventilateur_Local
{
    /// <summary>
    ///     Interface commune générique pour tous les ventilateurs locaux de ventilation MTA
    /// </summary>
    public interface IMoteur_Ventilateur_LocalMTA
    {
        /// <summary>
        ///Puissance MTA de ventilation générée dans le volume chauffé par le ventilateur local, en W
        /// </summary>
        double Phi_Vent_loc_vc
        {
            // Power in W that the local fan produces inside the heated volume.
            get;
        }

        /// <summary>
        ///Autorisation de fonctionnement en chauffage du ventilateur local
        /// </summary>
        bool Aut_ch_eff
        {
            get;
            set;
        }

        /// <summary>
        ///Autorisation de fonctionnement en climatisation du ventilateur local
        /// </summary>
        bool Aut_fr_eff
        {
            get;
            set;
        }

        /// <summary>
        ///Autorisation du redémarrage du chauffage le matin avant du ventilateur local
        /// </summary>
        bool Irelance
        {
            get;
            set;
        }

        /// <summary>
        ///     Non utilisé
        /// </summary>
        double W_sat
        {
            // Stated as unused.
            get;
            set;
        }

        /// <summary>
        ///Température d'air intérieur au niveau du volume chauffé
        /// </summary>
        double Temp_air_moy
        {
            get;
            set;
        }

        /// <summary>
        ///Humidité spécifique calculée par le ventilateur local d'entrée de la zone, en g/kg
        /// </summary>
        double W_vent_loc
        {
            // Specific humidity in g/kg, available after Run.
            get;
        }


        /// <summary>
        ///Débit effectif du ventilateur local en recirculation, en m3/h
        /// </summary>
        double Q_m_recirc_Eff
        {
            // Recirculation flow in m³/h; together with Rho_Int it gives a mass flow.
            get;
        }

        /// <summary>
        ///     Masse volumique de l'air entrant de l'interface, en kg/m3
        /// </summary>
        double Rho_Int
        {
            get;
            set;
        }

        /// <summary>
        ///     Index du ventilateur local 
        /// </summary>
        int Index
        {
            get;
        }

        /// <summary>
        ///     Emetteur de froid
        /// </summary>
        IMoteur_Emetteur_Froid Emetteur_Froid
        {
            get;
        }

        /// <summary>
        ///     Fonction de calcul des débits de pointe 
        /// </summary>
        void Run();
    }
}
