using System.ComponentModel;
using System.Xml.Serialization;
using RE2020.Extensions;

namespace RE2020.Entree.Ein
{
    /// <summary>
    /// Informations sur un scénario propre à un local. C'est le local qui en dispose par défaut et c'est son temporel qui est utilisé par défaut
    /// Cet objet est global au moteur 
    /// </summary>
    public class RT_Data_Scenario_Local : RT_Data_Objet_Base
    {
        /// <summary>
        /// Nom du scénario propre à un local
        /// </summary>
        public string NomLocal
        {
            get => m_NomLocal;
            set => m_NomLocal = value;
        }

        /// <summary>
        /// Débit d'air hygiénique moyen normalement occupé pour le local concerné (m3/h)
        /// </summary>
        public float Qmax_occ
        {
            get => m_Qmax_occ;
            set => m_Qmax_occ = value;
        }

        /// <summary>
        /// Débit minimal de fonctionnement des équipements de ventilation directe types extracteurs ou hottes électriques du local (m3/h) 
        /// </summary>
        public float Qmax_proc
        {
            get => m_Qmax_proc;
            set => m_Qmax_proc = value;
        }

        /// <summary>
        /// Consommation élec auxiliaire moyenne 
        /// </summary>
        public float Wmax_occ
        {
            get => m_Wmax_occ;
            set => m_Wmax_occ = value;
        }

        /// <summary>
        /// consommation élec auxiliaire par extracteur (W)
        /// </summary>
        public float Wmax_proc
        {
            get => m_Wmax_proc;
            set => m_Wmax_proc = value;
        }

