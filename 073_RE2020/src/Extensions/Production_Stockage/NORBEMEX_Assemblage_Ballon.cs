using RE2020.Extensions.Enums;
using System.Collections.Generic;

namespace RE2020.Extensions.Production_Stockage
{
    /// <summary>
    /// Tank assembly that takes part in heating, hot water and cooling at the same time. nb_assembl
    /// and Nb_Source must match the tank and source collections as described in the nb_assembl
    /// rules. For example, 2 tanks with 3 sources that are not simplified give nb_assembl = 6.
    /// </summary>
    public interface NORBEMEX_Assemblage_Ballon : IData_Service_Chauffage, NORBEMEX_Data_Generateur, IData_Service_ECS, IData_Service_Refroidissement
    {
        /// <summary>
        /// Type de fonctionnement du générateur pour connaître la nature de l'appoint
        /// </summary>
        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }

        /// <summary>
        /// Température aval maximale du fluide de l'échangeur de chaleur
        /// </summary>
        double Theta_max_av_IGen { get; set; }

        /// <summary>
        /// Nombre de températures d'eau chaude distribuées directement à la sortie du ballon (pour le calcul du cop des PAC sur air extérieur et module PVT)
        /// </summary>
        int Nb_Temp_Aval { get; set; }

        /// <summary>
        /// Identité du générateur
        /// </summary>
        E_Generateur Id_type { get; set; }

        /// <summary>
        /// Nombre d'assemblages
        ///  Soit un ballon seul (nb ballons = 1, nb sources = 1) et nb_assemblage = 1
        ///  Soit 1 ballon de stockage et aucune source mais couplé à un émetteur de type SSC (nb_assemblage = nb ballons + nb ballons SSC)
        ///  Soit 1 ballon de stockage et 1 source (nb ballons = 1, nb sources = 1)
        ///  Soit 1 PAC avec ses ballons de stockage (nb ballons = n, nb sources = 1, nb_assemblage = n)
        ///  Soit plusieurs couples échangeur + stockage simplifiés en un seul ballon : Il s'agit du cas d'un ballon SSC monocouche : 1 ballon, plusieurs échangeurs et donc plusieurs sources)
        ///  Soit plusieurs couples échangeur + stockage qui ne sont pas simplifiés en 1 ballon de stockage puis 1 échangeur de chaleur et 1 générateur est une combinaison des deux cas présentés précédemment (cas d'un ballon monocouche avec plusieurs ESC) -> nb_assemblage = nb_ballons * nb_sources
        /// </summary>
        int nb_assembl { get; set; }

        /// <summary>
        /// Nombre de sources (combinaison 1B1E1G voir nb_assembl)
        /// </summary>
        int Nb_Source { get; set; }

        /// <summary>
        /// Fonction Back-up ou réseau de chaleur
        /// </summary>
        double f_aux { get; set; }

        /// <summary>
        /// Liste des ballons de stockage associés à l'assemblage
        /// </summary>
        COMETH_Data_Base_Collection<NORBEMEX_Data_Ballon_Stockage> Ballon_Stockage_Collection { get; set; }

        /// <summary>
        /// Repvient un itérateur sur les ballons de stockage associés à l'assemblage
        /// </summary>
        IEnumerator<NORBEMEX_Data_Ballon_Stockage> IBallon_Stockage_iterator { get; }

        /// <summary>
        /// Liste des gestions des thermostats de ballon de stockage (par supposition, nous n'avons qu'un seul thermostat pour un assemblage ballon de stockage, méthodologiquement, ce sont ceux de la PAC pilote)
        /// </summary>
        COMETH_Data_Base_Collection<NORBEMEX_Gestion_Regulation_Thermostat_Ballon> Gestion_Regulation_Thermostat_Ballon_Collection { get; set; }

        /// <summary>
        /// Repvient un itérateur sur les gestions des thermostats de ballon de stockage
        /// </summary>
        IEnumerator<NORBEMEX_Gestion_Regulation_Thermostat_Ballon> IGestion_Regulation_Thermostat_Ballon_iterator { get; }

        /// <summary>
        /// Liste des assemblages échangeur de chaleur + ballon de stockage
        /// </summary>
        List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

        /// <summary>
        /// Repvient un itérateur sur escouples échangeur + ballon de stockage
        /// </summary>
        IEnumerator<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> IAssemblage_Echangeur_Generateur_Ballon_Iterateur { get; }

        /// <summary>
        /// Heating-loop regulation used when the tanks feed an SSC emitter. It is read-only here.
        /// </summary>
        NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC IGestion_Regulation_Boucle_Chauffage_pour_SSC { get; }
    }

    /// <summary>
    /// One exchanger and generator pair attached to a tank, with the way the generator is connected
    /// to the tank.
    /// </summary>
    public interface NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon
    {
        RT_Raccordement_Generateur_Ballon Type_Raccordement_Generateur_Ballon { get; }

        NORBEMEX_Data_Generateur IGenerateur_ECS { get; }
    }

    /// <summary>
    /// Assembly view that carries the heating and hot-water priorities alongside the exchanger and
    /// generator pairs.
    /// </summary>
    public interface NORBEMEX_Data_Assemblage_Ballon : NORBEMEX_Data_Generateur
    {
        /// <summary>
        /// Priority identifiers. They are plain ints, so no enum restricts their range.
        /// </summary>
        int Idpriorite_Ch { get; }
        int Idpriorite_Ecs { get; }
        List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }
    }
}
