/*
 * Exposes a double-service thermodynamic electric generator as a base tank source, so it can be
 * edited through RentaRo attributes and saved as XML or a data contract. The constructor creates
 * the generator and stores it in the inherited m_generateur field. A deserialization hook does the
 * same, and every property afterwards reads or writes through the typed private accessor. Index,
 * Name and Rdim also copy each assigned value into the generator's heating and hot-water
 * sub-generators. Each double[,] matrix is hidden from XmlSerializer and stored instead through a
 * string twin that converts it with Outils_Data on every get and set.
 */
#region Using directives

using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using RE2020.Entree;

#endregion

namespace RE2020.Data_RE2020.Entree.Gen.Data_RT_Generateurs.Ballons_Base {
    /// <summary>
    /// MEF exports the class under IRT_Data_Source_Ballon_Base, so a catalog can find it by that
    /// interface, and COM can reach it through the ProgId. XmlRoot sets the root element name used
    /// when an instance is the top object of an XmlSerializer document. KnownType lists the class
    /// itself for DataContractSerializer. Apart from inherited members, only the four properties
    /// marked DataMember below go into a data contract. All the others, matrices included, are left
    /// out of that format.
    /// </summary>
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique_Electrique_DoubleService_Ixbetec")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_Electrique_DoubleService_Ixbetec))]
    [XmlRoot("T5_Ixbetec_PAC_AirExtrait_Eau")]

    public class
        RT_Data_Source_Ballon_Base_Thermodynamique_Electrique_DoubleService_Ixbetec :
        RE2020.Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique {

        #region Private properties

        /// <summary>
        /// Every public property below goes through this accessor. The `as` cast gives null if
        /// m_generateur holds any other generator type. Any access would then throw
        /// NullReferenceException, because no property checks for null before use.
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec
            Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec {
            // The cast runs again on each access. Nothing is cached, so replacing m_generateur
            // takes effect on the next property call.
            get { return m_generateur as
            RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec; }
        }
        #endregion

        #region Public properties

        #region Attributs

        /// <summary>
        /// Index sur metre
        /// </summary>
        public override int Index {
            // Only the main generator is read. If a sub-generator's Index were changed directly to
            // 5 after this property set 3, this getter would still return 3.
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Index; }
            set { 
                // The main generator is written first, then heating, then hot water. If a
                // sub-generator reference is null, that assignment throws after the earlier ones
                // have already taken the new value, leaving the three out of step.
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Index = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Generateur_Thermodynamique_Electrique_Chauffage
                    .Index = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Generateur_Thermodynamique_Electrique_Ecs.Index = value;
            }
        }

