/*
 * Holds one mask entry as three stored widths and distances, with no logic. It is exported to MEF
 * as IRT_Data_Masque and reachable from COM by ProgId. The DataContract and XmlRoot attributes
 * cover its storage, with only the DataMember properties on the data contract path.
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
    [ProgId("RT2012.Entree.Eex.RT_Data_Masque_Vert_Droite")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [Export(typeof(IRT_Data_Masque))]
    [DataContract()]
    [KnownType(typeof(RT_Data_Masque_Vert_Droite))]   
    [XmlRoot("Masque_Vert_Droite")]
    public class RT_Data_Masque_Vert_Droite : RT_Data_Masque
    {
        /// <summary>
        /// Starts at 0.0 while its attribute declares Value 0.25, and Dvd below likewise starts at
        /// 0.0 against a declared Value 1.
        /// </summary>
        private double m_Dpd = 0.0;
        [RentaRo_Group("Source_Ballon_Base proche vertical")]
        [DataMember()]
        [RentaRo_Property(Title = "Distance entre le composant du bâti et le masque proche vertical droit", Unit = "m", Value="0.25", Min="0")]
        public double Dpd
        {
            get { return this.m_Dpd; }
            set { this.m_Dpd = value; }
        }
        private double m_Dvd = 0.0;
        [DataMember()]
        [RentaRo_Property(Title = "Largeur du masque proche vertical droit", Unit = "m", Value="1", Min="0")]
        public double Dvd
        {
            get { return this.m_Dvd; }
            set { this.m_Dvd = value; }
        }
        /// <summary>
        /// Protected, so subclasses can write it without the lp_b setter. This value is not shared
        /// with the lp_b of the left-side class; each instance keeps its own.
        /// </summary>
        protected double m_lp_b ;
        [DataMember()]
        [RentaRo_Property(Title = "Largeur du composant du bâti", Unit = "m", Value="0", Min="0")]
        public double lp_b
        {
            get { return this.m_lp_b; }
            set { this.m_lp_b = value; }
        }

        public RT_Data_Masque_Vert_Droite()
        {

        }

        ~RT_Data_Masque_Vert_Droite()
        {

        }
    }
}
