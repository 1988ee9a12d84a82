using COMETH.Extensions.Interfaces_Extension.Enums.DistributionIntergroupeEcsMTA;
using RentaRo;
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_ECS_MTA;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS
{
    /// <summary>
    /// Données du réseau intergroupe d'ECS MTA
    /// </summary>
    public interface NORBEMEX_Distribution_Intergroupe_ECS_MTA
    {
        /// <summary>
        /// Index
        /// </summary>
        int Index
        {
            // Index and Name are read-only; they identify the network row that the setters below
            // belong to.
            get;
        }

        /// <summary>
        /// Name
        /// </summary>
        string Name
        {
            get;
        }
        /// <summary>
        /// Liste des distributions secondaires d'ECS MTA
        /// </summary>
        List<NORBEMEX_Data_Distribution_Groupe_ECS_MTA> Dist_Second_ECS_MTA_Collection
        {
            get;
            set;
        }
        /// <summary>
        /// Longueur de la boucle primaire ECS MTA
        /// </summary>
        double l_vc_prim_bcl_e
        {
            // Lengths are split into the full loop and its horizontal parts; the horizontal length
            // is a part of the total, so it should not exceed it.
            get;
            set;
        }

        /// <summary>
        /// Longueur des parties horizontales de la boucle primaire ECS MTA
        /// </summary>
        double l_hvc_prim_bcl_e
        {
            get;
            set;
        }

        /// <summary>
        /// Parcours de plus grande longueur entre l'origine d'une boucle d'alimentation MTA et son
        /// extrémité
        /// </summary>
        double l_vc_prim_trac_e
        {
            // Longest path from the origin of the loop to its end, kept apart from the total loop
            // length.
            get;
            set;
        }

        /// <summary>
        /// Longueur parties horizontales de la boucle MTA entre l'origine de la boucle et l'extrémité
        /// </summary>
        double l_hvc_prim_trac_e
        {
            get;
            set;
        }

        /// <summary>
        /// Coefficient de transmission des tuyaux primaires d'ECS MTA
        /// </summary>
        double u_prim_e
        {
            // Pipe heat transmission coefficient applied to the primary network lengths above.
            get;
            set;
        }

        /// <summary>
        /// Réchauffage du réseau primaire d'ECS MTA
        /// </summary>
        int is_rechauf_prim_e
        {
            // Stored as an int flag rather than a bool, so only 0 and 1 are meaningful.
            get;
            set;
        }

        /// <summary>
        /// Type de réseau primaire d'ECS MTA
        /// </summary>
        int type_reseau_primaire_e
        {
            // Coded as an int; the codes are not tied to any enum in this contract.
            get;
            set;
        }


        /// <summary>
        /// Type de régulation du circulateur primaire
        /// </summary>
        int type_gest_circ_prim_e
        {
            // Int code for circulator control; it parallels the values 0..3 of
            // E_Mode_Regulation_Circulateur.
            get;
            set;
        }

        /// <summary>
        /// Pression du circulateur d’un réseau d’ECS MTA
        /// </summary>
        double p_circ_prim_e
        {
            get;
            set;
        }

        /// <summary>
        /// Id du terminal
        /// </summary>
        int Id_Et
        {
            get;
            set;
        }
    }

    /// <summary>
    /// Internal, so it can only be used inside this assembly.
    /// </summary>
    interface NORBEMEX_Distribution_Intergroupe_Mixte_MTA
    {

        /// <summary>
        /// Index
        /// </summary>
        int Index
        {
            get;
        }

        /// <summary>
        /// Name
        /// </summary>
        string Name
        {
            get;
        }
    }
}
