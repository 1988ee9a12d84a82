using System;
using System.Xml.Serialization;
using RE2020.Extensions;
using System.ComponentModel;

namespace RE2020.Entree.Ein
{
    //Définie les scénarios par zones

    internal class RT_Data_Scenario_Zone : RT_Data_Objet_Base
    {
        /// <summary>
        /// niveaux de consigne de thermostat dans la période de chauffe / en dehors classe pour les 3 températures utilisées (prises ou non pour le calcul ainsi liées au chauffage / refroidissement) en plus / hors classe / moins 
        /// </summary>
        private float m_theta_iich_Plus = 0f;
        /// <summary>
        /// The six setpoints form a grid: three levels (Plus, zero, moins) times two periods. The
        /// _ich_ properties are documented as in the heating period and the _ifr_ ones as outside
        /// it. All start at 0 °C until set.
        /// </summary>
        private float m_theta_iifr_Plus = 0f;
        private float m_theta_iich_zero = 0f;
        private float m_theta_iifr_zero = 0f;
        private float m_theta_iich_moins = 0f;
        private float m_theta_iifr_moins = 0f;

        /// <summary>
        /// quantitatif d'ECS journalier
        /// </summary>
        private float mECS_Nocc = 0f;
        /// <summary>
        /// Both hot-water quantities start at 0, which the property summaries define as not
        /// significant.
        /// </summary>
        private float mECS_L_Semaine_Unite = 0f;

        /// <summary>
        /// The collection is created up front, so a new zone always has an empty, non-null list.
        /// The setter can still replace it with any value, null included.
        /// </summary>
        private RT_Data_Scenario_Local_Collection mScenario_Local_Collection = new RT_Data_Scenario_Local_Collection();

        /// <summary>
        /// No initializer, so the scenario choice starts at the enum's zero value.
        /// </summary>
        private RT_Usage mTypeScenario;

        /// <summary>
        /// Liste des scénarios attachés à la zone (un certain nombre de ces scénarios sont applicables à plusieurs locaux)
        /// </summary>
        public RT_Data_Scenario_Local_Collection Scenario_Local_Collection
        {
            // The live collection is returned, not a copy. Adding to it changes the zone's own
            // list.
            get => mScenario_Local_Collection;
            set => mScenario_Local_Collection = value;
        }
        /// <summary>
        /// Type de scenario UT à utiliser pour les calculs des besoins en refroidissement et en chaudfroid
        /// </summary>
        public RT_Usage ChoixMatriceScenario { get => mTypeScenario; set => mTypeScenario = value; }
        /// <summary>
        /// niveaux de consigne de thermostat dans la période de chauffe pour le chauffage et la climatisation (°C)
        /// </summary>
        public float theta_iich_Plus { get => m_theta_iich_Plus; set => m_theta_iich_Plus = value; }

        /// <summary>
        /// niveaux de consigne de thermostat hors période de chauffe pour le chauffage et la climatisation (°C)
        /// </summary>
        public float theta_iifr_Plus { get => m_theta_iifr_Plus; set => m_theta_iifr_Plus = value; }

        /// <summary>
        /// niveaux de consigne de thermostat dans la période de chauffe pour le freecooling passif et le free Heating (°C)
        /// </summary>
        public float theta_iich_zero { get => m_theta_iich_zero; set => m_theta_iich_zero = value; }

        /// <summary>
        /// niveaux de consigne de thermostat hors période de chauffe pour le freecooling passif et le free Heating (°C)
        /// </summary>
        public float theta_iifr_zero { get => m_theta_iifr_zero; set => m_theta_iifr_zero = value; }

        /// <summary>
        /// niveaux de consigne de thermostat dans la période de chauffe pour le freecooling passif pour les conditions extérieures défavorables en dehors de la saison de chauffe(température utilisée pour l’enveloppe) et free Heating pour les conditions extérieures défavorables (température utilisée pour l'intérieur)(°C)
        /// </summary>
        public float theta_iich_moins { get => m_theta_iich_moins; set => m_theta_iich_moins = value; }