        /// <summary>
        /// Nom sur metre
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
        public override string Name {
            // As with Index, the name is read from the main generator only, even though the setter
            // keeps three copies.
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Name; }
            set {
                // Setting "PAC 1" gives the main generator and both sub-generators the name "PAC
                // 1". A null value is passed to all three unchanged.
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Name = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Generateur_Thermodynamique_Electrique_Chauffage.Name = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Generateur_Thermodynamique_Electrique_Ecs.Name = value;
            }
        }

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1",
            Min="1")]
        public override int Rdim {
            // The getter reports the main generator's count. The sub-generators' counts are only
            // kept equal through this setter.
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Rdim; }
            // The count of identical generators is copied to both sub-generators too, so all three
            // count the same number of units. No setter in this class checks the Min, Max or Value
            // bounds written in RentaRo_Property. A 0 or negative count is passed on unchanged.
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Rdim  = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Generateur_Thermodynamique_Electrique_Chauffage
                    .Rdim = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Generateur_Thermodynamique_Electrique_Ecs.Rdim = value;
            }
        }

        /// <summary>
        /// Sys_Thermo_ds
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes thermodynamiques en fonctionnement double service",
        Value = "6", Min = "0")]
        public E_Systeme_Thermodynamique_Electrique_DoubleService
            Sys_Thermo_ds {
            // No DataMember is set here, so this selection is not written by
            // DataContractSerializer and stays at the generator's own value after such a load. As
            // a public read-write enum, XmlSerializer still includes it.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Sys_Thermo_ds;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Sys_Thermo_ds = value;
            }
        }

        /// <summary>
        /// Idpriorite_Ch
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage",
            Value = "1", Min = "1")]
        public int Idpriorite_Ch {
            // The heating priority index is passed straight to the generator. The Min of 1 in the
            // attribute is metadata for the input screen and is not enforced here, so 0 reaches
            // the generator as given.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Idpriorite_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Idpriorite_Ch = value;
            }
        }

        /// <summary>
        /// Idpriorite_Ecs
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1",
            Min = "1")]
        public int Idpriorite_Ecs {
            // Same pass-through as the heating priority. The two indexes are independent, and
            // neither setter looks at the other's value.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Idpriorite_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Idpriorite_Ecs = value;
            }
        }

        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont",
        Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont {
            // This property stores only the identifier. RentaRo_Link points the input screen at
            // projet/generation/source_amont to pick it. Nothing here checks that the identifier
            // exists.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Id_Source_Amont;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Id_Source_Amont = value;
            }
        }

        // A : Performances à pleine charge

        /// <summary>
        /// Statut_Donnee_Ch
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage",
        Value = "1", Min = "0", Max = "2")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch {
            // The enum value is stored as given. Min and Max in the attribute describe the input
            // range and are not checked when the property is assigned from code or XML.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Donnee_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Donnee_Ch = value;
            }
        }

        /// <summary>
        /// Theta_Amont_Air_Extrait_Eau_Ch - Valeurs des températures amont pour la machine air extrait / eau
        /// en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement chauffage",
        Value = "0", Min = "0")]
        public E_Temperatures_Amont_Air_Extrait_Eau_Ch
            Theta_Amont_Air_Extrait_Eau_Ch {
            // This is the upstream temperature set for the exhaust-air/water machine in heating.
            // It pairs with the downstream set below, and the two are stored separately with no
            // cross-check.
            get {
                return
                    Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                        .Theta_Amont_Air_Extrait_Eau_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Amont_Air_Extrait_Eau_Ch = value;
            }
        }

        /// <summary>
        /// Theta_Aval_Air_Extrait_Eau_Ch - Valeurs des températures aval
        /// </summary>

        [RentaRo_Property(Title = "Valeurs des températures aval",
        Value = "0", Min = "0")]
        public E_Temperatures_Aval_Air_Extrait_Eau_Ch
            Theta_Aval_Air_Extrait_Eau_Ch {
            // The downstream set is stored independently of the upstream set above. Changing one
            // does not reset or validate the other.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Aval_Air_Extrait_Eau_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Aval_Air_Extrait_Eau_Ch = value;
            }
        }

        /// <summary>
        /// Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch : Valeurs des températures amont
        /// pour la machine air extrait - air exterieur / eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait - air exterieur / eau en fonctionnement chauffage",
        Value = "0", Min = "0")]
        public E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ch
            Theta_Amont_Air_ExtraitAir_Exterieur_Eau_Ch {
            // The public name has no underscore between Extrait and Air, unlike the generator
            // member it maps to. Binding by name, XML element names and RentaRo lookups all use
            // the public spelling.
            get {
                return
                    Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                        .Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch = value;
            }
        }

        /// <summary>
        /// Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch:
        /// Valeurs des températures aval
        /// </summary>

        [RentaRo_Property(Title = "Valeurs des températures aval",
        Value = "0", Min = "0")]
        public E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ch
            Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch {
            // The downstream temperatures for the exhaust-air plus outdoor-air machine in heating
            // are passed through unchanged.
            get {
                return
                    Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                        .Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch = value;
            }
        }

        /// <summary>
        /// Performance_Ch : Performance 
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)",
        Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored=true)]
        public double[,] Performance_Ch {
            // The matrix is handed over as a reference with no copy made in this class. Whatever
            // the generator returns is given back as is, and XmlIgnore keeps XmlSerializer from
            // handling the double[,] directly.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Performance_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Performance_Ch = value;
            }
        }


        /// <summary>
        /// Serialisation/deserialization de la matrice Performance_Ch
        /// </summary>
        [XmlElement("Performance_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO_Ch {
            // XmlSerializer writes the element "Performance_Ch" from this string and, on load,
            // passes the text back through the setter into the generator. Each get or set creates
            // a fresh Outils_Data for the conversion. Because the setter goes through
            // Performance_Ch, the generator must already exist, which the constructor ensures for
            // XmlSerializer.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Performance_Ch); }
            set { this.Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Pabs_Ch: Matrice des puissances absorbées à pleine charge en chauffage
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage",
        Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored=true)]
        public double[,] Pabs_Ch {
            // This is the absorbed-power matrix in kW for heating, stored as the generator's array
            // reference. Its row and column layout is decided by the generator and the conversion
            // helper, not checked here.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Pabs_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Pabs_Ch = value;
            }
        }

        /// <summary>
        /// Serialisation/deserialization de la matrice Pabs_Ch
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_DTO_Ch {
            // Serialized under the element "Pabs_Ch" in the same way as the performance matrix,
            // with one helper instance per call.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Ch); }
            set { this.Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// COR_Ch : Matrice des indiateurs de certification (1) ou de justification (2)
        /// en chauffage.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.",
        Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored=true)]
        public double[,] COR_Ch {
            // Cells carry 1 for certified or 2 for justified, per the attribute, with Max 2.
            // Values are stored as doubles and no cell is range-checked on assignment.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .COR_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .COR_Ch = value;
            }
        }

        /// <summary>
        /// Serialisation/deserialization de la matrice COR_Ch
        /// </summary>
        [XmlElement("COR_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO_Ch {
            // The string twin for COR_Ch is written as the element "COR_Ch", and reading the
            // element rebuilds the matrix in the generator.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.COR_Ch); }
            set { this.COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }


        /// <summary>
        /// Statut_Val_Pivot_Ch
        /// </summary>

        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut",
            Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch {
            // According to the title, 1 means a declared pivot value and 2 a default. The value is
            // stored without checking it against the pivot values below.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Val_Pivot_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Val_Pivot_Ch = value;
            }
        }

        /// <summary>
        /// Val_Cop_Ch
        /// </summary>

        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée",
            Value = "0", Min = "0")]
        public double Val_Cop_Ch {
            // This is the declared pivot performance for heating. It is kept next to the
            // performance matrix but independent of it, so setting one never changes the other.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Val_Cop_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Val_Cop_Ch = value;
            }
        }

        /// <summary>
        /// Val_Pabs_Ch
        /// </summary>

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée",
            Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch {
            // The declared pivot absorbed power in kW for heating. A negative number is not
            // rejected here, despite Min 0 in the attribute.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Val_Pabs_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Val_Pabs_Ch = value;
            }
        }

        // A': Températures limites de fonctionnement

        /// <summary>
        /// Lim_Theta_Ch
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage",
        Value = "1")]
        public E_Lim_T Lim_Theta_Ch {
            // This enum opens the operating-limit group for heating. Setting it does not clear or
            // alter the two limit temperatures that follow.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Lim_Theta_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Lim_Theta_Ch = value;
            }
        }

        /// <summary>
        /// Theta_Max_Av_Ch
        /// </summary>

        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage",
            Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch {
            // The maximum downstream temperature in °C is passed through. The attribute's Min 0 is
            // display metadata only.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Max_Av_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Max_Av_Ch = value;
            }
        }

        /// <summary>
        /// Theta_Min_Am_Ch
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage",
            Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch {
            // Unlike the maximum, the attribute gives no Min, so the input screen allows negative
            // upstream limits such as -15 °C. The value is stored unchanged.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Min_Am_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Min_Am_Ch = value;
            }
        }

        // Fonctionnement à pleine charge en Ecs

        /// <summary>
        /// Statut_Donnee_ecs
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs",
        Value = "1", Min = "0", Max = "2")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs {
            // This uses the same group title as the heating full-load block, so both sets of
            // full-load fields share one group label. The hot-water values are stored apart from
            // the heating ones.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Donnee_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Donnee_Ecs = value;
            }
        }

        /// <summary>
        /// Theta_Amont_Air_Extrait_Eau_Ecs 
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement d'Ecs",
        Value = "0", Min = "0")]
        public E_Temperatures_Amont_Air_Extrait_Eau_Ecs
            Theta_Amont_Air_Extrait_Eau_Ecs {
            // This is the hot-water counterpart of the heating upstream set, with its own enum
            // type. Nothing links its choice to the heating selection.
            get {
                return
                    Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                        .Theta_Amont_Air_Extrait_Eau_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Amont_Air_Extrait_Eau_Ecs = value;
            }
        }

        /// <summary>
        /// Theta_Aval_Air_Extrait_Eau_Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait / eau en fonctionnement d'Ecs",
        Value = "0", Min = "0")]
        public E_Temperatures_Aval_Air_Extrait_Eau_Ecs Theta_Aval_Air_Extrait_Eau_Ecs {
            // The hot-water downstream set for the exhaust-air/water machine is passed through
            // unchanged.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Aval_Air_Extrait_Eau_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Aval_Air_Extrait_Eau_Ecs = value;
            }
        }

        /// <summary>
        /// Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement d'Ecs",
        Value = "1", Min = "0")]
        public E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs
            Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs {
            // The attribute's default Value here is 1, where the heating counterpart uses 0. The
            // property itself stores whatever is assigned.
            get {
                return
                    Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                        .Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs = value;
            }
        }

        /// <summary>
        /// Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait / eau en fonctionnement d'Ecs",
        Value = "1", Min = "0")]
        public E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs
            Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs {
            // The default in the attribute is also 1 here. Assigned values go straight to the
            // generator.
            get {
                return
                    Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                        .Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs = value;
            }
        }

        /// <summary>
        /// Performance_Ecs
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS",
        Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored=true)]
        public double[,] Performance_Ecs {
            // The hot-water performance matrix follows the same reference hand-off and XmlIgnore
            // rule as the heating matrix.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Performance_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Performance_Ecs = value;
            }
        }

        /// <summary>
        /// Serialisation/deserialization de la matrice Performance_Ecs
        /// </summary>
        [XmlElement("Performance_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO_Ecs {
            // This is written as the element "Performance_Ecs". Loading it sets the hot-water
            // matrix through the property above.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Performance_Ecs); }
            set { this.Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Pabs_Ecs
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs",
        Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored=true)]
        public double[,] Pabs_Ecs {
            // The absorbed power matrix in kW for hot water is stored as the generator's array,
            // with no size check here.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Pabs_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Pabs_Ecs = value;
            }
        }

        /// <summary>
        /// Serialisation/deserialization de la matrice Pabs_Ecs
        /// </summary>
        [XmlElement("Pabs_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_DTO_Ecs {
            // The string form is stored as the element "Pabs_Ecs", and each access creates a new
            // conversion helper.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Ecs); }
            set { this.Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// COR_Ecs : Matrice des indiateurs de certification (1) ou de justification (2)
        /// en ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.",
        Value = "0", Min = "0", Max = "2")]        
        [RentaRo_Matrix(IsColored=true)]
        public double[,] COR_Ecs {
            // Cells of 1 mean certified and 2 mean justified for hot water. They are held as
            // doubles and no cell is checked against Max 2.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .COR_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .COR_Ecs = value;
            }
        }

        /// <summary>
        /// Serialisation/deserialization de la matrice COR_Ecs
        /// </summary>
        [XmlElement("COR_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO_Ecs {
            // The element "COR_Ecs" carries this matrix in XML. Reading it rebuilds the
            // generator's hot-water indicator matrix.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.COR_Ecs); }
            set { this.COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Statut_Val_Pivot_Ecs
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut",
            Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs {
            // This uses the same 1 declared / 2 default convention as heating, stored
            // independently of the heating status.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Val_Pivot_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Val_Pivot_Ecs = value;
            }
        }

        /// <summary>
        /// Val_Cop_Ecs 
        /// </summary>

        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée",
            Value = "0", Min = "0")]
        public double Val_Cop_Ecs {
            // The declared pivot performance for hot water has no effect on the hot-water matrix
            // when set.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Val_Cop_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Val_Cop_Ecs = value;
            }
        }

        /// <summary>
        /// Val_Pabs_Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée",
            Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs {
            // The declared pivot absorbed power in kW for hot water is passed through without a
            // range check.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Val_Pabs_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Val_Pabs_Ecs = value;
            }
        }

        // A': Températures limites de fonctionnement

        /// <summary>
        /// Lim_Theta_Ecs
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs",
            Value = "1")]
        public E_Lim_T Lim_Theta_Ecs {
            // This opens the hot-water limit group and has the same group title as the heating
            // limits.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Lim_Theta_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Lim_Theta_Ecs = value;
            }
        }

        /// <summary>
        /// Theta_Max_Av_Ecs
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs",
            Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs {
            // The maximum downstream temperature in °C for hot water is stored as given.
            get {
                return
                    Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                        .Theta_Max_Av_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Max_Av_Ecs = value;
            }
        }

        /// <summary>
        /// Theta_Min_Am_Ecs
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs",
            Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs {
            // As in heating, no Min is declared, so negative values can be entered and are stored.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Min_Am_Ecs;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Theta_Min_Am_Ecs = value;
            }
        }

        // Fonctionnement à charge réelle

        /// <summary>
        /// Statut_Fonct_Part_Ch 
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle",
        Value = "1", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch {
            // The type is RT_Valeur_Declaree_Defaut while the attribute allows 0 to 2. The
            // property neither converts the value nor checks that range.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Fonct_Part_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Fonct_Part_Ch = value;
            }
        }

        /// <summary>
        /// Fonctionnement_Compresseur_Ch
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur",
        Value = "1", Min = "0", Max = "2")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch {
            // The compressor operating type for heating is passed through. Choosing a type here
            // does not set the continuous-operation fields below.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Fonctionnement_Compresseur_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Fonctionnement_Compresseur_Ch = value;
            }
        }

        /// <summary>
        /// Statut_Fonctionnement_Continu_Ch
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu",
        Value = "1", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut
            Statut_Fonctionnement_Continu_Ch {
            // This is the status of the continuous-operation values, stored independently of
            // LRcontmin_Ch and CCP_LRcontmin_Ch.
            get {
                return
                    Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                        .Statut_Fonctionnement_Continu_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Fonctionnement_Continu_Ch = value;
            }
        }

        /// <summary>
        /// LRcontmin_Ch
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu",
         Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch {
            // This is a fraction between 0 and 1 per the attribute, so 0.3 means a 30 % minimum
            // load ratio. A value outside that range is not rejected here.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .LRcontmin_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .LRcontmin_Ch = value;
            }
        }

        /// <summary>
        /// CCP_LRcontmin_Ch
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin",
        Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch {
            // This is a correction factor at the minimum continuous load, with metadata range 0 to
            // 2. For example, 1 leaves performance uncorrected if the generator multiplies by it,
            // which this class does not show.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .CCP_LRcontmin_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .CCP_LRcontmin_Ch = value;
            }
        }

        /// <summary>
        /// Statut_Taux_Ch
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux en Chauffage",
        Value = "0", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch {
            // The status of the auxiliary share below is stored without tying it to Taux_Ch.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Taux_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Statut_Taux_Ch = value;
            }
        }

        /// <summary>
        /// Taux_Ch : Part de la puissance électrique des auxiliaires dans la puissance électrique totale
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage",
        Value = "0", Min = "0", Max = "1")]
        public double Taux_Ch {
            // This is a share between 0 and 1, so 0.05 means auxiliaries take 5 % of the total
            // electric power in heating. It is stored as given.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Taux_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Taux_Ch = value;
            }
        }

        /// <summary>
        /// Typo_Emetteur_Ch : Typologies du système d'émission
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage",
            Value = "1", Min = "0", Max = "4")]
        public E_Emetteur Typo_Emetteur_Ch {
            // The emitter typology for heating has a metadata range of 0 to 4. Any enum value,
            // including undefined ones, is passed to the generator unchanged.
            get {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Typo_Emetteur_Ch;
            }
            set {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
                    .Typo_Emetteur_Ch = value;
            }
        }

        #endregion

        #endregion

        #region Constructeurs

        /// <summary>
        /// The generator must exist before any property is touched, because every accessor
        /// dereferences it. XmlSerializer runs this constructor before it sets the properties, so
        /// the load order works.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_Electrique_DoubleService_Ixbetec() {
            m_generateur = new RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec();
        }

        /// <summary>
        /// Installs the generator before DataContractSerializer sets the data members.
        /// </summary>
        [OnDeserializing]
        private void Init_Generateur_Deserialisation(StreamingContext context) {
            // DataContractSerializer creates the object without running the constructor, so
            // m_generateur would otherwise be null when Rdim or the other data members are
            // assigned. This hook runs first and supplies a fresh generator.
            m_generateur = new RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec();
        }

        /// <summary>
        /// Runs when the garbage collector finalizes the instance. It only drops the reference to
        /// the generator and releases nothing else.
        /// </summary>
        ~RT_Data_Source_Ballon_Base_Thermodynamique_Electrique_DoubleService_Ixbetec() {
            m_generateur = null;
        }

        #endregion
    }
}
