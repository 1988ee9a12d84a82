using System.ComponentModel.Composition;
using System.Xml.Serialization;
using System;
using System.Collections.Generic;

using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;


namespace T5_Eaux_grises
{
    /// <summary>
    /// Fonctionnement de base du ballon bi-couche.
    /// </summary>
    [XmlRoot("T5_BELDAVIO_PACF7_Ballon_stockage")]
    [Export(typeof(RT2012.Extensions.Production_Stockage.IData_Production_Stockage_Extension))]
    public class T5_BELDAVIO_PACF7_Ballon_stockage_Data : IData_Production_Stockage_Extension, NORBEMEX_Data_Assemblage_Ballon
    {
        /// <summary>
        /// Each tank data object owns its own regulation state, so calculation state is not shared
        /// between tank instances.
        /// </summary>
        internal gestion_regulation_base_ballon gestion_base;

        /// <summary>
        /// The MEF export and XmlSerializer both need a public parameterless constructor; the
        /// regulation object is created here, so it exists even after deserialisation.
        /// </summary>
        public T5_BELDAVIO_PACF7_Ballon_stockage_Data()
        {
            // The regulation object is not serialised and always starts with zeroed state.
            this.gestion_base = new gestion_regulation_base_ballon();
        }

        ///// <summary>
        ///// Enumération des technologies possibles pour combiner la génération et la gestion du stockage associé.
        ///// </summary>
        public enum E_type_prod
        {
            /// <summary>Sans objet.</summary>
            [XmlEnum("0"), RentaRo.RentaRo_Enum("Sans objet")]
            sans_objet = 0,

            /// <summary>1 : Ballon base sans appoint.</summary>
            [XmlEnum("1"), RentaRo.RentaRo_Enum("1 : Ballon base sans appoint")]
            ballon_base_sans_appoint = 1,

            /// <summary>2 : Ballon base plus appoint intégré.</summary>
            [XmlEnum("2"), RentaRo.RentaRo_Enum("2 : Ballon base plus appoint intégré")]
            ballon_base_plus_appoint_integre = 2,

            /// <summary>3 : Ballon base plus appoint dans stockage séparé.</summary>
            [XmlEnum("3"), RentaRo.RentaRo_Enum("3 : Ballon base plus appoint dans stockage séparé")]
            ballon_base_plus_appoint_dans_stockage_separe = 3,

            /// <summary>4 : Ballon base plus appoint séparé instantané.</summary>
            [XmlEnum("4"), RentaRo.RentaRo_Enum("4 : Ballon base plus appoint séparé instantané")]
            ballon_base_plus_appoint_separe_instantane = 4,

            /// <summary>5 : SSC avec appoint chauffage par système indépendant.</summary>
            [RentaRo.RentaRo_Enum("5 : SSC avec appoint chauffage par système indépendant")]
            SSC_appoint_chauffage_independant = 5,

            /// <summary>6 : SSC avec appoint chauffage raccordé à l’assemblage.</summary>
            [XmlEnum("6"), RentaRo.RentaRo_Enum("6 : SSC avec appoint chauffage raccordé à l’assemblage")]
            SSC_appoint_chauffage_raccorde = 6
        }

        /// <summary>
        /// Getter/setter sur le type de production avec stockage.
        /// </summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Type de production avec stockage", Unit = "-", Min = "1", Max = "5")]
        public E_type_prod Type_prod_stockage => E_type_prod.ballon_base_plus_appoint_separe_instantane;


        /// <summary>Enumération des différents statuts possibles des performances (veille, arrêté, performance pivot, ...).</summary>
        public enum E_Ex_Valeur_Certifiee
        {
            /// <summary>Sans objet.</summary>
            [XmlEnum("0")]
            sans_objet = 0,
            /// <summary>Valeur de performance certifiée ou mesurée.</summary>
            [XmlEnum("1"), RentaRo.RentaRo_Enum("Valeur de performance certifiée ou mesurée")]
            Val_Perf_Certifiee_ou_Mesuree = 1,
            /// <summary>Aucune valeur de performance certifiée ou mesurée.</summary>
            [XmlEnum("2"), RentaRo.RentaRo_Enum("Aucune valeur de performance certifiée ou mesurée")]
            Aucune_Val_Per_Certifiee_ou_Mesuree = 2
        }


