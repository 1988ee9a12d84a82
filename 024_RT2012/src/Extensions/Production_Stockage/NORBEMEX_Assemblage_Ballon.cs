/*
 * Serialisable data of a tank assembly: it merges the heating, ECS and cooling service contracts
 * with generator data, then adds tank storage, thermostat regulation and exchanger-generator
 * collections, each paired with a read-only enumerator of the same element type.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using RT2012.Extensions.Enums;

namespace RT2012.Extensions.Production_Stockage
{
  public interface NORBEMEX_Assemblage_Ballon : IData_Service_Chauffage, NORBEMEX_Data_Generateur, IData_Service_ECS, IData_Service_Refroidissement
  {
    /// <summary>
    /// Origine de l'energie utilisee pour le ballon
    /// </summary>
    RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }

    // running variables
    double Theta_max_av_IGen { get; set; }

    /// <summary>
    /// Counts and factors here are plain settable values; no member keeps them in step with the
    /// collection sizes.
    /// </summary>
    int Nb_Temp_Aval { get; set; }

    /// <summary>
    /// Type de génération
    /// </summary>
    E_Generateur Id_type { get; set; }

    int nb_assembl { get; set; }

    int Nb_Source { get; set; }

    double f_aux { get; set; }

    #region STO
    /// <summary>
    /// Storage and regulation data use COMETH_Data_Base_Collection, while the exchanger-generator
    /// assemblies use a plain List.
    /// </summary>
    COMETH_Data_Base_Collection<NORBEMEX_Data_Ballon_Stockage> Ballon_Stockage_Collection { get; set; }

    /// <summary>
    /// Each enumerator property has only a getter, so callers advance it with MoveNext and read
    /// Current but cannot assign it.
    /// </summary>
    IEnumerator<NORBEMEX_Data_Ballon_Stockage> IBallon_Stockage_iterator { get; }

    COMETH_Data_Base_Collection<NORBEMEX_Gestion_Regulation_Thermostat_Ballon> Gestion_Regulation_Thermostat_Ballon_Collection { get; set; }

    IEnumerator<NORBEMEX_Gestion_Regulation_Thermostat_Ballon> IGestion_Regulation_Thermostat_Ballon_iterator { get; }

    List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

    IEnumerator<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> IAssemblage_Echangeur_Generateur_Ballon_Iterateur { get; }
    #endregion STO

    #region variables de sorties
    /// <summary>
    /// IGestion_Regulation_Boucle_Chauffage_pour_SSC has no setter; implementations provide it.
    /// </summary>
    NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC IGestion_Regulation_Boucle_Chauffage_pour_SSC { get; }
    #endregion variables de sorties
  }
}
