using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// Joins the heating, hot-water and cooling service contracts on one tank assembly. All three
    /// extend NORBEMEX_Data_Generateur, so Name, Index and the other generator members exist once,
    /// not three times.
    /// </summary>
    public interface NORBEMEX_Assemblage_Ballon : IData_Service_Chauffage, NORBEMEX_Data_Generateur, IData_Service_ECS, IData_Service_Refroidissement
    {
        /// <summary>
        /// Redeclared with a setter. This hides the get-only Id_Fou_Gen inherited from
        /// NORBEMEX_Data_Generateur, so an implementation must resolve both to the same value.
        /// Otherwise a read through the base interface and one through this interface can disagree.
        /// </summary>
        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }

        /// <summary>
        /// Same hiding as Id_Fou_Gen. IData_Service_Chauffage declares this get-only, and to the
        /// compiler this settable copy is a separate member.
        /// </summary>
        double Theta_max_av_IGen { get; set; }

        int Nb_Temp_Aval { get; set; }
        E_Generateur Id_type { get; set; }
        int nb_assembl { get; set; }

        int Nb_Source { get; set; }

        double f_aux { get; set; }

        /// <summary>
        /// Tanks and thermostats each live in their own collection. The paired IEnumerator
        /// properties are get-only, so contents change only through these setters.
        /// </summary>
        COMETH_Data_Base_Collection<NORBEMEX_Data_Ballon_Stockage> Ballon_Stockage_Collection { get; set; }

        /// <summary>
        /// An IEnumerator is single-pass. A second walk needs Reset or a fresh get, and whether the
        /// getter hands out a new one each time is up to the implementation.
        /// </summary>
        IEnumerator<NORBEMEX_Data_Ballon_Stockage> IBallon_Stockage_iterator { get; }

        COMETH_Data_Base_Collection<NORBEMEX_Gestion_Regulation_Thermostat_Ballon> Gestion_Regulation_Thermostat_Ballon_Collection { get; set; }

        IEnumerator<NORBEMEX_Gestion_Regulation_Thermostat_Ballon> IGestion_Regulation_Thermostat_Ballon_iterator { get; }

        /// <summary>
        /// A plain List here, unlike the tank and thermostat collections.
        /// NORBEMEX_Data_Assemblage_Ballon declares the same name and type, so one list can back
        /// both.
        /// </summary>
        List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

        IEnumerator<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> IAssemblage_Echangeur_Generateur_Ballon_Iterateur { get; }


        /// <summary>
        /// Get-only, so the SSC heating-loop regulation comes from the implementation and cannot be
        /// assigned from outside.
        /// </summary>
        NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC IGestion_Regulation_Boucle_Chauffage_pour_SSC { get; } 
    }
}
