using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.EspaceTampon;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS_MTA
{
    /// <summary>
    ///     Répartiteur d'ECS MTA 
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_ECS_MTA : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        ///     Index
        /// </summary>
        int Index
        {
            // Identifies the network and matches the Index of its data row.
            get;
        }

        /// <summary>
        ///Puissance primaire appellée d'ECS MTA du système primaire fournie par la production au réseau
        /// </summary>
        double Phi_Sys_Prim_Ecs
        {
            // Power supplied by production to the primary network; read it only after Run.
            get;
        }

        /// <summary>
        ///Température moyenne du départ du circuit ECS MTA primaire du logement
        /// </summary>
        double theta_moy_prim_e
        {
            // Produced by Calcul_Theta_moy_prim_e, so it must be read only after that call.
            get;
        }

        /// <summary>
        ///Consommation auxiliaire de fonctionnement du réseau ECS MTA
        /// </summary>
        double W_aux_e
        {
            get;
        }

        /// <summary>
        ///Energie de rechauffage du réseau ECS MTA
        /// </summary>
        double W_rechauf_e
        {
            get;
        }

        /// <summary>
        ///Pertes par distribution des réseaux ECS MTA, en W
        /// </summary>
        double phi_pertes_vc_prim_e
        {
            // Losses in W of the network sections inside the heated volume; these are the losses
            // that can be recovered.
            get;
        }

        /// <summary>
        ///Déperditions linéiques des réseaux aller ECS MTA assujettis au bouclage
        /// </summary>
        double phi_pertes_hvc_prim_e
        {
            get;
        }

        /// <summary>
        /// Id de l'enclos associé au ballon ECS MTA
        /// </summary>
        int id_encl_e
        {
            get;
        }

        /// <summary>
        ///     Rat_Bes_Gr_Ecs[a_Id_Gr]:'rapport entre le besoin d'ECS MTA de l'intergroupe et le besoin d'ECS MTA intergroupe'
        /// </summary>
        Dictionary<int, double> Rat_Bes_Gr_Ecs
        {
            // Share of the intergroup demand per group id; the shares are expected to add up to 1,
            // for example 0.6 and 0.4 for two groups.
            get;
            set;
        }

        /// <summary>
        ///     Rat_Surf_Gr_Ecs[a_Id_Gr]:'rapport entre la surface de tuyauterie du sous groupe par rapport à la tuyauterie totale
        ///      d'ECS MTA'
        /// </summary>
        Dictionary<int, double> Rat_Surf_Gr_Ecs
        {
            // Share of pipe surface per group id, with each group's surface divided by Sum_Agr_e;
            // for example 12 m² out of 30 m² gives 0.4.
            get;
            set;
        }

        /// <summary>
        ///     dans le cas d'utilisation de l'option donnée d'horaire, calcul en fonction des
        ///     surfaces d'emetteurs
        /// </summary>
        double Adess_e
        {
            get;
            set;
        }

        /// <summary>
        /// Surface totale  d'ECS MTA des distributions secondaires
        /// </summary>
        double Sum_Agr_e
        {
            // Denominator of Rat_Surf_Gr_Ecs; when it is zero the ratios cannot be formed.
            get;
            set;
        }

        /// <summary>
        /// Id du terminal de chauffage MTA
        /// </summary>
        int Id_Et
        {
            get;
            set;
        }

        /// <summary>
        /// Liste des groupes appartenants à l'intergroupe ECS MTA
        /// </summary>
        List<int> List_Gr
        {
            get;
            set;
        }

        /// <summary>
        /// Liste des distributions secondaires
        /// </summary>
        IMoteur_Distribution_Groupe_ECS_MTA_Collection Dist_Second_ECS_MTA_Collection
        {
            get;
            set;
        }
        /// <summary>
        /// Initialisation du répartiteur de chauffage MTA
        /// </summary> 
        void Init();

        /// <summary>
        /// Fonction du calcul de la température moyenne du réseau d'ECS MTA primaire
        /// </summary>
        /// <param name="aTheta_Depart_Prim_e"></param>
        void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e);

        /// <summary>
        /// Exécution
        /// </summary>
        void Run();

    }
}
