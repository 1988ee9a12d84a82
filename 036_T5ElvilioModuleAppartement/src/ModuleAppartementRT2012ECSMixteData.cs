/*
 * Stores the input data of the ECS branch inside a mixed intergroup distribution: identifiers, a
 * name, the network type and a list of group distributions. All of them are settable properties
 * with no logic behind them.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe_ECS;

using RT2012.Extensions.Base;
using RentaRo;

namespace T5_Elvilio_ModuleAppartement
{
    #region ModuleAppartementRT2012ECSMixteData
    public class ModuleAppartementRT2012ECSMixteData : IData_Distribution_Intergroupe_ECS_Extension
    {
        /// <summary>
        /// Creates an instance whose properties are at their defaults: zero identifiers, a null
        /// Name and a null list.
        /// </summary>
        public ModuleAppartementRT2012ECSMixteData()
        {
        }

        ~ModuleAppartementRT2012ECSMixteData()
        {
        }

        #region IRT_Import_Data_Mixte Membres

    [RentaRo_Link(Title = "Indice de génération",Link = "projet/generation")]
        public int Id_Gen
        { get; set; }

    [RentaRo_Link(Title = "Identifiant du PCAD associé",Link = "projet/pcad")]
        public int Id_PCAD
        { get; set; }

        [RentaRo_Property(Title = "Indice unique de la distribution intergroupe ECS dans mixte")]
        public int Index
        { get; set; }

        [RentaRo_Property(Title = "Nom de la distribution intergroupe ECS dans mixte")]
        public string Name
        { get; set; }

        #endregion

        #region IRT_Data_Distribution_Intergroupe_ECS Membres

        [RentaRo_Property(
    Title = "Types du réseau de distribution intergroupe ECS")]
        public RT2012.Extensions.RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS
        { get; set; }

        /// <summary>
        /// Excluded from XML serialization, so this list is not restored from a saved file and
        /// stays null after deserialization unless code assigns it.
        /// </summary>
        [XmlIgnore]
        public List<RT2012.Extensions.Distribution_Groupe_ECS.NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection
        { get; set; }
        #endregion

        
    }
    #endregion
}
