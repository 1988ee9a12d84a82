using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Base;
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using System.Xml.Serialization;

namespace RE2020.Entree.Dis
{
    /// <summary>
    /// Extension de la distribution intergroupe chaud pour le module Appartement RE2020
    /// </summary>
    public class ModuleAppartementRE2020ChaudData : IData_Distribution_Intergroupe_Chaud_Extension, IRT_Data_Distribution_Intergroupe_Chaud
    {
        #region Déclarations
        /// <summary>
        /// Indice de génération 
        ///</summary>
        [RentaRo_LinkAttribute(Title = "Indice de génération", Link = "projet/generation")]
        public int Id_Gen { get; set; }

        /// <summary>
        /// L'indice unique de la distribution intergroupe chaud
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Indice unique de la distribution intergroupe chaud")]
        public int Index { get; set; }

        /// <summary>
        /// Le nom de la distribution intergroupe chaud
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Nom de la distribution intergroupe chaud")]
        public string Name { get; set; }

        /// <summary>
        /// Le type du réseau de distribution intergroupe chaud 
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Type de réseau de distribution intergroupe chaud")]
        public Enums.RT_Type_Prim Type_Prim { get; set; }

        /// <summary>
        /// Liaison avec la sous section DistributionInterChaud en particulier sa gestion de regulation primaire 
        /// Seulement si le réseau est en eau chaude ce poste existe 
        /// </summary>
        [XmlIgnore]
        public NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }

        #endregion Déclarations

        /// <summary>
        /// These explicit NORBEMEX_Data_Base members forward to the public Index and Name. Both
        /// views therefore read and write one stored value, so changing either property changes the
        /// other.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Indice unique de la distribution")]
        int NORBEMEX_Data_Base.Index { get => Index; set => Index = value; }
        /// <summary>
        /// The title repeats the one on the public Name because both describe the same field.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Nom de la distribution intergroupe chaud")]
        string NORBEMEX_Data_Base.Name { get => Name; set => Name = value; }
    }
}
