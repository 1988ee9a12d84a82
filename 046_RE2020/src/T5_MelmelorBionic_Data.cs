/*
 * Defines a data object that is serialized to and from XML under the root element
 * T5_MELMELOR_MELMELORBionic and is exposed through several generator and service interfaces. Its
 * properties fall into two kinds. Fixed values are computed in getters and marked XmlIgnore, so
 * they never reach the XML. Plain auto properties carry the saved settings: storage volume, loss
 * coefficient, and two parallel groups of heat-pump parameters, one suffixed PAC_CO2 and one
 * PAC_Eau_Eau. Performance matrices are held as raw strings and are not parsed here. Each
 * RentaRo_Property attribute holds a title, range and unit as metadata, and nothing in this class
 * checks values against them.
 */
using RE2020.GARTARADecoration;
using RE2020.ObjectManager;
using RE2020.ObjectManager.MelmelorBionic;
using System;
using System.Xml.Serialization;


namespace RE2020
{
    /// <summary>
    /// XmlSerializer writes each public read/write property that has no XmlIgnore as a child
    /// element. Get-only properties are skipped either way.
    /// </summary>
    [XmlRoot(ElementName = "T5_MELMELOR_MELMELORBionic")]
    public class T5_MelmelorBionic_Data : Data_Object_Base, IData_Service_Chauffage, NORBEMEX_Data_Generateur, IData_Service_ECS, IData_Generateur_Instantane_Extension, IRT_Data_Generateur_Instantane, IRT_Data_Generateur, IData_Extension
    {
        #region Constructor/Finaliser

        /// <summary>
        /// XmlSerializer needs a public parameterless constructor to rebuild the object when
        /// reading XML. This one adds nothing beyond the base constructor.
        /// </summary>
        public T5_MelmelorBionic_Data():base()
        { }

        /// <summary>
        /// Empty body, so no resource is released here.
        /// </summary>
        ~T5_MelmelorBionic_Data()
        { }

        #endregion

        #region Data
        #region Calcul

        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        [XmlIgnore()]
        public int Idpriorite_Ch
        {
            get
            {
                // Both the heating and the hot-water priorities always read 1, and neither has a
                // setter.
                return 1;
            }
        }

        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        [XmlIgnore()]
        public int Idpriorite_Ecs
        {
            get
            {
                return 1;
            }
        }

