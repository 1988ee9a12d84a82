/*
 * Reversible Moteur_Gaz generator made of two parts, a Moteur_Gaz_Chauffage object and a
 * Moteur_Gaz_Refroidissement object. The constructor creates both, marks the generator as
 * Chauffage_et_Refroidissement and sets E_Id_En_Gen.Gaz. Theta_max_av_IGen is read from the
 * Chauffage part and Theta_min_av_IGen from the Refroidissement part, so those values are set on
 * the parts, not on this object.
 */
using RE2020.Core.Engine;
using RE2020.Core;
namespace RE2020.Core
{
    class COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible : COMETH_Data_Generateur_Thermodynamique_Reversible
    {
        /// <summary>
        /// The I-prefixed getters and the settable properties below share these two fields, so a
        /// replaced part is seen through both.
        /// </summary>
        private COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage m_Generateur_Thermo_MG_Chauffage;
        private COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement m_Generateur_Thermo_MG_Refroidissement;

        /// <summary>
        /// The implicit base constructor runs before these assignments, so the Id_Fou_Gen and
        /// Id_En_Gen values set here replace any defaults from the base.
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible()
        {
            m_Generateur_Thermo_MG_Chauffage = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage();
            m_Generateur_Thermo_MG_Refroidissement = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement();
            Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement;
            Id_En_Gen = E_Id_En_Gen.Gaz;
        }

        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage IGenerateur_Thermo_MG_Chauffage
        {
            get { return m_Generateur_Thermo_MG_Chauffage; }
        }

        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement IGenerateur_Thermo_MG_Refroidissement
        {
            get { return m_Generateur_Thermo_MG_Refroidissement; }
        }

        #region Accesseurs

        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement Generateur_Thermo_MG_Refroidissement
        {
            get { return m_Generateur_Thermo_MG_Refroidissement; }
            set { m_Generateur_Thermo_MG_Refroidissement = value; }
        }

        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage Generateur_Thermo_MG_Chauffage
        {
            get { return m_Generateur_Thermo_MG_Chauffage; }
            set { m_Generateur_Thermo_MG_Chauffage = value; }
        }

        public override double Theta_max_av_IGen
        {
            get
            {
                return m_Generateur_Thermo_MG_Chauffage.Theta_max_av_IGen;
            }
        }

        /// <summary>
        /// With the Refroidissement part's Type_Lim_T left at its default this returns 0; if a
        /// setter stores null in either part, the matching override throws NullReferenceException.
        /// </summary>
        public override double Theta_min_av_IGen
        {
            get
            {
                return m_Generateur_Thermo_MG_Refroidissement.Theta_min_av_IGen;
            }
        }
        #endregion

    }
}
