/*
 * Holds the inputs of one PV inverter: which efficiency curve applies, the European efficiency,
 * the nominal AC output and whether it is declared or default, a reference-value array for the
 * curve, and the modules wired to it. Each property wraps a private field with no checks. The
 * array travels through XML as one string via ValeurRefCourbeDTO, while the module collection is
 * written as an XML array of Capteur_PV elements.
 */
using System;
using RT2012.Extensions.Enums;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RentaRo;
using System.Runtime.Serialization;

namespace RT2012.Entree.Pv
{
    [ProgId("RT2012.Entree.Pv.RT_Data_Onduleur_PV")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Onduleur_PV : RT_Data_Objet_Base
    {
        public RT_Data_Onduleur_PV()
        {
            m_Capteur_PV_Collection = new RT_Data_Capteur_PV_Collection();
        }

        ~RT_Data_Onduleur_PV()
        {
            m_Capteur_PV_Collection = null;
        }

        E_choix_Courbe_Rend m_Type_CourbeRend;
        /// <summary>
        /// Choix de la courbe rendement de l'onduleur en fonction des informations disponibles
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Choix de la courbe rendement de l'onduleur en fonction des informations disponibles", Value = "0")]
        public E_choix_Courbe_Rend Type_CourbeRend
        {
            
            get { return m_Type_CourbeRend; }
            set { m_Type_CourbeRend = value; }
        }

        /// <summary>
        /// Backing field for n_EU, a ratio that the attribute bounds from 0 to 1 with 0.9 as
        /// default text; the field itself starts at 0.
        /// </summary>
        double m_n_EU;
        /// <summary>
        /// Rendement européen de l'onduleur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement européen de l'onduleur", Value = "0.9", Min = "0", Max = "1")]
        public double n_EU
        {

            get { return m_n_EU; }
            set { m_n_EU = value; }
        }

        RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut m_Valeur_Declaree_Defaut_Pac_Onduleur;
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut de la Puissance nominale AC de sortie de l'onduleur", Value = "1")]
        public RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut_Pac_Onduleur
        {

            get { return m_Valeur_Declaree_Defaut_Pac_Onduleur; }
            set { m_Valeur_Declaree_Defaut_Pac_Onduleur = value; }
        }

        double m_Pac_Onduleur;
        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale AC de sortie de l'onduleur", Value = "0", Min = "0", Unit = "W")]
        public double Pac_Onduleur
        {

            get { return m_Pac_Onduleur; }
            set { m_Pac_Onduleur = value; }
        }

        /// <summary>
        /// Starts as seven zeros. The setter swaps in the assigned array, so the length afterwards
        /// is whatever the caller or the parsed XML string supplied.
        /// </summary>
        double[] m_ValeurRefCourbe = new double[7];
        /// <summary>
        /// Valeurs de référence
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Valeurs de référence", Value = "0", Min = "0", Max = "1")]
        [RentaRo_Matrix(RowsNumber = 6)]
        public double[] ValeurRefCourbe
        {

            get { return m_ValeurRefCourbe; }
            set { m_ValeurRefCourbe = value; }
        }


        /// <summary>
        /// XML form of ValeurRefCourbe, which is XmlIgnore'd. The getter turns the array into one
        /// string and the setter parses a string into a new array through Outils_Data, so reading
        /// XML replaces the array rather than filling the existing one.
        /// </summary>
        [XmlElement("ValeurRefCourbe")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string ValeurRefCourbeDTO
        {
            get { return new global::RT2012.Extensions.Outils_Data().ConvertDoubleArrayToString(this.ValeurRefCourbe); }
            set { this.ValeurRefCourbe = new global::RT2012.Extensions.Outils_Data().ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// Created empty in the constructor, but the setter accepts any instance, null included.
        /// The XML attributes write each item as a Capteur_PV element inside one array element.
        /// </summary>
        RT_Data_Capteur_PV_Collection m_Capteur_PV_Collection;
        /// <summary>
        /// Collection des capteurs utilisés pour cet onduleur
        /// </summary>
        [XmlArrayItem(ElementName = "Capteur_PV", Type = typeof(RT_Data_Capteur_PV))]
        [XmlArray]
        public RT_Data_Capteur_PV_Collection Capteur_PV_Collection
        {
            get { return m_Capteur_PV_Collection; }
            set { m_Capteur_PV_Collection = value; }
        }
    }
}
