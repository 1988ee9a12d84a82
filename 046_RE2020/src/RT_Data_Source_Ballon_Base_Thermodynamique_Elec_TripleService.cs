using RE2020.GARTARADecoration;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Classe métier du service Source_Ballon_Base_Thermodynamique_Elec_TripleService.
    /// Classe dérivée de RT_Data_Source_Ballon_Base_Thermodynamique.
    /// </summary>
    [DataContract, KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Elec_TripleService")]
    public class RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService :
            RT_Data_Source_Ballon_Base_Thermodynamique
    {
        /// <summary>
        /// Constructeur (remplit les conteneurs)
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService()
        {
            // XmlSerializer builds this object through this constructor before it calls any
            // setter, so the triple-service generator has to exist at this point. No property
            // below keeps a value in this class: each one reads and writes the generator. If
            // m_generateur is later given any other type, Generateur_Thermo_TS returns null and
            // every delegated getter or setter throws NullReferenceException.
            m_generateur = new RT_Data_Generateur_Thermodynamique_Elec_TripleService();
        }

        #region Propriétés propres au service

        /// <summary>
        /// This property is private and get-only, so neither serializer writes it. It only retypes
        /// m_generateur for the accessors below.
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_TripleService Generateur_Thermo_TS
        {
            // `as` gives null instead of throwing when m_generateur has another type. A wrong type
            // therefore shows up only later, as a NullReferenceException at the first member
            // access, and not at this cast.
            get { return m_generateur as RT_Data_Generateur_Thermodynamique_Elec_TripleService; }
        }

        /// <see cref="RT_Data_Source.Name"/>
        public override string Name
        {
            // The getter reads only the container generator's name. A name set directly on one of
            // the three per-mode generators is never reported here.
            get => m_generateur.Name;
            // The setter writes the same name to the container and then to the heating, ECS and
            // cooling generators, so all four stay in step. All three sub-generators must be
            // non-null. If one is null, the setter throws after the names assigned before it have
            // already changed.
            set
            {
                m_generateur.Name = value;
                (m_generateur as RT_Data_Generateur_Thermodynamique_Elec_TripleService).Generateur_Thermo_Chauffage.Name = value;
                (m_generateur as RT_Data_Generateur_Thermodynamique_Elec_TripleService).Generateur_Thermo_Ecs.Name = value;
                (m_generateur as RT_Data_Generateur_Thermodynamique_Elec_TripleService).Generateur_Thermo_Refroidissement.Name = value;
            }
        }

        /// <summary>
        /// Nombre d'appareils identiques dans le cas de générateurs en cascade
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // Rdim overrides the base and is stored on the generator. Min = "1" is editor metadata
            // only; the setter passes zero or negative values through unchanged. The same holds
            // for every Min and Max in this class: nothing here clamps or rejects a value.
            get => Generateur_Thermo_TS.Rdim;
            set => Generateur_Thermo_TS.Rdim = value;
        }

        /// <summary>
        /// Indice de priorité en Chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            // The class is a [DataContract], so DataContract serialisation only carries members
            // marked [DataMember]. In this class those are Rdim, the three priority indices and
            // Id_Source_Amont. The temperature classes, matrices, pivot values, limits and
            // part-load settings below are stored only through XML serialisation.
            get => Generateur_Thermo_TS.Idpriorite_Ch;
            // Min = "1" is metadata only. Several generators may end up with equal or out-of-range
            // indices, because this setter does not compare them.
            set => Generateur_Thermo_TS.Idpriorite_Ch = value;
        }

        /// <summary>
        /// Indice de priorité en Ecs
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get => Generateur_Thermo_TS.Idpriorite_Ecs;
            set => Generateur_Thermo_TS.Idpriorite_Ecs = value;
        }

        /// <summary>
        /// Indice de priorité en Refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            get => Generateur_Thermo_TS.Idpriorite_Fr;
            set => Generateur_Thermo_TS.Idpriorite_Fr = value;
        }

        /// <summary>
        /// Identifiant de la source amont si le générateur amont est un système de production d'ACS
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            // The override stores the link on the generator and not in the base source. Reads and
            // writes always go to Generateur_Thermo_TS.Id_Source_Amont.
            get => Generateur_Thermo_TS.Id_Source_Amont;
            set => Generateur_Thermo_TS.Id_Source_Amont = value;
        }

        /// <summary>
        /// Liste déroulante des systèmes themodynamiques en fonctionnement triple service
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement triple service", Value = "1")]
        public E_Systeme_Thermodynamique_Electrique_TripleService Sys_Thermo_ts
        {
            // This public get/set property has no [XmlIgnore], so XmlSerializer writes it as an
            // element named after the property, and the enum as its member name. This applies to
            // every undecorated property here. Renaming such a property or one of its enum members
            // breaks the link with existing files. XmlSerializer skips the unknown element, and
            // the value keeps whatever the generator was built with.
            get => Generateur_Thermo_TS.Sys_Thermo_ts;
            set => Generateur_Thermo_TS.Sys_Thermo_ts = value;
        }


        /// <summary>
        /// Statut des données de performance certifiées ou mesurées en Chauffage
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            get => Generateur_Thermo_TS.Statut_Donnee_Ch;
            set => Generateur_Thermo_TS.Statut_Donnee_Ch = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        {
            get => Generateur_Thermo_TS.Theta_Aval_Air_Eau_Ch;
            set => Generateur_Thermo_TS.Theta_Aval_Air_Eau_Ch = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        {
            get => Generateur_Thermo_TS.Theta_Amont_Air_Eau_Ch;
            set => Generateur_Thermo_TS.Theta_Amont_Air_Eau_Ch = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine air extérieur / air recyclé en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Extrait_Air_Recycle_Ch
        {
            get => Generateur_Thermo_TS.Theta_Aval_Air_Extrait_Air_Recycle_Ch;
            set => Generateur_Thermo_TS.Theta_Aval_Air_Extrait_Air_Recycle_Ch = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine air extérieur / air recyclé en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Extrait_Air_Recycle_Ch
        {
            get => Generateur_Thermo_TS.Theta_Amont_Air_Extrait_Air_Recycle_Ch;
            set => Generateur_Thermo_TS.Theta_Amont_Air_Extrait_Air_Recycle_Ch = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau_Ch
        {
            get => Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Ch;
            set => Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Ch = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau_Ch
        {
            get => Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Ch;
            set => Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Ch = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau_Ch
        {
            get => Generateur_Thermo_TS.Theta_Aval_Eau_Glycolee_Eau_Ch;
            set => Generateur_Thermo_TS.Theta_Aval_Eau_Glycolee_Eau_Ch = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau_Ch
        {
            get => Generateur_Thermo_TS.Theta_Amont_Eau_Glycolee_Eau_Ch;
            set => Generateur_Thermo_TS.Theta_Amont_Eau_Glycolee_Eau_Ch = value;
        }

        /// <summary>
        /// Valeurs des températures amont
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch
        {
            get => Generateur_Thermo_TS.Theta_Amont_Sol_Eau_Ch;
            set => Generateur_Thermo_TS.Theta_Amont_Sol_Eau_Ch = value;
        }

        /// <summary>
        /// Valeurs des températures aval
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch
        {
            get => Generateur_Thermo_TS.Theta_Aval_Sol_Eau_Ch;
            set => Generateur_Thermo_TS.Theta_Aval_Sol_Eau_Ch = value;
        }


        /// <summary>
        /// Matrice des performances (COP ou EER)
        /// <see cref="RT_Cas_Performance_Sol_Eau_Ch" /> pour le mode Chauffage.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch
        {
            // XmlSerializer cannot write a multidimensional array. That is why this matrix carries
            // [XmlIgnore] and is saved through its string twin Performance_DTO_Ch.
            get => Generateur_Thermo_TS.Performance_Ch;
            set => Generateur_Thermo_TS.Performance_Ch = value;
        }

        /// <summary>
        /// Matrice des performances (format string) : propriété XML.
        /// </summary>
        [XmlElement("Performance_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO_Ch
        {
            // The string twin must stay public with a getter and setter so that XmlSerializer can
            // use it. It is hidden from the property grid and IntelliSense so that users edit the
            // matrix and not the text. Each read builds a new Outils_Data and formats the whole
            // matrix again. A save only works if ConvertStringToDouble2DArray reads back exactly
            // what ConvertDouble2DArrayToString writes. [XmlElement("Performance_Ch")] fixes the
            // stored element name. This property can be renamed freely, but that element name
            // cannot.
            get => new Outils_Data().ConvertDouble2DArrayToString(Performance_Ch);
            // The setter assigns through Performance_Ch, so the parsed matrix ends up in the
            // generator. It replaces the whole matrix and never merges cells with the previous
            // one.
            set => Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Matrice des puissances électriques absorbées à pleine charge
        /// <see cref="RT_Cas_Performance_Sol_Eau_Ch" /> pour le mode Chauffage.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        {
            get => Generateur_Thermo_TS.Pabs_Ch;
            set => Generateur_Thermo_TS.Pabs_Ch = value;
        }

        /// <summary>
        /// Matrice des puissances électriques absorbées à pleine charge (format string) : propriété XML.
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_DTO_Ch
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch);
            // This uses the same string round trip as Performance_DTO_Ch, under the element name
            // Pabs_Ch. Assigning it replaces the whole Pabs_Ch matrix in the generator.
            set => Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) en Chauffage
        /// <see cref="RT_Cas_Performance_Sol_Eau_Ch" /> pour le mode Chauffage.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch
        {
            // The indicators 0, 1 and 2 are stored as doubles so they share the matrix grid and
            // the same string converter as the performance and Pabs matrices. Max = "2" is editor
            // metadata only.
            get => Generateur_Thermo_TS.COR_Ch;
            set => Generateur_Thermo_TS.COR_Ch = value;
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) (format string) en Chauffage : propriété XML.
        /// </summary>
        [XmlElement("COR_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO_Ch
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(COR_Ch);
            // This uses the same string round trip as Performance_DTO_Ch, under the element name
            // COR_Ch. The indicator matrix is replaced as a whole.
            set => COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Statut de la valeur pivot de l’efficacité en Chauffage, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            get => Generateur_Thermo_TS.Statut_Val_Pivot_Ch;
            set => Generateur_Thermo_TS.Statut_Val_Pivot_Ch = value;
        }

        /// <summary>
        /// Valeur pivot déclarée de la performance en Chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ch
        {
            get => Generateur_Thermo_TS.Val_Cop_Ch;
            set => Generateur_Thermo_TS.Val_Cop_Ch = value;
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée en Chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch
        {
            get => Generateur_Thermo_TS.Val_Pabs_Ch;
            set => Generateur_Thermo_TS.Val_Pabs_Ch = value;
        }


        /// <summary>
        /// Indicateurs de limites de températures en Chauffage
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch
        {
            get => Generateur_Thermo_TS.Lim_Theta_Ch;
            set => Generateur_Thermo_TS.Lim_Theta_Ch = value;
        }

        /// <summary>
        /// Température maximale côté source de production au-delà de laquelle la machine ne peut pas fonctionner en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch
        {
            // Min = "0" keeps the editor from proposing a negative upper limit. The setter itself
            // still accepts any value.
            get => Generateur_Thermo_TS.Theta_Max_Av_Ch;
            set => Generateur_Thermo_TS.Theta_Max_Av_Ch = value;
        }

        /// <summary>
        /// Température minimale côté source de production en dessous de laquelle la machine ne peut pas fonctionner en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch
        {
            // Unlike Theta_Max_Av_Ch, this limit has no Min in its attribute, so the editor
            // accepts a negative value such as -15 °C for the amont-side minimum.
            get => Generateur_Thermo_TS.Theta_Min_Am_Ch;
            set => Generateur_Thermo_TS.Theta_Min_Am_Ch = value;
        }



        /// <summary>
        /// Statut des données de performance certifiées ou mesurées en Refroidissement
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Refroidissement", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
        {
            get => Generateur_Thermo_TS.Statut_Donnee_Fr;
            set => Generateur_Thermo_TS.Statut_Donnee_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
        {
            get => Generateur_Thermo_TS.Theta_Aval_Air_Eau_Fr;
            set => Generateur_Thermo_TS.Theta_Aval_Air_Eau_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine air/eau en fonctionnement refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
        {
            get => Generateur_Thermo_TS.Theta_Amont_Air_Eau_Fr;
            set => Generateur_Thermo_TS.Theta_Amont_Air_Eau_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine air exterieur/air recycle en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air exterieur/air recycle en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            get => Generateur_Thermo_TS.Theta_Aval_Air_Exterieur_Air_Recycle_Fr;
            set => Generateur_Thermo_TS.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine air exterieur/air recycle en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air exterieur/air recycle en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            get => Generateur_Thermo_TS.Theta_Amont_Air_Exterieur_Air_Recycle_Fr;
            set => Generateur_Thermo_TS.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine eau de nappe / air en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Air_Fr Theta_Aval_Eau_De_Nappe_Air_Fr
        {
            get => Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Air_Fr;
            set => Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Air_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe / air en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Air_Fr Theta_Amont_Eau_De_Nappe_Air_Fr
        {
            get => Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Air_Fr;
            set => Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Air_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine eau de nappe / eau en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / eau en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Fr Theta_Aval_Eau_De_Nappe_Eau_Fr
        {
            get => Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Fr;
            set => Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe / eau en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / eau en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Fr Theta_Amont_Eau_De_Nappe_Eau_Fr
        {
            get => Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Fr;
            set => Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine  eau / air et eau de boucle / air en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine  eau / air et eau de boucle / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_Air_Fr Theta_Aval_Eau_Air_Fr
        {
            get => Generateur_Thermo_TS.Theta_Aval_Eau_Air_Fr;
            set => Generateur_Thermo_TS.Theta_Aval_Eau_Air_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine  eau / air et eau de boucle / air en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine  eau / air et eau de boucle / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Air_Fr Theta_Amont_Eau_Air_Fr
        {
            get => Generateur_Thermo_TS.Theta_Amont_Eau_Air_Fr;
            set => Generateur_Thermo_TS.Theta_Amont_Eau_Air_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine air extrait /air neuf en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait /air neuf en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr Theta_Aval_Air_Extrait_Air_Neuf_Fr
        {
            get => Generateur_Thermo_TS.Theta_Aval_Air_Extrait_Air_Neuf_Fr;
            set => Generateur_Thermo_TS.Theta_Aval_Air_Extrait_Air_Neuf_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine air extrait /air neuf en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air neuf en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr Theta_Amont_Air_Extrait_Air_Neuf_Fr
        {
            get => Generateur_Thermo_TS.Theta_Amont_Air_Extrait_Air_Neuf_Fr;
            set => Generateur_Thermo_TS.Theta_Amont_Air_Extrait_Air_Neuf_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau_Fr Theta_Aval_Eau_Eau_Fr
        {
            get => Generateur_Thermo_TS.Theta_Aval_Eau_Eau_Fr;
            set => Generateur_Thermo_TS.Theta_Aval_Eau_Eau_Fr = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau_Fr Theta_Amont_Eau_Eau_Fr
        {
            get => Generateur_Thermo_TS.Theta_Amont_Eau_Eau_Fr;
            set => Generateur_Thermo_TS.Theta_Amont_Eau_Eau_Fr = value;
        }


        /// <summary>
        /// Matrice des performances (COP ou EER)
        /// <see cref="RT_Cas_Performance_Sol_Eau_Ch" /> pour le mode Refroidissement.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Fr
        {
            // This has [XmlIgnore] for the same reason as Performance_Ch; it is saved only through
            // Performance_DTO_Fr.
            get => Generateur_Thermo_TS.Performance_Fr;
            set => Generateur_Thermo_TS.Performance_Fr = value;
        }

        /// <summary>
        /// Matrice des performances (format string) : propriété XML.
        /// </summary>
        [XmlElement("Performance_Fr")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO_Fr
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(Performance_Fr);
            // This is the cooling twin of Performance_DTO_Ch, under the element name
            // Performance_Fr. The string must parse into the same grid shape that Performance_Fr
            // expects.
            set => Performance_Fr = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Matrice des puissances électriques absorbées à pleine charge
        /// <see cref="RT_Cas_Performance_Sol_Eau_Ch" /> pour le mode Refroidissement.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Fr
        {
            // This is saved only through Pabs_DTO_Fr, because XmlSerializer cannot write a
            // double[,].
            get => Generateur_Thermo_TS.Pabs_Fr;
            set => Generateur_Thermo_TS.Pabs_Fr = value;
        }

        /// <summary>
        /// Matrice des puissances électriques absorbées à pleine charge (format string) : propriété XML.
        /// </summary>
        [XmlElement("Pabs_Fr")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_DTO_Fr
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(Pabs_Fr);
            // This uses the same round trip as Pabs_DTO_Ch, under the element name Pabs_Fr.
            // Assigning it replaces the whole cooling matrix.
            set => Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) en Refroidissement
        /// <see cref="RT_Cas_Performance_Sol_Eau_Ch" /> pour le mode Refroidissement.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2) en refroidissement.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Fr
        {
            // The cooling indicators 0, 1 and 2 are held as doubles so they can share the matrix
            // converter. Max = "2" is editor metadata only.
            get => Generateur_Thermo_TS.COR_Fr;
            set => Generateur_Thermo_TS.COR_Fr = value;
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) (format string) : propriété XML.
        /// </summary>
        [XmlElement("COR_Fr")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO_Fr
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(COR_Fr);
            // This uses the same round trip as COR_DTO_Ch, under the element name COR_Fr.
            set => COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Statut de la valeur pivot de l’efficacité en refroidissement, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr
        {
            get => Generateur_Thermo_TS.Statut_Val_Pivot_Fr;
            set => Generateur_Thermo_TS.Statut_Val_Pivot_Fr = value;
        }

        /// <summary>
        /// Valeur pivot déclarée de la performance en COP ou EER en refroidissement des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Fr
        {
            get => Generateur_Thermo_TS.Val_Cop_Fr;
            set => Generateur_Thermo_TS.Val_Cop_Fr = value;
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée en Refroidissement des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Fr
        {
            get => Generateur_Thermo_TS.Val_Pabs_Fr;
            set => Generateur_Thermo_TS.Val_Pabs_Fr = value;
        }


        /// <summary>
        /// Indicateurs de limites de températures en Refroidissement
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Refroidissement", Value = "1")]
        public E_Lim_T Lim_Theta_Fr
        {
            get => Generateur_Thermo_TS.Lim_Theta_Fr;
            set => Generateur_Thermo_TS.Lim_Theta_Fr = value;
        }

        /// <summary>
        /// Température maximale côté source de production au-delà de laquelle la machine ne peut pas fonctionner en Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Refroidissement", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am_Fr
        {
            // In cooling, the limits map to the generator's Theta_Max_Am_Fr and Theta_Min_Av_Fr:
            // the maximum is on the amont side and the minimum on the aval side. Heating and ECS
            // use the opposite pairing, Theta_Max_Av_* and Theta_Min_Am_*. Keep each mode's
            // pairing when copying code between modes.
            get => Generateur_Thermo_TS.Theta_Max_Am_Fr;
            set => Generateur_Thermo_TS.Theta_Max_Am_Fr = value;
        }

        /// <summary>
        /// Température minimale côté source de production en dessous de laquelle la machine ne peut pas fonctionner en Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Refroidissement", Unit = "°C", Value = "0")]
        public double Theta_Min_Av_Fr
        {
            // Like the other minimum limits, it has no Min in its attribute, so a negative value
            // is accepted.
            get => Generateur_Thermo_TS.Theta_Min_Av_Fr;
            set => Generateur_Thermo_TS.Theta_Min_Av_Fr = value;
        }




        /// <summary>
        /// Statut des données de performance certifiées ou mesurées en Ecs
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs
        {
            get => Generateur_Thermo_TS.Statut_Donnee_Ecs;
            set => Generateur_Thermo_TS.Statut_Donnee_Ecs = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            get => Generateur_Thermo_TS.Theta_Aval_Air_Eau_Ecs;
            set => Generateur_Thermo_TS.Theta_Aval_Air_Eau_Ecs = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            get => Generateur_Thermo_TS.Theta_Amont_Air_Eau_Ecs;
            set => Generateur_Thermo_TS.Theta_Amont_Air_Eau_Ecs = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs
        {
            get => Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Ecs;
            set => Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Ecs = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs
        {
            get => Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Ecs;
            set => Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Ecs = value;
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs
        {
            get => Generateur_Thermo_TS.Theta_Aval_Eau_Glycolee_Eau_Ecs;
            set => Generateur_Thermo_TS.Theta_Aval_Eau_Glycolee_Eau_Ecs = value;
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine eau glycolée/eau en fonctionnement Ecs
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs
        {
            get => Generateur_Thermo_TS.Theta_Amont_Eau_Glycolee_Eau_Ecs;
            set => Generateur_Thermo_TS.Theta_Amont_Eau_Glycolee_Eau_Ecs = value;
        }

        /// <summary>
        /// Valeurs des températures aval
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs
        {
            get => Generateur_Thermo_TS.Theta_Aval_Sol_Eau_Ecs;
            set => Generateur_Thermo_TS.Theta_Aval_Sol_Eau_Ecs = value;
        }

        /// <summary>
        /// Valeurs des températures amont
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs
        {
            get => Generateur_Thermo_TS.Theta_Amont_Sol_Eau_Ecs;
            set => Generateur_Thermo_TS.Theta_Amont_Sol_Eau_Ecs = value;
        }


        /// <summary>
        /// Matrice des performances (COP ou EER) en ECS
        /// <see cref="RT_Cas_Performance_Sol_Eau_Ch" /> pour le mode Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ecs
        {
            // This is saved only through Performance_DTO_Ecs, because XmlSerializer cannot write a
            // double[,].
            get => Generateur_Thermo_TS.Performance_Ecs;
            set => Generateur_Thermo_TS.Performance_Ecs = value;
        }

        /// <summary>
        /// Matrice des performances (format string) : propriété XML.
        /// </summary>
        [XmlElement("Performance_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO_Ecs
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(Performance_Ecs);
            // This is the ECS twin of Performance_DTO_Ch, under the element name Performance_Ecs.
            // Each read formats the whole matrix again.
            set => Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Matrice des puissances électriques absorbées à pleine charge
        /// <see cref="RT_Cas_Performance_Sol_Eau_Ch" /> pour le mode Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ecs
        {
            // This is saved only through Pabs_DTO_Ecs, for the same reason.
            get => Generateur_Thermo_TS.Pabs_Ecs;
            set => Generateur_Thermo_TS.Pabs_Ecs = value;
        }

        /// <summary>
        /// Matrice des puissances électriques absorbées à pleine charge (format string) : propriété XML.
        /// </summary>
        [XmlElement("Pabs_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_DTO_Ecs
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ecs);
            // This uses the same round trip as Pabs_DTO_Ch, under the element name Pabs_Ecs.
            set => Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) en Ecs
        /// <see cref="RT_Cas_Performance_Sol_Eau_Ch" /> pour le mode Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs
        {
            // The ECS indicators 0, 1 and 2 are held as doubles and saved through COR_DTO_Ecs. Max
            // = "2" is editor metadata only.
            get => Generateur_Thermo_TS.COR_Ecs;
            set => Generateur_Thermo_TS.COR_Ecs = value;
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) (format string) : propriété XML.
        /// </summary>
        [XmlElement("COR_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO_Ecs
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(COR_Ecs);
            // This uses the same round trip as COR_DTO_Ch, under the element name COR_Ecs.
            set => COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Statut de la valeur pivot de l’efficacité en Ecs, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        {
            get => Generateur_Thermo_TS.Statut_Val_Pivot_Ecs;
            set => Generateur_Thermo_TS.Statut_Val_Pivot_Ecs = value;
        }

        /// <summary>
        /// Valeur pivot déclarée de la performance en COP ou EER en Ecs des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ecs
        {
            get => Generateur_Thermo_TS.Val_Cop_Ecs;
            set => Generateur_Thermo_TS.Val_Cop_Ecs = value;
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée en Ecs des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs
        {
            get => Generateur_Thermo_TS.Val_Pabs_Ecs;
            set => Generateur_Thermo_TS.Val_Pabs_Ecs = value;
        }


        /// <summary>
        /// Indicateurs de limites de températures en Ecs
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs
        {
            get => Generateur_Thermo_TS.Lim_Theta_Ecs;
            set => Generateur_Thermo_TS.Lim_Theta_Ecs = value;
        }

        /// <summary>
        /// Température maximale côté source de production au-delà de laquelle la machine ne peut pas fonctionner en Ecs
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs
        {
            get => Generateur_Thermo_TS.Theta_Max_Av_Ecs;
            set => Generateur_Thermo_TS.Theta_Max_Av_Ecs = value;
        }

        /// <summary>
        /// Température minimale côté source de production en dessous de laquelle la machine ne peut pas fonctionner en Ecs
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs
        {
            // Like Theta_Min_Am_Ch, it has no Min in its attribute, so the editor accepts a
            // negative lower limit.
            get => Generateur_Thermo_TS.Theta_Min_Am_Ecs;
            set => Generateur_Thermo_TS.Theta_Min_Am_Ecs = value;
        }



        /// <summary>
        /// Statut de la définition des taux de charges partielles et des courbes de performances correspondantes en Chauffage
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            get => Generateur_Thermo_TS.Statut_Fonct_Part_Ch;
            set => Generateur_Thermo_TS.Statut_Fonct_Part_Ch = value;
        }

        /// <summary>
        /// Type de fonctionnement du compresseur en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get => Generateur_Thermo_TS.Fonctionnement_Compresseur_Ch;
            set => Generateur_Thermo_TS.Fonctionnement_Compresseur_Ch = value;
        }

        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get => Generateur_Thermo_TS.Statut_Fonctionnement_Continu_Ch;
            set => Generateur_Thermo_TS.Statut_Fonctionnement_Continu_Ch = value;
        }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            // This is a load fraction between 0 and 1. For example, 0.3 is 30 % of full load.
            get => Generateur_Thermo_TS.LRcontmin_Ch;
            set => Generateur_Thermo_TS.LRcontmin_Ch = value;
        }

        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            // The range 0 to 2 in the attribute is editor metadata only; the setter passes any
            // value to the generator.
            get => Generateur_Thermo_TS.CCP_LRcontmin_Ch;
            set => Generateur_Thermo_TS.CCP_LRcontmin_Ch = value;
        }

        /// <summary>
        /// Statut du Taux en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux en Chauffage", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            // Its default in the attribute is "0", whereas the other status properties in this
            // class default to "1".
            get => Generateur_Thermo_TS.Statut_Taux_Ch;
            set => Generateur_Thermo_TS.Statut_Taux_Ch = value;
        }

        /// <summary>
        /// Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage", Value = "0", Min = "0", Max = "1")]
        public double Taux_Ch
        {
            // This is a fraction between 0 and 1 of the total electric power. For example, 0.1
            // with 5 kW absorbed in total gives 0.5 kW for the auxiliaries.
            get => Generateur_Thermo_TS.Taux_Ch;
            // The setter does not clamp Taux_Ch to the range 0 to 1.
            set => Generateur_Thermo_TS.Taux_Ch = value;
        }

        /// <summary>
        /// Typologies du système d'émission pour le chaffage
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get => Generateur_Thermo_TS.Typo_Emetteur_Ch;
            set => Generateur_Thermo_TS.Typo_Emetteur_Ch = value;
        }


        /// <summary>
        /// Statut de la définition des taux de charges partielles et des courbes de performances correspondantes en refroidissement
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle en refroidissement", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr
        {
            get => Generateur_Thermo_TS.Statut_Fonct_Part_Fr;
            set => Generateur_Thermo_TS.Statut_Fonct_Part_Fr = value;
        }

        /// <summary>
        /// Type de fonctionnement du compresseur en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en refroidissement", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr
        {
            get => Generateur_Thermo_TS.Fonctionnement_Compresseur_Fr;
            set => Generateur_Thermo_TS.Fonctionnement_Compresseur_Fr = value;
        }

        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en refroidissement", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr
        {
            get => Generateur_Thermo_TS.Statut_Fonctionnement_Continu_Fr;
            set => Generateur_Thermo_TS.Statut_Fonctionnement_Continu_Fr = value;
        }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en refroidissement", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Fr
        {
            // This is the cooling counterpart of LRcontmin_Ch, with the same 0 to 1 range in the
            // attribute; 0.3 is 30 % of full load.
            get => Generateur_Thermo_TS.LRcontmin_Fr;
            set => Generateur_Thermo_TS.LRcontmin_Fr = value;
        }

        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en refroidissement", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Fr
        {
            // The range 0 to 2 in the attribute is editor metadata only; the setter passes any
            // value to the generator.
            get => Generateur_Thermo_TS.CCP_LRcontmin_Fr;
            set => Generateur_Thermo_TS.CCP_LRcontmin_Fr = value;
        }

        /// <summary>
        /// Typologies du système d'émission pour le refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le refroidissement", Value = "1")]
        public E_Emetteur Typo_Emetteur_Fr
        {
            get => Generateur_Thermo_TS.Typo_Emetteur_Fr;
            set => Generateur_Thermo_TS.Typo_Emetteur_Fr = value;
        }

        #endregion
    }
}
