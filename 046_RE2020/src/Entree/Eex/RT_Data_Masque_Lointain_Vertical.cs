using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;

namespace RE2020.Entree.Eex
{
    /// <summary>
    /// Données liées aux masques lointains verticaux 
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Eex.RT_Data_Masque_Lointain_Vertical")]
    [Export(typeof(RE2020.Extensions.PlugOut.IRT_Data_Masque))]
    [DataContract]
    [KnownType(typeof(Entree.Eex.RT_Data_Masque_Lointain_Vertical))]
    [XmlRoot("Masque_Lointain_Vertical")]
    public class RT_Data_Masque_Lointain_Vertical : RT_Data_Masque
    {
        #region Déclaration des propriétés
        ///Pour le masque lointain
        /// <summary>
        /// Distance (m) entre le centre du composant du bâti et le masque lointain 
        /// </summary>
        [RentaRo_Group("Source_Ballon_Base lointain vertical")]
        [DataMember]
        [RentaRo_Property(Title = "Distance entre le masque vertical lointain et le composant du bâti",
            Unit = "m", Value = "5", Min = "0")]
        public double De
        {
            // The field starts at 0. The 5 m in the attribute is declared metadata and is not
            // applied by this class. The declared minimum is 0 m.
            get => m_De;
            set => m_De = value;
        }
        /// <summary>
        /// Hauteur (m) du masque par rapport au point bas du composant du bâti (voir figure dans Vertical shading de la fiche standardisée)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Hauteur du masque lointain vertical par rapport au point bas du composant du bâti",
            Unit = "m", Value = "10", Min = "0")]
        public double Hpe
        {
            // The field starts at 0, while the attribute declares 10 m. The height is measured
            // from the low point of the building component, not from the ground.
            get => m_Hpe;
            set => m_Hpe = value;
        }
        #endregion

        #region Private and Protected declarations
        /// ref.pdfFicheStandardisée_p1_2_Mff_adossement_TRNSYS_mai_2016_v2.doc

        //Pour le masque lointain
        double m_De;      //Distance (m) entre le centre du composant du bâti et le masque lointain (Vertical shading de la fiche standardisée)
        /// <summary>
        /// Both fields have no access modifier, so they are private and start at 0.
        /// </summary>
        double m_Hpe;     //Hauteur (m) du masque par rapport au point bas du composant du bâti (voir figure dans Vertical shading de la fiche standardisée)


        #endregion
        #region Constructeur / Destructeur

        /// <summary>
        /// A public parameterless constructor is needed for XmlSerializer to read the
        /// Masque_Lointain_Vertical root and for MEF to create the export.
        /// </summary>
        public RT_Data_Masque_Lointain_Vertical()
        {
        }
        ~RT_Data_Masque_Lointain_Vertical()
        {
        }

        #endregion
    }
}
