/*
 * Holds the settings of a solar loop generator for a domestic hot water storage tank. It is
 * exported through MEF as a data-source extension and serialised to XML under the
 * T5_JALVAVIK_Boucle_Solaire root. Only Index, Name, Alpha and Beta are written to XML. The fluid,
 * function and loop count are fixed by their getters, and the mask, orientation and regulator
 * members are marked XmlIgnore, so they must be set again after loading. The RentaRo_Property
 * attributes carry each value's title and Min/Max bounds.
 */
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
namespace T5_JALVAVIK_Boucle_Solaire
{
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_JALVAVIK_Boucle_Solaire")]
    public class Jalvavik_Boucle_Solaire_Data : IData_Source_Ballon_Base_Extension, IData_Boucle_Solaire
    {
        public Jalvavik_Boucle_Solaire_Data()
        {
        }
        ~Jalvavik_Boucle_Solaire_Data()
        {
        }
        #region Generateur

        [RentaRo_Property(Title = "Index")]
        public int Index
        {
            get; set;
        }
        [RentaRo_Property(Title = "Nom")]
        public string Name
        {
            get; set;
        }
        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get { return E_Id_Fluide.Eau; }
        }
        [RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.ECS; }
        }

        /// <summary>
        /// Rdim reads as 1 whatever is assigned, because the empty setter discards the value; this
        /// matches the Min of 1 declared on the attribute.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de boucle solaire identique", Min = "1", Max = "+infini")]
        [XmlIgnore]
        public int Rdim
        {
            get { return 1; }
            set { }
        }
        #endregion //Generateur

        #region Boucle_Solaire
        [RentaRo_Property(Title = "Orientation des capteurs (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Min = "0", Max = "360")]
        public double Alpha
        {
            get; set;
        }
        [RentaRo_Property(Title = "Inclinaison des capteurs de 0° ( horizontale vers le haut ) à  90° ( verticale )", Min = "0", Max = "90")]
        public double Beta
        {
            get; set;
        }

        /// <summary>
        /// These XmlIgnore members are runtime-only: after deserialisation they keep their defaults
        /// (null collections and arrays, false, 0) until code assigns them.
        /// </summary>
        [XmlIgnore]
        public Data_Masque_Collection Masque_Collection
        {
            get; set;
        }
        [XmlIgnore]
        public bool Is_regulateur_temperature
        {
            get; set;
        }
        [XmlIgnore]
        public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection
        { get; set; }
        [XmlIgnore]
        public int[] Id_Mas
        {
            get; set;
        }
        [XmlIgnore]
        public int Id_Ori
        {
            get; set;
        }


        #endregion // Boucle_Solaire
    }
}
