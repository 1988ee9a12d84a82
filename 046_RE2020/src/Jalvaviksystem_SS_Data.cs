/*
 * Holds the input data of a heating-only, solar-assisted generator linked to a storage, read from
 * and written to XML under the root element set on the class. Plain auto-properties carry the
 * serialized values. Several members have getters fixed to constants and are marked XmlIgnore, so
 * they never appear in the XML and always report the same value to the interfaces the class
 * implements. The RentaRo attributes attach titles, units and bounds to members, but the class
 * itself checks none of those bounds.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// XmlSerializer uses this element name as the root when an instance is serialized on its own
    /// rather than as a member of another object.
    /// </summary>
    [XmlRoot("T5_JALVAVIK_Jalvaviksystem_SS")]
    public class Jalvaviksystem_SS_Data : IData_Generateur_Instantane_Extension, IData_Service_Chauffage, IData_Boucle_Solaire, IData_Generateur_Thermodynamique
    {
        /// <summary>
        /// Excluded from XML, so after deserialization it keeps its default of 0 until code assigns
        /// it.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }

        [RentaRo_Property(Title = "Nom de l'objet")] public string Name { get; set; }

        /// <summary>
        /// The declared minimum is 1, but the property accepts any int, including 0 or negative
        /// values.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de Solerpac associé au stockage", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }

        [RentaRo_Property(Title = "Index")] public int Index { get; set; }

        [XmlIgnore]
        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        public E_Id_Fluide Id_Fl_Aval
        {
            get { return E_Id_Fluide.Eau; }
            // Because the getter always returns Eau, this setter accepts only Eau; any other value
            // throws, with the object's Name and the expected fluid in the message. Being private,
            // it can only be reached from inside this class.
            private set
            {
                if (value != Id_Fl_Aval)
                {
                    throw new System.Exception(string.Format("Id_Fl_Aval non valide dans {0}, voulu={1}", Name,
                                                             Id_Fl_Aval));
                }
            }
        }

        /// <summary>
        /// Get-only, so every instance reports heating; the declared range of 1 to 1 allows only
        /// this single value.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Fonction des Solerpac. Doit valoir Chauffage seul (1) ", Min = "1", Max = "1")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.Chauffage; }
        }
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont")]
        public int Id_Source_Amont { get; set; }
        /// <summary>
        /// Always reads 1 and the setter discards what it is given, so a caller that assigns 3
        /// still reads 1 back.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = " Indice de priorité du générateur en chaufage")]
        public int Idpriorite_Ch
        {
            get => 1;
            set { }
        }
        /// <summary>
        /// Fixed at 90.0, with no setter and excluded from XML, so it cannot vary between
        /// instances.
        /// </summary>
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            get { return 90.0; }
        }

        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)")]
        public double Alpha { get; set; }

        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)")]
        public double Beta { get; set; }

        /// <summary>
        /// This member and the four below it are excluded from XML, so after deserialization they
        /// hold null, 0 or false unless code assigns them.
        /// </summary>
        [XmlIgnore] public Data_Masque_Collection Masque_Collection { get; set; }

        [XmlIgnore] public Data_Masque_Collection COMETH_Masque_Collection { get; set; }

        [XmlIgnore] public int[] Id_Mas { get; set; }

        [XmlIgnore] public int Id_Ori { get; set; }

        [XmlIgnore] public bool Is_regulateur_temperature { get; set; }

        #region Capteur solaire Solerpump / Solerpool

        [RentaRo_Property(Title = "Surface de capteurs solaires (superficie d'entrée)", Min = "0", Max = "+infini",
            Unit = "m²")]
        public double S_capteur { get; set; }

        /// <summary>
        /// Expressed as a percentage from 0 to 100, not a fraction: 25 means a quarter of S_capteur
        /// is permanently masked.
        /// </summary>
        [RentaRo_Property(Title =
                      "Pourcentage de la surface totale de capteurs masquée en permanence (ex : capteurs Solerpool superposés)",
                              Min = "0", Max = "100", Unit = "%")]
        public double Rat_capt_masq { get; set; }

        [RentaRo_Property(
                              Title = "Coefficient de pertes thermiques de la tuyauterie vers l'extérieur",
                              Min = "0", Max = "+infini", Unit = "W/K")]
        public double Ue { get; set; }

        [RentaRo_Property(Title = "Facteur d'angle d'incidence", Min= "0", Max = "1", Unit = "-")]
        public double K_theta { get; set; }

        [RentaRo_Property(Title = "Rendement optique du capteur", Min = "0", Max = "2", Unit = "-")]
        public double Eta_0 { get; set; }

        [RentaRo_Property(Title = "Coefficient de dépendance au vent du facteur optique", Min = "0",
            Max = "+infini", 
        Unit = "s/m")]
        public double bu { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur", Min = "0",
            Max = "+infini",
            Unit = "W/m².K")]

        public double b1 { get; set; }

        [RentaRo_Property(Title = "Coefficient de dépendance au vent du coefficient de pertes", Min = "0",
            Max = "+infini", Unit = "W.s/m^3.K")]
        public double b2 { get; set; }

        #endregion

        [RentaRo_Property(Title = "Puissance du circulateur de la boucle solaire", Min = "0",  Max = "+infini", Unit = "W")]
        public double Pcirc_prim { get; set; }

        #region Performance du générateur
        
        [RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1",
Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree_Jalvavik Statut_Donnee { get; set; }

        /// <summary>
        /// Performance, Pabs and COR hold their matrices as strings; no parsing of them happens in
        /// this class.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance { get; set; }

        [RentaRo_Property(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs { get; set; }

        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0",
            Max = "2", Unit = "-")]
        public string COR { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures aval", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Aval_Jalvavik Theta_Aval { get; set; }

        [RentaRo_Property(Title = "Valeurs des températures amont", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont_Jalvavik Theta_Amont { get; set; }

        [RentaRo_Property(Title = "Statut de la valeur pivot (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0",
            Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut_Jalvavik Statut_Val_Pivot { get; set; }

        /// <summary>
        /// Val_Cop and Val_Pabs are described as pivot values for when no certified or justified
        /// performance exists, yet the class stores them whatever Statut_Val_Pivot says.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop { get; set; }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs { get; set; }
        
        [RentaRo_Property(Title = "Statut du Taux (0:Certifié; 1:Justifié; 2:Par défaut)", Min = "0",
Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut_Jalvavik Statut_Taux { get; set; }

        /// <summary>
        /// A fraction from 0 to 1, not a percentage: 0.1 means auxiliaries take a tenth of the
        /// total electrical power.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1", Unit = "-")]
        public double Taux { get; set; }

        [RentaRo_Property(Title = "Typologie du système d'émission de chauffage", Min = "1", Max = "4", Unit = "-")]
        public E_Type_Emetteur_Jalvavik Typo_Emetteur_Ch { get; set; }
        #endregion

        /// <summary>
        /// Excluded from XML, so it holds its enum default after deserialization until code sets
        /// it.
        /// </summary>
        [XmlIgnore] public RT_Id_Fl_Amont Id_Fl_Amont { get; set; }
        /// <summary>
        /// An explicit implementation of the NORBEMEX_Data_Boucle_Solaire member. It has its own
        /// backing storage, separate from the public COMETH_Masque_Collection property of a
        /// different type, so a value set through one is not visible through the other.
        /// </summary>
        NORBEMEX_Data_Masque_Collection NORBEMEX_Data_Boucle_Solaire.COMETH_Masque_Collection { get; set; }
    }
}
