/*
 * Holds the generation link, index, name, network type and primary regulation of an intergroup hot
 * distribution. The regulation object is excluded from XML, so it stays null after deserialization
 * until code assigns it.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{

    public class ModuleAppartementRE2020ChaudData : IData_Distribution_Intergroupe_Chaud_Extension
    {
        [RentaRo_Link(Title = "Indice de génération", Link = "projet/generation")]
        public int Id_Gen { get; set; }

        [RentaRo_Property(Title = "Indice unique de la distribution intergroupe chaud")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom de la distribution intergroupe chaud")]
        public string Name { get; set; }

        [RentaRo_Property(Title = "Type de réseau de distribution intergroupe chaud")]
        public RT_Type_Prim Type_Prim { get; set; }

        [XmlIgnore]
        public NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }
    }
}
