using System;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Classe de distribution intergroupe 
    /// </summary>
    public abstract class RT_Data_Distribution_Intergroupe : RT_Data_Objet_Base
    {
        #region Accesseurs - Mutateurs

        /// <summary>
        /// Accesseur et mutateur du type du réseau des prim, à défault pour cette RE2020 on retient le type fictif sans prise en compte aucune des dispersions du réseau primaire
        /// </summary>
        [RentaRo_Group("Configuration du réseau")]
        [DataMember]
        [RentaRo_Property(Title = "Type de réseau de distribution intergroupe 0 : réseau de distribution fictif sans pertes, 1 : réseau de distribution hydraulique, 2 : réseau de distribution hydraulique sans perte", Value = "0")]
        public RT_Type_Prim Type_Prim { get; set; }

        /// <summary>
        /// Accesseur et mutateur de la longueur de la cannalisation en volume chauffé du réseau primaire
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupe situé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double Lvc_Prim { get; set; }

        /// <summary>
        /// Accesseur et mutateur de la longueur de la cannalisation en dehors du volume chauffé du réseau primaire
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupe situé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double Lhvc_Prim { get; set; }

        /// <summary>
        /// Accesseur et mutateur de l'indice de la génération, utilisé dans le cas d'une pisnine
        /// </summary>
        [RentaRo_Group("Génération de distribution")]
        [RentaRo_Link(Title = "Indice de génération", Link = "projet/generation")]
        public int Id_Gen { get; set; }
        /// <summary>
        /// Accesseur et mutateur de la donnée Id_Et
        /// </summary>
        [RentaRo_Group("Espace tampon")]
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et { get; set; }
        #endregion
    }
}
