using RentaRo;
using RT2012.Entree;
using RT2012.Extensions;
using System;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Exposed to COM with a dual interface and to MEF as an IRT_Data_Source_Ballon_Base. It holds
    /// no state of its own: every setting is stored on the generator, so two sources that share one
    /// generator also share all their values.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique_Elec")]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_Elec))]
    [DataContract]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Elec")]
    public class RT_Data_Source_Ballon_Base_Thermodynamique_Elec : RT_Data_Source_Ballon_Base_Thermodynamique
    {
        #region Fils
        /// <summary>
        /// A parameterless constructor is required for MEF export and XML deserialization. It
        /// always pairs this source with a non-reversible electric thermodynamic generator.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_Elec()
        {
            // The generator must be created before anything else in the constructor, because every
            // property of this class, including the mode set on the next line, reads and writes
            // through M_Generateur.
            m_generateur = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            // The mode is set once, when the object is built; a deserializer that does not run
            // this constructor, such as the data-contract serializer, leaves the mode as the
            // generator's own default.
            M_Generateur.Id_FouGen_Mod = Extensions.Enums.E_Id_FouGen_Mode7.ECS;
        }
        #endregion

        #region Proprietes Generateur
        /// <summary>
        /// Typed view of the inherited m_generateur. The "as" cast gives null if the base field
        /// holds another generator type, and then every property below throws
        /// NullReferenceException; only this constructor guarantees the type.
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Elec_NonReversible M_Generateur
        {
            get
            {
                return m_generateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible;
            }
        }
        #endregion

        #region Proprietes
        /// <summary>
        /// Not serialized and read-only; the value is derived on the generator side, so it is not
        /// saved and restored with this record.
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivot
        {
            get
            {
                return M_Generateur.PositionValeurPivot;
            }
        }


        /// <summary>
        /// Indice de priorité en ECS pour la décomposition des systèmes combinés
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs",
           Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            // Priority index used when splitting combined systems for hot water, with a minimum of
            // 1. This setter does not enforce that minimum.
            get
            {
                return M_Generateur.Idpriorite_Ecs;
            }
            set
            {
                M_Generateur.Idpriorite_Ecs = value;
            }
        }

        /// <summary>
        /// Nombre de générateurs dimensionnés, identiques et installés en cascade.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques",
           Value = "1", Min = "1")]
        public override int Rdim
        {
            // Number of identical generators installed in cascade, with a minimum of 1 in the
            // metadata. It is stored on the generator, so the base implementation is bypassed.
            get
            {
                return M_Generateur.Rdim;
            }
            set
            {
                M_Generateur.Rdim = value;
            }
        }


        /// <summary>
        /// Type des systèmes thermodynamiques en fonctionnement ECS.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement ECS",
           Value = "1")]
        public Extensions.Enums.E_Systeme_Thermodynamique_Ecs Sys_Thermo_Ecs
        {
            get
            {
                return M_Generateur.Sys_Thermo_Ecs;
            }
            set
            {
                M_Generateur.Sys_Thermo_Ecs = value;
            }
        }

        /// <summary>
        /// Identifiant du groupe où est localisée la machine thermodynamique si elle est raccordée à une boucle d’eau glacée.
        /// </summary>
        [RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
        public int Id_Groupe
        {
            // Has no DataMember attribute, so data-contract serialization does not carry it,
            // although XML serialization of a public property still does.
            get
            {
                return M_Generateur.Id_Groupe;
            }
            set
            {
                M_Generateur.Id_Groupe = value;
            }
        }


        #region PERFORMANCE

        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            // Overrides the base member, but the value is stored on the generator, and the link
            // points to the upstream source list.
            get
            {
                return M_Generateur.Id_Source_Amont;
            }
            set
            {
                M_Generateur.Id_Source_Amont = value;
            }
        }


        /// <summary>
        /// Statut des données concernant l'existence des valeurs de performance certifiées ou mesurées.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées",
        Value = "1")]
        public Extensions.Enums.E_Existe_Valeur_Certifiee Statut_Donnee
        {
            get
            {
                return M_Generateur.Statut_Donnee;
            }
            set
            {
                M_Generateur.Statut_Donnee = value;
            }
        }

        /// <summary>
        /// The selected downstream temperature set applies to the air/water machine only. The
        /// sibling properties hold the same choice for the other source types, and all of them are
        /// serialized together whatever Sys_Thermo_Ecs is.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs",
        Value = "1")]
        public Extensions.Enums.E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            get
            {
                return M_Generateur.Theta_Aval_Air_Eau_Ecs;
            }
            set
            {
                M_Generateur.Theta_Aval_Air_Eau_Ecs = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs",
        Value = "1")]
        public Extensions.Enums.E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            get
            {
                return M_Generateur.Theta_Amont_Air_Eau_Ecs;
            }
            set
            {
                M_Generateur.Theta_Amont_Air_Eau_Ecs = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait/eau  en fonctionnement d'Ecs",
        Value = "1")]
        public Extensions.Enums.E_Temperatures_Aval_Air_Extrait_Eau_Ecs Theta_Aval_Air_Extrait_Eau_Ecs
        {
            get
            {
                return M_Generateur.Theta_Aval_Air_Extrait_Eau_Ecs;
            }
            set
            {
                M_Generateur.Theta_Aval_Air_Extrait_Eau_Ecs = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait/eau  en fonctionnement d'Ecs",
        Value = "1")]
        public Extensions.Enums.E_Temperatures_Amont_Air_Extrait_Eau_Ecs Theta_Amont_Air_Extrait_Eau_Ecs
        {
            get
            {
                return M_Generateur.Theta_Amont_Air_Extrait_Eau_Ecs;
            }
            set
            {
                M_Generateur.Theta_Amont_Air_Extrait_Eau_Ecs = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air ambiant/eau  en fonctionnement d'Ecs",
        Value = "1")]
        public Extensions.Enums.E_Temperatures_Aval_Air_Ambiant_Eau_Ecs Theta_Aval_Air_Ambiant_Eau_Ecs
        {
            get
            {
                return M_Generateur.Theta_Aval_Air_Ambiant_Eau_Ecs;
            }
            set
            {
                M_Generateur.Theta_Aval_Air_Ambiant_Eau_Ecs = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air ambiant/eau  en fonctionnement d'Ecs",
        Value = "1")]
        public Extensions.Enums.E_Temperatures_Amont_Air_Ambiant_Eau_Ecs Theta_Amont_Air_Ambiant_Eau_Ecs
        {
            get
            {
                return M_Generateur.Theta_Amont_Air_Ambiant_Eau_Ecs;
            }
            set
            {
                M_Generateur.Theta_Amont_Air_Ambiant_Eau_Ecs = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs",
        Value = "1")]
        public Extensions.Enums.E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs
        {
            get
            {
                return M_Generateur.Theta_Aval_Eau_De_Nappe_Eau_Ecs;
            }
            set
            {
                M_Generateur.Theta_Aval_Eau_De_Nappe_Eau_Ecs = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs",
        Value = "1")]
        public Extensions.Enums.E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs
        {
            get
            {
                return M_Generateur.Theta_Amont_Eau_De_Nappe_Eau_Ecs;
            }
            set
            {
                M_Generateur.Theta_Amont_Eau_De_Nappe_Eau_Ecs = value;
            }
        }

        /// <summary>
        /// Holds the upstream set for the ground/water machine, although its title names the
        /// air/water machine; the type of the property decides what it holds.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs",
        Value = "1")]
        public Extensions.Enums.E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs
        {
            get
            {
                return M_Generateur.Theta_Amont_Sol_Eau_Ecs;
            }
            set
            {
                M_Generateur.Theta_Amont_Sol_Eau_Ecs = value;
            }
        }

        /// <summary>
        /// Holds the downstream set for the ground/water machine, although its title names the
        /// extract-air machine.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait/eau  en fonctionnement d'Ecs",
        Value = "1")]
        public Extensions.Enums.E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs
        {
            get
            {
                return M_Generateur.Theta_Aval_Sol_Eau_Ecs;
            }
            set
            {
                M_Generateur.Theta_Aval_Sol_Eau_Ecs = value;
            }
        }
        /// <summary>
        /// Matrice des performances contenant une adaptation du ou des base(s) de données fournie(s).
        /// </summary> 
        [XmlIgnore]
        [DataMember]
        [RentaRo_Matrix(IsColored = true), RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        public double[,] Performance
        {
            get
            {
                return M_Generateur.Performance;
            }
            set
            {
                M_Generateur.Performance = value;
            }
        }

        /// <summary>
        /// XmlSerializer cannot write a double[,], so the matrix travels as text under the element
        /// name "Performance" while the array property itself is marked XmlIgnore. It is hidden
        /// from designers and IntelliSense because it only exists for serialization.
        /// </summary>
        [XmlElement("Performance"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO
        {
            get
            {
                // Each read builds a new text form from the generator's current matrix, so an XML
                // writer always sees the live values; a null or empty matrix goes to the converter
                // as it stands.
                return new Outils_Data().ConvertDouble2DArrayToString(Performance);
            }
            set
            {
                // Replaces the whole matrix on the generator instead of editing cells, so a matrix
                // read earlier through Performance stays an old instance after XML loading.
                Performance = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Matrice des puissances absorbées à pleine charge contenant une adaptation du ou des base(s) de données fournie(s).
        /// </summary> 
        [XmlIgnore]
        [DataMember]
        [RentaRo_Matrix(IsColored = true), RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        public double[,] Pabs
        {
            get
            {
                return M_Generateur.Pabs;
            }
            set
            {
                M_Generateur.Pabs = value;
            }
        }

        /// <summary>
        /// Text form of Pabs for XML, written under the element name "Pabs"; it follows the same
        /// round-trip rule as Performance_DTO, and every read or write goes through a new
        /// converter.
        /// </summary>
        [XmlElement("Pabs"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(Pabs);
            }
            set
            {
                Pabs = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2).
        /// </summary> 
        [XmlIgnore]
        [DataMember]
        [RentaRo_Matrix(IsColored = true), RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max = "2")]
        public double[,] COR
        {
            // The editor metadata limits each cell to the range 0 to 2; 1 marks a certified value
            // and 2 a justified one. This setter does not check the range itself.
            get
            {
                return M_Generateur.COR;
            }
            set
            {
                M_Generateur.COR = value;
            }
        }

        /// <summary>
        /// Text form of the COR matrix for XML, written under the element name "COR"; setting it
        /// replaces the generator's COR array as a whole.
        /// </summary>
        [XmlElement("COR"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(COR);
            }
            set
            {
                COR = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Statut des données de jonction Pleine charge, définissant si la valeur pivot est la valeur déclarée par l’utilisateur ou la valeur par défaut
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut",
        Value = "1")]
        public Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_Val_Pivot
        {
            get
            {
                return M_Generateur.Statut_Val_Pivot;
            }
            set
            {
                M_Generateur.Statut_Val_Pivot = value;
            }
        }


        /// <summary>
        /// Valeur du COP/EER pivot utilisée par le calcul de définition de la courbe bicubique si l'utilisateur n'a pas saisi de valeurs (matrice des performances ou mappe caractéristique).
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut",
               Value = "0", Min = "0")]
        public double Val_Cop
        {
            // Pivot COP used to build the bicubic curve when no matrix is entered. Its title
            // repeats the pivot-status text, so the editor label does not describe this number.
            get
            {
                return M_Generateur.Val_Cop;
            }
            set
            {
                M_Generateur.Val_Cop = value;
            }
        }

        /// <summary>
        /// Valeur de la puissance électrique absorbée pivot utilisée par le calcul de définition de la courbe bicubique si l'utilisateur n'a pas saisi de valeurs (matrice des performances ou mappe caractéristique).
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut",
              Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs
        {
            // Pivot absorbed power in kW for the same curve fit, with a minimum of 0 in the
            // metadata. The title is shared with Statut_Val_Pivot.
            get
            {
                return M_Generateur.Val_Pabs;
            }
            set
            {
                M_Generateur.Val_Pabs = value;
            }
        }
        #endregion


        #region LIMITES
        /// <summary>
        /// Définit si les limites des échangeurs thermodynamiques doivent être prises en comptes dans la détermination de l'arret de la machine.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources",
        Value = "1")]
        public Extensions.Enums.E_Lim_T Lim_Theta
        {
            // Controls whether Theta_Max_Av and Theta_Min_Am are taken into account when deciding
            // whether the machine stops.
            get
            {
                return M_Generateur.Lim_Theta;
            }
            set
            {
                M_Generateur.Lim_Theta = value;
            }
        }

        /// <summary>
        /// Valeur de la température maximale de fonctionnement de l'échangeur en fonctionnement côté aval/condenseur au delà de laquelle  la machine ne peut plus fonctionner
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av
        {
            get
            {
                return M_Generateur.Theta_Max_Av;
            }
            set
            {
                M_Generateur.Theta_Max_Av = value;
            }
        }
        /// <summary>
        /// Valeur de la température minimale de fonctionnement de l'échangeur amont/évaporateur en dessous de laquelle la machine ne peut plus fonctionner 
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Am
        {
            // Unlike Theta_Max_Av, no minimum is declared here, so negative upstream temperatures
            // in °C are allowed.
            get
            {
                return M_Generateur.Theta_Min_Am;
            }
            set
            {
                M_Generateur.Theta_Min_Am = value;
            }
        }

        #endregion

        #region FONCTIONNEMENT A CHARGE REELLE

        /// <summary>
        /// Statut des données de COP fonctionnement à charge Réelle, définissant si les valeurs par défaut à retenir sont issues d’une déclaration de marque, sinon les valeurs sont issues de la cartographie des COP de la machine.
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut",
        Value = "1")]
        public Extensions.Enums.RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut
        {
            get
            {
                return M_Generateur.Valeur_Declaree_Defaut;
            }
            set
            {
                M_Generateur.Valeur_Declaree_Defaut = value;
            }
        }

        /// <summary>
        /// Type de fonctionnement du compresseur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur",
        Value = "1")]
        public Extensions.E_Fonctionnement_Compresseur Fonctionnement_Compresseur
        {
            get
            {
                return M_Generateur.Fonctionnement_Compresseur;
            }
            set
            {
                M_Generateur.Fonctionnement_Compresseur = value;
            }
        }
        /// <summary>
        /// Statut des données de COP fonctionnement Continu, 
        /// définissant si le paramètrage du COP en fonctionnement continu est issu d’une certification ou le cas échéant d’une justification apporté par l’utilisateur. 
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu",
        Value = "1")]
        public Entree.E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu
        {
            get
            {
                return M_Generateur.Statut_Fonctionnement_Continu;
            }
            set
            {
                M_Generateur.Statut_Fonctionnement_Continu = value;
            }
        }

        /// <summary>
        /// Taux de charge minimal admissible pour lequel la machine peut fonctionner de manière continue.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu",
        Value = "0", Min = "0", Max = "1")]
        public double LRcontmin
        {
            // Load ratio as a fraction, from 0 to 1. For example, 0.3 means continuous running
            // down to 30 % of full load.
            get
            {
                return M_Generateur.LRcontmin;
            }
            set
            {
                M_Generateur.LRcontmin = value;
            }
        }

        /// <summary>
        /// Correction de performance en fonction de la charge à LRcontmin
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin",
        Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin
        {
            // Performance correction at LRcontmin, from 0 to 2 in the metadata. A value of 1
            // leaves the performance unchanged.
            get
            {
                return M_Generateur.CCP_LRcontmin;
            }
            set
            {
                M_Generateur.CCP_LRcontmin = value;
            }
        }


        /// <summary>
        /// Statut du Taux défini dans les données certifiées ou justifiées
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut du Taux",
        Value = "0")]
        public Entree.E_Valeur_Certifie_Justifiee_Defaut Statut_Taux
        {
            // Its default in the metadata is 0, while the other status fields default to 1.
            get
            {
                return M_Generateur.Statut_Taux;
            }
            set
            {
                M_Generateur.Statut_Taux = value;
            }
        }

        /// <summary>
        /// Part de la puissance électrique des auxiliaires dans la puissance électrique totale.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale",
        Value = "0", Min = "0", Max = "1")]
        public double Taux
        {
            // Fraction, from 0 to 1, of the total electric power drawn by auxiliaries. For
            // example, 0.05 with 2 kW total gives 0.1 kW for auxiliaries.
            get
            {
                return M_Generateur.Taux;
            }
            set
            {
                M_Generateur.Taux = value;
            }
        }
        #endregion

        #endregion

        /// <summary>
        /// Sits outside the performance and limits regions but is still serialized as a data member
        /// and stored on the generator.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission",
        Value = "1")]
        public Extensions.Enums.E_Emetteur Typo_Emetteur
        {
            get
            {
                return M_Generateur.Typo_Emetteur;
            }
            set
            {
                M_Generateur.Typo_Emetteur = value;
            }
        }
    }
}
