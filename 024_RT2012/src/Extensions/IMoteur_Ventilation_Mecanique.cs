using System.Collections.Generic;
using System.Xml.Serialization;

namespace RT2012.Extensions
{
    /// <summary>
    /// Mechanical ventilation system owning its exhaust and supply collections and exposing
    /// per-step outlet air and energy results.
    /// </summary>
    public interface IMoteur_Ventilation_Mecanique : RT2012.Extensions.EspaceTampon.IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }

        /// <summary>
        /// Both collections are get-only, so callers add items to the list rather than replace it.
        /// </summary>
        List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection { get; }

        List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection { get; }

        int Id_Et { get; }

        /// <summary>
        /// coefficient de détermination puissance auxiliaire En cours de phase C à 0 sauf en cas forcé base développement pour le moment
        /// </summary>
        int[] Ivent { get; set; }

        /// <summary>
        /// Hauteur entre les pressions atmosphériques dans les centres des ouvertures du BATIMENT et au niveau du sol sur le devant des ouvertures [m]
        /// </summary>
        double H_vent { get; }

        /// <summary>
        /// Température air extrait en sortie de la ventilation mécanique [°C]
        /// </summary>
        double T_Extrait { get; }

        /// <summary>
        /// Debit massique sortie [kg/h]
        /// </summary>
        double Qm_Air_Extrait { get; }

        int Index { get; }

        double T_air_int_moy { get; }

        double T_melange { get; }

        int Aut_Ch { get; }

        int Aut_Fr { get; }

        double Q_Chaud { get; }

        double Q_Froid { get; }

        double Q_Chaud_Antigel { get; }

        double Q_Chaud_Humidificateur { get; } // 1.2 ajout humidifcateur

        double Q_Chaud_Prechaud { get; }

        /// <summary>
        /// Init prepares the system and Run computes one step; neither returns a value, and results
        /// are read back through the getters.
        /// </summary>
        void Run();
        void Init();
    }
}
