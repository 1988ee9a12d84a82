/*
 * Holds the input data for one lift: its travel, the floors it serves and the indexes of the
 * building zones it serves, then its technical characteristics and an optional standby-power
 * profile. Every value is a plain auto-property. Each carries RentaRo_Property metadata (title,
 * unit, declared default and bounds) and a DataMember marker for data-contract serialization. The
 * zone index array is also exposed as a string so that XML output stores it as a single element.
 */
using System.Runtime.InteropServices;
using RentaRo;
using System.Runtime.Serialization;
using RE2020.Extensions;
using System.ComponentModel;
using System.Xml.Serialization;


namespace RE2020.Data_RE2020.Entree.Bat.Data_RT_Ascenseur
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Baie")]
    [DataContract]
    [KnownType(typeof(RT_Data_Ascenseur))]
    public class RT_Data_Ascenseur : RT_Data_Objet_Base
    {
        #region Construction / Destruction
        public RT_Data_Ascenseur()
            : base() { }

        ~RT_Data_Ascenseur() { C = null; }
        #endregion

        #region Public
        #region Paramètres de calculs
        [RentaRo_Group("Course")]
        [DataMember]
        [RentaRo_Property(Title = "Course de l'ascenseur",
        Unit = "m", Value = "0", Min = "0", Max = "+infini")]
        public double H { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Nombre d'étages desservis (ne pas compter le point bas, ex : si R+4 étages, Netage = 4)",
        Unit = "-", Value = "0", Min = "1", Max = "+infini")]
        public int Netage { get; set; }

        /// <summary>
        /// XmlIgnore keeps XmlSerializer away from the raw array, while DataMember keeps it in
        /// data-contract output; XML reads and writes go through C_DTO instead.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Indexes des zone du batiment desservis par l'ascenseur",
        Unit = "-", Value = "", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public int[] C { get; set; }
        /// <summary>
        /// Each get or set builds a new Outils_Data and converts between the array and its string
        /// form, so C and C_DTO never diverge. The XmlElement name C keeps the XML tag aligned with
        /// the array's name. The two browsability attributes hide this helper from property grids
        /// and code completion.
        /// </summary>
        [XmlElement("C")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string C_DTO { get { return new Outils_Data().ConvertIntArrayToString(C); } set { C = new Outils_Data().ConvertStringToIntArray(value); } }
        #endregion

        #region Caractéristiques Techniques
        [RentaRo_Group("Caractéristiques techniques")]
        [DataMember]
        [RentaRo_Property(Title = "Charge utile",
        Unit = "kg", Value = "0", Min = "75", Max = "+infini")]
        public double Q { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Vitesse nominale",
        Unit = "m/s", Value = "0", Min = "0", Max = "2.5")]
        public double V { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Typologie",
        Unit = "-", Value = "3")]
        public E_Typologie_Ascenseur TechMac { get; set; }

        /// <summary>
        /// Cp is declared with a default of 0.5 and bounds from -1.2 to 1, so negative values are
        /// within the declared range.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Equilibrage de l'ascenseur",
        Unit = "-", Value = "0.5", Min = "-1.2", Max = "1")]
        public double Cp { get; set; }

        /// <summary>
        /// ScVeille tells whether the standby scenario described by Pti, dP1, T1, dP2 and T2 is
        /// known.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Le scénario de mise en veille est connue ")]
        public RT_Oui_Non ScVeille { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance totale (alimentation auxiliaire et principale) de veille (cabine immobile)  telle que mesurée après la fermeture des portes ",
        Unit = "W", Min = "0")]
        public double Pti { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Premier décrément de la puissance totale (alimentation auxiliaire et principale) de veille (cabine immobile) ",
        Unit = "W", Min = "0")]
        public double dP1 { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Durée avant premier décrement de la puissance de veille à partir de la fermeture des portes  ",
        Unit = "s", Min = "0")]
        public double T1 { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Second décrément de la puissance totale (alimentation auxiliaire et principale) de veille (cabine immobile) ",
        Unit = "W", Min = "0")]
        public double dP2 { get; set; }

        /// <summary>
        /// Per the titles, T2 is counted from the first decrement, not from door closing: with T1 =
        /// 60 s and T2 = 120 s, the second decrement falls 180 s after the doors close.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Durée avant second décrement de la puissance de veille à partir du premier décrément de puissance de veille  ",
        Unit = "s", Min = "0")]
        public double T2 { get; set; }
        #endregion

        #endregion
    }
}
