using RT2012.Extensions;
using System;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_Eaux_grises
{
    /// <summary>
    /// Le générateur T5_Generateur_Thermodynamique_Elec est une pompe à chaleur thermodynamique sur air extérieur associée ou non à un ballon de stockage raccordée aux unités terminales.
    /// Elle contient les paramétrages nécessaires à l'étude de la Production d'Eau Chaude Sanitaire par une machine thermodynamique fonctionnant sur air extérieur.
    /// </summary>
#pragma warning disable CA2243
#pragma warning disable CA1305
#pragma warning disable CS1591

    [XmlRoot("T5_Generateur_Thermodynamique_Elec_Eaux_grises")]
    [Export(typeof(RT2012.Extensions.IData_Source_Ballon_Base_Extension))]
    public class T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data: IData_Source_Ballon_Base_Extension, NORBEMEX_Data_Generateur, IData_Generateur_Thermodynamique
    {
        /// <summary>Getter/setter sur le nom.</summary>
        [RentaRo.RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }
        /// <summary>Getter/setter sur l'index.</summary>
        [RentaRo.RentaRo_Property(Title = "Identificateur unique de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }
        /// <summary>Getter/setter sur le rang de la matrice de retour des extensions.</summary>
        [RentaRo.RentaRo_Property(Title = "Rdim", Unit = "-", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }
        
        /// <summary>Getter sur le mode de fonctionnement thermodynamique.</summary>
        [RentaRo.RentaRo_Property(Title = "Id_Fou_Gen")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.ECS;
        /// <summary>Getter/setter sur l'entier "priorité de l'équipement générateur pour satisfaire le service ECS (attention : ne peut pas avoir la même priorité qu'un autre service ECS)".</summary>
        [RentaRo.RentaRo_Property(Title = "Priorité ECS", Unit = "-", Min = "1", Max = "+infini")]
        public int Idpriorite_Ecs { get; set; }
        
        /// <summary>Identifie le fluide en amont comme étant de l'eau (le ballon de récupération des eaux grises).</summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Type de fluide amont")]
        public RT_Id_Fl_Amont Id_Fl_Amont => RT_Id_Fl_Amont.Eau;
        /// <summary>Getter/setter sur l'Identifiant de la ressource EnR externe, pour le type de générateur correspondant</summary>
        [RentaRo.RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        /// <summary>Retourne le fluide de sortie de l'échangeur côté service : eau/Glycol.</summary>
        [RentaRo.RentaRo_Property(Title = "Fluide aval : eau")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Eau;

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

        /// <summary>Enumération des statuts possibles de la valeur pivot (déclarée ou par défaut).</summary>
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

        /// <summary>Getter/setter de l'énumération qui dit si la valeur pivot est déclarée ou par défaut</summary>
        [RentaRo.RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut")]
        public T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data.E_Val_Declaree_Defaut Statut_val_pivot { get; set; }

        /// <summary>Getter/setter sur la valeur pivot (COP en froid ou en chaud, EER) lorsque la caractéristique Ex_Valeur_Certifiee est renseignée à « valeur déclarée »</summary>
        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) des machines lorsqu’il n’y a pas de performance certifiée ou justifiée")]
        public double ValECS_pivot { get; set; }
        /// <summary>Getter/setter sur la valeur pivot de la puissance absorbée lorsque la caractéristique Ex_Valeur_Certifiee est renseignée à « valeur déclarée »</summary>
        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "W", Min = "0", Max = "+infini")]
        public double ValPabs_pivot { get; set; }

        /// <summary>Getter/setter sur le Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées</summary>
        [RentaRo.RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées")]
        public E_Ex_Valeur_Certifiee Statut_donnees { get; set; }
        /// <summary>Stockage des valeurs de performance des machines en mode chaud, matrice de COP par température aval et amont</summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Matrice des COP")]
        [RentaRo.RentaRo_Matrix(RowsNumber = 4, ColumnsNumber = 3, RowsHeader = "35 45 55 65", ColumnsHeader = "16 19 22")]
        public double[,] ValECS { get; set; }

        /// <summary>Sérialisation XML de la matrice des COP.</summary>
        [XmlElement("ValECS")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValECS_DTO
        {
            // The 4×3 COP matrix is stored in XML as a single string, because XmlSerializer cannot
            // serialise a rectangular double[,] directly; ValECS itself carries XmlIgnore, so this
            // property is the only path by which the matrix is saved and loaded.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValECS); }
            // Deserialisation replaces the whole matrix, and its shape comes from the string
            // alone; nothing here checks it against the declared 4 rows (downstream 35/45/55/65)
            // by 3 columns (upstream 16/19/22).
            set { ValECS = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        /// <summary>Stockage des valeurs de performance des machines en mode chaud, athermane ou délestage, matrice de puissance absorbée par température aval et amont</summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge")]
        [RentaRo.RentaRo_Matrix(RowsNumber = 4, ColumnsNumber = 3, RowsHeader = "35 45 55 65", ColumnsHeader = "16 19 22")]
        public double[,] ValPabs { get; set; }

        /// <summary>Sérialisation XML de la matrice des puissances absorbées.</summary>
        [XmlElement("ValPabs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValPabs_DTO
        {
            // Same round-trip as the COP matrix: the absorbed-power matrix only survives XML
            // through this string property.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValPabs); }
            // The rebuilt ValPabs takes whatever shape the stored string holds, so it must stay
            // aligned cell by cell with ValECS for the same temperature pair.
            set { ValPabs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        ///<summary>Matrice des indicateurs de certification (1) ou de justification (2) pour les valeurs de performance et de la puissance absorbée à charge de base</summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2).")]
        [RentaRo.RentaRo_Matrix(RowsNumber = 4, ColumnsNumber = 3, RowsHeader = "35 45 55 65", ColumnsHeader = "16 19 22")]
        public double[,] ValCOR { get; set; }

        /// <summary>Sérialisation XML de la matrice des indicateurs de certification.</summary>
        [XmlElement("ValCOR")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValCOR_DTO
        {
            // The certification flag matrix (1 certified, 2 justified) is stored as doubles and
            // uses the same string conversion as the two performance matrices.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValCOR); }
            // ValCOR is meant to index the same 35/45/55/65 by 16/19/22 grid as ValECS and
            // ValPabs; a differently shaped string would break that correspondence.
            set { ValCOR = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        /// <summary>Getter/setter sur la puissance des pompes d'amenée des eaux grises à l'entrée de l'appareil.</summary>
        [RentaRo.RentaRo_Property(Title = "Puissance des pompes d'amenée d'eaux grises à la PAC", Unit = "W", Min = "0", Max = "+infini")]
        public double Ppompe { get; set; }

        /// <summary>Enumération des différentes possibilités d'arrêt de la machine sur la limite de température (max source chaude / min source froide).</summary>
        public enum E_Lim_T
        {
            /// <summary>Pas de limite des températures sources, sert au fonctionnement normal.</summary>
            [XmlEnum("0"), RentaRo.RentaRo_Enum("Pas de limite des températures de sources")]
            Pas_de_limite = 0,
            /// <summary>Arrêt sur les limites des deux température de source simultanément.</summary>
            [XmlEnum("1"), RentaRo.RentaRo_Enum("Arrêt sur les limites des deux température de source simultanément")]
            Limite_sur_Tmax_et_Tmin = 1,
            /// <summary>Arrêt sur la limite de l'une ou l'autre température de source.</summary>
            [XmlEnum("2"), RentaRo.RentaRo_Enum("Arrêt sur la limite de l'une ou l'autre température de source")]
            Limite_sur_Tmax_ou_Tmin = 2,
        }

        /// <summary>Getter/setter sur l'énumération qui spécifie l'arrêt sur limite de température des sources.</summary>
        [RentaRo.RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources")]
        public E_Lim_T Lim_Theta { get; set; }

        /// <summary>Getter/setter sur la température amont minimum du fonctionnement de la machine, programme arrête la machine en deçà de cette température</summary>
        [RentaRo.RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Min = "-infini", Max = "+infini")]
        public double Theta_min_am { get; set; }

        /// <summary>Getter/setter sur la température aval maximum du fonctionnement de la machine, programme arrête la machine au delà de cette température</summary>
        [RentaRo.RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Min = "0", Max = "+infini")]
        public double Theta_max_av { get; set; }


        #region Fonctionnement à charge réelle

        /// <summary>
        /// Enumération des différents statuts possibles pour les performances à charge partielle
        /// (Tous les statuts non déclarés ou par défaut doivent disparaître).
        /// </summary>
        public enum E_Valeur_Declaree_Defaut
        {
            /// <summary>Sans objet.</summary>
            [XmlEnum("0")]
            Sans_objet = 0,
            /// <summary>Valeur déclarée.</summary>
            [XmlEnum("1"), RentaRo.RentaRo_Enum("Valeur déclarée")]
            Valeur_Declaree = 1,
            /// <summary>Valeur par défaut.</summary>
            [XmlEnum("2"), RentaRo.RentaRo_Enum("Valeur par défaut")]
            Valeur_Par_Defaut = 2
        }

        /// <summary>Getter/setter sur l'attribut du statut des performances à charge partielle</summary>
        [RentaRo.RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        [RentaRo.RentaRo_Group("Fonctionnement à charge réelle")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part {get;set;}


        /// <summary>Enumération des types de fonctionnement du compresseur.</summary>
        public enum E_Fonctionnement_Compresseur
        {
            /// <summary>Sans objet.</summary>
            [XmlEnum("0")]
            Sans_objet = 0,
            /// <summary>Fonctionnement en mode continu du compresseur OU en marche/arrêt du compresseur : Peut s'écarter des performances certifiées.</summary>
            [XmlEnum("1"), RentaRo.RentaRo_Enum("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
            Fonctionnement_mode_continu_compresseur = 1,
            /// <summary>Fonctionnement en marche/arrêt du compresseur : impose la performance certifiée.</summary>
            [XmlEnum("2"), RentaRo.RentaRo_Enum("Fonctionnement en cycle marche arrêt du compresseur")]
            Fonctionnement_cycle_marche_arret_compresseur = 2

        }

        /// <summary>Getter/setter sur l'attribut de type de fonctionnement du compresseur.</summary>
        [RentaRo.RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }


        /// <summary>Enumération des statuts possibles des paramètres de modélisation du fonctionnement continu.</summary>
        public enum E_Valeur_Certifie_Justifiee_Defaut
        {
            /// <summary>Valeur certifiée.</summary>
            [XmlEnum("0"), RentaRo.RentaRo_Enum("Valeur certifiée")]
            Valeur_Certifiee = 0,
            /// <summary>Valeur justifiée.</summary>
            [XmlEnum("1"), RentaRo.RentaRo_Enum("Valeur justifiée")]
            Valeur_Justifiee = 1,
            /// <summary>Valeur par défaut.</summary>
            [XmlEnum("2"), RentaRo.RentaRo_Enum("Valeur par défaut")]
            Valeur_Par_Defaut = 2

        }

        /// <summary>Getter/setter sur l'attribut du statut des valeurs associés au fonctionnement continu.</summary>
        [RentaRo.RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }
        /// <summary>Getter/setter sur l'attribut du taux de charge minimal en fonctionnement continu.</summary>
        [RentaRo.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin { get; set; }
        /// <summary>Getter/setter sur l'attribut de correction de la performance à LRcontmin.</summary>
        [RentaRo.RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin { get; set; }

        /// <summary>Getter/setter sur le statut de Taux.</summary>
        [RentaRo.RentaRo_Property(Title = "Statut du paramètre Taux (part de la puissance électrique de veille dans la puissance électrique totale)", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }

        /// <summary>Getter/setter sur Taux.</summary>
        [RentaRo.RentaRo_Property(Title = "Part de la puissance électrique de veille sur la puissance électrique totale", Value = "0", Min = "0", Max = "1")]
        public double Taux { get; set; }
        #endregion
    }
#pragma warning restore CS1591
#pragma warning restore CA1305
#pragma warning restore CA2243
}
