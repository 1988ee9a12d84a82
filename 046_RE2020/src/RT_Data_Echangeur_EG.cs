/*
 * Describes a greywater heat exchanger: an efficiency status, a fixed efficiency, a transient
 * coefficient and the index of a linked generation. RentaRo attributes give the titles, a default
 * of 0 and a minimum of 0. Id_Gen has no DataMember, so the data contract serializer leaves it
 * out.
 */
namespace RE2020
{
    using System.Runtime.Serialization;
    using System.Xml.Serialization;
    using RE2020.GARTARADecoration;

    /// <summary>
    /// Classe définissant un échangeur thermique sur eaux grises
    /// </summary>
    [DataContract()]
    [KnownType(typeof(RT_Data_Echangeur_EG))]
    public class RT_Data_Echangeur_EG : RT_Data_Objet_Base
    {
        /// <summary>
        /// The default "0" is the enum value with underlying value 0.
        /// </summary>
        [RentaRo_Property(Title = "Statut de l'efficacité du récupérateur de chaleur sur les eaux grises", Value = "0", Min = "0", Unit = "-")]
        [DataMember]
        public E_Statut_Efficacite_Recuperateur Statut_Efficacite_Recuperateur { get; set; }

        /// <summary>
        /// Groupe : Calcul de l'efficacité de l'échangeur
        /// </summary>
        [RentaRo_Group("Calcul de l'efficacité")]
        [RentaRo_Property(Title = "Efficacité de l'échangeur de chaleur sur les eaux grises pour une représentation simplifiée", Value = "0", Min = "0")]
        [DataMember]
        public double Efficacite_Echangeur_fixe { get; set; }

        /// <summary>
        /// A unitless coefficient, 0 by default, with no upper bound set.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient transitoire de l'échangeur", Value = "0", Min = "0", Unit = "-")]
        [DataMember]
        public double Ctrans { get; set;}

        /// <summary>
        /// Groupe : Génération associée
        /// </summary>
        [RentaRo_Group("Generation")]
        [RentaRo_Link(Title = "Indice de la generation", Link = "projet/generation")]
        public int Id_Gen { get; set; }

        // Constructeur par défaut
        public RT_Data_Echangeur_EG()
        {
         }
                
    }
}
