/*
 * Holds the input data of an electric heat pump that draws on grey water to feed a base hot-water
 * tank, serialized to XML under the T5_Generateur_Thermodynamique_Elec_Eaux_grises root.
 * XmlSerializer cannot write double[,], so each of the three 4-by-3 performance matrices is marked
 * XmlIgnore. Each is paired with a hidden string property that converts to and from the array
 * through Outils_Data.InstancePartagee. Saving reads each matrix through its string getter, and
 * loading assigns it through the string setter. The constant service, fluid and seasonal
 * properties are get-only and never stored.
 */
using System;
using RE2020.GARTARADecoration;

namespace RE2020
{
    [System.Xml.Serialization.XmlRoot("T5_Generateur_Thermodynamique_Elec_Eaux_grises")]
    public class T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data : IData_Source_Ballon_Base_Extension, NORBEMEX_Data_Generateur, IRT_Data_Source_Ballon_Base, IRT_Data_Generateur, IData_Extension, IData_Generateur_Thermodynamique, IData_Service_ECS
    {

        /// <summary>
        /// Leaves ValECS, ValPabs and ValCOR null, so they hold no cells until XML or a caller
        /// fills them.
        /// </summary>
        public T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data()
        {

        }

        /// <summary>
        /// Excluded from XML; it reads 0 after loading until assigned.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }


        #region Identification

        [RentaRo_Property(Title = "Nom de l'objet",
            Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }

        [RentaRo_Property(Title = "Identificateur unique de l'objet",
                    Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }

        #endregion

        #region Groupe 0

        [RentaRo_Property(Title = "Rdim",
            Unit = "-", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }




        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Property(Title = "Id_Fou_Gen")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.ECS;

        [RentaRo_Property(Title = "Priorité ECS",
                    Unit = "-", Min = "1", Max = "+infini")]
        public int Idpriorite_Ecs { get; set; }





        /// <summary>
        /// Always Annuel; the private setter has an empty body, so even code inside the class
        /// cannot change it.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get => E_Id_Saisonnier_ECS.Annuel; private set { } }

        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Property(Title = "Type de fluide amont")]
        public RT_Id_Fl_Amont Id_Fl_Amont => RT_Id_Fl_Amont.Eau;

        /// <summary>
        /// Stored as a plain int; the RentaRo_Link attribute, not the type, ties it to the
        /// projet/generation/source_amont path.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        [RentaRo_Property(Title = "Fluide aval : eau")]
        [System.Xml.Serialization.XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Eau;





        /// <summary>
        /// Chooses between the declared pivot and the default one; ValECS_pivot and ValPabs_pivot
        /// below hold the declared figures.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut")]
        public E_Valeur_Declaree_Defaut Statut_val_pivot { get; set; }


        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) des machines lorsqu’il n’y a pas de performance certifiée ou justifiée")]
        public double ValECS_pivot { get; set; }



        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance certifiée ou justifiée",
            Unit = "W", Min = "0", Max = "+infini")]
        public double ValPabs_pivot { get; set; }


        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées")]
        public E_Existe_Valeur_Certifiee Statut_donnees { get; set; }



        /// <summary>
        /// Four rows labelled 35, 45, 55 and 65 by three columns labelled 16, 19 and 22, as set by
        /// RentaRo_Matrix; it is XmlIgnore because XmlSerializer cannot write a two-dimensional
        /// array.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Property(Title = "Matrice des COP")]
        [RentaRo_Matrix(RowsNumber = 4, ColumnsNumber = 3, RowsHeader = "35 45 55 65", ColumnsHeader = "16 19 22")]
        public double[,] ValECS { get; set; }

        /// <summary>
        /// String form of ValECS, stored as the ValECS element; Browsable and EditorBrowsable hide
        /// it from property grids and IntelliSense, so editors show the matrix instead.
        /// </summary>
        [System.Xml.Serialization.XmlElement("ValECS")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string ValECS_DTO
        {
            // Runs on save, so the XML text mirrors whatever ValECS holds at that moment.
            get => Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValECS);
            // Runs on load and assigns whatever array the conversion returns, replacing the
            // previous ValECS reference.
            set => ValECS = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
        }

        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge")]
        [RentaRo_Matrix(RowsNumber = 4, ColumnsNumber = 3, RowsHeader = "35 45 55 65", ColumnsHeader = "16 19 22")]
        public double[,] ValPabs { get; set; }

        /// <summary>
        /// Same string round trip as ValECS_DTO, for ValPabs under the ValPabs element.
        /// </summary>
        [System.Xml.Serialization.XmlElement("ValPabs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string ValPabs_DTO
        {
            get => Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValPabs);
            set => ValPabs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Same grid as ValECS; each cell holds a flag, 1 or 2 as the title lists, stored as a
        /// double.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2).")]
        [RentaRo_Matrix(RowsNumber = 4, ColumnsNumber = 3, RowsHeader = "35 45 55 65", ColumnsHeader = "16 19 22")]
        public double[,] ValCOR { get; set; }

        /// <summary>
        /// Same string round trip as ValECS_DTO, for ValCOR under the ValCOR element.
        /// </summary>
        [System.Xml.Serialization.XmlElement("ValCOR")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string ValCOR_DTO
        {
            get => Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValCOR);
            set => ValCOR = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
        }


        [RentaRo_Property(Title = "Puissance des pompes d'amenée d'eaux grises à la PAC",
            Unit = "W", Min = "0", Max = "+infini")]
        public double Ppompe { get; set; }


        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources")]
        public E_Lim_T Lim_Theta { get; set; }


        /// <summary>
        /// Its range starts at -infini, unlike Theta_max_av below, which is limited to 0 and above.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner",
            Unit = "°C", Min = "-infini", Max = "+infini")]
        public double Theta_min_am { get; set; }


        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner",
                    Unit = "°C", Min = "0", Max = "+infini")]
        public double Theta_max_av { get; set; }

        #endregion

        #region Groupe 2


        /// <summary>
        /// Opens the real-load group; the Value of 1 in these attributes is metadata, and the C#
        /// property still starts at its type default until set.
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle",
             Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part { get; set; }

        [RentaRo_Property(Title = "Type de fonctionnement du compresseur",
             Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu",
             Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }

        /// <summary>
        /// Load ratio bounded 0 to 1, while CCP_LRcontmin, the matching correction, may go up to 2.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu",
            Value = "0", Min = "0", Max = "1")]
        public double LRcontmin { get; set; }

        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin",
            Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin { get; set; }

        [RentaRo_Property(Title = "Statut du paramètre Taux (part de la puissance électrique de veille dans la puissance électrique totale)",
            Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }

        /// <summary>
        /// A fraction: 0.2 means a fifth of the total electric power is drawn in standby.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique de veille sur la puissance électrique totale",
           Value = "0", Min = "0", Max = "1")]
        public double Taux { get; set; }


        #endregion
    }
}
