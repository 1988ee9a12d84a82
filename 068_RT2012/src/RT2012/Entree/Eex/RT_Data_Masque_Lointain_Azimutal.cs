/*
 * Holds one mask entry as a per-slice array of horizon heights plus vegetation settings, and
 * computes nothing. The array is stored twice over: as Gamma for code and the data contract path,
 * and as the string GammaDTO for XML. Like the other mask classes, it is exported to MEF as
 * IRT_Data_Masque and exposed to COM through its ProgId.
 */
using RentaRo;
using RT2012;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.Serialization;
using System.ComponentModel;
using System.Runtime.Serialization; 

namespace RT2012.Entree.Eex  //RT2012.Entree.Eex = package des entrées du fichier.dat. 
//EEX = pour éléments exportés / présents dans le DAT. 
{
    [ProgId("RT2012.Entree.Eex.RT_Data_Masque_Lointain_Azimutal")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [Export(typeof(IRT_Data_Masque))]
    [DataContract()]
    [KnownType(typeof(RT_Data_Masque_Lointain_Azimutal))]   
    [XmlRoot("Masque_Lointain_Azimutal")]
    public class RT_Data_Masque_Lointain_Azimutal : RT_Data_Masque
    {
        /// <summary>
        /// Has no initializer, so it is null on a new instance. The attribute's Value lists 18
        /// entries, matching RowsNumber 18. Min 0 and Max 90 are only declared; the setter stores
        /// any array.
        /// </summary>
        [RentaRo_Property(Title = "Hauteur en (°) de l'horizon  intégrant les masques pour chaque tranche azimutale", Value = "20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20", Min = "0", Max = "90")]
        [RentaRo_Matrix(RowsNumber = 18, RowsHeader = "H1 H2 H3 H4 H5 H6 H7 H8 H9 H10 H11 H12 H13 H14 H15 H16 H17 H18")]
        [XmlIgnore]
        [DataMember()]
        public double[] Gamma { get; set; }

        /// <summary>
        /// XML carries Gamma as one string element named Gamma, converted through a fresh
        /// Outils_Data on each access. This property has no DataMember, so the data contract path
        /// skips it and writes the Gamma array instead.
        /// </summary>
        [XmlElement("Gamma")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string GammaDTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(this.Gamma); }
            set { this.Gamma = new Outils_Data().ConvertStringToDoubleArray(value); }
        }
        [RentaRo_Group("Végétation")]
        [DataMember()]
        [RentaRo_Property( Title = "Utilisation de la végétation", Value = "0")]
        public RT_Oui_Non Vegetation { get; set; }
        /// <summary>
        /// The 0 to 8760 range exists only in the attribute, and this setter stores any int, as
        /// does Fin_Vegetation's.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Heure de simulation à partir de laquelle on considère que  les arbres à feuilles caduques portent des feuilles", Value = "0", Min= "0", Max = "8760")]
        public int Debut_Vegetation { get; set; }
        [DataMember()]
        [RentaRo_Property(Title = "Heure de simulation à partir de laquelle on considère que  les arbres à feuilles caduques ne portent plus de feuilles", Value = "1",Min = "0", Max = "8760")]
        public int Fin_Vegetation { get; set; }

        public RT_Data_Masque_Lointain_Azimutal()
        {

        }
    }
}
