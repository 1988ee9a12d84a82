using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;

namespace RE2020.Entree.Eex
{
    /// <summary>
    /// Données liées aux masques proches verticaux droits 
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Eex.RT_Data_Masque_Vert_Droite")]
    [Export(typeof(PlugOut.IRT_Data_Masque))]
    [DataContract]
    [KnownType(typeof(Entree.Eex.RT_Data_Masque_Vert_Droite))]
    [XmlRoot("Masque_Vert_Droite")]
    public class RT_Data_Masque_Vert_Droite : RT_Data_Masque
    {
        #region Déclaration des propriétés
        ///Pour masque proche vertical droite
        /// <summary>
        /// Distance (m) entre le bord extérieur du masque et le composant du bâti (Left/right vertical shading distance)
        /// </summary>
        [RentaRo_Group("Source_Ballon_Base proche vertical")]
        [DataMember]
        [RentaRo_Property(Title = "Distance entre le composant du bâti et le masque proche vertical droit", Unit = "m",
            Value = "0.25", Min = "0")]
        public double Dpd
        {
            // The field starts at 0. The 0.25 m in the attribute is metadata only and is not
            // applied by this class. The declared minimum is 0 m.
            get => m_Dpd;
            set => m_Dpd = value;
        }
        /// <summary>
        /// Profondeur (m) entre le bord extérieur du masque et la fenêtre (vertical shading depth)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Largeur du masque proche vertical droit", Unit = "m", Value = "1", Min = "0")]
        public double Dvd
        {
            // The field starts at 0, while the attribute declares 1 m.
            get => m_Dvd;
            set => m_Dvd = value;
        }
        /// <summary>
        /// P4 : Largeur (m) du composant du bâti
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Largeur du composant du bâti", Unit = "m", Value = "0", Min = "0")]
        public double lp_b
        {
            // The backing field m_lp_b is protected, so derived types can write it directly. It
            // has no initializer and starts at 0.
            get => m_lp_b;
            set => m_lp_b = value;
        }
        #endregion

        #region Private and Protected declarations



        private double m_Dvd = 0; // Profondeur (m) entre le bord extérieur du masque et la fenêtre (Vertical shading depth de la fiche standardisée)
        private double m_Dpd = 0; // Distance (m) entre le bord extérieur du masque et le composant du bâti (Vertical shading distance de la fiche standardisée)

        /// <summary>
        /// There is no initializer, so the component width starts at 0.
        /// </summary>
        protected double m_lp_b;

        #endregion
        #region Constructeur / Destructeur

        /// <summary>
        /// A public parameterless constructor is needed for XmlSerializer to read the
        /// Masque_Vert_Droite root and for MEF to create the export.
        /// </summary>
        public RT_Data_Masque_Vert_Droite()
        {
         
        }

        ~RT_Data_Masque_Vert_Droite()
        {
        }

        #endregion
    }
}
