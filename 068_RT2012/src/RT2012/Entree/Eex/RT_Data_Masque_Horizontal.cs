/*
 * Describes one mask entry as three stored distance and height values, with no logic of its own.
 * MEF exports it under the IRT_Data_Masque contract, as it does the other mask classes here. COM
 * reaches it through its ProgId. Its DataMember properties travel through the data contract path,
 * and XmlRoot names its XML root element.
 */
using RentaRo;
using RT2012;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Runtime.Serialization; 

namespace RT2012.Entree.Eex  //RT2012.Entree.Eex = package des entrées du fichier.dat. 
//EEX = pour éléments exportés / présents dans le DAT. 
{
    [ProgId("RT2012.Entree.Eex.RT_Data_Masque_Horizontal")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [Export(typeof(IRT_Data_Masque))]
    [DataContract()]
    [KnownType(typeof(RT_Data_Masque_Horizontal))]   
    [XmlRoot("Masque_Horizontal")]
    public class RT_Data_Masque_Horizontal : RT_Data_Masque
    {
        /// <summary>
        /// Starts at 0.0 while its RentaRo_Property attribute declares Value 0.5, so a fresh
        /// instance and the declared value differ.
        /// </summary>
        private double m_Dhm = 0.0;
        [RentaRo_Group("Source_Ballon_Base proche horizontal")]
        [DataMember()]
        [RentaRo_Property(Title = "Profondeur du masque proche horizontal", Unit = "m", Value="0.5", Min="0")]
        public double Dhm
        {
            get { return this.m_Dhm; }
            set { this.m_Dhm = value; }
        }
        private double m_Dhp = 0.0;
        [DataMember()]
        [RentaRo_Property(Title = "Distance entre le composant du bâti et le masque proche horizontal", Unit = "m", Value = "0", Min = "0")]
        public double Dhp
        {
            get { return this.m_Dhp; }
            set { this.m_Dhp = value; }
        }
        /// <summary>
        /// Protected, unlike the other two fields, so a subclass can write it directly without
        /// going through the hp_b setter.
        /// </summary>
        protected double m_hp_b ;
        [DataMember()]
        [RentaRo_Property(Title = "Hauteur du composant du bâti", Unit = "m", Value = "0", Min = "0")]
        public double hp_b
        {
            get { return this.m_hp_b; }
            set { this.m_hp_b = value; }
        }

        public RT_Data_Masque_Horizontal()
        {

        }

        ~RT_Data_Masque_Horizontal()
        {

        }
    }
}
