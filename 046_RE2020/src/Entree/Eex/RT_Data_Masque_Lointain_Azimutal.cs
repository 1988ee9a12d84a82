using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;

namespace RE2020.Entree.Eex
{
    /// <summary>
    /// Données liées aux masques lointains azimutaux 
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Eex.RT_Data_Masque_Lointain_Azimutal")]
    [Export(typeof(PlugOut.IRT_Data_Masque))]
    [DataContract]
    [KnownType(typeof(Entree.Eex.RT_Data_Masque_Lointain_Azimutal))]
    [XmlRoot("Masque_Lointain_Azimutal")]
    public class RT_Data_Masque_Lointain_Azimutal : RT_Data_Masque
    {
        #region Déclaration des propriétés
        /// <summary>
        /// Caractérise d’horizon par tranche de 36 valeurs pour chaque heure de l’année, donc masques par c. Initialisation par horizon (si pas d’horizon fourni, azimutal)
        /// </summary>
        [RentaRo_Property(Title = "Hauteur en (°) de l'horizon  intégrant les masques pour chaque tranche azimutale",
            Value = "20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20", Min = "0", Max = "90")]
        [RentaRo_Matrix(RowsNumber = 36, RowsHeader = "H1 H2 H3 H4 H5 H6 H7 H8 H9 H10 H11 H12 H13 H14 H15 H16 H17 H18 H19 H20 H21 H22 H23 H24 H25 H26 H27 H28 H29 H30 H31 H32 H33 H34 H35 H36")]
        [XmlIgnore]
        [DataMember]
        public double[] Gamma { get; set; }
        /// <summary>
        /// Caractérise d’horizon par tranche de 36 valeurs pour chaque heure de l’année, donc masques par c. Initialisation par horizon (si pas d’horizon fourni, azimutal) - valeurs liées au DataContract mais ne doit pas être utilisé par ailleurs
        /// </summary>
        [XmlElement("Gamma")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string GammaDTO
        {
            // Data contract serialization uses Gamma, which carries DataMember, while XML uses
            // this text element. GammaDTO has no DataMember, so the data contract skips it.
            get => new Outils_Data().ConvertDoubleArrayToString(Gamma);
            // Gamma has no default and stays null until set or loaded. The 36 values of 20° in the
            // attribute are metadata only and are not applied by this class. The attribute
            // declares 36 rows within 0 to 90°. If those slices cover the whole horizon, each one
            // spans 10°. Assigning here replaces the whole array.
            set => Gamma = new Outils_Data().ConvertStringToDoubleArray(value);
        }
        /// <summary>
        /// Utilisation de la végétation HG_1 (occultations végétales saisonnières). Les types d’occultations végétales saisonnières sont « végétation » et « treillis végétal ». Autres types (« arbres », « treillis seul », « aucun ») sont traités comme « aucun ». 1-Oui / 0-No
        /// </summary>
        [RentaRo_Group("Végétation")]
        [DataMember]
        [RentaRo_Property(Title = "Utilisation de la végétation", Value = "0")]
        public RT_Oui_Non Vegetation { get; set; }
        /// <summary>
        /// Heure de réponse à partir de laquelle on considere que les arbres commencent a avoir des feuilles
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Heure de simulation à partir de laquelle on considère que  les arbres à feuilles caduques portent des feuilles",
            Value = "0", Min = "0", Max = "8760")]
        public int Debut_Vegetation { get; set; }
        /// <summary>
        /// Heure de réponse à partir de laquelle on considere que les arbres perdent leur feuilles
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Heure de simulation à partir de laquelle on considère que  les arbres à feuilles caduques ne portent plus de feuilles",
            Value = "1", Min = "0", Max = "8760")]
        public int Fin_Vegetation { get; set; }
        #endregion

        #region Primitives
        /// <summary>
        /// Caractérise d’horizon par tranche de 36 valeurs pour chaque heure de l’année
        /// </summary>
        public RT_Data_Masque_Lointain_Azimutal()
        {
        }
        #endregion
    }
}
