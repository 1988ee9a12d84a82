/*
 * Holds one mask entry as two stored distances, with no logic. It is exported to MEF as
 * IRT_Data_Masque, reachable from COM by ProgId, and serialized through its two DataMember
 * properties.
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
    [ProgId("RT2012.Entree.Eex.RT_Data_Masque_Lointain_Vertical")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [Export(typeof(IRT_Data_Masque))]
    [DataContract()]
    [KnownType(typeof(RT_Data_Masque_Lointain_Vertical))]   
    [XmlRoot("Masque_Lointain_Vertical")]
    public class RT_Data_Masque_Lointain_Vertical : RT_Data_Masque
    {
        /// <summary>
        /// Has no initializer, so De reads 0.0 on a new instance, although its attribute declares
        /// Value 5.
        /// </summary>
        private double  m_De;
        [RentaRo_Group("Source_Ballon_Base lointain vertical")]
        [DataMember()]
        [RentaRo_Property(Title = "Distance entre le masque vertical lointain et le composant du bâti", Unit = "m", Value="5", Min="0")]
        public double De
        {
            get { return this.m_De; }
            set { this.m_De = value; }
        }
        /// <summary>
        /// Likewise starts at 0.0 while its attribute declares Value 10.
        /// </summary>
        private double  m_Hpe;
        [DataMember()]
        [RentaRo_Property(Title = "Hauteur du masque lointain vertical par rapport au point bas du composant du bâti", Unit = "m", Value="10", Min="0")]
        public double Hpe
        {
            get { return this.m_Hpe; }
            set { this.m_Hpe = value; }
        }

        public RT_Data_Masque_Lointain_Vertical()
        {

        }

        ~RT_Data_Masque_Lointain_Vertical()
        {

        }


    }
}
