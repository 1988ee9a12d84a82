/*
 * Input data for a near vertical mask to the left of a building component: the gap to the
 * component, the mask's width and the component's width, all in metres. The Export attribute lets
 * a MEF container discover the class as an IRT_Data_Masque. DataContract with the DataMember
 * properties fixes what data-contract serialization writes, and XmlRoot names the root element
 * Masque_Vert_Gauche for XmlSerializer.
 */
namespace RE2020.Entree.Eex
{
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [global::System.Runtime.InteropServices.ProgId("RE2020.Entree.Eex.RT_Data_Masque_Vert_Gauche")]
    [global::System.ComponentModel.Composition.Export(typeof(RE2020.Extensions.PlugOut.IRT_Data_Masque))]
    [global::System.Runtime.Serialization.DataContract]
    [global::System.Runtime.Serialization.KnownType(typeof(RT_Data_Masque_Vert_Gauche))]
    [global::System.Xml.Serialization.XmlRoot("Masque_Vert_Gauche")]
    public class RT_Data_Masque_Vert_Gauche : RT_Data_Masque
    {
        /// <summary>
        /// Starts at 0 while the Dpg metadata lists 0.25, so a default-constructed instance reports
        /// 0 until the value is set.
        /// </summary>
        private double m_Dpg = 0d;

        /// <summary>
        /// Likewise starts at 0 while the Dvg metadata lists 1.
        /// </summary>
        private double m_Dvg = 0d;

        /// <summary>
        /// No initializer, so it starts at 0, which matches its metadata default.
        /// </summary>
        private double m_lp_b;

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_GroupAttribute("Source_Ballon_Base proche vertical gauche")]
        [global::RentaRo.RentaRo_Property(Title="Distance entre le composant du bâti et le masque proche vertical gauche", Unit="m", Value="0.25", Min="0")]
        public double Dpg
        {
            get
            {
                return m_Dpg;
            }
            set
            {
                m_Dpg = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Largeur du masque proche vertical gauche", Unit="m", Value="1", Min="0")]
        public double Dvg
        {
            get
            {
                return m_Dvg;
            }
            set
            {
                m_Dvg = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Largeur du composant du bâti", Unit="m", Value="0", Min="0")]
        public double lp_b
        {
            get
            {
                return m_lp_b;
            }
            set
            {
                m_lp_b = value;
            }
        }

        /// <summary>
        /// Calls only the base constructor and does not apply the metadata defaults to any field.
        /// </summary>
        public RT_Data_Masque_Vert_Gauche()
            : base()
        {
        }

        ~RT_Data_Masque_Vert_Gauche()
        {
        }
    }
}
