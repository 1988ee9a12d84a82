/*
 * Pairs a gas heating generator and a gas cooling generator as one reversible unit. The
 * constructor creates both parts and presets the operating mode to heating and cooling and the
 * energy to gas. The upper temperature limit is read from the heating part and the lower one from
 * the cooling part. Each part has a read-only accessor and a read/write property over the same
 * field, so a replacement made through the setter is seen by both and by the overrides.
 */
using COMETH.Moteur.Constantes;
using RT2012.Extensions;

using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur;

namespace COMETH.Data.Entree.Data_Generation.Generateurs
{
    /// <summary>
    /// Réprésentation d'un générateur thermodynamique gaz réversible
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_Gaz_Reversible : COMETH_Data_Generateur_Thermodynamique_Reversible
    {
        //
        // Champs
        //
        private COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage m_Generateur_Thermo_Chauffage;
        private COMETH_Data_Generateur_Thermodynamique_Gaz_Froid m_Generateur_Thermo_Refroidissement;

        #region [-- Accesseurs --]
        /// <summary>
        /// Same field as Generateur_Thermo_Chauffage; only the read/write property can replace it.
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage IGenerateur_Thermo_Chauffage
        {
            get { return m_Generateur_Thermo_Chauffage; }
        }
        public COMETH_Data_Generateur_Thermodynamique_Gaz_Froid IGenerateur_Thermo_Refroidissement
        {
            get { return m_Generateur_Thermo_Refroidissement; }
        }
        public COMETH_Data_Generateur_Thermodynamique_Gaz_Reversible()
        {
            // Both parts are built here so the overrides below never read a null field unless a
            // setter later assigns null.
            m_Generateur_Thermo_Chauffage = new COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage();
            m_Generateur_Thermo_Refroidissement = new COMETH_Data_Generateur_Thermodynamique_Gaz_Froid();

            // Le Id_Fou_Gen est à thermop, par defaut
            Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement;

            // Le Id_En_Gen est à gaz, par defaut
            Id_En_Gen = RT_Types_Energies.Gaz;
        }

        ~COMETH_Data_Generateur_Thermodynamique_Gaz_Reversible()
        {
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_Refroidissement = null;
        }

        // Générateur thermo refroidissement
        public COMETH_Data_Generateur_Thermodynamique_Gaz_Froid Generateur_Thermo_Refroidissement
        {
            get { return m_Generateur_Thermo_Refroidissement; }
            set { m_Generateur_Thermo_Refroidissement = value; }
        }

        // Générateur thermo chauffage
        public COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage Generateur_Thermo_Chauffage
        {
            get { return m_Generateur_Thermo_Chauffage; }
            set { m_Generateur_Thermo_Chauffage = value; }
        }

        #endregion

        #region [-- Override de l'interface IGenerateur --]

        /// <summary>
        /// Sur-définition, couple(s) de valeurs Temperatures Max et Min
        /// </summary>
        public override double Theta_max_av_IGen
        {
            get
            {
                // Delegates to the heating part, which gives 100.0 when its Type_Lim_T is
                // Pas_de_limite.
                return m_Generateur_Thermo_Chauffage.Theta_max_av_IGen;
            }
        }

        public override double Theta_min_av_IGen
        {
            get
            {
                // Delegates to the cooling part, which gives 0.0 when its Type_Lim_T is
                // Pas_de_limite.
                return m_Generateur_Thermo_Refroidissement.Theta_min_av_IGen;
            }
        }

        #endregion
    }
}
