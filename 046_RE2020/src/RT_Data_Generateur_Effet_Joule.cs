/*
 * Holds the input data for a Joule-effect electric generator: maximum power, number of identical
 * units, allowed services, heating and hot-water priorities, and hot-water season. Its XmlRoot tag
 * is the one the generator collection dispatches on when reading XML.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Effet_Joule))]
    [XmlRoot("Generateur_Effet_Joule")]
    public class RT_Data_Generateur_Effet_Joule : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {
        [DataMember]
        [RentaRo_Property(Title = "Puissance maximale du générateur électrique", Unit = "kW", Value = "0", Min = "0")]
        public double Pmax
        {
            get; set;
        }

        /// <summary>
        /// Protected backing field, so a subclass can read or set the count directly; it starts at
        /// 0, although the attribute lists Value 1 and Min 1.
        /// </summary>
        protected int m_Rdim;

        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim 
        {
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }

        [RentaRo_Group("Mode de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur effet joule", Value = "1")]
        public E_Id_FouGen_Mode10 Id_Fou_Gen
        {
            get; set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Unit = "-", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get; set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get; set;
        }

        #region Saison

        /// <summary>
        /// Starts at Annuel, and XmlSerializer keeps that value when the element is missing from
        /// the file.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Saison de fonctionnement du générateur pour l'ECS", Value = "1")]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
        #endregion
    }
}
