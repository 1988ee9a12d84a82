/*
 * Holds the settings of an energy-recovery system that, according to its property titles, is
 * linked to positive and negative cold rooms and to a technical-water storage tank. It is exported
 * through MEF and also answers the generator interfaces with fixed values: priorities of 1,
 * downstream fluid Eau_Technique, Rdim of 1 and a maximum temperature of 90. None of these fixed
 * values is stored or written to XML. Id_Fou_Gen is the only computed member, derived from
 * Fonct_Systeme, and the other members are plain stored settings with no validation.
 */
using System;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Boucle_Solaire;
using COMETH.Extensions.SystemCte;
using RE2020.Entree.Boucle_Solaire;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// The XML root element is T5_SELBERA_SelberaX rather than the class name, and Export registers
    /// the type only under IData_Source_Ballon_Base_Extension, although it implements other
    /// extension interfaces too.
    /// </summary>
    [XmlRoot("T5_SELBERA_SelberaX")]
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    public class T5_SelberaX_Data : IData_Source_Ballon_Base_Extension, IData_Generateur_Instantane_Extension, IData_Service_Chauffage, IData_Service_ECS, NORBEMEX_Data_Generateur, IRT_Data_Generateur
    {
        #region Champs Privés

        #endregion

        #region Constructeur/destructeur
        public T5_SelberaX_Data()
        {
        }

        ~T5_SelberaX_Data()
        {
        }
        #endregion

        #region Membres de IData
        /// <summary>
        /// Index starts at 0; _name has no initialiser, so Name reads null until assigned.
        /// </summary>
        private int _index = 0;

        private string _name;
        #endregion

        #region Membres de IRT_Data_Generateur
        /// <summary>
        /// Getter-only constant, so the system always ranks 1 in heating; Idpriorite_Ecs below does
        /// the same for hot water.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        [XmlIgnore]
        public int Idpriorite_Ch
        {
            get { return 1; }
        }

        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        [XmlIgnore]
        public int Idpriorite_Ecs
        {
            get { return 1; }
        }

        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.Eau_Technique; } }

        /// <summary>
        /// ECS yields ECS_Seul and any other value yields Chauffage_et_ECS; a new instance has
        /// Fonct_Systeme at ECS, the enum's zero member, so it reports ECS_Seul.
        /// </summary>
        [RentaRo_Property(Title = "Fonctions du récupérateur d'énergie. Doit valoir ECS seule (3) ou Chauffage et ECS (4)", Min = "3", Max = "4")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen {
            get
            {
                if (Fonct_Systeme == E_Fonct_Systeme.ECS) return RT_Types_Fonctionnements_Generateur.ECS_Seul;
                else return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            }
        }
        #endregion

        #region Membres de IRT_Data_Source_Ballon_Base
        [RentaRo_Group("SelberaX")]

        [DataMember]
        [RentaRo_Property(Title = "Index")]
        public int Index
        {
            get { return _index; }
            set { _index = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Nom")]
        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        /// <summary>
        /// The empty setter discards its input, so assigning 3 still reads back 1;
        /// Theta_max_av_IGen below works the same way with 90.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini")]
        [XmlIgnore]
        public int Rdim { get { return 1; } set { } }

        [RentaRo_Property(Title = "Température maximale du générateur en chauffage", Min ="0", Max ="+infini")]
        [XmlIgnore]
        public double Theta_max_av_IGen { get { return 90; } set { } }

        /// <summary>
        /// Although it has no DataMember, XmlSerializer still writes it as a public read-write
        /// property, using the XmlEnum codes rather than the member names.
        /// </summary>
        [RentaRo_Property(Title = "Fonctions assurées par le système (0:ECS; 1:Chauffage et ECS)", Min ="0", Max ="1")]
        public E_Fonct_Systeme Fonct_Systeme { get; set; }

        /// <summary>
        /// XmlEnum writes ECS as 0 and Chauffage_et_ECS as 1, so renaming a member leaves stored
        /// XML unchanged, while changing a code would stop older XML from reading back.
        /// </summary>
        public enum E_Fonct_Systeme
        {
            [XmlEnum("0")]
            [RentaRo_Enum("ECS")]
            ECS,
            [XmlEnum("1")]
            [RentaRo_Enum("Chauffage et ECS")]
            Chauffage_et_ECS
        }

        [RentaRo_Property(Title = "Puissance nominale de l'échangeur raccordé au ballon ECS", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pech_ecs { get; set; }

        [RentaRo_Property(Title = "Volume total du ballon de stockage", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot { get; set; }

        [RentaRo_Property(Title = "Statut de la valeur UA (0:Certifiée; 1:Justifiée; 2:Par défaut)", Min = "0", Max = "2")]
        public E_Statut_UA Statut_UA { get; set; }

        /// <summary>
        /// Codes 0 to 2 map to Certifiee, Justifiee and Par_defaut; a new instance holds Certifiee,
        /// the zero member.
        /// </summary>
        public enum E_Statut_UA
        {
            [XmlEnum("0")]
            [RentaRo_Enum("Certifiée")]
            Certifiee,
            [XmlEnum("1")]
            [RentaRo_Enum("Justifiée")]
            Justifiee,
            [XmlEnum("2")]
            [RentaRo_Enum("Par défaut")]
            Par_defaut
        }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du stockage", Min = "0", Max = "+infini", Unit = "W/K", Value = "0")]
        public double UA { get; set; }

        /// <summary>
        /// In W, while the exchanger and condensing powers Pech_ecs, Pcond_fr_pos and Pcond_fr_neg
        /// are in kW.
        /// </summary>
        [RentaRo_Property(Title = "Puissance du circulateur situé entre le ballon de stockage en eau technique et l’échangeur", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcircu_ecs { get; set; }

        [RentaRo_Property(Title = "Puissance de condensation totale des chambres froides positives raccordées au système de récupération d'énergie", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pcond_fr_pos { get; set; }

        [RentaRo_Property(Title = "Puissance de condensation totale des chambres froides négatives raccordées au système de récupération d'énergie", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pcond_fr_neg { get; set; }


        #endregion

        #region Interface NORBEMEX_Data_Generateur
        /// <summary>
        /// Each explicit implementation has its own backing field. A value set through
        /// NORBEMEX_Data_Generateur is not seen through IRT_Data_Generateur.
        /// </summary>
        int NORBEMEX_Data_Generateur.Id_Parent_Production_Stockage { get; set; }
        #endregion

        #region Interface IRT_Data_Generateur
        /// <summary>
        /// Like the NORBEMEX member above, this explicit member can be reached only through a cast
        /// to its interface, not through a T5_SelberaX_Data reference.
        /// </summary>
        int IRT_Data_Generateur.Id_Parent_Production_Stockage { get; set; }

        #endregion
    }
}
