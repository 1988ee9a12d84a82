using RE2020.GARTARADecoration;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Xml.Serialization;


namespace RE2020
{
    /// <summary>
    /// Classe de données pour les parkings
    /// </summary>
    public class RT_Data_Parking : RT_Data_Objet_Base
    {
        /// <summary>
        /// Nombre d'étages
        /// </summary>
        [RentaRo_Property(Title = "Nombre d'étages", Value = "0")]
        [DataMember()]
        public int Net { get; set; }

        /// <summary>
        /// Nombre total de places de stationnement
        /// </summary>
        [RentaRo_Property(Title = "Nombre total de places de stationnement", Value = "0")]
        [DataMember()]
        public double Npl { get; set; }

        /// <summary>
        /// Type de parking, 0 : parking intérieur, 1 : parking extérieur - 0 / 1 - <see cref="E_Type_Parking"/>
        /// </summary>
        [RentaRo_Property(Title = "Type de parking, 0 : parking intérieur, 1 : parking extérieur", Value = "0")]
        [DataMember()]
        public E_Type_Parking Type_Parking { get; set; }

        /// <summary>
        /// Type d'usage - 0 / 1 - <see cref="E_Typologie_Parking"/>
        /// </summary>
        [RentaRo_Property(Title = "Type d'usage", Value = "0")]
        [DataMember()]
        public E_Typologie_Parking Type_Usage { get; set; }

        #region Eclairage

        /// <summary>
        /// Voulez-vous adopter le parametrage des heures de détection de présence par defaut (jamais)?
        /// </summary>
        [RentaRo_Group("Eclairage")]
        [RentaRo_Property(Title = "Voulez-vous adopter le parametrage des heures de détection de présence par defaut (jamais)?", Unit = "", Value = "0")]
        [DataMember()]
        public RT_Oui_Non IsParamEclHdDefaut { get; set; }

        /// <summary>
        /// Type de plages horaires de fonctionnement du dispositif d'éclairage en mode détection en semaine
        /// </summary>
        [RentaRo_Property(Title = "Type de plages horaires de fonctionnement du dispositif d'éclairage en mode détection en semaine", Value = "0")]
        [DataMember()]
        public E_Type_Plage_Horaire Type_PlagDse { get; set; }

        /// <summary>
        /// Plages horaires en semaine du lundi au vendredi de fonctionnement du dispositif d'éclairage en mode de détection définies par les couples (heure légale d'ouverture, heure légale de fermeture) pour ce mode. Il y a au maximum 3 plages
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Plages horaires en semaine du lundi au vendredi de fonctionnement du dispositif d'éclairage en mode de détection définies par les couples (heure légale d'ouverture, heure légale de fermeture) pour ce mode. Il y a au maximum 3 plages", Value = "", Unit = "heure", Min = "0", Max = "23")]
        [RentaRo_Matrix(IsColored = true)]
        [DataMember()]
        public int[] PlagDse { get; set; }

        /// <summary>
        /// XmlSerializer skips PlagDse because it is marked XmlIgnore, and writes this string under
        /// the element name "PlagDse" instead. A new Outils_Data does the conversion on every read
        /// and write. The data contract keeps the int array itself. The setter replaces the whole
        /// array rather than editing it. The property is hidden from property grids and code
        /// completion because it exists only for XML. Per the description, values form (opening,
        /// closing) hour pairs in 0 to 23, with at most 3 pairs. For example, {8, 12, 14, 18} means
        /// 8 to 12 and 14 to 18. Nothing here enforces that count or range.
        /// </summary>
        [XmlElement("PlagDse")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string PlagDse_DTO { get { return new Outils_Data().ConvertIntArrayToString(PlagDse); } set { PlagDse = new Outils_Data().ConvertStringToIntArray(value); } }

        /// <summary>
        /// Type de plages horaires de fonctionnement du dispositif d'éclairage en mode détection le week-end   
        /// </summary>
        [RentaRo_Property(Title = "Type de plages horaires de fonctionnement du dispositif d'éclairage en mode détection le week-end", Value = "0")]
        [DataMember()]
        public E_Type_Plage_Horaire Type_PlagDwe { get; set; }

        /// <summary>
        /// Plages horaires en week-end de fonctionnement du dispositif d'éclairage en mode de détection définies par les couples (heure légale d'ouverture, heure légale de fermeture) pour ce mode. Il y a au maximum 3 plages
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Plages horaires en week-end de fonctionnement du dispositif d'éclairage en mode de détection définies par les couples (heure légale d'ouverture, heure légale de fermeture) pour ce mode. Il y a au maximum 3 plages", Unit = "heure", Min = "0", Max = "23", Value = "")]
        [RentaRo_Matrix(IsColored = true)]
        [DataMember()]
        public int[] PlagDwe { get; set; }

