/*
 * Holds the input parameters of a hot-water heat-recovery generator. It is exported through MEF as
 * IData_Source_Ballon_Base_Extension and serialized under the XML root T5_Elvilio_Boostherm.
 * Editable values carry RentaRo_Property titles, units and ranges. The engine class reads Rdim,
 * P_condensation_constructeur and Type_recuperation_Boostherm from it when it initialises.
 */
namespace T5_Elvilio_Boostherm
{
    using RentaRo;
    using RT2012.Extensions;
    using System;
    using System.ComponentModel.Composition;
    using System.Runtime.CompilerServices;
    using System.Xml.Serialization;

    [Export(typeof(IData_Source_Ballon_Base_Extension)), XmlRoot("T5_Elvilio_Boostherm")]
    public class T5_Elvilio_Boostherm_Data : IData_Source_Ballon_Base_Extension, IRT_Data_Source_Ballon_Base, IRT_Data_Generateur, IData_Extension, IData_Service_ECS, NORBEMEX_Data_Generateur
    {
        private RT2012.Extensions.E_Id_Fluide _Id_Fl_Aval;
        private RT2012.Extensions.RT_Types_Fonctionnements_Generateur _Id_Fou_Gen;

        public T5_Elvilio_Boostherm_Data()
        {
        }

        ~T5_Elvilio_Boostherm_Data()
        {
        }

        /// <summary>
        /// Marked XmlIgnore, so it is not serialized. The getter always returns Eau whatever the
        /// setter was given.
        /// </summary>
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                return E_Id_Fluide.Eau;
            }
            private set
            {
                this._Id_Fl_Aval = value;
            }
        }

        /// <summary>
        /// Also excluded from XML; the getter always returns ECS, so the component always reports
        /// hot-water operation.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
            private set
            {
                this._Id_Fou_Gen = value;
            }
        }

        [RentaRo_Property(Title="Identifiant unique d'un composant")]
        public int Index { get; set; }

        [RentaRo_Property(Title="Nom du composant")]
        public string Name { get; set; }

        [RentaRo_Property(Title="Indice de priorite du generateur en ECS", Unit="-", Min="1", Max="+infini")]
        public int Idpriorite_Ecs { get; set; }

        /// <summary>
        /// Number of identical units; the engine divides the requested demand by this value to get
        /// one unit's share.
        /// </summary>
        [RentaRo_Property(Title="Nombre generateurs identiques", Unit="-", Min="1", Max="+infini")]
        public int Rdim { get; set; }

        /// <summary>
        /// The engine uses this only when it is strictly positive; 90 % of it becomes the power
        /// available during the allowed hours.
        /// </summary>
        [RentaRo_Property(Title="puissance condensation constructeur", Unit="W", Min="0", Max="+infini")]
        public double P_condensation_constructeur { get; set; }

        [RentaRo_Property(Title="Modele de recuperation Boostherm", Unit="-", Min="1", Max="6")]
        public EType_BOOSTHERM Type_recuperation_Boostherm { get; set; }

        /// <summary>
        /// Numbered 1 to 6 and written to XML as those digits through XmlEnum. The engine groups
        /// them into three sets of flow and auxiliary-power constants: models 1–2, models 3–5, and
        /// model 6 or any other value.
        /// </summary>
        public enum EType_BOOSTHERM
        {
            [RentaRo_Enum("1 : BOOSTEHRM5kW"), XmlEnum("1")]
            BOOSTEHRM_5kW = 1,
            [RentaRo_Enum("2 : BOOSTEHRM10kW"), XmlEnum("2")]
            BOOSTEHRM_10kW = 2,
            [RentaRo_Enum("3 : BOOSTEHRM20kW"), XmlEnum("3")]
            BOOSTEHRM_20kW = 3,
            [XmlEnum("4"), RentaRo_Enum("4 : BOOSTEHRM45kW")]
            BOOSTEHRM_45kW = 4,
            [XmlEnum("5"), RentaRo_Enum("5 : BOOSTEHRM70kW")]
            BOOSTEHRM_70kW = 5,
            [XmlEnum("6"), RentaRo_Enum("6 : BOOSTEHRM100kW")]
            BOOSTEHRM_100kW = 6
        }
    }
}