        [XmlIgnore()]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS
        {
            get
            {
                // The private setter discards its value, so the season identifier always reads
                // Annuel.
                return E_Id_Saisonnier_ECS.Annuel;
            }
            private set
            {
            }
        }

        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore()]
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                // The returned value is the one the metadata pins with Min and Max both at 1.
                return E_Id_Fluide.Eau;
            }
        }
        [RentaRo_Property(Title = "Fonction du générateur. Doit valoir chauffage et ECS (4)", Min = "4", Max = "4")]
        [XmlIgnore()]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Constant matching the value 4 pinned by Min and Max in the attribute.
                return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            }
        }
        #endregion
        #region Meta    
        /// <summary>
        /// Index and Name are plain auto properties without XmlIgnore, so they are written to the
        /// XML. Name stays null until it is set.
        /// </summary>
        [RentaRo_Property(Title = "Index")]
        public int Index
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Nom")]
        public string Name
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini")]
        [XmlIgnore()]
        public int Rdim
        {
            get
            {
                return 1;
            }
            // The setter accepts and drops the value, so assigning 3 still reads back 1. With
            // XmlIgnore the value is also never restored from XML.
            set
            {
            }
        }

        [RentaRo_Property(Title = "Température maximale du générateur en chauffage", Min = "0", Max = "+infini")]
        [XmlIgnore()]
        public double Theta_max_av_IGen
        {
            get
            {
                // Fixed at 90, and the empty setter below makes assignments have no effect.
                // Theta_max_av_PAC_Eau_Eau, by contrast, is a stored value.
                return 90d;
            }
            set
            {
            }
        }

        /// <summary>
        /// Vtot, Statut_UA and UA are stored and serialized as set. Until assigned, the doubles are
        /// 0 and the enum holds its default value.
        /// </summary>
        [RentaRo_Property(Title = "Volume total du stockage", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Statut de la valeur UA (0:Certifiée; 1:Justifiée; 2:Par défaut)", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_UA
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du stockage", Min = "0", Max = "+infini", Unit = "W/K")]
        public double UA
        {
            get;
            set;
        }
        #endregion

        #region Generateurs définis dans CH et RT

        /// <summary>
        /// Starts at 0 until set, even though the metadata Min is 1. The class does no range
        /// checking, so any int is kept.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de PAC CO2 identiques", Min = "1", Max = "+infini")]
        public int Rdim_PAC_CO2
        {
            get;
            set;
        }

        /// <summary>
        /// The Performance, Pabs and COR matrices are stored as text exactly as set and are null
        /// until assigned. This class neither parses them nor checks their shape.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_PAC_CO2
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_PAC_CO2
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0", Max = "2", Unit = "-")]
        public string COR_PAC_CO2
        {
            get;
            set;
        }

        /// <summary>
        /// The metadata ranges for the downstream and upstream selectors differ between this group
        /// (0–6 and 0–5) and the Eau/Eau group (0–7 and 0–6). Each group has its own enum types.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Min = "0", Max = "6", Unit = "-")]
        public E_Temperatures_Aval_PAC_CO2 Theta_Aval_PAC_CO2
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Valeurs des températures amont", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont_PAC_CO2 Theta_Amont_PAC_CO2
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_PAC_CO2
        {
            get;
            set;
        }

        /// <summary>
        /// Per the titles, Val_Cop and Val_Pabs are pivot values for when no certified or justified
        /// performance exists, and Statut_Val_Pivot records whether they were declared or default.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_PAC_CO2
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_PAC_CO2
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Statut de la valeur pivot (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "2", Unit = "-")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_PAC_CO2
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Statut de la valeur de Taux", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_PAC_CO2
        {
            get;
            set;
        }

        /// <summary>
        /// The metadata bounds this share to 0–1, but the value is stored exactly as given.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1")]
        public double Taux_PAC_CO2
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_PAC_CO2
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_PAC_CO2
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_PAC_CO2
        {
            get;
            set;
        }

        /// <summary>
        /// The metadata bounds LRContmin to 0–1 and CCP_LRcontmin to 0–2. Both read 0 until set.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Min = "0", Max = "1", Unit = "-")]
        public double LRContmin_PAC_CO2
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_PAC_CO2
        {
            get;
            set;
        }


        ///-------- PAC Eau/Eau ---

        [RentaRo_Property(Title = "Nombre de PAC Eau/Eau identiques", Min = "1", Max = "+infini")]
        public int Rdim_PAC_Eau_Eau
        {
            get;
            set;
        }

        /// <summary>
        /// The Eau/Eau group repeats the CO2 group property by property under its own suffix. It
        /// adds Theta_max_av_PAC_Eau_Eau and Pcircu_PAC_Eau_Eau, which the CO2 group lacks, and its
        /// Rdim also starts at 0.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0", Max = "2", Unit = "-")]
        public string COR_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Valeurs des températures aval", Min = "0", Max = "7", Unit = "-")]
        public E_Temperatures_Aval_PAC_Eau_Eau Theta_Aval_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Valeurs des températures amont", Min = "0", Max = "6", Unit = "-")]
        public E_Temperatures_Amont_PAC_Eau_Eau Theta_Amont_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Statut de la valeur pivot (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "2", Unit = "-")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_PAC_Eau_Eau
        {
            get;
            set;
        }

        /// <summary>
        /// Stored and serialized, independent of the fixed 90 returned by Theta_max_av_IGen.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au-delà de laquelle la PAC Eau/Eau ne peut pas fonctionner", Min = "0", Max = "+infini", Unit = "°C")]
        public double Theta_max_av_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Statut de la valeur de Taux", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1")]
        public double Taux_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Min = "0", Max = "1", Unit = "-")]
        public double LRContmin_PAC_Eau_Eau
        {
            get;
            set;
        }

        [RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_PAC_Eau_Eau
        {
            get;
            set;
        }


        /// <summary>
        /// The unit is watts while the Pabs matrices use kW, so a value of 60 here corresponds to
        /// 0.06 kW.
        /// </summary>
        [RentaRo_Property(Title = "Puissance du circulateur pour le circuit primaire (entre PAC Eau/Eau et stockage)", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcircu_PAC_Eau_Eau
        {
            get;
            set;
        }
        #endregion

        #region Indices hiérarchiques des générateurs
        /// <summary>
        /// Explicit implementations are not public, so XmlSerializer skips them and the parent
        /// index is not saved to XML. Each interface has its own auto property, so a value set
        /// through NORBEMEX_Data_Generateur is not seen through IRT_Data_Generateur.
        /// </summary>
        int NORBEMEX_Data_Generateur.Id_Parent_Production_Stockage
        {
            // Like any auto property, this starts at 0 and is not kept through an XML round trip,
            // so it has to be assigned again after deserialization.
            get;
            set;
        }

        /// <summary>
        /// This store is separate from the NORBEMEX one above. Both must be set when the parent
        /// changes.
        /// </summary>
        int IRT_Data_Generateur.Id_Parent_Production_Stockage
        {
            // Setting only the NORBEMEX value leaves this one unchanged. Setting 5 through
            // NORBEMEX_Data_Generateur still reads 0 here.
            get;
            set;
        }

        #endregion



        #endregion Data


    }

}
