/*
 * Holds the input data of one solar-collector-plus-heat-pump source attached to a storage, as a
 * set of properties read from XML and described for the RentaRo tooling by their attributes. The
 * class has no logic of its own: most values are plain get/set properties, some getters return
 * fixed values (fluid, priorities, maximum temperature), and Id_Fou_Gen is derived from
 * Fonct_Systeme. Properties marked XmlIgnore are never read from XML, so after deserialization the
 * mask collections, orientation ids, parent id and regulator flag stay at their defaults (null, 0,
 * false) until something assigns them. The two explicit interface members route mask access
 * through the public properties.
 */
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

using RentaRo;

using RE2020.Extensions;
using RE2020.Extensions.Production_Stockage;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions.Jalvavik;
using RE2020.Extensions.Boucle_Solaire;


namespace RE2020.Entree.Gen
{
    /// <summary>
    /// MEF exports the type under IData_Source_Ballon_Base_Extension, so a composition container
    /// finds it through that contract. XmlRoot names the root element used when an instance is
    /// serialized on its own.
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_JALVAVIK_Jalvaviksystem_DS")]
    public class Jalvaviksystem_DS_Data : IData_Source_Ballon_Base_Extension
    {

        #region Paramètres Source Ballon Base

        /// <summary>
        /// The id of the owning production/storage object is excluded from XML, so it reads 0 after
        /// loading until it is set.
        /// </summary>
        [XmlIgnore()]
        public int Id_Parent_Production_Stockage { get; set; }


        [RentaRo_Property(Title = "Nom de l'objet")]
        public string Name { get; set; }


        /// <summary>
        /// The Min and Max are only attribute metadata; the setter stores any int, including 0 or
        /// negative values.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de Solerpac associé au stockage", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }


        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }


