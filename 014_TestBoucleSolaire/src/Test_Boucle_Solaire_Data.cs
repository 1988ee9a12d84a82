/*
 * Holds the settings of the solar loop that the host pairs with the Test_Boucle_Solaire engine;
 * the class is exported through MEF as IData_Source_Ballon_Base_Extension and is serialized to XML
 * under the root element Test_Boucle_Solaire. The serialized state is Name, Index, Alpha, Beta and
 * Masque_Collection. Members marked XmlIgnore live only in memory. Id_Fl_Aval and Id_Fou_Gen are
 * fixed to water and ECS.
 */
using System;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Boucle_Solaire;
using RentaRo;
using System.Xml.Serialization;

namespace Test_Boucle_Solaire
{
    /// <summary>
    /// Implémentation de IData_Extension
    /// 
    /// Méta donnée de l'IMoteur_Extension associé.
    /// </summary>
    [System.Xml.Serialization.XmlRoot("Test_Boucle_Solaire")]
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    public class Test_Boucle_Solaire_Data : Data_Object_Base, IData_Source_Ballon_Base_Extension, IData_Boucle_Solaire
    {
        /// <summary>
        /// Defaults to 1; since Rdim is XmlIgnore, an object rebuilt from XML also starts at 1.
        /// </summary>
        int m_Rdim = 1;

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <remarks>
        /// Le constructeur doit être publique, et sans paramètre.
        /// </remarks>
        public Test_Boucle_Solaire_Data()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~Test_Boucle_Solaire_Data()
        {
        }

        #region IRT_Data_Source_Ballon_Base_Extension Membres

        /// <summary>
        /// Ratio d'impact de la distribution
        /// </summary>
        [XmlIgnore]
        public int Rdim
        {
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }


        /// <summary>
        /// Identifiant du fluide aval de la source
        /// </summary>
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get { return E_Id_Fluide.Eau; }
        }

        /// <summary>
        /// Type de fonctionnement du générateur principal
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.ECS; }
        }
        #endregion


        /// <summary>
        /// Value, Min and Max are strings carried by the attribute; the setter does no clamping, so
        /// code can still assign values outside 0 to 360.
        /// </summary>
        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)",  Unit = "°", Value = "0" , Min = "0" , Max = "360" )]
        public double Alpha
        {
            get;
            set;
        }

        /// <summary>
        /// As with Alpha, the 0 to 90 range lives only in the attribute and is not enforced by the
        /// property.
        /// </summary>
        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)", Unit="°" , Value = "0" , Min = "0" , Max = "90" )]
        public double Beta
        {
            get;
            set;
        }

        #region IData_Boucle_Solaire Membres

        /// <summary>
        /// Carries no XmlIgnore, so the mask collection is written to and read back from XML with
        /// the object.
        /// </summary>
        public RT2012.Extensions.PlugOut.Data_Masque_Collection Masque_Collection
        {
            get;
            set;
        }

        /// <summary>
        /// This flag and the index members below are XmlIgnore, so after a reload they return to
        /// false, null and 0.
        /// </summary>
        [XmlIgnore]
        public bool Is_regulateur_temperature
        {
            get;
            set;
        }

        [XmlIgnore]
        public int[] Id_Mas
        {
            get;
            set;
        }

        [XmlIgnore]
        public int Id_Ori
        {
            get;
            set;
        }

        [XmlIgnore]
        public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection
        {
            get;
            set;
        }
       
        #endregion
    }
}
