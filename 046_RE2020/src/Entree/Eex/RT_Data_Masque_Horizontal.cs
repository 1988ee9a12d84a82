using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;

namespace RE2020.Entree.Eex
{
    /// <summary>
    /// Données liées aux masques proches ou lointains horizontaux 
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Eex.RT_Data_Masque_Horizontal")]
    [Export(typeof(PlugOut.IRT_Data_Masque))]
    [DataContract]
    [KnownType(typeof(Entree.Eex.RT_Data_Masque_Horizontal))]
    [XmlRoot("Masque_Horizontal")]
    public class RT_Data_Masque_Horizontal : RT_Data_Masque
    {
        #region Déclaration des propriétés
        ///Pour masques proche horizontal
        /// <summary>
        /// Profondeur (m) entre le bord extérieur du masque et la fenêtre (Horizontal shading depth)
        /// </summary>
        [RentaRo_Group("Source_Ballon_Base proche horizontal")]
        [DataMember]
        [RentaRo_Property(Title = "Profondeur du masque proche horizontal", Unit = "m", Value = "0.5",
            Min = "0")]
        public double Dhm
        {
            // The field starts at 0. The 0.5 given as Value in the attribute is metadata only and
            // is not applied by this class. The declared minimum is 0 m.
            get => m_Dhm;
            set => m_Dhm = value;
        }
        /// <summary>
        /// Distance (m) entre le bord extérieur du masque et le composant du bâti (Horizontal shading distance)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Distance entre le composant du bâti et le masque proche horizontal", Unit = "m",
            Value = "0", Min = "0")]
        public double Dhp
        {
            // The field starts at 0, which matches the attribute's Value. The declared minimum is
            // 0 m.
            get => m_Dhp;
            set => m_Dhp = value;
        }
        ///Pour masque proche dual et lointain

        /// <summary>
        /// P2 : Hauteur (m) du nu interne du mur par rapport au sol (dans le repère du composant du bâti)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Hauteur du composant du bâti", Unit = "m", Value = "0", Min = "0")]
        public double hp_b
        {
            // The backing field m_hp_b is protected, so derived types can write it directly. It
            // has no initializer and starts at 0.
            get => m_hp_b;
            set => m_hp_b = value;
        }
        #endregion

        #region Private and Protected declarations



        //Pour masques proche horizontal

        private double m_Dhm = 0; // Profondeur (m) entre le bord extérieur du masque et la fenêtre (Horizontal shading de la fiche standardisée)
        private double m_Dhp = 0; // Distance (m) entre le bord extérieur du masque et le composant du bâti (Horizontal shading de la fiche standardisée)

        protected double m_hp_b;

        #endregion


        #region Constructeur / Destructeur

        /// <summary>
        /// A public parameterless constructor is needed for XmlSerializer to read the
        /// Masque_Horizontal root and for MEF to create the export.
        /// </summary>
        public RT_Data_Masque_Horizontal()
        {
        }
      
        ~RT_Data_Masque_Horizontal()
        {
        }



        #endregion
    }
}
