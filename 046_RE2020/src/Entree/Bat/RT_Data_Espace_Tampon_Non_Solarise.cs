/*
 * Non-solarised buffer space input that adds only the loss-reduction coefficient b_et_ns to the
 * shared base. Its XmlRoot name "Espace_Tampon_Non_Solarise" is the element name that the buffer
 * space collection's ReadXml matches in order to deserialize into this type.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;


namespace RE2020.Entree.Bat
{
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgId("RE2020.Entree.Bat.RT_Data_Espace_Tampon_Non_Solarise")]
    [DataContractAttribute()]
    [KnownType(typeof(RT_Data_Espace_Tampon_Non_Solarise))]
    [XmlRootAttribute("Espace_Tampon_Non_Solarise")]
    public class RT_Data_Espace_Tampon_Non_Solarise : RT_Data_Espace_Tampon
    {
        /// <summary>
        /// Leaves b_et_ns at 0. The Value of 1 in its attribute is metadata and is not applied
        /// here.
        /// </summary>
        public RT_Data_Espace_Tampon_Non_Solarise() : base()        
        {
            
        }
        ~RT_Data_Espace_Tampon_Non_Solarise()
        {           
        }
        
        /// <summary>
        /// Coefficient de réduction des déperditions de l'espace tampon non solarisé
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Coefficient b de réduction des déperditions de l'espace tampon non-solarisé", Value = "1", Min = "0", Max = "1")]
        public double b_et_ns { get; set; }
    }
}
