/*
 * Describes a generator that serves ECS only, with inputs for identity, ECS priority, number of
 * identical units, manufacturer condensation power and recovery model. Its fluid, service and
 * seasonal identifiers return fixed values (Eau, ECS, Annuel) and are excluded from XML, as is the
 * parent production-storage link. Only the plain settable inputs are serialized.
 */
#region Using Directives

using RE2020.GARTARADecoration;

using System;
using System.Xml.Serialization;

#endregion

namespace RE2020
{
    [XmlRoot("T5_Elvilio_Boostherm")]
    public class T5_Elvilio_Boostherm_Data : IData_Source_Ballon_Base_Extension, IData_Service_ECS
    {
        #region Constructors
        /// <summary>
        /// XmlSerializer needs this parameterless constructor. Nothing is initialised, so Name
        /// starts null and the numbers at 0.
        /// </summary>
        public T5_Elvilio_Boostherm_Data()
        {

        }

        ~T5_Elvilio_Boostherm_Data()
        {

        }

        #endregion

        #region Properties

        #region Public

        private E_Id_Fluide _Id_Fl_Aval;

        [XmlIgnore]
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

        private RT_Types_Fonctionnements_Generateur _Id_Fou_Gen;
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.ECS;
            }

            private set
            {
                _Id_Fou_Gen = value;
            }
        }

        [RentaRo_Property(Title = "Identifiant unique d'un composant")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom du composant")]
        public string Name { get; set; }

        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS", Unit = "-", Min = "1", Max = "+infini")]
        public int Idpriorite_Ecs { get; set; }

        [XmlIgnore]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get { return E_Id_Saisonnier_ECS.Annuel; } private set { } }

        [RentaRo_Property(Title = "Nombre de générateurs identiques", Unit = "-", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }

        [RentaRo_Property(Title = "puissance condensation constructeur", Unit = "W", Min = "0", Max = "+infini")]
        public double P_condensation_constructeur { get; set; }

        [RentaRo_Property(Title = "Modèle de récupération Boostherm", Unit = "-", Min = "1", Max = "6")]
        public E_Type_Boostherm Type_récupération_Boostherm { get; set; }

        /// <summary>
        /// Kept out of XML, so after deserialization it stays 0 until other code sets it.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }

        #endregion

        #endregion
    }
}
