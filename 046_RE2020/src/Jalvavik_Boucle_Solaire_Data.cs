/*
 * Describes one solar loop attached to a tank's base source, serialized to XML under the root
 * element T5_JALVAVIK_Boucle_Solaire. XmlSerializer writes only Index, Name, Alpha and Beta,
 * because every other member carries XmlIgnore. Several members are fixed by their getters: the
 * downstream fluid is always water, the function is always ECS, and Rdim is always 1.
 */
using System;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    [XmlRoot("T5_JALVAVIK_Boucle_Solaire")]
    public class Jalvavik_Boucle_Solaire_Data : IData_Source_Ballon_Base_Extension
        , NORBEMEX_Data_Generateur
        , IData_Boucle_Solaire
        , NORBEMEX_Data_Boucle_Solaire
    {
        #region attributs

        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }

        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                // No setter exists, so the water value holds even after deserialization, matching
                // the attribute's Min = Max = 1.
                return E_Id_Fluide.Eau;
            }
        }

        [RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Fixed to ECS, so this loop never reports a heating function.
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
        }

        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom")]
        public string Name { get; set; }

        [RentaRo_Property(Title = "Nombre de boucle solaire identique", Min = "1", Max = "+infini")]
        [XmlIgnore]
        public int Rdim { get => 1; set { } }

        /// <summary>
        /// The range 0 to 360 is attribute metadata only; the setter accepts any double unchecked.
        /// </summary>
        [RentaRo_Property(Title = "Orientation des capteurs (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Min = "0", Max = "360")]
        public double Alpha { get; set; }

        [RentaRo_Property(Title = "Inclinaison des capteurs de 0° ( horizontale vers le haut ) à  90° ( verticale )", Min = "0", Max = "90")]
        public double Beta { get; set; }

        [XmlIgnore]
        public Data_Masque_Collection Masque_Collection { get; set; }

        [XmlIgnore]
        public bool Is_regulateur_temperature { get; set; }

        #region NORBEMEX_Data_Generateur attributs

        // Champ hors export à l'usage du CoMETH
        [XmlIgnore]
        public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }

        // Champ hors export à l'usage du CoMETH
        [XmlIgnore]
        public int[] Id_Mas { get; set; }

        [XmlIgnore]
        public int Id_Ori { get; set; }

        #endregion NORBEMEX_Data_Generateur attributs

        #endregion Attributs

        #region Constructeur
        /// <summary>
        /// No member is initialised, so Masque_Collection, COMETH_Masque_Collection and Id_Mas stay
        /// null until a caller assigns them.
        /// </summary>
        public Jalvavik_Boucle_Solaire_Data() : base()
        {
        }

        ~Jalvavik_Boucle_Solaire_Data()
        {
        }
        #endregion Constructeur
    }
}