        /// <summary>
        /// niveaux de consigne de thermostat hors période de chauffe pour le freecooling passif pour les conditions extérieures défavorables (température utilisée pour l’enveloppe) et free Heating pour les conditions extérieures défavorables (température utilisée pour l'intérieur) (°C)
        /// </summary>
        public float theta_iifr_moins { get => m_theta_iifr_moins; set => m_theta_iifr_moins = value; }

        /// <summary>
        /// Profil d’intermittence hebdomadaire pour le chauffage 1 : continu, z non nul jour et nuit ou 2 : chauffé le jour quelle que soit la semaine z non nul le jour et nul la nuit, 3 : bureau; 4 : école ; 6 : résidentiel découpage intermittence demi-heures (si matrice non fourni) 
        /// </summary>
        [XmlIgnore]
        public float[,] IndChaudJourHeure//jour,heure
        {
            get => mIndChaudJourHeure;
            set => mIndChaudJourHeure = value;
        }
        /// <summary>
        ///  Profil d’intermittence hebdomadaire pour le chauffage 1 : continu, z non nul jour et nuit ou 2 : chauffé le jour quelle que soit la semaine z non nul le jour et nul la nuit, 3 : bureau; 4 : école ; 6 : résidentiel  découpage intermittence demi-heures (si matrice non fourni) - valeurs pour une assignation de la propriété via le DataContract
        /// </summary>
        [XmlElement("IndChaudJourHeure")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string IndChaudJourHeureDTO
        {
            // XmlSerializer cannot write float[,], so the array property is XmlIgnore'd. It
            // round-trips through this string under the element IndChaudJourHeure.
            get => new Outils_Data().ConvertFloat2DArrayToString(IndChaudJourHeure);
            // Assigning here replaces the 7 by 24 default array with the converted one. The loaded
            // shape therefore comes from the text.
            set => IndChaudJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        /// <summary>
        ///  Profil d’intermittence hebdomadaire pour le chauffage 1 : continu, 2 : chauffé le jour du lundi au samedi, z non nul du lundi au samedi le jour et nuit z non nul le jour et nul la nuit 3 : bureau 4 : école 6 : résidentiel  découpage intermittence jour/semaine (si matrice non fourni) 
        /// </summary>
        [XmlIgnore]
        public float[,] IndChaudMoisSemaine//mois,semaine
        {
            get => mIndChaudMoisSemaine;
            set => mIndChaudMoisSemaine = value;
        }
        /// <summary>
        ///  Profil d’intermittence hebdomadaire pour le chauffage 1 : continu, 2 : chauffé le jour du lundi au samedi, z non nul du lundi au samedi le jour et nuit z non nul le jour et nul la nuit 3 : bureau 4 : école 6 : résidentiel  découpage intermittence jour/semaine (si matrice non fourni)- valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("IndChaudMoisSemaine")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string IndChaudMoisSemaineDTO
        {
            // This is the same text round trip for the 12 by 5 month/week heating profile.
            get => new Outils_Data().ConvertFloat2DArrayToString(IndChaudMoisSemaine);
            // Assigning here discards the 12 by 5 default array rather than filling it.
            set => IndChaudMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value); 
        }

        /// <summary>
        /// Profil d’intermittence hebdomadaire pour la climatisation 1 : continu, z non nul jour et nuit ou 2 : chauffé le jour quelle que soit la semaine z non nul le jour et nul la nuit, 3 : bureau; 4 : école ; 6 : résidentiel découpage intermittence demi-heures (si matrice non fourni) 
        /// </summary>
        [XmlIgnore]
        public float[,] IndFroidJourHeure//jour,heure
        {
            get => mIndFroidJourHeure;
            set => mIndFroidJourHeure = value;
        }
        /// <summary>
        /// Profil d’intermittence hebdomadaire pour la climatisation 1 : continu, z non nul jour et nuit ou 2 : chauffé le jour quelle que soit la semaine z non nul le jour et nul la nuit, 3 : bureau; 4 : école ; 6 : résidentiel découpage intermittence demi-heures (si matrice non fourni)  - valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("IndFroidJourHeure")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string IndFroidJourHeureDTO
        {
            // The cooling profile uses the same string round trip as the heating one. Each get
            // builds a new string from the current array.
            get => new Outils_Data().ConvertFloat2DArrayToString(IndFroidJourHeure);
            set => IndFroidJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        /// <summary>
        /// Profil d’intermittence hebdomadaire pour la climatisation 1 : continu, 2 : chauffé le jour du lundi au samedi, z non nul du lundi au samedi le jour et nuit z non nul le jour et nul la nuit 3 : bureau 4 : école 6 : résidentiel  découpage intermittence jour/semaine (si matrice non fourni) 
        /// </summary>
        [XmlIgnore]
        public float[,] IndFroidMoisSemaine//mois,semaine
        {
            get => mIndFroidMoisSemaine;
            set => mIndFroidMoisSemaine = value;
        }
        /// <summary>
        /// Profil d’intermittence hebdomadaire pour la climatisation 1 : continu, 2 : chauffé le jour du lundi au samedi, z non nul du lundi au samedi le jour et nuit z non nul le jour et nul la nuit 3 : bureau 4 : école 6 : résidentiel  découpage intermittence jour/semaine (si matrice non fourni)- valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("IndFroidMoisSemaine")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string IndFroidMoisSemaineDTO
        {
            // The month/week cooling profile is written to and read from the IndFroidMoisSemaine
            // element.
            get => new Outils_Data().ConvertFloat2DArrayToString(IndFroidMoisSemaine);
            set => IndFroidMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
        }
        /// <summary>
        /// Taux d'occupation des zones selon un profil journalier (jour,heure)
        /// </summary>
        [XmlIgnore]
        public float[,] OccZoneJourHeure
        {
            get => mOccZoneJourHeure;
            set => mOccZoneJourHeure = value;
        }
        /// <summary>
        /// Taux d'occupation des zones selon un profil journalier (jour,heure) - Valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("OccZoneJourHeure")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string OccZoneJourHeureDTO
        {
            // The zone occupancy profile round-trips through text under OccZoneJourHeure.
            get => new Outils_Data().ConvertFloat2DArrayToString(OccZoneJourHeure);
            set => OccZoneJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        /// <summary>
        /// Taux d'occupation des zones selon un profil mensuel / semaine (mois,semaine)
        /// </summary>
        [XmlIgnore]
        public float[,] OccZoneMoisSemaine
        {
            get => mOccZoneMoisSemaine;
            set => mOccZoneMoisSemaine = value;
        }
        /// <summary>
        /// Taux d'occupation des zones selon un profil mensuel / semaine (mois,semaine) - Valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("OccZoneMoisSemaine")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string OccZoneMoisSemaineDTO
        {
            // Loading replaces the 12 by 5 default array.
            get => new Outils_Data().ConvertFloat2DArrayToString(OccZoneMoisSemaine);
            set => OccZoneMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        /// <summary>
        /// Taux d'occupation des zones selon un profil journalier (jour,heure)
        /// </summary>
        [XmlIgnore]
        public float[,] MobZoneJourHeure
        {
            // This auto-property is not allocated in the constructor. Unlike the other profiles,
            // it is null until assigned or read from XML.
            get; set;
        }
        /// <summary>
        /// Taux d'occupation des zones selon un profil journalier (jour,heure) - Valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("MobZoneJourHeure")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string MobZoneJourHeureDTO
        {
            // If MobZoneJourHeure was never set, this getter passes null to the converter.
            get => new Outils_Data().ConvertFloat2DArrayToString(MobZoneJourHeure);
            set => MobZoneJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        /// <summary>
        /// Taux d'occupation des zones selon un profil mensuel / semaine (mois,semaine)
        /// </summary>
        [XmlIgnore]
        public float[,] MobZoneMoisSemaine
        {
            // Like MobZoneJourHeure, this profile has no default array and stays null until
            // assigned.
            get; set;
        }
        /// <summary>
        /// Taux d'occupation des zones selon un profil mensuel / semaine (mois,semaine) - Valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("MobZoneMoisSemaine")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string MobZoneMoisSemaineDTO
        {
            // If MobZoneMoisSemaine was never set, this getter passes null to the converter.
            get => new Outils_Data().ConvertFloat2DArrayToString(MobZoneMoisSemaine);
            set => MobZoneMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        /// <summary>
        /// Indicateur de présence de ventilation mécanique selon un profil journalier (jour,heure)
        /// </summary>
        [XmlIgnore]
        public int[,] IndVentJourHeure//jour,heure
        {
            // The ventilation profiles are int arrays, not float like the other profiles.
            get => mIndVentJourHeure;
            set => mIndVentJourHeure = value;
        }
        /// <summary>
        /// Indicateur de présence de ventilation mécanique selon un profil journalier (jour,heure) - Valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("IndVentJourHeure")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string IndVentJourHeureDTO
        {
            // The int[,] element type requires the Int converters here. The Float converters would
            // return the wrong array type.
            get => new Outils_Data().ConvertInt2DArrayToString(IndVentJourHeure);
            set => IndVentJourHeure = new Outils_Data().ConvertStringToInt2DArray(value);
        }

        /// <summary>
        /// Indicateur de présence de ventilation mécanique selon un profil mensuel / semaine (mois,semaine)
        /// </summary>
        public int[,] IndVentMoisSemaine
        {
            get => mIndVentMoisSemaine;
            set => mIndVentMoisSemaine = value;
        }
        /// <summary>
        /// Indicateur de présence de ventilation mécanique selon un profil mensuel / semaine (mois,semaine) - Valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        public string IndVentMoisSemaineDTO
        {
            // This uses the Int converters to match the int[,] element type of IndVentMoisSemaine.
            get => new Outils_Data().ConvertInt2DArrayToString(IndVentMoisSemaine);
            set => IndVentMoisSemaine = new Outils_Data().ConvertStringToInt2DArray(value);
        }

        /// <summary>
        /// Indicateur de présence de l’éclairage occupation selon un profil journalier (jour,heure) (Activity schedule)
        /// </summary>
        [XmlIgnore]
        public float[,] IndEclairageJourHeure
        {
            // The lighting profile follows the same 7 by 24, [day, hour] layout as the other
            // day/hour arrays.
            get => mIndEclairageJourHeure;
            set => mIndEclairageJourHeure = value;
        }
        /// <summary>
        /// Indicateur de présence de l’éclairage occupation selon un profil journalier (jour,heure) (Activity schedule) - valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("IndEclairageJourHeure")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string IndEclairageJourHeureDTO
        {
            // Loading replaces the default lighting array with the one converted from the text.
            get => new Outils_Data().ConvertFloat2DArrayToString(IndEclairageJourHeure);
            set => IndEclairageJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        /// <summary>
        /// Indicateur de présence de l’éclairage occupation selon un profil mensuel / semaine (mois,semaine) (Activity schedule)
        /// </summary>
        [XmlIgnore]
        public float[,] IndEclairageMoisSemaine
        {
            get => mIndEclairageMoisSemaine;
            set => mIndEclairageMoisSemaine = value;
        }
        /// <summary>
        /// Indicateur de présence de l’éclairage occupation selon un profil mensuel / semaine (mois,semaine)  (Activity schedule) - valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("IndEclairageMoisSemaine")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string IndEclairageMoisSemaineDTO
        {
            get => new Outils_Data().ConvertFloat2DArrayToString(IndEclairageMoisSemaine);
            set => IndEclairageMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
        }
        /// <summary>
        /// nombre d’occupants nominal pour le besoin en ECS. Le nombre d’occupant nominal est fixé par le local. Ce paramètre permet de le remplacer (ifest tique ECS 1, 3.3.3)(Occupancy loads)
        /// 0 si non significatif 
        /// </summary>
        public float ECS_Nocc
        {
            get => mECS_Nocc;
            set => mECS_Nocc = value;
        }
        /// <summary>
        /// Quantité quotidienne d’ECS à utiliser pour un occupant nominal (a1, L/semaine), 0 si non significatif 
        /// </summary>
        public float ECS_L_Semaine_Unite
        {
            get => mECS_L_Semaine_Unite;
            set => mECS_L_Semaine_Unite = value;
        }

        /// <summary>
        /// Indicateur de soutirage d’ECS selon un profil journalier (jour,heure)
        /// </summary>
        [XmlIgnore]
        public float[,] IndECSJourHeure
        {
            // The hot-water draw profile is indexed [day, hour] like the other day/hour profiles.
            get => mIndECSJourHeure;
            set => mIndECSJourHeure = value;
        }
        /// <summary>
        /// Indicateur de soutirage d’ECS selon un profil journalier (jour,heure) - valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("IndECSJourHeure")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string IndECSJourHeureDTO
        {
            // The text round trip goes under the element IndECSJourHeure. Assigning here replaces
            // the 7 by 24 default array.
            get => new Outils_Data().ConvertFloat2DArrayToString(IndECSJourHeure);
            set => IndECSJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }
        /// <summary>
        /// Indicateur de soutirage d’ECS selon un profil mensuel / semaine (mois,semaine)
        /// </summary>
        [XmlIgnore]
        public float[,] IndECSMoisSemaine
        {
            get => mIndECSMoisSemaine;
            set => mIndECSMoisSemaine = value;
        }
        /// <summary>
        /// Indicateur de soutirage d’ECS selon un profil mensuel / semaine (mois,semaine) - valeurs pour une assignation de la propriété via le DataContract 
        /// </summary>
        [XmlElement("IndECSMoisSemaine")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string IndECSMoisSemaineDTO
        {
            // Loading replaces the 12 by 5 default hot-water array.
            get => new Outils_Data().ConvertFloat2DArrayToString(IndECSMoisSemaine);
            set => IndECSMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
        }
        /// <summary>
        /// Nombre d’occupants ou l’occupation (m2) quand ce type d’occupation est retenu par les 
        /// </summary>
        public float Nocc_Custom
        {
            // There is no initializer, so the value starts at 0.
            get => m_Nocc_Custom;
            set => m_Nocc_Custom = value;
        }

        #region Private and Protected declarations

        /// <summary>
        /// For each profile, the first index is the day or month and the second is the hour or week
        /// slot.
        /// </summary>
        private float[,] mIndChaudJourHeure;//jour,heure
        private float[,] mIndChaudMoisSemaine;///mois,semaine
        private float[,] mIndFroidJourHeure;///jour,heure
        private float[,] mIndFroidMoisSemaine;///mois,semaine
        private float[,] mOccZoneJourHeure;///jour,heure
        private float[,] mOccZoneMoisSemaine;//mois,semaine
        private int[,] mIndVentJourHeure;///jour,heure
        private int[,] mIndVentMoisSemaine;///mois,semaine
        private float[,] mIndEclairageJourHeure;//jour,heure (Activity schedule)
        private float[,] mIndEclairageMoisSemaine;//mois,semaine (Activity schedule)
        private float[,] mIndECSJourHeure;//jour,heure
        private float[,] mIndECSMoisSemaine;///mois,semaine

        private float m_Nocc_Custom;
        #endregion

        /// <summary>
        /// The six day/hour profiles are 7 by 24 (168 cells) and the six month/week profiles are 12
        /// by 5 (60 cells). All start at zero. The two MobZone profiles are not allocated here.
        /// </summary>
        public RT_Data_Scenario_Zone()
        {
            /// dimensions déclarées dans le template
            mIndChaudJourHeure = new float[7, 24];
            mIndFroidJourHeure = new float[7, 24];
            mIndEclairageJourHeure = new float[7, 24];
            // The ventilation arrays are int, matching their property types, so they cannot share
            // the float arrays' converters.
            mIndVentJourHeure = new int[7, 24];
            mOccZoneJourHeure = new float[7, 24];
            mIndECSJourHeure = new float[7, 24];

            mIndChaudMoisSemaine = new float[12, 5];
            mIndFroidMoisSemaine = new float[12, 5];
            mIndEclairageMoisSemaine = new float[12, 5];
            mIndVentMoisSemaine = new int[12, 5];
            mOccZoneMoisSemaine = new float[12, 5];
            mIndECSMoisSemaine = new float[12, 5];
        }
        ~RT_Data_Scenario_Zone() { }
    }
}
