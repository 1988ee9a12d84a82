/*
 * Describes a generator that serves both heating and ECS from storage, with two sections, PAC CO2
 * and PAC Eau/Eau. Each section carries its unit count, its COP, absorbed-power and certification
 * matrices as text, its temperature grids, pivot values, auxiliary share and continuous-operation
 * settings. MEF finds the class under IData_Generateur_Instantane_Extension, and XmlSerializer
 * writes every public read/write property not marked XmlIgnore. Priorities, fluid, function, Rdim
 * and the maximum temperature are fixed in their getters and kept out of the file; Rdim and
 * Theta_max_av_IGen accept assignment but drop the value. No member of this class checks the Min
 * and Max given in the RentaRo_Property attributes, so values are stored as given.
 */
using RentaRo;
using RE2020.Entree;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.MelmelorBionic;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using static RE2020.Extensions.MelmelorBionic.Enum_MelmelorBionic;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// The root element name differs from the class name, and XmlSerializer matches saved files on
    /// it, so changing it stops existing files from loading.
    /// </summary>
    [Export(typeof(IData_Generateur_Instantane_Extension))]
    [XmlRoot("T5_MELMELOR_MELMELORBionic")]
    public class T5_MelmelorBionic_Data :
          Data_Object_Base
        , IData_Service_Chauffage
        , IData_Service_ECS
        , IData_Generateur_Instantane_Extension
    {


        /// <summary>
        /// XmlSerializer and the MEF export both rely on this public parameterless constructor; it
        /// sets nothing, so numbers start at 0, strings at null and enums at their zero value.
        /// </summary>
        public T5_MelmelorBionic_Data()
        { }

        ~T5_MelmelorBionic_Data()
        { }

        #region PAC_CO2

        #region Attributs
        /// <summary>
        /// Backs Index, which is saved, so this value survives a save and reload.
        /// </summary>
        private int _index;

        /// <summary>
        /// Starts at 0, below the declared Min of 1, until Rdim_PAC_CO2 is set.
        /// </summary>
        private int _Rdim_PAC_CO2;

        /// <summary>
        /// The three matrices are kept as raw text: this class neither parses nor checks their
        /// shape, and each stays null until assigned.
        /// </summary>
        private string _Performance_PAC_CO2;
        private string _Pabs_PAC_CO2;
        private string _COR_PAC_CO2;

        private E_Temperatures_Aval_PAC_CO2 _Theta_Aval_PAC_CO2;

        private E_Temperatures_Amont_PAC_CO2 _Theta_Amont_PAC_CO2;

        /// <summary>
        /// Zero by default, below the declared Min of 1 for Statut_Donnee_PAC_CO2.
        /// </summary>
        private E_Existe_Valeur_Certifiee_Mesuree _Statut_Donnee_PAC_CO2;

        /// <summary>
        /// Pivot COP and absorbed power, stored next to _Statut_Val_Pivot_PAC_CO2, which records
        /// whether they were declared or defaulted.
        /// </summary>
        private double _Val_Cop_PAC_CO2;
        private double _Val_Pabs_PAC_CO2;
        private RT_Valeur_Declaree_Defaut _Statut_Val_Pivot_PAC_CO2;

        private E_Valeur_Certifie_Justifiee_Defaut _Statut_Taux_PAC_CO2;

        private double _Taux_PAC_CO2;
        private E_Fonctionnement_Compresseur _Fonctionnement_Compresseur_PAC_CO2;
        private E_Valeur_Declaree_Defaut _Statut_Fonct_Part_PAC_CO2;

        private E_Valeur_Certifie_Justifiee_Defaut _Statut_Fonctionnement_Continu_PAC_CO2;

        private double _LRContmin_PAC_CO2;
        private double _CCP_LRcontmin_PAC_CO2;
        #endregion

        /// <summary>
        /// Indice de priorité du générateur en chauffage 
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        [XmlIgnore()]
        public int Idpriorite_Ch
        {
            // Getter only, with no setter, so the heating priority cannot be changed and is not
            // saved; every caller sees 1.
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Indice de priorité du générateur en ECS 
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        [XmlIgnore()]
        public int Idpriorite_Ecs
        {
            // Fixed at 1 here, whereas the Boostherm source stores and saves its own
            // Idpriorite_Ecs.
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Identificateur du fluide aval : Eau 
        /// </summary>
        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore()]
        public E_Id_Fluide Id_Fl_Aval
        {
            // Constant Eau, matching the attribute's Min and Max of 1; being XmlIgnore and
            // get-only, it never reaches the file.
            get
            {
                return E_Id_Fluide.Eau;
            }
        }

        [RentaRo_Property(Title = "Fonction du générateur. Doit valoir chauffage et ECS (4)", Min = "4", Max = "4")]
        [XmlIgnore()]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Constant ChauffageEtECS_Stockage; the attribute's Min and Max are both 4, so this
            // property admits a single value.
            get
            {
                return RT_Types_Fonctionnements_Generateur.ChauffageEtECS_Stockage;
            }
        }

        /// <summary>
        /// Hand-written accessors over _index behave like an auto-property: the value is stored as
        /// given and saved.
        /// </summary>
        [RentaRo_Property(Title = "Index")]
        public int Index
        {
            get
            {
                return _index;
            }
            set
            {
                _index = value;
            }
        }

        /// <summary>
        /// Null until set; saved with the rest of the object.
        /// </summary>
        [RentaRo_Property(Title = "Nom")]
        public string Name { get; set; }

        /// <summary>
        /// The setter discards its value: after Rdim = 3, Rdim still reads 1. Separate stored
        /// counts are kept in Rdim_PAC_CO2 and Rdim_PAC_Eau_Eau.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini")]
        [XmlIgnore()]
        public int Rdim
        {
            get
            {
                return 1;
            }
            set
            {
            }
        }

        /// <summary>
        /// Same pattern as Rdim: assigning 60 leaves reads at 90, and the value is not saved; the
        /// Eau/Eau section keeps its own stored limit in Theta_max_av_PAC_Eau_Eau.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale du générateur en chauffage", Min = "0", Max = "+infini")]
        [XmlIgnore()]
        public double Theta_max_av_IGen
        {
            get
            {
                return 90;
            }
            set
            {
            }
        }


        /// <summary>
        /// Storage volume in litres, saved as given; 0 until set.
        /// </summary>
        [RentaRo_Property(Title = "Volume total du stockage", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot { get; set; }

        /// <summary>
        /// A new instance holds 0, the first code listed in the title.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur UA (0:Certifiée; 1:Justifiée; 2:Par défaut)", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_UA { get; set; }

        /// <summary>
        /// Saved as given; whether it counts as certified, justified or default is recorded in
        /// Statut_UA.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du stockage", Min = "0", Max = "+infini", Unit = "W/K")]
        public double UA { get; set; }

        #region PAC CO2
        /// <summary>
        /// Stored and saved, unlike the fixed Rdim; starts at 0 until set.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de PAC CO2 identiques", Min = "1", Max = "+infini")]
        public int Rdim_PAC_CO2
        {
            get
            {
                return _Rdim_PAC_CO2;
            }
            set
            {
                _Rdim_PAC_CO2 = value;
            }
        }

        /// <summary>
        /// Text form of the COP matrix; whatever string is assigned is written back unchanged.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_PAC_CO2
        {
            get
            {
                return _Performance_PAC_CO2;
            }
            set
            {
                _Performance_PAC_CO2 = value;
            }
        }

        /// <summary>
        /// Absorbed power is given in kW here, while Pcircu_PAC_Eau_Eau is in W.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_PAC_CO2
        {
            get
            {
                return _Pabs_PAC_CO2;
            }
            set
            {
                _Pabs_PAC_CO2 = value;
            }
        }

        /// <summary>
        /// Per the title, each entry flags a cell as certified (1) or justified (2); this class
        /// does not compare the text with the other two matrices.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0", Max = "2", Unit = "-")]
        public string COR_PAC_CO2
        {
            get
            {
                return _COR_PAC_CO2;
            }
            set
            {
                _COR_PAC_CO2 = value;
            }
        }


        /// <summary>
        /// Uses a CO2-specific enum with a declared range of 0 to 6; the Eau/Eau section uses a
        /// different enum type ranging to 7, so values cannot be copied across without a cast.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Min = "0", Max = "6", Unit = "-")]
        public E_Temperatures_Aval_PAC_CO2 Theta_Aval_PAC_CO2
        {
            get
            {
                return _Theta_Aval_PAC_CO2;
            }
            set
            {
                _Theta_Aval_PAC_CO2 = value;
            }
        }


        /// <summary>
        /// Declared range 0 to 5, one less than its Eau/Eau counterpart.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont_PAC_CO2 Theta_Amont_PAC_CO2
        {
            get
            {
                return _Theta_Amont_PAC_CO2;
            }
            set
            {
                _Theta_Amont_PAC_CO2 = value;
            }
        }

        [RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_PAC_CO2
        {
            get
            {
                return _Statut_Donnee_PAC_CO2;
            }
            set
            {
                _Statut_Donnee_PAC_CO2 = value;
            }
        }

        /// <summary>
        /// Stored on its own; Val_Pabs_PAC_CO2 and Statut_Val_Pivot_PAC_CO2 are separate
        /// properties, so setting this one changes neither.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_PAC_CO2
        {
            get
            {
                return _Val_Cop_PAC_CO2;
            }
            set
            {
                _Val_Cop_PAC_CO2 = value;
            }
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_PAC_CO2
        {
            get
            {
                return _Val_Pabs_PAC_CO2;
            }
            set
            {
                _Val_Pabs_PAC_CO2 = value;
            }
        }

        /// <summary>
        /// Typed RT_Valeur_Declaree_Defaut, while Statut_Fonct_Part_PAC_CO2 uses
        /// E_Valeur_Declaree_Defaut; the two enums are distinct types and need a cast to exchange
        /// values.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "2", Unit = "-")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_PAC_CO2
        {
            get
            {
                return _Statut_Val_Pivot_PAC_CO2;
            }
            set
            {
                _Statut_Val_Pivot_PAC_CO2 = value;
            }
        }

        /// <summary>
        /// Status of Taux_PAC_CO2, declared 0 to 2 and typed with the same enum as Statut_UA.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur de Taux", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_PAC_CO2
        {
            get
            {
                return _Statut_Taux_PAC_CO2;
            }
            set
            {
                _Statut_Taux_PAC_CO2 = value;
            }
        }

        /// <summary>
        /// A fraction of total electric power, for example 0.05 when auxiliaries draw 5 %; the
        /// status of this figure is held separately in Statut_Taux_PAC_CO2.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1")]
        public double Taux_PAC_CO2
        {
            get
            {
                return _Taux_PAC_CO2;
            }
            set
            {
                _Taux_PAC_CO2 = value;
            }
        }

        /// <summary>
        /// Declared range 1 to 2, so the enum's zero default on a new instance lies outside it.
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_PAC_CO2
        {
            get
            {
                return _Fonctionnement_Compresseur_PAC_CO2;
            }
            set
            {
                _Fonctionnement_Compresseur_PAC_CO2 = value;
            }
        }

        /// <summary>
        /// Declared range 0 to 1, so here the zero default of a new instance is inside the range.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_PAC_CO2
        {
            get
            {
                return _Statut_Fonct_Part_PAC_CO2;
            }
            set
            {
                _Statut_Fonct_Part_PAC_CO2 = value;
            }
        }

        [RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_PAC_CO2
        {
            get
            {
                return _Statut_Fonctionnement_Continu_PAC_CO2;
            }
            set
            {
                _Statut_Fonctionnement_Continu_PAC_CO2 = value;
            }
        }

        /// <summary>
        /// A load ratio between 0 and 1, such as 0.3 for 30 % of full load; CCP_LRcontmin_PAC_CO2
        /// holds the performance correction at that ratio.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Min = "0", Max = "1", Unit = "-")]
        public double LRContmin_PAC_CO2
        {
            get
            {
                return _LRContmin_PAC_CO2;
            }
            set
            {
                _LRContmin_PAC_CO2 = value;
            }
        }

        [RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_PAC_CO2
        {
            get
            {
                return _CCP_LRcontmin_PAC_CO2;
            }
            set
            {
                _CCP_LRcontmin_PAC_CO2 = value;
            }
        }
        #endregion

        #region PAC Eau/Eau

        #region Attributs
        /// <summary>
        /// Mirrors the PAC CO2 fields one for one, plus a maximum downstream temperature and a
        /// circulator power that only this section has.
        /// </summary>
        private int _Rdim_PAC_Eau_Eau;

        private string _Performance_PAC_Eau_Eau;
        private string _Pabs_PAC_Eau_Eau;
        private string _COR_PAC_Eau_Eau;

        private E_Temperatures_Aval_PAC_Eau_Eau _Theta_Aval_PAC_Eau_Eau;

        private E_Temperatures_Amont_PAC_Eau_Eau _Theta_Amont_PAC_Eau_Eau;

        private E_Existe_Valeur_Certifiee_Mesuree _Statut_Donnee_PAC_Eau_Eau;

        private double _Val_Cop_PAC_Eau_Eau;
        private double _Val_Pabs_PAC_Eau_Eau;
        private RT_Valeur_Declaree_Defaut _Statut_Val_Pivot_PAC_Eau_Eau;

        private double _Theta_max_av_PAC_Eau_Eau;
        private E_Valeur_Certifie_Justifiee_Defaut _Statut_Taux_PAC_Eau_Eau;

        private double _Taux_PAC_Eau_Eau;
        private E_Fonctionnement_Compresseur _Fonctionnement_Compresseur_PAC_Eau_Eau;
        private E_Valeur_Declaree_Defaut _Statut_Fonct_Part_PAC_Eau_Eau;

        private E_Valeur_Certifie_Justifiee_Defaut _Statut_Fonctionnement_Continu_PAC_Eau_Eau;

        private double _LRContmin_PAC_Eau_Eau;
        private double _CCP_LRcontmin_PAC_Eau_Eau;

        private double _Pcircu_PAC_Eau_Eau;
        #endregion

        /// <summary>
        /// Count of identical Eau/Eau units, independent of Rdim_PAC_CO2 and of the fixed Rdim.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de PAC Eau/Eau identiques", Min = "1", Max = "+infini")]
        public int Rdim_PAC_Eau_Eau
        {
            get
            {
                return _Rdim_PAC_Eau_Eau;
            }
            set
            {
                _Rdim_PAC_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Same text handling as Performance_PAC_CO2: stored and saved unchanged, null until set.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_PAC_Eau_Eau
        {
            get
            {
                return _Performance_PAC_Eau_Eau;
            }
            set
            {
                _Performance_PAC_Eau_Eau = value;
            }
        }

        [RentaRo_Property(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_PAC_Eau_Eau
        {
            get
            {
                return _Pabs_PAC_Eau_Eau;
            }
            set
            {
                _Pabs_PAC_Eau_Eau = value;
            }
        }

        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0", Max = "2", Unit = "-")]
        public string COR_PAC_Eau_Eau
        {
            get
            {
                return _COR_PAC_Eau_Eau;
            }
            set
            {
                _COR_PAC_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Declared range 0 to 7 on an Eau/Eau-specific enum, one step wider than the CO2
        /// downstream grid.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Min = "0", Max = "7", Unit = "-")]
        public E_Temperatures_Aval_PAC_Eau_Eau Theta_Aval_PAC_Eau_Eau
        {
            get
            {
                return _Theta_Aval_PAC_Eau_Eau;
            }
            set
            {
                _Theta_Aval_PAC_Eau_Eau = value;
            }
        }


        /// <summary>
        /// Declared range 0 to 6, against 0 to 5 for the CO2 upstream grid.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Min = "0", Max = "6", Unit = "-")]
        public E_Temperatures_Amont_PAC_Eau_Eau Theta_Amont_PAC_Eau_Eau
        {
            get
            {
                return _Theta_Amont_PAC_Eau_Eau;
            }
            set
            {
                _Theta_Amont_PAC_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Same Min of 1 as the CO2 status, so a fresh object sits below it until set.
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_PAC_Eau_Eau
        {
            get
            {
                return _Statut_Donnee_PAC_Eau_Eau;
            }
            set
            {
                _Statut_Donnee_PAC_Eau_Eau = value;
            }
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_PAC_Eau_Eau
        {
            get
            {
                return _Val_Cop_PAC_Eau_Eau;
            }
            set
            {
                _Val_Cop_PAC_Eau_Eau = value;
            }
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_PAC_Eau_Eau
        {
            get
            {
                return _Val_Pabs_PAC_Eau_Eau;
            }
            set
            {
                _Val_Pabs_PAC_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Same RT_Valeur_Declaree_Defaut type as the CO2 pivot status, so these two can be copied
        /// directly.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "2", Unit = "-")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_PAC_Eau_Eau
        {
            get
            {
                return _Statut_Val_Pivot_PAC_Eau_Eau;
            }
            set
            {
                _Statut_Val_Pivot_PAC_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Stored and saved per instance, unlike Theta_max_av_IGen, whose getter always returns 90
        /// and whose setter drops the value.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au-delà de laquelle la PAC Eau/Eau ne peut pas fonctionner", Min = "0", Max = "+infini", Unit = "°C")]
        public double Theta_max_av_PAC_Eau_Eau
        {
            get
            {
                return _Theta_max_av_PAC_Eau_Eau;
            }
            set
            {
                _Theta_max_av_PAC_Eau_Eau = value;
            }
        }

        [RentaRo_Property(Title = "Statut de la valeur de Taux", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_PAC_Eau_Eau
        {
            get
            {
                return _Statut_Taux_PAC_Eau_Eau;
            }
            set
            {
                _Statut_Taux_PAC_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Fraction between 0 and 1, for example 0.1 for a tenth of total electric power.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1")]
        public double Taux_PAC_Eau_Eau
        {
            get
            {
                return _Taux_PAC_Eau_Eau;
            }
            set
            {
                _Taux_PAC_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Declared range 1 to 2; the zero default of a new instance falls outside it.
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_PAC_Eau_Eau
        {
            get
            {
                return _Fonctionnement_Compresseur_PAC_Eau_Eau;
            }
            set
            {
                _Fonctionnement_Compresseur_PAC_Eau_Eau = value;
            }
        }

        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_PAC_Eau_Eau
        {
            get
            {
                return _Statut_Fonct_Part_PAC_Eau_Eau;
            }
            set
            {
                _Statut_Fonct_Part_PAC_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Records the status of the Eau/Eau continuous-operation values, independently of the CO2
        /// status of the same name.
        /// </summary>
        [RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_PAC_Eau_Eau
        {
            get
            {
                return _Statut_Fonctionnement_Continu_PAC_Eau_Eau;
            }
            set
            {
                _Statut_Fonctionnement_Continu_PAC_Eau_Eau = value;
            }
        }

        /// <summary>
        /// For example 0.25 means continuous operation down to a quarter of full load; the matching
        /// correction sits in CCP_LRcontmin_PAC_Eau_Eau.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Min = "0", Max = "1", Unit = "-")]
        public double LRContmin_PAC_Eau_Eau
        {
            get
            {
                return _LRContmin_PAC_Eau_Eau;
            }
            set
            {
                _LRContmin_PAC_Eau_Eau = value;
            }
        }

        [RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_PAC_Eau_Eau
        {
            get
            {
                return _CCP_LRcontmin_PAC_Eau_Eau;
            }
            set
            {
                _CCP_LRcontmin_PAC_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Given in W, unlike the kW absorbed-power matrix and pivot of this section.
        /// </summary>
        [RentaRo_Property(Title = "Puissance du circulateur pour le circuit primaire (entre PAC Eau/Eau et stockage)", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcircu_PAC_Eau_Eau
        {
            get
            {
                return _Pcircu_PAC_Eau_Eau;
            }
            set
            {
                _Pcircu_PAC_Eau_Eau = value;
            }
        }
        #endregion
        #endregion

        #region NORBEMEX_Data_Generateur
        /// <summary>
        /// The two explicit implementations are separate auto-properties. A value set through
        /// NORBEMEX_Data_Generateur is not seen through IRT_Data_Generateur, or the other way round,
        /// and neither is saved.
        /// </summary>
        [XmlIgnore()]
        int NORBEMEX_Data_Generateur.Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// Explicit implementation: reachable only through a cast to IRT_Data_Generateur, not
        /// through a T5_MelmelorBionic_Data reference.
        /// </summary>
        [XmlIgnore()]
        int IRT_Data_Generateur.Id_Parent_Production_Stockage { get; set; }
        #endregion
    }
}
