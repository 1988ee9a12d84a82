/*
 * Holds the input data of an electric heat pump that draws on grey water and serves hot water,
 * both for XML reading and writing and for display through the RentaRo attributes. The class is
 * exported under the IData_Source_Ballon_Base_Extension contract so that composition code can find
 * it. Scalar settings serialize directly. The three 4×3 matrices are stored as strings through
 * paired _DTO properties. Several fixed identifiers are get-only, so they never reach the XML.
 */
using RentaRo;
using RE2020.Entree.IO_Base_Json;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// The XmlRoot name sets the element the serializer expects for this object: renaming the class
    /// leaves it unchanged, but changing this string stops existing files from being read.
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_Generateur_Thermodynamique_Elec_Eaux_grises")]
    public class T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data :
        IData_Source_Ballon_Base_Extension,
        NORBEMEX_Data_Generateur
    {
        #region Membres
        /// <summary>
        /// This is not serialized, so after XML is read it stays at 0 until code sets it.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }
        [RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }
        [RentaRo_Property(Title = "Identificateur unique de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }
        [RentaRo_Property(Title = "Rdim", Unit = "-", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }
        /// <summary>
        /// This always returns PCP_Th_PAC, and with no setter it cannot vary per instance.
        /// Id_Fl_Amont and Id_Fl_Aval below follow the same fixed, get-only, XmlIgnore pattern.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Id_Fou_Gen")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get => RT_Types_Fonctionnements_Generateur.PCP_Th_PAC; }
        [RentaRo_Property(Title = "Priorité ECS", Unit = "-", Min = "1", Max = "+infini")]
        public int Idpriorite_Ecs { get; set; }
        [XmlIgnore]
        [RentaRo_Property(Title = "Type de fluide amont")]
        public RT_Id_Fl_Amont Id_Fl_Amont { get => RT_Id_Fl_Amont.EC; }
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }
        [RentaRo_Property(Title = "Fluide aval : eau")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval { get => E_Id_Fluide.Eau; }
        /// <summary>
        /// Its title gives 1 for a declared value and 2 for a default. Without an initializer, a
        /// new instance holds the enum's zero value until it is set or read from XML.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut")]
        public E_Valeur_Declaree_Defaut Statut_val_pivot { get; set; }
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) des machines lorsqu’il n’y a pas de performance certifiée ou justifiée")]
        public double ValECS_pivot { get; set; }
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "W")]
        public double ValPabs_pivot { get; set; }
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées")]
        public E_Existe_Valeur_Certifiee Statut_donnees
        { get; set; }

        /// <summary>
        /// The 2D array is XmlIgnore because XmlSerializer cannot handle multidimensional arrays,
        /// so ValECS_DTO carries it. The matrix attribute describes 4 rows by 3 columns, 12 cells,
        /// with row headers 35, 45, 55, 65 and column headers 16, 19, 22. Read as [row, column],
        /// cell [1,2] sits at row 45, column 22.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des COP")]
        [RentaRo_Matrix(RowsNumber = 4, ColumnsNumber = 3, RowsHeader = "35 45 55 65", ColumnsHeader = "16 19 22")]
        public double[,] ValECS { get; set; }
        /// <summary>
        /// This is serialized under the element name ValECS. The getter turns the current array
        /// into a string, and the setter replaces the array with the parsed result, so assigning
        /// ValECS and writing this property are two routes to the same data.
        /// </summary>
        [XmlElement("ValECS")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValECS_DTO
        {
            get
            {
                return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValECS);
            }
            set
            {
                ValECS = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }

        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge")]
        [RentaRo_Matrix(RowsNumber = 4, ColumnsNumber = 3, RowsHeader = "35 45 55 65", ColumnsHeader = "16 19 22")]
        public double[,] ValPabs { get; set; }
        /// <summary>
        /// This uses the same string round trip as ValECS_DTO, applied to ValPabs under the element
        /// ValPabs.
        /// </summary>
        [XmlElement("ValPabs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValPabs_DTO
        {
            get
            {
                return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValPabs);
            }
            set
            {
                ValPabs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }


        /// <summary>
        /// Its title says each cell flags certification (1) or justification (2), on the same 4×3
        /// grid as ValECS and ValPabs, even though the cells are stored as double.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2).")]
        [RentaRo_Matrix(RowsNumber = 4, ColumnsNumber = 3, RowsHeader = "35 45 55 65", ColumnsHeader = "16 19 22")]
        public double[,] ValCOR { get; set; }
        /// <summary>
        /// This uses the same string round trip as ValECS_DTO, applied to ValCOR under the element
        /// ValCOR.
        /// </summary>
        [XmlElement("ValCOR")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValCOR_DTO
        {
            get
            {
                return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValCOR);
            }
            set
            {
                ValCOR = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }

        [RentaRo_Property(Title = "Puissance des pompes d'amenée d'eaux grises à la PAC", Unit = "W", Min = "0", Max = "+infini")]
        public double Ppompe { get; set; }

        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources")]
        public E_Lim_T Lim_Theta { get; set; }
        /// <summary>
        /// This is the only temperature bound here that may be negative; Theta_max_av is bounded
        /// below by 0.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_min_am { get; set; }
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Min = "0", Max = "+infini", Unit = "°C")]
        public double Theta_max_av { get; set; }

        /// <summary>
        /// This starts the group of part-load settings. Each Value entry is attribute metadata
        /// only: without initializers, a new object holds 0 or the enum's zero value in these
        /// properties.
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part { get; set; }

        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }

        /// <summary>
        /// LRcontmin and Taux are fractions bounded to 0..1, while CCP_LRcontmin may reach 2.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin { get; set; }

        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin { get; set; }

        [RentaRo_Property(Title = "Statut du paramètre Taux (part de la puissance électrique de veille dans la puissance électrique totale)", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }

        [RentaRo_Property(Title = "Part de la puissance électrique de veille sur la puissance électrique totale", Value = "0", Min = "0", Max = "1")]
        public double Taux { get; set; }
        #endregion
    }

}
