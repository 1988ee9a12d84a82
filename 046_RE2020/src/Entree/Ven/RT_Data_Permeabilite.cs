/*
 * Holds the air permeability input for a group: the index Q4PaSurf in m3/h/m2, a status for that
 * value, and whether it was measured by sampling. Each is a stored value that no setter checks.
 * Unlike the other ventilation inputs here, it has no collection class.
 */
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RentaRo;
using RentaRo.Extensions;
using RE2020.Extensions.Enums;

namespace RE2020.Entree.Ven
{
    #region Données Permeabilite

    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Ven.RT_Data_Permeabilite")]
    public class RT_Data_Permeabilite : RE2020.RT_Data_Objet_Base
    {
        public RT_Data_Permeabilite()
            : base()
        {

        }

        #region "Variables membres"

        private RT_Valeur_Saisie_Defaut m_Valeur_Saisie_Defaut_Q4PaSurf;
        private double m_Q4PaSurf;
        private E_echantillonnage_permea m_id_echantillonnage_permea;

        /// <summary>
        /// Status attached to Q4PaSurf. The two properties are separate members, and nothing here
        /// ties one to the other.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut de la donnée d'indice de perméabilité à l’air du groupe", Value = "0")]
        [DataMember]
        public RT_Valeur_Saisie_Defaut Valeur_Saisie_Defaut_Q4PaSurf
        {
            get { return m_Valeur_Saisie_Defaut_Q4PaSurf; }
            set { m_Valeur_Saisie_Defaut_Q4PaSurf = value; }
        }

        [RentaRo_PropertyAttribute(Title = "Indice de perméabilité à l’air du groupe", Value = "0", Unit = "m3/h/m2", Min = "0")]
        [DataMember]
        public double Q4PaSurf { get { return m_Q4PaSurf; } set { m_Q4PaSurf = value; } }

        /// <summary>
        /// The attribute declares a range of 0 to 1 for this enum. The setter stores whatever it is
        /// given.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Mesure de perméabilité à l’air par échantillonage", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public E_echantillonnage_permea id_echantillonnage_permea { get; set; }

        #endregion

        #region "Méthodes"

        #endregion

        #region "EVENEMENTS"


        #endregion

        #region "Constructeur/Destructeur"
        /// <summary>
        /// Empty finalizer; the class holds nothing to release.
        /// </summary>
        ~RT_Data_Permeabilite()
        {

        }

        #endregion
    }

    #endregion
}
