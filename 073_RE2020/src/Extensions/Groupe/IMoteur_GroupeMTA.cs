using RE2020.Extensions.Ventilateur_Local;
using System.Xml.Serialization;

namespace RE2020.Extensions.Groupe
{
    /// <summary>
    /// Interface commune des groupes avec distribution ECS MTA
    /// </summary>
    public interface IMoteur_GroupeMTA
    {
        /// <summary>
        /// Index du groupe
        /// </summary>
        int Index
        {
            get;
        }

        /// <summary>
        ///Température de l'air intérieur du volume chauffé
        /// </summary>
        double Temp_air
        {
            get;
        }

        /// <summary>
        /// Proxy vers les données d'entrée du module de calcul des pertes récuperables
        /// </summary>
        IMoteur_Calcul_Pertes_Recuperable Pertes_Recuperable
        {
            // Its type is the non-MTA recoverable-losses interface.
            get;
        }
        /// <summary>
        /// Ventilateurs locaux connectés au groupe
        /// </summary>
        IMoteur_Ventilateur_Local_Collection Ventilateur_local_Collection
        {
            get;
            set;
        }

        /// <summary>
        /// Autorisation chauffage nocturne
        /// </summary>
        bool Aut_Ch_Pro
        {
            // Night flags that the group's local fans read as their own permissions.
            get;
            set;
        }
        /// <summary>
        /// Autorisation refroidissement  nocturne
        /// </summary>
        bool Aut_Fr_Pro
        {
            get;
            set;
        }

        /// <summary>
        ///     Température opérative moyenne dans le volume chauffé
        /// </summary>
        double Temp_op_moy
        {
            get;
        }
    }
}
