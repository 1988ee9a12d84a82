/*
 * Holds one mask entry as three stored widths and distances, mirroring the right-side class field
 * for field, with no logic. It is exported to MEF as IRT_Data_Masque and reachable from COM by
 * ProgId. Only the DataMember properties are written through the data contract path.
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
    [ProgId("RT2012.Entree.Eex.RT_Data_Masque_Vert_Gauche")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [Export(typeof(IRT_Data_Masque))]
    [DataContract()]
    [KnownType(typeof(RT_Data_Masque_Vert_Gauche))]   
    [XmlRoot("Masque_Vert_Gauche")]
    public class RT_Data_Masque_Vert_Gauche : RT_Data_Masque
    {
        /// <summary>
        /// Starts at 0.0 while its attribute declares Value 0.25, and Dvg below likewise starts at
        /// 0.0 against a declared Value 1.
        /// </summary>
        private double m_Dpg = 0.0;
        [RentaRo_Group("Source_Ballon_Base proche vertical gauche")]
        [DataMember()]
        [RentaRo_Property(Title = "Distance entre le composant du bâti et le masque proche vertical gauche", Unit = "m", Value="0.25", Min="0")]
        public double Dpg
        {
            get { return this.m_Dpg; }
            set { this.m_Dpg = value; }
        }
        private double m_Dvg = 0.0;
        [DataMember()]
        [RentaRo_Property(Title = "Largeur du masque proche vertical gauche", Unit = "m", Value="1", Min="0")]
        public double Dvg
        {
            get { return this.m_Dvg; }
            set { this.m_Dvg = value; }
        }
        /// <summary>
        /// Private here, whereas the right-side class keeps its m_lp_b protected, so subclasses of
        /// this class must go through the lp_b setter.
        /// </summary>
        private double m_lp_b ;
        [DataMember()]
        [RentaRo_Property(Title = "Largeur du composant du bâti", Unit = "m", Value="0", Min="0")]
        public double lp_b
        {
            get { return this.m_lp_b; }
            set { this.m_lp_b = value; }
        }

        public RT_Data_Masque_Vert_Gauche()
        {

        }

        ~RT_Data_Masque_Vert_Gauche()
        {

        }
    }
}