        /// <summary>Getter/setter sur le nom.</summary>
        [RentaRo.RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")] public string Name { get; set; }

        /// <summary>Getter/setter sur l'index.</summary>
        [RentaRo.RentaRo_Property(Title = "Identificateur unique de l'objet", Unit = "-", Min = "0", Max = "+infini")] public int Index { get; set; }
        /// <summary>Getter/setter sur le rang de la matrice de retour des extensions.</summary>
        [RentaRo.RentaRo_Property(Title = "Rdim", Unit = "-", Min = "1", Max = "1")]
        [XmlIgnore]
        public int Rdim { get { return 1; } set { } }

        /// <summary>Getter générique sur le type de générateur.</summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Id_Fou_Gen")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.ECS;

        /// <summary>Getter/setter sur l'entier "priorité de l'équipement générateur pour satisfaire le service ECS (attention : ne peut pas avoir la même priorité qu'un autre service ECS)".</summary>
        [RentaRo.RentaRo_Property(Title = "Priorité ECS", Unit = "-", Min = "1", Max = "+infini")]
        public int Idpriorite_Ecs { get; set; }
        
        /// <summary>Identifie le fluide en amont comme étant de l'air.</summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Type de fluide amont")]
        public RT_Id_Fl_Amont Id_Fl_Amont => RT_Id_Fl_Amont.Air;

        /// <summary>Retourne le fluide de sortie de l'échangeur côté service : eau/Glycol.</summary>
        [RentaRo.RentaRo_Property(Title = "Fluide aval : eau")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Eau;
        /// <summary>Enumération des statuts possibles des valeurs certifiées et déclarées pour la configuration du ballon seul.</summary>
        public enum E_Val_Certifiee_Declaree_Defaut_Ballon
        {
            /// <summary>Sans objet.</summary>
            [XmlEnum("0")]
            Sans_objet = 0,
            /// <summary>Valeur par défaut.</summary>
            [XmlEnum("1"), RentaRo.RentaRo_Enum("Valeur par défaut")]
            Valeur_Par_Defaut_Ballon = 1,
            /// <summary>Valeur justifiée.</summary>
            [XmlEnum("2"), RentaRo.RentaRo_Enum("Valeur justifiée")]
            Valeur_Declaree_Ballon = 2,
            /// <summary>Valeur Certifiée.</summary>
            [XmlEnum("3"), RentaRo.RentaRo_Enum("Valeur certifiée")]
            Valeur_Certifiee_Ballon = 3
        }

        /// <summary>Enumération des statuts possibles des valeurs certifiées et déclarées pour la configuration du ballon seul.</summary>
        public enum E_Val_Declaree_Defaut
        {
            /// <summary>Sans objet.</summary>
            [XmlEnum("0")]
            Sans_objet = 0,
            /// <summary>Valeur déclarée.</summary>
            [XmlEnum("1"), RentaRo.RentaRo_Enum("Valeur Déclarée")]
            Valeur_Declaree = 1,
            /// <summary>Valeur par défaut.</summary>
            [XmlEnum("2"), RentaRo.RentaRo_Enum("Valeur par défaut")]
            Valeur_Par_Defaut = 2
        }

        /// <summary>Getter/setter sur le statut du coefficient de pertes du ballon.</summary>
        [RentaRo.RentaRo_Property(Title = "Statut du coefficient de pertes thermiques du ballon d'eau chaude, 1: valeur par défaut, 2: valeur justifiée, 3: valeur certifiée")]
        public E_Val_Certifiee_Declaree_Defaut_Ballon Statut_UA_s { get; set; }

        /// <summary>Getter/setter sur les pertes thermiques du ballon.</summary>
        [RentaRo.RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon d'eau chaude", Unit = "W/K", Min = "0", Max = "+infini")]
        public double UA_s { get; set; }

        /// <summary> Getter/setter sur le volume total du ballon.</summary>
        [RentaRo.RentaRo_Property(Title = "Volume total du ballon d'eau chaude", Unit = "litre", Min = "0", Max = "+infini")]
        public double V_tot { get; set; }

        /// <summary>Getter/setter sur le "priorité de l'équipement générateur pour satisfaire le service chauffage". Cet attribut n'est utilisé que dans le cadre de la configuration à appoint séparé (et ballon) pour le service chauffage.</summary>
        [XmlIgnore]
        public int Idpriorite_Ch { get; set; }

        /// <summary>Tableau de paramètre d'appoint éventuel pour le service ECS.</summary>
        [XmlIgnore]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; set; }

        /// <summary>Tableau de paramètre de base éventuel pour le service ECS.</summary>
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get; set; }

        /// <summary>Getter sur le mode de fonctionnement stockage.</summary>
        [XmlIgnore]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto => RT_Id_FouGen_Mode1.ECS;

        /// <summary>Getter/setter de la liste des assemblages connectés ou non à la production et au stockage.</summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }
    }
}
