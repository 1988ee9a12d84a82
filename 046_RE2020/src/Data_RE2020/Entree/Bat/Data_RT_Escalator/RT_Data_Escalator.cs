/*
 * Holds the input data for one escalator: the floors and building zones it serves, its nominal
 * speed, and whether low-speed regulation and a standby scenario are present. It also holds the
 * power in each operating state, the travel heights and the incline. Properties are plain
 * auto-properties carrying RentaRo_Property metadata and DataMember markers. The zone index array
 * C is mirrored as a string through C_DTO for XML output.
 */
using System.Runtime.InteropServices;
using RentaRo;
using System.Runtime.Serialization;
using RE2020.Extensions;
using System.ComponentModel;
using System.Xml.Serialization;


namespace RE2020.Data_RE2020.Entree.Bat.Data_RT_Escalator
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat")]
    [DataContract]
    [KnownType(typeof(RT_Data_Escalator))]
    public class RT_Data_Escalator : RT_Data_Objet_Base
    {
        #region Construction / Destruction
        public RT_Data_Escalator()
            : base() { }

        ~RT_Data_Escalator() { C = null; }
        #endregion

        #region Public
        #region Paramètres de calculs
        /// <summary>
        /// Netage excludes the lowest stop, so an R+4 span gives 4; the declared minimum here is 2.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre d'étages desservis par l’escalator(ne pas compter le point bas, ex : si R+4 étages, Netage = 4)",
        Unit = "-", Value = "0", Min = "2", Max = "+infini")]
        public int Netage { get; set; }

        /// <summary>
        /// The raw array is hidden from XmlSerializer and kept for data-contract output; the
        /// declared minimum index here is 1.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Indexes des zone du batiment desservis par l’escalator",
        Unit = "-", Value = "", Min = "1")]
        [RentaRo_Matrix(IsColored = true)]
        public int[] C { get; set; }
        /// <summary>
        /// Converts on every access through a fresh Outils_Data, so the string and C never diverge;
        /// the element name C keeps the XML tag aligned with the array.
        /// </summary>
        [XmlElement("C")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string C_DTO { get { return new Outils_Data().ConvertIntArrayToString(C); } set { C = new Outils_Data().ConvertStringToIntArray(value); } }
        #endregion

        #region Caractéristiques Techniques
        [RentaRo_Group("Caractéristiques techniques")]
        [DataMember]
        [RentaRo_Property(Title = "Vitesse nominale",
        Unit = "m/s", Value = "0", Min = "0", Max = "2.5")]
        public double Vnom { get; set; }

        /// <summary>
        /// Slowspeed says whether the reduced-speed state applies. Per the Pnoload titles, no-load
        /// power at nominal speed is the default open-hours state when the machine lacks low-speed
        /// operation.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Présence de régulation à basse vitesse?")]
        public RT_Oui_Non Slowspeed { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Le scénario de mise en veille est connue ")]
        public RT_Oui_Non ScVeille { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance en mode arrêt complet (Cet état est un état possible pendant les heures de fermeture)",
        Unit = "W", Min = "0")]
        public double Pstandby { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance en mode arrêt sans passager (Cet état est un état possible durant les heures de fermeture)",
        Unit = "W", Min = "0")]
        public double Pautostart { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance en mode à vitesse réduite (Cet état est un état possible pendant les heures d’ouverture.)",
        Unit = "W", Min = "0")]
        public double Pslowspeed { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance à vitesse nominale à vide c’est-à-dire sans aucune charge utile en montée (Cet état est un état par défaut pendant les heures d’ouverture du bâtiment si la machine ne présente pas de fonctionnalité basse vitesse)",
        Unit = "W", Min = "0")]
        public double Pnoload_m { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance à vitesse nominale à vide c’est-à-dire sans aucune charge utile en descente (Cet état est un état par défaut pendant les heures d’ouverture du bâtiment si la machine ne présente pas de fonctionnalité basse vitesse)",
        Unit = "W", Min = "0")]
        public double Pnoload_d { get; set; }

        /// <summary>
        /// Unlike the per-machine powers above, Poff_m and Poff_d are totals over every escalator
        /// serving the up or down direction during closed hours.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "les puissances cumulées à l’arrêt de tous les escalators assurant la montée pendant les périodes de fermeture au public du bâtiment ",
        Unit = "W", Min = "0")]
        public double Poff_m { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "les puissances cumulées à l’arrêt de tous les escalators assurant la descente pendant les périodes de fermeture au public du bâtiment ",
        Unit = "W", Min = "0")]
        public double Poff_d { get; set; }

        /// <summary>
        /// H_m and H_d split the travel height by direction, matching the _m and _d pairs used for
        /// the no-load and off powers.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Hauteur de déplacement pour les machines assurant la montée",
        Unit = "m", Min = "0")]
        public double H_m { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Hauteur de déplacement pour les machines assurant la descente",
        Unit = "m", Min = "0")]
        public double H_d { get; set; }

        /// <summary>
        /// Theta is an angle in degrees from the horizontal, declared between 0 and 90.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pente par rapport à l’horizontale de la machine",
        Unit = "°", Min = "0", Max = "90")]
        public double Theta { get; set; }
        #endregion

        #endregion
    }
}
