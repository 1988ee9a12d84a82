/*
 * Describes a hot-water storage tank fed by base sources and a separate instantaneous backup, read
 * from and written to XML under the T5_BELDAVIO_PACF7_Ballon_stockage root. Fixed choices, such as
 * the fluid on each side, the tank layout and the ECS service, are get-only or XmlIgnore
 * properties. As a result, only the entered values and the two source collections pass through
 * XML. The constructor builds gestion_base and both source collections, so a new instance never
 * holds null in them.
 */
using RE2020.Core;
using RE2020.GARTARADecoration;
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
{
    [XmlRoot("T5_BELDAVIO_PACF7_Ballon_stockage")]
    public class T5_BELDAVIO_PACF7_Ballon_stockage_Data : IData_Production_Stockage_Extension, IRT_Data_Production_Stockage, IRT_Data_Ballon_Base, NORBEMEX_Data_Assemblage_Ballon, NORBEMEX_Data_Generateur, IData_Extension

    {

        public T5_BELDAVIO_PACF7_Ballon_stockage_Data()
        {
            gestion_base = new T5_gestion_regulation_base_ballon();
            Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
            Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
        }

        #region Group 0

        /// <summary>
        /// Not stored in XML, so after loading it stays 0 until assigned at run time.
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

        #region Code

        /// <summary>
        /// The getter always returns 1 and the setter only overwrites its own value parameter, so
        /// any assignment is dropped; XmlIgnore keeps it out of the file.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Property(Title = "Rdim",
            Unit = "-", Min = "1", Max = "1")]
        public int Rdim { get => 1; set => value = 1; }

        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Property(Title = "Id_Fou_Gen")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.ECS;

        [RentaRo_Property(Title = "Priorité ECS",
                    Unit = "-", Min = "1", Max = "+infini")]
        public int Idpriorite_Ecs { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Property(Title = "Type de fluide amont")]
        public RT_Id_Fl_Amont Id_Fl_Amont => RT_Id_Fl_Amont.Eau;

        [RentaRo_Property(Title = "Fluide aval : eau")]
        [System.Xml.Serialization.XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Eau;

        #endregion

        #endregion

        #region Groupe 1

        /// <summary>
        /// Always reports the base-plus-separate-instantaneous-backup layout; being get-only, it is
        /// never read from XML.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Property(Title = "Type de production avec stockage",
            Unit = "-", Min = "1", Max = "5")]
        public E_type_prod Type_prod_stockage => E_type_prod.ballon_base_plus_appoint_separe_instantane;


        /// <summary>
        /// Numbering runs opposite to E_Statut_UA in the SelberaX record: here 1 is default and 3
        /// is certified.
        /// </summary>
        [RentaRo_Property(Title = "Statut du coefficient de pertes thermiques du ballon d'eau chaude, 1: valeur par défaut, 2: valeur justifiée, 3: valeur certifiée")]
        public E_Val_Certifiee_Declaree_Defaut_Ballon Statut_UA_s { get; set; }

        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon d'eau chaude",
                    Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_s { get; set; }

        [RentaRo_Property(Title = "Volume total du ballon d'eau chaude",
                    Unit = "litre", Min = "0", Max = "+infini")]
        public double V_tot { get; set; }

        #endregion

        #region Code

        /// <summary>
        /// Settable but XmlIgnore, so a value set here is lost across a save and reload.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Property(Title = "Indice de priorité en Chauffage")]
        public int Idpriorite_Ch { get; set; }
        /// <summary>
        /// Created by the constructor; as an internal field rather than a public property,
        /// XmlSerializer does not write it.
        /// </summary>
        internal T5_gestion_regulation_base_ballon gestion_base;

        /// <summary>
        /// Public read/write, so unlike the XmlIgnore members around it, it is saved and restored
        /// with the tank; the constructor's instance keeps it non-null before loading.
        /// </summary>
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; set; }

        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get; set; }

        /// <summary>
        /// Always ECS, whatever sources are attached.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto
        {
            get
            {
                return RT_Id_FouGen_Mode1.ECS;
            }
        }

        /// <summary>
        /// Not created in the constructor, so it is null until assigned, and it is never persisted.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }


        #endregion

    }
}
