using RE2020.GARTARADecoration;
using RE2020.Services.Typologie;
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Only members marked DataMember take part in data-contract serialization. The mechanical
    /// ventilation collection and the two well collections have no such mark, so they are left out
    /// of the data contract and are carried only by XmlSerializer.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Zone))]
    /// <summary>
    /// Classe de données relative à une zone
    /// </summary>
    public class RT_Data_Zone : RT_Data_Objet_Base
    {
        /// <summary>
        /// Collection d'objets de type RT_Data_Groupe
        /// </summary>
        [XmlArrayItem(ElementName = "Groupe", Type = typeof(RT_Data_Groupe))]
        [XmlArray()]
        [DataMember()]
        public RT_Data_Groupe_Collection Groupe_Collection { get; set; } = new RT_Data_Groupe_Collection();
        /// <summary>
        /// Collection d'objets de type RT_Data_Ventilation_Mecanique
        /// </summary>
        public RT_Data_Ventilation_Mecanique_Collection Ventilation_Mecanique_Collection { get; set; } = new RT_Data_Ventilation_Mecanique_Collection();

        /// <summary>
        /// Collection d'objets de type RT_Data_PuitsClimatique
        /// </summary>
        [XmlArrayItem(ElementName = "Puits_Climatique", Type = typeof(RT_Data_Puits_Climatique))]
        [XmlArray()]
        public RT_Data_Puits_Climatique_Collection Puits_Climatique_Collection { get; set; } = new RT_Data_Puits_Climatique_Collection();

        /// <summary>
        /// Collection d'objets de type RT_Data_PuitsHydraulique
        /// </summary>
        [XmlArrayItem(ElementName = "Puits_Hydraulique", Type = typeof(RT_Data_Puits_Hydraulique))]
        [XmlArray()]
        public RT_Data_Puits_Hydraulique_Collection Puits_Hydraulique_Collection { get; set; } = new RT_Data_Puits_Hydraulique_Collection();

        /// <summary>
        /// Type d'usage de la zone
        /// </summary>
        [RentaRo_Group("Fonction")]
        [RentaRo_Property(Title = "Type d'usage de la zone", Value = "0")]
        [DataMember()]
        public RT_Usage Usage { get; set; }
        /// <summary>
        /// Nombre total d'occupants de la zone
        /// </summary>
        [RentaRo_Property(Title = "Nombre total d'occupants de la zone", Value = "0")]
        [DataMember()]
        public double Nocc { get; set; }

        /// <summary>
        /// Nombre de logements en maison individuelle ou en bâtiments collectifs d'habitation (N_L au sens de l'arrété)
        /// </summary>
        [RentaRo_Property(Title = "Nombre de logements en maison individuelle ou en bâtiments collectifs d'habitation (N_L au sens de l'arrété)", Value = "1", Min = "1")]
        [DataMember()]
        public int NB_logement { get; set; }

        /// <summary>
        /// Différence de hauteur entre le point le plus bas de la zone et le sol
        /// </summary>
        [RentaRo_Group("Dimensionnement")]
        [RentaRo_Property(Title = "Difference de hauteur entre le point le plus bas de la zone et le sol", Unit = "m", Value = "0", Min = "0")]
        [DataMember()]
        public double Hauteur { get; set; }

        /// <summary>
        /// Hauteur entre le point le plus bas de la zone et le point le plus haut de la zone
        /// </summary>
        [RentaRo_Group("Paramètre de circulation d’air")]
        [RentaRo_Property(Title = "Hauteur entre le point le plus bas de la zone et le point le plus haut de la zone", Unit = "m", Value = "0", Min = "0")]
        [DataMember()]
        public double Hauteur_Zone { get; set; }

        /// <summary>
        /// Indicateur sur l'aspect traversant de la zone - <see cref="RT_Oui_Non"/>
        /// </summary>
        [RentaRo_Property(Title = "Indicateur sur l'aspect traversant de la zone", Value = "1")]
        [DataMember()]
        public RT_Oui_Non Is_Traversant { get; set; }

        /// <summary>
        /// This is an internal backing field. Code in this assembly that writes it directly
        /// bypasses the check of HSP_moy against Hauteur_Zone.
        /// </summary>
        internal double _hspMoy;

        private bool _isDeserializing;

        [OnDeserializing]
        private void OnDeserializingZone(StreamingContext context)
        {
            _isDeserializing = true;
        }

        [OnDeserialized]
        private void OnDeserializedZone(StreamingContext context)
        {
            _isDeserializing = false;
        }
        /// <summary>
        /// Hauteur sous plafond moyenne
        /// </summary>
        [RentaRo_Group("[Rivaton I] Pour le calcul des modulations Mb_HSP et Mc_HSP")]
        [RentaRo_Property(Title = "Hauteur sous plafond moyenne du bâtiment ou de la partie de bâtiment à usage d’habitation", Unit = "m", Value = "0", Min = "0")]
        [DataMember()]
        public double HSP_moy
        {
            get { return _hspMoy; }
            set
            {
                // Outside data-contract deserialization, the value is compared with Hauteur_Zone as
                // it stands at the moment of assignment, so Hauteur_Zone must be set first. While
                // Hauteur_Zone is still 0, any positive value throws. Equality passes: with Hauteur_Zone at 2.5, 2.5 is
                // accepted and 2.7 is rejected. Lowering Hauteur_Zone afterwards does not recheck
                // HSP_moy. NaN passes because the comparison is false.
                if (!_isDeserializing && value > Hauteur_Zone)
                {
                    // The zone Index is included in the message so the offending zone can be found
                    // when there are several.
                    throw new ArgumentException($"Zone d'index {this.Index} : La hauteur sous plafond moyenne, 'HSP_moy' (valeur saisie : {value} m), ne peut pas être supérieure à la hauteur entre le point le plus bas de la zone et le point le plus haut de la zone, 'Hauteur_Zone' (valeur saisie : {Hauteur_Zone} m)");
                }
                // This line is reached only when the check passes. A rejected value leaves the
                // previous one in place.
                _hspMoy = value;
            }
        }

        /// <summary>
        /// Typologie de la zone
        /// </summary>
        internal Typologie_Base Typologie;

        /// <summary>
        /// Constructeur de la zone
        /// </summary>
        public RT_Data_Zone()
        {

        }
        /// <summary>
        /// Destructeur de la zone
        /// </summary>
        ~RT_Data_Zone()
        {
        }
    }
}
