using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020.Entree.Dis
{
    /// <summary>
    /// Extension de la distribution intergroupe ECS pour le module Appartement RE2020
    /// </summary>
    public class ModuleAppartementRE2020ECSMixteData : IData_Distribution_Intergroupe_ECS_Extension, IRT_Data_Distribution_Intergroupe_ECS
    {
        #region Déclarations

        /// <summary>
        /// XmlSerializer needs this public parameterless constructor. The class carries no XmlRoot
        /// attribute, so XmlSerializer names its element after the class. Nothing is set here, so
        /// Index is 0 and Name is null until assigned or read.
        /// </summary>
        public ModuleAppartementRE2020ECSMixteData()
        {
        }
        /// <summary>
        ///   Destructeur d'une instance de la classe. </summary>
        ///////////////////////////////////////////////////////////////////////////
        ~ModuleAppartementRE2020ECSMixteData()
        {
        }



        /// <summary>
        /// Indice de génération 
        ///</summary>
        [RentaRo_LinkAttribute(Title = "Indice de génération", Link = "projet/generation")]
        public int Id_Gen { get; set; }

        /// <summary>
        /// Identifiant de la distribution primaire associée à la distribution intergroupe
        /// </summary>
        [RentaRo_LinkAttribute(Title = "Identifiant du PCAD associé", Link = "projet/pcad")]
        public int Id_PCAD { get; set; }

        /// <summary>
        /// L'indice unique de la distribution intergroupe ECS dans mixte
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Indice unique de la distribution intergroupe ECS dans mixte")]
        public int Index { get; set; }

        /// <summary>
        /// Le nom de la distribution intergroupe ECS dans mixte
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Nom de la distribution intergroupe ECS dans mixte")]
        public string Name { get; set; }

        /// <summary>
        /// Les types du réseau de distribution intergroupe ECS
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Types du réseau de distribution intergroupe ECS")]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get; set; }

        #endregion Déclarations

        /// <summary>
        /// The list is typed on an interface, which XmlSerializer cannot handle, so it is left out
        /// of the XML and stays null after reading.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }

    }
}