        /// <summary>
        /// The getter always returns Eau. The private setter compares against that getter, so
        /// assigning Eau changes nothing and any other value throws with the object's Name in the
        /// message. XmlIgnore keeps the serializer from ever calling it.
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.Eau; } private set { if (value != this.Id_Fl_Aval) throw new Exception(string.Format("Id_Fl_Aval non valide dans {0}, voulu={1}", this.Name, this.Id_Fl_Aval)); } }


        /// <summary>
        /// Computed on every read from Fonct_Systeme: ECS gives Preparation_Eau_Chaude_Sanitaire,
        /// and every other value, including an out-of-range enum number, gives the combined heating
        /// and hot-water function. With no setter, it cannot be serialized or assigned.
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Fonction des Solerpac. Doit valoir ECS seule (3) ou Chauffage et ECS (4)", Min = "3", Max = "4")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { if (this.Fonct_Systeme == E_Fonct_Systeme.ECS) return RT_Types_Fonctionnements_Generateur.Preparation_Eau_Chaude_Sanitaire; else return RT_Types_Fonctionnements_Generateur.Service_Chauffage_Et_Preparation_Eau_Chaude_Sanitaire; } }


        /// <summary>
        /// Always reads 1. The empty setter lets callers assign without error, but the value is
        /// discarded.
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = " Indice de priorité du générateur en ECS")]
        public int Idpriorite_Ecs { get { return 1; } set { } }


        /// <summary>
        /// Behaves like Idpriorite_Ecs: fixed at 1, assignments ignored.
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = " Indice de priorité du générateur en chaufage")]
        public int Idpriorite_Ch { get { return 1; } set { } }
        #endregion


        #region functions


        /// <summary>
        /// Constant 90, read-only and not serialized, so it cannot be changed per instance.
        /// </summary>
        [XmlIgnore()]
        public double Theta_max_av_IGen { get { return 90d; } }


        /// <summary>
        /// Alpha and Beta are serialized, unlike the mask and orientation ids below, which must be
        /// filled at runtime.
        /// </summary>
        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)")]
        public double Alpha { get; set; }


        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)")]
        public double Beta { get; set; }


        /// <summary>
        /// Runtime-only; it is null after deserialization. The explicit IRT_Data_Boucle_Solaire
        /// member returns this same property.
        /// </summary>
        [XmlIgnore()]
        public Data_Masque_Collection Masque_Collection { get; set; }


        [XmlIgnore()]
        public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }


        /// <summary>
        /// Not serialized, so it is null rather than an empty array after loading.
        /// </summary>
        [XmlIgnore()]
        public int[] Id_Mas { get; set; }


        [XmlIgnore()]
        public int Id_Ori { get; set; }


        [XmlIgnore()]
        public bool Is_regulateur_temperature { get; set; }

        #endregion



        #region Jalvavik System DS

        [RentaRo_Property(Title = "Surface de capteurs solaires (superficie d'entrée)", Min = "0", Max = "+infini", Unit = "m²")]
        public double S_capteur { get; set; }


        /// <summary>
        /// A percentage, not a fraction: 25 means a quarter of the collector area is permanently
        /// masked, whereas Taux below uses 0 to 1.
        /// </summary>
        [RentaRo_Property(Title = "Pourcentage de la surface totale de capteurs masquée en permanence (ex : capteurs Solerpool superposés)", Min = "0", Max = "100", Unit = "%")]
        public double Rat_capt_masq { get; set; }


        [RentaRo_Property(Title = "Coefficient de pertes thermiques de la tuyauterie vers l'extérieur", Min = "0", Max = "+infini", Unit = "W/K")]
        public double Ue { get; set; }


        [RentaRo_Property(Title = "Facteur d'angle d'incidence", Min = "0", Max = "1", Unit = "-")]
        public double K_theta { get; set; }


        [RentaRo_Property(Title = "Rendement optique du capteur", Min = "0", Max = "2", Unit = "-")]
        public double Eta_0 { get; set; }


        [RentaRo_Property(Title = "Coefficient de dépendance au vent du facteur optique", Min = "0", Max = "+infini", Unit = "s/m")]
        public double bu { get; set; }


        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur", Min = "0", Max = "+infini", Unit = "W/m².K")]
        public double b1 { get; set; }


        [RentaRo_Property(Title = "Coefficient de dépendance au vent du coefficient de pertes", Min = "0", Max = "+infini", Unit = "W.s/m^3.K")]
        public double b2 { get; set; }


        [RentaRo_Property(Title = "Puissance du circulateur de la boucle solaire", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_prim { get; set; }


        /// <summary>
        /// Drives Id_Fou_Gen; only the ECS value yields hot water alone.
        /// </summary>
        [RentaRo_Property(Title = "Fonctions assurées par le système (0:ECS; 1:Chauffage et ECS)", Min = "0", Max = "1")]
        public E_Fonct_Systeme Fonct_Systeme { get; set; }


        [RentaRo_Property(Title = "Température de consigne de chauffe de l'ECS en période hivernale (Janvier à Mars & Octobre à Décembre)", Unit = "°C", Min = "30", Max = "55")]
        public double Tcons_hiver { get; set; }


        [RentaRo_Property(Title = "Température de consigne de chauffe de l'ECS en période estivale (Avril à Septembre)", Unit = "°C", Min = "30", Max = "55")]
        public double Tcons_ete { get; set; }


        [RentaRo_Property(Title = "Statut des performances (0:Certifié; 1:Justifié; 2:Déclaré; 3:Par défaut)", Min = "0", Max = "3")]
        public E_Statut_Performances Statut_Performances { get; set; }


        [RentaRo_Property(Title = "Valeur pivot du COP (à +10/45°C)", Min = "0", Max = "+infini", Unit = "-")]
        public double COP_pivot { get; set; }


        [RentaRo_Property(Title = "Valeur pivot de la puissance absorbée (à +10/45°C)", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_pivot { get; set; }


        [RentaRo_Property(Title = "Valeur du COP à +10/65°C", Min = "0", Max = "+infini", Unit = "-")]
        public double COP_10_65 { get; set; }


        [RentaRo_Property(Title = "Valeur de la puissance absorbée à +10/65°C", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_10_65 { get; set; }


        [RentaRo_Property(Title = "Statut du Taux (0:Certifié; 1:Justifié; 2:Par défaut)", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }


        /// <summary>
        /// A fraction from 0 to 1: 0.2 means auxiliaries account for a fifth of the total
        /// electrical power.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1", Unit = "-")]
        public double Taux { get; set; }


        [RentaRo_Property(Title = "Puissance du circulateur pour le circuit secondaire (entre PAC et ballons)", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_second { get; set; }


        [RentaRo_Property(Title = "Typologie du système d'émission de chauffage", Min = "1", Max = "4", Unit = "-")]
        public E_Type_Emetteur Typo_Emetteur_Ch { get; set; }

        #endregion

        #region implicit functions


        /// <summary>
        /// Read-only through the interface and returns the public Masque_Collection, so whatever
        /// was assigned to the public property is what interface callers see.
        /// </summary>
        Data_Masque_Collection IRT_Data_Boucle_Solaire.Masque_Collection { get { return this.Masque_Collection; } }


        /// <summary>
        /// Through NORBEMEX_Data_Boucle_Solaire this member uses the storage of the public
        /// COMETH_Masque_Collection. A value set through the interface is seen by the public
        /// property, and the reverse is also true.
        /// </summary>
        NORBEMEX_Data_Masque_Collection NORBEMEX_Data_Boucle_Solaire.COMETH_Masque_Collection { get { return this.COMETH_Masque_Collection; } set { this.COMETH_Masque_Collection = value; } }

        #endregion
    }
}
