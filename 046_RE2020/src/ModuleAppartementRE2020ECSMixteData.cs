using RE2020.GARTARADecoration;
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Classe transitoire
    /// Utile pour terminer le tronc commun et éviter la rédaction de 3 modules d'appartements
    /// </summary>
    public class ModuleAppartementRE2020ECSMixteData :
        IData_Distribution_Intergroupe_ECS_Extension,
        IRT_Data_Distribution_Intergroupe_ECS,
        NORBEMEX_Data_Distribution_Intergroupe_ECS,
        IData_Extension
    {
        /// <summary>
        /// No XmlRoot attribute here, so as a document root the element takes the class name. The
        /// constructor sets nothing: Name and Dist_Second_ECS_Collection stay null until assigned.
        /// </summary>
        public ModuleAppartementRE2020ECSMixteData()
        {
        }
        ~ModuleAppartementRE2020ECSMixteData()
        {
        }

        #region Membres de NORBEMEX_Data_Distribution_Intergroupe_X
        /// <summary>
        /// Indice de génération
        /// </summary>
        [RentaRo_Link(Title = "Indice de génération", Link = "projet/generation")]
        public int Id_Gen { get; set; }

        /// <summary>
        /// Identifiant du PCAD associé
        /// Utilisé pour l'obtention des longueurs de tuyauteries associées aux zones de prélèvement
        /// </summary>
        [RentaRo_Link(Title="Identifiant du PCAD associé", Link="projet/pcad")]
        public int Id_PCAD { get; set; }

        /// <summary>
        /// Indice unique de la distribution intergroupe ECS dans mixte
        /// </summary>
        [RentaRo_Property(Title ="Indice unique de la distribution intergroupe ECS dans mixte")]
        public int Index { get; set; }

        /// <summary>
        /// Nom de la distribution intergroupe ECS dans mixte
        /// </summary>
        [RentaRo_Property(Title ="Nom de la distribution intergroupe ECS dans mixte")]
        public string Name { get; set; }

        /// <summary>
        /// Carries no XmlIgnore, so it is written along with Id_Gen, Id_PCAD, Index and Name. Only
        /// the collection below is left out of the XML.
        /// </summary>
        [RentaRo_Property(Title = "Types du réseau de distribution intergroupe ECS")]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get; set; }
        #endregion

        /// <summary>
        /// Liste des classes filles : doit appeler les méthodes de la classe mère
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }
    }
}
