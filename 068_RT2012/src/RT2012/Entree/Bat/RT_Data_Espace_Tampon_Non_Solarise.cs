/*
 * Describes a buffer space that is not solarised through a single loss-reduction coefficient; its
 * XmlRoot name is the element name that the buffer-space collection reads and writes for this
 * class.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using RT2012.Extensions;
using System.Runtime.Serialization;

// ReSharper disable CheckNamespace
namespace RT2012.Entree.Bat
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Bat.RT_Data_Espace_Tampon_Non_Solarise")]
    [System.Runtime.Serialization.DataContract]
    [KnownType(typeof(RT_Data_Espace_Tampon_Non_Solarise))]
    [XmlRoot("Espace_Tampon_Non_Solarise")]
    public class RT_Data_Espace_Tampon_Non_Solarise : RT_Data_Espace_Tampon
    {
        #region Constructeur

        public RT_Data_Espace_Tampon_Non_Solarise()
            : base()
        {
        }

        ~RT_Data_Espace_Tampon_Non_Solarise()
        {
        }

        #endregion

        #region Propriétés simples

        /// <summary>
        /// The metadata gives default 1 and range 0 to 1, but the property stores any double.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Coefficient b de réduction des déperditions de l'espace tampon non-solarisé", Value = "1", Min = "0", Max = "1")]
        public Double b_et_ns { get; set; }

        #endregion
    }
}
