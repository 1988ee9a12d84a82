/*
 * Holds the saved inputs of a Boostherm storage source. MEF finds it through its export as
 * IData_Source_Ballon_Base_Extension, and XmlSerializer reads and writes it under the
 * T5_Elvilio_Boostherm root element. The downstream fluid and the generator function are fixed in
 * their getters to Eau and ECS_Stockage and are kept out of the XML. Index, name, ECS priority,
 * count, condensation power, recovery model and parent id are plain read/write properties that go
 * into the file.
 */
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Boostherm;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_Elvilio_Boostherm")]
    public class T5_Elvilio_Boostherm_Data :
          IData_Source_Ballon_Base_Extension
        , IRT_Data_Source_Ballon_Base
        , IRT_Data_Generateur
    {

        private E_Id_Fluide _Id_Fl_Aval;

        private RT_Types_Fonctionnements_Generateur _Id_Fou_Gen;
        /// <summary>
        /// Constructeur
        /// </summary>
        public T5_Elvilio_Boostherm_Data()
        {

        }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~T5_Elvilio_Boostherm_Data()
        {
        }


        #region IRT_Data_Generateur

        /// <summary>
        /// Reads always give Eau, whatever the private setter last stored, and XmlIgnore keeps the
        /// property out of the saved file.
        /// </summary>
        [XmlIgnore()]
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                return E_Id_Fluide.Eau;
            }
            private set
            {
                _Id_Fl_Aval = value;
            }
        }

        /// <summary>
        /// Reads always give ECS_Stockage and, like Id_Fl_Aval, the value is neither saved nor
        /// loaded.
        /// </summary>
        [XmlIgnore()]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.ECS_Stockage;
            }
            private set
            {
                _Id_Fou_Gen = value;
            }
        }
        #endregion

        #region Métadonnées

        #region IData_Source_Ballon_Base_Extension

        [RentaRo_Property(Title = "Identifiant unique d'un composant")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom du composant")]
        public string Name { get; set; }
        #endregion

        #region IData_Extension
        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS", Unit = "-", Min = "1", Max = "+infini")]
        public int Idpriorite_Ecs { get; set; }

        /// <summary>
        /// Unlike the MelmelorBionic generator, Rdim and Idpriorite_Ecs are stored and saved here.
        /// Both hold 0, below their Min of 1, until set.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Unit = "-", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }
        #endregion

        #region IRT_Data_Source_Ballon_Base
        [RentaRo_Property(Title = "puissance condensation constructeur", Unit = "W", Min = "0", Max = "+infini")]
        public double P_condensation_constructeur { get; set; }
        /// <summary>
        /// A new instance holds the enum's zero value, outside the declared range of 1 to 6, until
        /// a model is chosen; nothing in this class checks that range.
        /// </summary>
        [RentaRo_Property(Title = "Modèle de récupération Boostherm", Unit = "-", Min = "1", Max = "6")]
        public E_Type_Boostherm Type_récupération_Boostherm { get; set; }
        #endregion

        #region NORBEMEX_Data_Generateur
        /// <summary>
        /// Not marked XmlIgnore, so this value is written to the file, unlike in the MelmelorBionic
        /// generator.
        /// </summary>
        public int Id_Parent_Production_Stockage { get; set; }
        #endregion
        #endregion

    }
}
