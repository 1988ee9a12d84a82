using System;

namespace RT2012.Extensions.groupe
{
    /// <summary>
    /// Représente les caractéristiques thérmiques d'un groupe
    /// </summary>
    public interface IMoteur_Groupe
    {

        /// <summary>
        /// n° du groupe, pour résultat groupe
        /// </summary>
        int Index { get; }

        /// <summary>
        /// température de l'air moyenne du groupe, °C, pour résultat groupe
        /// </summary>
        double Temp_air { get; }

        /// <summary>
        /// Solution pour les pertes récupérables ou non
        /// </summary>
        RT2012.Extensions.Groupe.IMoteur_Calcul_Pertes_Recuperable Pertes_Recuperable { get; }

        /// <summary>
        /// collection des ventilateurs de locaux, pour affectation du débit de conception
        /// </summary>
        RT2012.Extensions.Ventilateur_Local.IMoteur_Ventilateur_Local_Collection Ventilateur_local_Collection { get; set; }

        /// <summary>     
        /// |1 : chauffage proportionnel au rayonnant 
        /// </summary>
        bool Aut_Ch_Pro { get; set; }
        
        /// <summary>     
        /// |1 : refroidissement proportionnel au rayonnant 
        /// </summary>
        bool Aut_Fr_Pro { get; set; }

        /// <summary>
        /// Température opérative moyenne journalière du groupe
        /// </summary>
        double Temp_op_moy { get; }



    }
}
