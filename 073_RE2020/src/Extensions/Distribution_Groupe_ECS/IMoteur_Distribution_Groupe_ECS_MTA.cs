using COMETH.Extensions.Interfaces_Extension.Enums;
using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.Emetteur_ECS;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Groupe;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020.Extensions.Distribution_Groupe_ECS
{
    /// <summary>
    ///     Consommation d'ECS du groupe
    /// </summary>
    public interface IMoteur_Distribution_Groupe_ECS_MTA : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        ///Puissance appellée d'ECS MTA du système secondaire consommé sur les émetteurs du groupe Gr, en W
        /// </summary>
        double Phi_Sys_2nd_Ecs
        {
            // Signed power in W drawn by the group's emitters on the secondary system; it feeds
            // the collection's primary demand Phi_ds_req_Ecs.
            get;
        }
        /// <summary>
        ///Température de départ du réseau secondaire d'alimentation d'ECS MTA du groupe, en degC
        /// </summary>
        double theta_2nd_e
        {
            // Secondary supply temperature in degC for this group.
            get;
        }

        /// <summary>
        ///Volume effectif du ballon ECS MTA du logement
        /// </summary>
        double V_ef_ECS
        {
            // Effective storage volume of the dwelling's ECS MTA tank.
            get;
        }
        /// <summary>
        /// Index du groupe
        /// </summary>
        double[] i_ecs
        {
            // Indices per group stored as doubles; readers must convert them to int before using
            // them as keys or positions.
            get;
            set;
        }
        /// <summary>
        /// Id Enclot d'appartenance d'ECS MTA : inter_n
        /// </summary>
        int Id_encl_e
        {
            // Enclosure identifier this distribution belongs to; it must match the Id_encl_e of
            // the owning collection.
            get;
        }

        /// <summary>
        /// Id groupe
        /// </summary>
        int Id_Gr
        {
            get;
        }

        /// <summary>
        /// Id Emetteur
        /// </summary>
        int Id_Em
        {
            get;
        }

        /// <summary>
        /// Id du terminal
        /// </summary>
        int Id_Et
        {
            get;
        }

        /// <summary>
        /// Groupe
        /// </summary>
        IMoteur_Groupe Groupe
        {
            // Group and emitter links are settable, so they must be assigned before Run is called.
            get;
            set;
        }
        /// <summary>
        /// Emetteur d'ECS
        /// </summary>
        IMoteur_Emetteur_ECS Emetteur_ECS
        {
            // Must be set before Run, which reads the emitter's demand.
            get;
            set;
        }

        /// <summary>
        /// Système d'ECS MTA
        /// </summary>
        void Run();

    }

    /// <summary>
    ///     Consommation d'ECS du groupe excluant des emetteurs PCAD
    /// </summary>
    public interface IMoteur_Distribution_Groupe_ECS_MTA_Collection : IList<IMoteur_Distribution_Groupe_ECS_MTA>
    {
        /// <summary>
        /// Puissance primaire consommée sur toutes les distributions sur les émetteurs du groupe
        /// </summary>
        double Phi_ds_req_Ecs
        {
            // Primary power summed over every distribution in the collection, so it is only valid
            // after Run.
            get;
        }

        /// <summary>
        /// Liste des identifiants des groupes associés à l'enclos
        /// idrt = {....} //Table trie ID des Groupes par enclos de fonctionnement de l'horaire moyen des emetteurs
        /// </summary>
        List<int> List_Gr
        {
            // Group identifiers for the enclosure, kept sorted; they are the keys into the ratio
            // dictionaries passed to Init and Run.
            get;
            set;
        }
        /// <summary>
        /// Température de départ du réseau primaire d'alimentation d'ECS MTA
        /// </summary> 
        double Theta_depart_prim_e
        {
            // Primary supply temperature shared by all the secondaries in the collection.
            get;
        }

        /// <summary>
        /// Volume effectif du ballon ECS MTA
        /// </summary>
        double V_ef_ECS
        {
            get;
        }
        
        /// <summary>
        /// Id Ballon
        /// </summary>
        int Id_encl_e
        {
            // Identifier of the tank or enclosure that every member distribution shares.
            get;
        }


        /// <summary>
        /// Ini des distributeurs Intergoupes
        /// </summary>
        /// <param name="a_Rat_Surf_Gr_Ecs"></param>
        /// <param name="m_Adess_e"></param>
        void Init(Dictionary<int, double> a_Rat_Surf_Gr_Ecs, double m_Adess_e);

        /// <summary>
        /// Exécution
        /// </summary>
        /// <param name="a_Rat_Bes_Gr_Ecs"></param>
        /// <param name="a_Rat_Surf_Gr_Ecs"></param>
        void Run(Dictionary<int, double> a_Rat_Bes_Gr_Ecs, Dictionary<int, double> a_Rat_Surf_Gr_Ecs);

    }

}
