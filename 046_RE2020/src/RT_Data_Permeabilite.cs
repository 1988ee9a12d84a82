/*
 * Holds the air-permeability input of one group: the Q4PaSurf index in m3/h/m2 with a status for
 * that value, plus two choices covering sampled measurement and remaining work. The first two
 * properties use explicit private fields, while the last two are auto-properties. Nothing here
 * validates or links the values.
 */
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// Perméabilité à l'air d'un groupe.
	/// </summary>
    public class RT_Data_Permeabilite : RT_Data_Objet_Base
    {
        private RT_Valeur_Saisie_Defaut m_Valeur_Saisie_Defaut_Q4PaSurf;
        private double m_Q4PaSurf;
        private E_echantillonnage_permea m_id_echantillonnage_permea;
        private RT_Oui_Non m_id_travaux_supplementaires;


        #region property
        /// <summary>
        /// Valeur_Saisie_Defaut_Q4PaSurf and Q4PaSurf are read and written independently. Nothing
        /// in this class ties the number to its status.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée d'indice de perméabilité à l’air du groupe", Value = "0")]
        public RT_Valeur_Saisie_Defaut Valeur_Saisie_Defaut_Q4PaSurf
        {
            get
            {
                return m_Valeur_Saisie_Defaut_Q4PaSurf;
            }
            set
            {
                m_Valeur_Saisie_Defaut_Q4PaSurf = value;
            }
        }
        /// <summary>
        /// Indice de perméabilité à l'air du groupe Q4PaSurf
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de perméabilité à l’air du groupe", Value = "0", Unit = "m3/h/m2", Min = "0")]
        public double Q4PaSurf
        {
            get
            {
                return m_Q4PaSurf;
            }
            set
            {
                m_Q4PaSurf = value;
            }
        }

        /// <summary>
        /// id_echantillonnage_permea and id_travaux_supplementaires are auto-properties with their
        /// own hidden storage. A new instance holds the zero member of each type, which matches
        /// their Value of 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Mesure de perméabilité à l’air par échantillonage", Value = "0", Min = "0", Max = "1")]
        public E_echantillonnage_permea id_echantillonnage_permea
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Travaux restants à réaliser sur la perméabilité", Value = "0", Min = "0", Max = "1")]
        public RT_Oui_Non id_travaux_supplementaires
        {
            get;
            set;
        }
        #endregion
        #region constructeur
        public RT_Data_Permeabilite() { }
        ~RT_Data_Permeabilite() { }
        #endregion
    }
}
