/*
 * Describes a SelberaX energy-recovery unit that feeds a base hot-water tank, either for hot water
 * alone or for heating and hot water, serialized under the T5_SELBERA_SelberaX root. The user
 * picks Fonct_Systeme, and Id_Fou_Gen derives the generator function from it. Priorities, Rdim,
 * fluid and maximum temperature are fixed. Both nested enums map their members to digits in XML.
 */
using System;
using System.Runtime.CompilerServices;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    [System.Xml.Serialization.XmlRoot("T5_SELBERA_SelberaX")]
    public class T5_SelberaX_Data : IData_Service_Chauffage, NORBEMEX_Data_Generateur, IData_Service_ECS, IData_Source_Ballon_Base_Extension, IRT_Data_Source_Ballon_Base, IRT_Data_Generateur, IData_Extension
    {
        public T5_SelberaX_Data()
        {

        }
        ~T5_SelberaX_Data()
        {

        }

        #region Gen 0

        /// <summary>
        /// Both priorities are fixed at 1 and excluded from XML.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        [XmlIgnore]
        public int Idpriorite_Ch => 1;

        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        [XmlIgnore]
        public int Idpriorite_Ecs => 1;

        [XmlIgnore]
        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Eau;

        /// <summary>
        /// Derived on each read: an Fonct_Systeme of ECS gives ECS, and any other value gives
        /// Chauffage_et_ECS. A new instance has Fonct_Systeme at its zero member, ECS, so
        /// Id_Fou_Gen starts as ECS; loading the digit 1 switches it to Chauffage_et_ECS.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Fonctions du récupérateur d'énergie. Doit valoir ECS seule (3) ou Chauffage et ECS (4)", Min = "3", Max = "4")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => Fonct_Systeme == E_Fonct_Systeme.ECS ? RT_Types_Fonctionnements_Generateur.ECS : RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;

        #endregion

        #region Groupe 1

        /// <summary>
        /// Index and Name keep explicit backing fields but behave like plain read/write properties
        /// and are stored in XML.
        /// </summary>
        [RentaRo_Group("SelberaX")]
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Index")]
        public int Index { get => _index; set => _index = value; }
        int _index;
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Nom")]
        public string Name { get => _name; set => _name = value; }
        string _name;

        [RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini")]
        [XmlIgnore]
        public int Rdim { get => 1; set { } }

        [RentaRo_Property(Title = "Température maximale du générateur en chauffage", Min = "0", Max = "+infini")]
        [XmlIgnore]
        public double Theta_max_av_IGen { get => 90; set { } }

        [RentaRo_Property(Title = "Fonctions assurées par le système (0:ECS; 1:Chauffage et ECS)", Min = "0", Max = "1")]
        public E_Fonct_Systeme Fonct_Systeme { get; set; }

        public enum E_Fonct_Systeme
        {
            /// <summary>
            /// XmlEnum writes the digits 0 and 1 instead of the member names, matching the 0/1 in
            /// the Fonct_Systeme title.
            /// </summary>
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

        public enum E_Statut_UA
        {
            /// <summary>
            /// Stored as 0 for certified, 1 for justified and 2 for default; a new instance starts
            /// at Certifiee, the zero member.
            /// </summary>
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

        [RentaRo_Property(Title = "Statut de la valeur UA (0:Certifiée; 1:Justifiée; 2:Par défaut)", Min = "0", Max = "2")]
        public E_Statut_UA Statut_UA { get; set; }

        /// <summary>
        /// In W/K, while Pech_ecs and both condensation powers are in kW and Pcircu_ecs is in W;
        /// convert before combining them.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du stockage", Min = "0", Max = "+infini", Unit = "W/K", Value = "0")]
        public double UA { get; set; }

        [RentaRo_Property(Title = "Puissance du circulateur situé entre le ballon de stockage en eau technique et l’échangeur", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcircu_ecs { get; set; }

        [RentaRo_Property(Title = "Puissance de condensation totale des chambres froides positives raccordées au système de récupération d'énergie", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pcond_fr_pos { get; set; }

        [RentaRo_Property(Title = "Puissance de condensation totale des chambres froides négatives raccordées au système de récupération d'énergie", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pcond_fr_neg { get; set; }
        #endregion

        #region Code

        /// <summary>
        /// Explicit implementations with separate storage: a value set through
        /// NORBEMEX_Data_Generateur is not seen through IRT_Data_Generateur, and as non-public
        /// members neither is written to XML.
        /// </summary>
        int NORBEMEX_Data_Generateur.Id_Parent_Production_Stockage { get; set; }
        int IRT_Data_Generateur.Id_Parent_Production_Stockage { get; set; }

        [XmlIgnore]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get => E_Id_Saisonnier_ECS.Annuel; private set { } }

        #endregion
    }
}