        /// <summary>
        /// This is the weekend counterpart of PlagDse_DTO with the same mapping. It uses the
        /// element "PlagDwe", replaces PlagDwe as a whole on each set, and converts through a new
        /// Outils_Data each time.
        /// </summary>
        [XmlElement("PlagDwe")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string PlagDwe_DTO { get { return new Outils_Data().ConvertIntArrayToString(PlagDwe); } set { PlagDwe = new Outils_Data().ConvertStringToIntArray(value); } }

        /// <summary>
        /// Extinction de l'éclairage si le parking est fermé
        /// </summary>
        [RentaRo_Property(Title = "Extinction de l'éclairage si le parking est fermé", Value = "0")]
        [DataMember()]
        public RT_Oui_Non Ex { get; set; }

        /// <summary>
        /// Voulez-vous adopter le parametrage de la puissance d'eclairage par defaut ( 8W / place en extérieur, 16W / place en intérieur)?
        /// </summary>
        [RentaRo_Property(Title = "Voulez-vous adopter le parametrage de la puissance d'eclairage par defaut ( 8W / place en extérieur, 16W / place en intérieur)?", Unit = "", Value = "0")]
        [DataMember()]
        public RT_Oui_Non IsParamEclPuisDefaut { get; set; }

        /// <summary>
        /// Puissance totale de l'éclairage installée dans le parking
        /// </summary>
        [RentaRo_Property(Title = "Puissance totale de l'éclairage installée dans le parking", Unit = "kW", Value = "0")]
        [DataMember()]
        public double Pec_ins { get; set; }

        #endregion Eclairage

        #region Ventilation

        /// <summary>
        /// Présence ou pas d'une ventilation forcée
        /// </summary>
        [RentaRo_Group("Ventilation")]
        [RentaRo_Property(Title = "Présence ou pas d'une ventilation forcée", Unit = "", Value = "0")]
        [DataMember()]
        public RT_Oui_Non Vent { get; set; }

        /// <summary>
        /// Voulez-vous adopter le parametrage des débits et puissances de ventilation par defaut dans le cas de bureau ou commerce (niveau 2 : 900 m3/h/pl et 40 W/pl; niveau 1 : 450 m3/h/pl et 5W/pl)?
        /// </summary>
        [RentaRo_Property(Title = "Voulez-vous adopter le parametrage des débits et puissances de ventilation par defaut dans le cas de bureau ou commerce (niveau 2 : 900 m3/h/pl et 40 W/pl; niveau 1 : 450 m3/h/pl et 5W/pl)?", Unit = "", Value = "0")]
        [DataMember()]
        public RT_Oui_Non IsParamVentilationDefaut { get; set; }

        /// <summary>
        /// Débit de ventilation totale première vitesse
        /// </summary>
        [RentaRo_Property(Title = "Débit de ventilation totale première vitesse", Value = "0", Unit = "m3/h", Min = "0", Max = "+infini")]
        [DataMember()]
        public double Dvent1 { get; set; }

        /// <summary>
        /// Débit de ventilation totale seconde vitesse
        /// </summary>
        [RentaRo_Property(Title = "Débit de ventilation totale seconde vitesse", Value = "0", Unit = "m3/h", Min = "0", Max = "+infini")]
        [DataMember()]
        public double Dvent2 { get; set; }

        /// <summary>
        /// Puissance électrique active appelée par tous les ventilateurs lorsqu'ils fonctionnent à la première vitesse
        /// </summary>
        [RentaRo_Property(Title = "Puissance électrique active appelée par tous les ventilateurs lorsqu'ils fonctionnent à la première vitesse", Value = "0", Unit = "W", Min = "0", Max = "+infini")]
        [DataMember()]
        public double Pvent1 { get; set; }

        /// <summary>
        /// Puissance électrique active appelée par tous les ventilateurs lorsqu'ils fonctionnent à la seconde vitesse
        /// </summary>
        [RentaRo_Property(Title = "Puissance électrique active appelée par tous les ventilateurs lorsqu'ils fonctionnent à la seconde vitesse", Value = "0", Unit = "W", Min = "0", Max = "+infini")]
        [DataMember()]
        public double Pvent2 { get; set; }

        /// <summary>
        /// Voulez-vous adopter le parametrage de la puissances de ventilation dans le cas d'une habitation par defaut (40 W/place)?
        /// </summary>
        [RentaRo_Property(Title = "Voulez-vous adopter le parametrage de la puissances de ventilation dans le cas d'une habitation par defaut (40 W/place)?", Unit = "", Value = "0")]
        [DataMember()]
        public RT_Oui_Non IsParamVentilationHabDefaut { get; set; }

        /// <summary>
        /// Puissance active totale de l'installation par nombre de place de parking et à 600 m3/h/véhicule pour les parkings d'habitations
        /// </summary>
        [RentaRo_Property(Title = "Puissance active totale de l'installation par nombre de place de parking et à 600 m3/h/véhicule pour les parkings d'habitations", Value = "0", Unit = "W/nb place", Min = "0", Max = "+infini")]
        [DataMember()]
        public double Pvent600 { get; set; }

        /// <summary>
        /// Régulation de la ventilation
        /// </summary>
        [RentaRo_Property(Title = "Régulation de la ventilation", Value = "0")]
        [DataMember()]
        public RT_Oui_Non Reg { get; set; }
        #endregion Ventilation

        /// <summary>
        /// Constructeur Parking
        /// </summary>
        public RT_Data_Parking() : base()
        { }
        /// <summary>
        /// Destructeur Parking
        /// </summary>
        ~RT_Data_Parking()
        { }

    }
}
