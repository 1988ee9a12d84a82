/*
 * Describes a non-solarised buffer space, which only carries its loss-reduction coefficient.
 * XmlRoot gives it the element name that the buffer-space collection maps to this type when
 * reading XML.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RE2020
{
    /// <summary>
    /// Classe décrivant un espace tampon non solarisé (Référence 6.2.5. du fascicule Th-Bat des RTU)
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Espace_Tampon_Non_Solarise))]
    [XmlRoot("Espace_Tampon_Non_Solarise")]
    public class RT_Data_Espace_Tampon_Non_Solarise : RT_Data_Espace_Tampon
    {
        #region Constructeurs
        public RT_Data_Espace_Tampon_Non_Solarise() : base()
        {
        }
        ~RT_Data_Espace_Tampon_Non_Solarise()
        {
        }
        #endregion
        #region Caractéristiques

        /// <summary>
        /// Reduction coefficient b, declared in the range 0 to 1 with 1 as the default.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Coefficient b de réduction des déperditions de l'espace tampon non-solarisé", Value = "1", Min = "0", Max = "1")]
        [DataMember]
        public Double b_et_ns { get; set; }
        #endregion

    }
} //namespace
