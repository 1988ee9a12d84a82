/*
 * Describes a group of identical digital radiators. Its fields are edited through RentaRo_Property
 * attributes with default values and are stored as XML under the root named in XmlRoot. MEF
 * exports it as a data extension. The radiator engine reads it through pData: Initialise scales
 * the power fields by Rdim, and Run_Ch uses η_alimentation and β_coupure. Fixed values answer the
 * generator interfaces, and explicit interface members pass Index and Name on to the base class.
 */
using RentaRo;
using RT2012.Extensions;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using T5_BRINETIX_Generateur_Echangeur_Geocooling;

namespace T5_VALTADOR_Radiateur_Numerique {
    [Export(typeof(IData_Generateur_Instantane_Extension))]
    [XmlRoot("T5_VALTADOR_Radiateur_Numerique")]
    public class T5_VALTADOR_Radiateur_Numerique_Data : Data_Object_Base, IData_Generateur_Instantane_Extension, IData_Service_Chauffage

    {
        public T5_VALTADOR_Radiateur_Numerique_Data()
        {
        }
        ~T5_VALTADOR_Radiateur_Numerique_Data()
        {
        }

        // 0
        [RentaRo_Property(Title = "Nombre de radiateurs numériques identiques", Value = "1", Min = "1")]
        public int Rdim { get; set; }
        // 1
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }
        // 2
        [RentaRo_Property(Title = "Puissance maximale absorbée par le radiateur numérique à pleine charge (y compris appoint intégré)", Unit = "W", Value = "790.0", Min = "0.0")]
        public double Pw_abs_Qrad_pc { get; set; }
        // 3
        [RentaRo_Property(Title = "Puissance maximale absorbée par les cartes mères seules", Unit = "W", Value = "390.0", Min = "0.0")]
        public double Pw_abs_CM_pc { get; set; }
        // 4
        [RentaRo_Property(Title = "Puissance électrique absorbée du radiateur numérique en mode veille", Unit = "W", Value = "12.0", Min = "0.0")]
        public double Pw_abs_veille { get; set; }
        //5
        [RentaRo_Property(Title = "Efficacité du bloc d'alimentation", Unit = "-", Value = "0.82", Min = "0.0", Max = "1.0")]
        public double η_alimentation { get; set; }

        /// <summary>
        /// This is always 0.1 per cent, whatever the Value attribute says. The engine divides it by
        /// 100, so it adds 0.001 × Q_CM to consumption.
        /// </summary>
        [XmlIgnore] // Ignorée car constante
            [RentaRo_Property(Title = "Fraction de consommation non-valorisable lors des périodes de coupure de signal internet", Unit = "%", Value = "0.1", Min = "0.0", Max = "100.0")]
        public double β_coupure
        {
            get { return 0.1; }
        }

        #region IRT_Data_Generateur
        // Attention IRT_Data_Generateur est un cast explicite
        public E_Id_Fluide Id_Fl_Aval
        {
            get { return E_Id_Fluide.Eau; }
        }

        public double Theta_max_av_IGen
        {
            get { return 99.0; }
        }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Declared for space heating only.
            get { return RT_Types_Fonctionnements_Generateur.Chauffage; }
        }

        int IRT_Data_Generateur.Index
        {
            get { return Index; }
        }

        string IRT_Data_Generateur.Name
        {
            get { return Name; }
        }
        #endregion

        #region MOTH_Instantane_Extension

        /// <summary>
        /// The setters write through to the base properties. A value set through this view is
        /// therefore also what IRT_Data_Generateur returns.
        /// </summary>
        int NORBEMEX_Data_Generateur.Index
        {
            get
            {
                return Index;
            }
            set
            {
                Index = value;
            }
        }

        string NORBEMEX_Data_Generateur.Name
        {
            get
            {
                return Name;
            }
            set
            {
                Name = value;
            }
        }

        #endregion
    }
}
