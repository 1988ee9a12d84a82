// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Description of COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible.
    /// </summary>
    public class COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible : COMETH_Data_Generateur_Thermodynamique_Reversible
    {
        /// <summary>
        /// Heating half of the reversible unit; created in the constructor but replaceable through
        /// Generateur_Thermo_Chauffage, so it becomes null if a caller assigns null.
        /// </summary>
        private COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage m_Generateur_Thermo_Chauffage;

        /// <summary>
        /// Cooling half; Generateur_Thermo_Refroidissement can replace it the same way, including
        /// with null.
        /// </summary>
        private COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid m_Generateur_Thermo_Refroidissement;

        #region debut
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible()
        {
            // Both halves are built up front because the Theta_max_av_IGen and Theta_min_av_IGen
            // overrides read straight through to them. On a new instance the heating limit is 100
            // when Type_Lim_T is Pas_de_limite and Theta_Max_Av otherwise. The cooling limit is 0
            // while Type_Lim_T keeps its default value and Theta_Min_Av otherwise.
            m_Generateur_Thermo_Chauffage= new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage();
            m_Generateur_Thermo_Refroidissement= new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid();
            // Declares that the unit serves both heating and cooling, matching its two halves.
            Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement;
            // Sets gas as the energy of the unit.
            Id_En_Gen= RT_Types_Energies.Gaz;
        }


        /// <summary>
        /// Generateur_Thermo_Chauffage
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage IGenerateur_Thermo_Chauffage { get { return m_Generateur_Thermo_Chauffage; } }

        /// <summary>
        /// Generateur_Thermo_Refroidissement
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid IGenerateur_Thermo_Refroidissement { get { return m_Generateur_Thermo_Refroidissement; } }

        /// <summary>
        /// Generateur_Thermo_Refroidissement
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid Generateur_Thermo_Refroidissement
        {
            // The read-only IGenerateur_Thermo_Refroidissement returns this same field, so an
            // object assigned here is what both properties and the Theta_min_av_IGen override see.
            get { return m_Generateur_Thermo_Refroidissement; }
            set { m_Generateur_Thermo_Refroidissement = value; }
        }

        /// <summary>
        /// Generateur_Thermo_Chauffage
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage Generateur_Thermo_Chauffage
        {
            // Shares its field with IGenerateur_Thermo_Chauffage, so a new heating object set here
            // also changes Theta_max_av_IGen.
            get { return m_Generateur_Thermo_Chauffage; }
            set { m_Generateur_Thermo_Chauffage = value; }
        }

        /// <summary>
        /// Temperatures_Max_Admissible_en_Entree_Unite_Exterieure
        /// </summary>
        public override double Theta_max_av_IGen { get { return this.m_Generateur_Thermo_Chauffage.Theta_max_av_IGen; } }

        /// <summary>
        /// Temperatures_Min_Admissible_en_Entree_Unite_Exterieure
        /// </summary>
        public override double Theta_min_av_IGen { get { return this.m_Generateur_Thermo_Refroidissement.Theta_min_av_IGen; } }
        #endregion
    }
}
