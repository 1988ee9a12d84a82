/*
 * Holds the input record for one collector loop that the container discovers through the
 * IData_Source_Ballon_Base_Extension export and reads from an XML element named
 * T5_JALVAVIK_Boucle_Solaire. Only Index, Name, Alpha and Beta are read from or written to XML,
 * because every other property is marked XmlIgnore. The fluid, function and Rdim members return
 * fixed values, and the mask and orientation members stay at their defaults until code assigns
 * them.
 */
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.Jalvavik;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RE2020.Extensions.PlugOut;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// The class is picked up through the exported interface type, so another class must also
    /// export IData_Source_Ballon_Base_Extension to be found this way.
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_JALVAVIK_Boucle_Solaire")]
    public class Jalvavik_Boucle_Solaire_Data :
        IData_Source_Ballon_Base_Extension,
        NORBEMEX_Data_Generateur,
        IRT_Data_Source_Ballon_Base,
        IRT_Data_Generateur,
        IData_Extension,
        IData_Boucle_Solaire,
        IRT_Data_Boucle_Solaire,
        NORBEMEX_Data_Boucle_Solaire
    {
        public Jalvavik_Boucle_Solaire_Data()
        {
        }

        ~Jalvavik_Boucle_Solaire_Data()
        {
        }

        /// <summary>
        /// This value is not stored in XML, so it is 0 after deserialization until the owning
        /// production or storage unit assigns it.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        ///  Fluide aval du générateur
        /// </summary>
        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Eau;

        /// <summary>
        ///  ecs
        /// </summary>
        [RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.ECS;

        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom")]
        public string Name { get; set; }

        /// <summary>
        /// Rdim always reads 1 and its setter discards the value, so writing through any of the
        /// implemented interfaces changes nothing, even though the attribute allows values up to
        /// +infini.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de boucle solaire identique", Min = "1", Max = "+infini")]
        [XmlIgnore]
        public int Rdim { get => 1; set { } }

        /// <summary>
        /// Alpha is an azimuth measured from south: 0 is south, 90 west, 180 north and 270 east. A
        /// collector facing east is therefore 270, not -90.
        /// </summary>
        [RentaRo_Property(Title = "Orientation des capteurs (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Min = "0", Max = "360")]
        public double Alpha { get; set; }

        [RentaRo_Property(Title = "Inclinaison des capteurs de 0° ( horizontale vers le haut ) à  90° ( verticale )", Min = "0", Max = "90")]
        public double Beta { get; set; }

        /// <summary>
        /// Neither mask collection is created in the constructor or read from XML, so both are null
        /// until they are assigned.
        /// </summary>
        [XmlIgnore]
        public Data_Masque_Collection Masque_Collection { get; set;  }
        [XmlIgnore]
        public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }
        
        [XmlIgnore]
        public bool Is_regulateur_temperature { get; set; }

        /// <summary>
        /// Id_Mas is null by default, not an empty array.
        /// </summary>
        [XmlIgnore]
        public int[] Id_Mas { get; set; }

        [XmlIgnore]
        public int Id_Ori { get; set; }
    }
}
