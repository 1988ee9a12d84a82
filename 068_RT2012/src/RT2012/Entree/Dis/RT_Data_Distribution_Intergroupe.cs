/*
 * Abstract base for intergroup distribution networks. It holds auto-properties for the network
 * type, the lengths inside and outside the heated volume, and links to a generation and a buffer
 * space. The typed properties carry DataMember and RentaRo_Property metadata, while the two
 * integer links carry only RentaRo_Link. Nothing is computed.
 */
namespace RT2012.Entree.Dis
{
    using RentaRo;
    using RT2012.Extensions;
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// Réseau de distribution intergroupe
    /// </summary>
    public abstract class RT_Data_Distribution_Intergroupe : RT_Data_Objet_Base
    {
        #region //////////////////////////////////////////////////////////////////////// Configuration du réseau
        /// <summary>
        /// Extensions.Enums resolves to RT2012.Extensions.Enums because name lookup searches the
        /// enclosing RT2012 namespace. The title lists values 0 to 2, with 0 meaning a fictitious
        /// network without losses.
        /// </summary>
        [RentaRo_Group("Configuration du réseau")]
        [DataMember]
        [RentaRo_Property(Title = "Type de réseau de distribution intergroupe 0 : réseau de distribution fictif sans pertes, 1 : réseau de distribution hydraulique, 2 : réseau de distribution hydraulique sans perte", Value = "0")]
        public Extensions.Enums.RT_Type_Prim Type_Prim { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupe situé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double Lvc_Prim { get; set; }       
        [DataMember]
        [RentaRo_Property(Title = "Longueur de réseau de distribution intergroupe situé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double Lhvc_Prim { get; set; }       
        #endregion ///////////////////////////////////////////////////////////////////// Fin Configuration du réseau

        #region //////////////////////////////////////////////////////////////////////// Génération de distribution        
        /// <summary>
        /// Stores an index into the generations at the link path; the setter accepts any int.
        /// </summary>
        [RentaRo_Group("Génération de distribution")]
        [RentaRo_Link(Title="Indice de génération", Link = "projet/generation")]
        public int Id_Gen { get; set; }        
        #endregion ///////////////////////////////////////////////////////////////// FinGénération de distribution

        #region //////////////////////////////////////////////////////////////////////// Espace Tampon        
        [RentaRo_Group("Espace tampon")]
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et { get; set; }       
        #endregion ///////////////////////////////////////////////////////////////////// Fin Espace Tampon
    }
}