        /// <summary>
        /// Taux d'occupation des locaux selon un profil journalier (jour,heure)
        /// </summary>
        [XmlIgnore]
        public float[,] TxOccJourHeure
        {
            get => mTxOccJourHeure;
            set => mTxOccJourHeure = value;
        }
        /// <summary>
        /// Taux d'occupation des locaux selon un profil journalier (jour,heure) - Valeurs pour une assignation de la propriété via le DataContract
        /// </summary>
        [XmlElement("TxOccJourHeure")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string TxOccJourHeureDTO
        {
            // XmlSerializer cannot write multidimensional arrays, so the float[,] property is
            // XmlIgnore'd. Its content travels through this string under the XML element
            // TxOccJourHeure instead.
            get => new Outils_Data().ConvertFloat2DArrayToString(TxOccJourHeure);
            // Reading XML replaces the 7 by 24 array allocated in the constructor with whatever
            // array the converter builds from the text. The shape after loading therefore comes
            // from the text, not from the constructor.
            set => TxOccJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }


        /// <summary>
        /// Taux d'occupation des locaux selon un profil mensuel / semaine (mois,semaine)
        /// </summary>
        [XmlIgnore]
        public float[,] TxOccMoisSemaine
        {
            get => mTxOccMoisSemaine;
            set => mTxOccMoisSemaine = value;
        }
        /// <summary>
        /// Taux d'occupation des locaux selon un profil mensuel / semaine (mois,semaine) - Valeurs pour une assignation de la propriété via le DataContract
        /// </summary>
        [XmlElement("TxOccMoisSemaine")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string TxOccMoisSemaineDTO
        {
            // This is the same text round trip as TxOccJourHeureDTO, for the 12 by 5 month/week
            // profile.
            get => new Outils_Data().ConvertFloat2DArrayToString(TxOccMoisSemaine);
            // Assigning here discards the 12 by 5 default array rather than filling it in place.
            set => TxOccMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
        }


        /// <summary>
        /// Indicateur d'utlisation des extracteurs selon un profil journalier (jour,heure)
        /// </summary>
        [XmlIgnore]
        public float[,] Ind_Qmax_proc_JourHeure
        {
            get => m_Ind_Qmax_proc_JourHeure;
            set => m_Ind_Qmax_proc_JourHeure = value;
        }
        /// <summary>
        /// Indicateur d'utlisation des extracteurs selon un profil journalier (jour,heure) - valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("Ind_Qmax_proc_JourHeure")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Ind_Qmax_proc_JourHeureDTO
        {
            // Each get builds a fresh string from the current array, so the array is the only
            // state kept. The string is never stored.
            get => new Outils_Data().ConvertFloat2DArrayToString(Ind_Qmax_proc_JourHeure);
            set => Ind_Qmax_proc_JourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }


        /// <summary>
        /// Indicateur d'utlisation des extracteurs selon un profil mensuel / semaine (mois,semaine)
        /// </summary>
        [XmlIgnore]
        public float[,] Ind_Qmax_proc_MoisSemaine
        {
            get => mInd_Qmax_proc_MoisSemaine;
            set => mInd_Qmax_proc_MoisSemaine = value;
        }
        /// <summary>
        /// Indicateur d'utlisation des extracteurs selon un profil mensuel / semaine (mois,semaine) - valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("Ind_Qmax_proc_MoisSemaine")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Ind_Qmax_proc_MoisSemaineDTO
        {
            get => new Outils_Data().ConvertFloat2DArrayToString(Ind_Qmax_proc_MoisSemaine);
            set => Ind_Qmax_proc_MoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
        }


        /// <summary>
        /// Indicateur d'utlisation des équipements auxiliaires selon un profil journalier (jour,heure)
        /// </summary>
        [XmlIgnore]
        public float[,] Ind_Wmax_proc_JourHeure
        {
            get => m_Ind_Wmax_proc_JourHeure;
            set => m_Ind_Wmax_proc_JourHeure = value;
        }
        /// <summary>
        /// Indicateur d'utlisation des équipements auxiliaires selon un profil journalier (jour,heure)  - valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("Ind_Wmax_proc_JourHeure")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Ind_Wmax_proc_JourHeureDTO
        {
            get => new Outils_Data().ConvertFloat2DArrayToString(Ind_Wmax_proc_JourHeure);
            set => Ind_Wmax_proc_JourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }


        /// <summary>
        /// Indicateur d'utlisation des équipements auxiliaires selon un profil mensuel / semaine (mois,semaine)
        /// </summary>
        [XmlIgnore]
        public float[,] Ind_Wmax_proc_MoisSemaine
        {
            get => mInd_Wmax_proc_MoisSemaine;
            set => mInd_Wmax_proc_MoisSemaine = value;
        }
        /// <summary>
        /// Indicateur d'utlisation des équipements auxiliaires selon un profil mensuel / semaine (mois,semaine)  - valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("Ind_Wmax_proc_MoisSemaine")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Ind_Wmax_proc_MoisSemaineDTO
        {
            get => new Outils_Data().ConvertFloat2DArrayToString(Ind_Wmax_proc_MoisSemaine);
            set => Ind_Wmax_proc_MoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        /// <summary>
        /// Ratio local (calcul du CEP par rapport à la surface SU (caractéristiques thermiques RT2012))  
        /// </summary>
        public float Rat_loc
        {
            // Rat_loc is the only numeric value here that does not start at 0 (see m_Rat_loc).
            get => m_Rat_loc;
            set => m_Rat_loc = value;
        }
        /// <summary>
        /// Nombre d'occupants maximum lorsque les locaux sont normalement occupés (Occupancy loads)
        /// </summary>
        public float N_occ_Nom
        {
            get => m_N_occ_Nom;
            set => m_N_occ_Nom = value;
        }

        /// <summary>
        /// p1_2,auto
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        internal float puissance_auto_conso { get; set; }

        #region Private and Protected declarations

        /// <summary>
        /// The name starts as an empty string rather than null.
        /// </summary>
        private string m_NomLocal = "";

        /// <summary>
        /// The ratio defaults to 1, while the flow and power values below default to 0.
        /// </summary>
        private float m_Rat_loc = 1.0f;

        private float m_Qmax_occ = 0;
        private float m_Qmax_proc = 0;
        private float m_Wmax_occ = 0;
        private float m_Wmax_proc = 0;

        /// <summary>
        /// There is no initializer, so the nominal occupant count starts at 0 like the other
        /// floats.
        /// </summary>
        private float m_N_occ_Nom;

        private float[,] mTxOccJourHeure; //jour,heure
        private float[,] mTxOccMoisSemaine; //mois,semaine

        private float[,] m_Ind_Qmax_proc_JourHeure;  //jour,heure
        private float[,] mInd_Qmax_proc_MoisSemaine;   //mois,semaine

        private float[,] m_Ind_Wmax_proc_JourHeure; //jour,heure
        private float[,] mInd_Wmax_proc_MoisSemaine; //mois,semaine

        #endregion

        /// <summary>
        /// Every day/hour profile is 7 days by 24 hours (168 values), indexed [day, hour]. Every
        /// month/week profile is 12 months by 5 week slots (60 values), indexed [month, week].
        /// </summary>
        public RT_Data_Scenario_Local()
        {
            /// dimensions déclarées dans le template
            m_Ind_Qmax_proc_JourHeure = new float[7, 24];
            // All profiles start filled with zeros until set directly or loaded through the DTO
            // strings.
            m_Ind_Wmax_proc_JourHeure = new float[7, 24];
            mTxOccJourHeure = new float[7, 24];

            mInd_Qmax_proc_MoisSemaine = new float[12, 5];
            mInd_Wmax_proc_MoisSemaine = new float[12, 5];
            mTxOccMoisSemaine = new float[12, 5];
        }
        ~RT_Data_Scenario_Local()
        {
            m_Ind_Qmax_proc_JourHeure = null;
            m_Ind_Wmax_proc_JourHeure = null;
            mTxOccJourHeure = null;

            mInd_Qmax_proc_MoisSemaine = null;
            mInd_Wmax_proc_MoisSemaine = null;
            mTxOccMoisSemaine = null;
        }
    }
}
