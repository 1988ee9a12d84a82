/*
 * Gathers the inputs of one heat pump that serves hot water (ECS), heating and cooling, and stores
 * them in three child generator objects created with the instance, one per mode. Most public
 * properties forward directly: reading or writing a *_Ecs, *_Ch or *_Fr property reads or writes
 * the same value on the matching child, so the children hold the state and this class holds little
 * of its own. Values fixed by the machine type (upstream fluid, generator count, priorities,
 * heating and cooling temperature indexes, emitter type) are returned as constants, and some of
 * their accessors push those constants into the children. The auxiliary-power share is entered
 * once and copied into all three children. XmlSerializer only stores public read/write properties
 * without XmlIgnore, so the XML holds matrices, statuses and limits per mode, and the fixed values
 * are rebuilt from code.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Serialized by XmlSerializer under this root element name rather than the class name, so
    /// existing XML depends on this string, not on the class name.
    /// </summary>
    [XmlRoot("T5_OBRIDEX_PKOM4_CLASSIC")]
    public class T5_Obridex_Pkom4_Data : Data_Object_Base, IData_Generateur_Thermodynamique, IData_Source_Ballon_Base_Extension, IData_Service_ECS, IData_Service_Chauffage, IData_Service_Refroidissement
    {
        /// <summary>
        /// Dictionnaire (fonction, générateur) associé
        /// </summary>
        internal Dictionary<EnumIdFonction, T5_Obridex_Pkom4_Base> ListeGenerateurParFonction;

        /// <summary>
        /// C# runs field initializers before the base constructor and the body, so the three child
        /// generators already exist when the dictionary below captures them.
        /// </summary>
        public T5_Obridex_Pkom4_Data() : base()
        {
            // The dictionary holds references to the same child objects as the fields, so a change
            // made through either path is seen by both. Reassigning a field afterwards would leave
            // the dictionary pointing at the old child. Each function maps to exactly one child;
            // for example, looking up EnumIdFonction.Chauffage yields _GenerateurChauffage.
            ListeGenerateurParFonction = new Dictionary<EnumIdFonction, T5_Obridex_Pkom4_Base>
            {
                { EnumIdFonction.Chauffage, _GenerateurChauffage },
                { EnumIdFonction.Refroidissement, _GenerateurRefroidissement },
                { EnumIdFonction.Ecs, _GenerateurEcs }
            };

            // Starts in ECS mode. IdFonction is internal and XmlIgnore, so a deserialized object
            // also comes back set to Ecs, whatever mode it had when it was saved.
            IdFonction = EnumIdFonction.Ecs;
        }

        #region Générateur

        /// <summary>
        /// Receives every *_Ecs input. It is created at construction and never reassigned in this
        /// class, so its reference stays the same for the dictionary and for all the forwarding
        /// properties.
        /// </summary>
        T5_Obridex_Pkom4_Classic_Ecs _GenerateurEcs = new T5_Obridex_Pkom4_Classic_Ecs();
        /// <summary>
        /// The property is internal, so XmlSerializer skips it even without this attribute. The
        /// child's data reaches the XML only through the public *_Ecs properties below.
        /// </summary>
        [XmlIgnore]
        internal T5_Obridex_Pkom4_Classic_Ecs GenerateurEcs { get { return _GenerateurEcs; } }

        /// <summary>
        /// The heating child. Besides the *_Ch inputs, it supplies the getters for the shared
        /// auxiliary-power share and its status.
        /// </summary>
        T5_Obridex_Pkom4_Classic_Chauffage _GenerateurChauffage = new T5_Obridex_Pkom4_Classic_Chauffage();

        /// <summary>
        /// Read-only access to the heating child for internal callers, without going through the
        /// dictionary.
        /// </summary>
        internal T5_Obridex_Pkom4_Classic_Chauffage GenerateurChauffage { get { return _GenerateurChauffage; } }

        /// <summary>
        /// The cooling child. Its operating limits are a minimum downstream and a maximum upstream
        /// temperature, the reverse pair of the heating and ECS children.
        /// </summary>
        T5_Obridex_Pkom4_Classic_Refroidissement _GenerateurRefroidissement = new T5_Obridex_Pkom4_Classic_Refroidissement();

        internal T5_Obridex_Pkom4_Classic_Refroidissement GenerateurRefroidissement { get { return _GenerateurRefroidissement; } }



        #endregion

        #region Interface IRT_Data_Generateur
        /// <summary>
        /// Selected function for internal callers. Nothing in this class changes it after the
        /// constructor sets it to Ecs.
        /// </summary>
        [XmlIgnore]
        internal EnumIdFonction IdFonction { get; set; }

        /// <summary>
        /// Read-only with no backing field: the upstream fluid is always outdoor air.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Identificateur du fluide amont.", Min = "1", Max = "2")]
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            // The getter writes Air into all three children each time it is read, so the children
            // receive this value only once something reads the property. Until then they hold
            // whatever their own initialisation set.
            get
            {
                // Sauvegarde du paramètre dans les générateurs enfants
                this._GenerateurEcs.Donnees.Id_Fl_Amont = RT_Id_Fl_Amont.Air;
                this._GenerateurChauffage.Donnees.Id_Fl_Amont = RT_Id_Fl_Amont.Air;
                this._GenerateurRefroidissement.Donnees.Id_Fl_Amont = RT_Id_Fl_Amont.Air;
                // Returns the constant rather than a child's value, so a child changed elsewhere
                // does not show through here.
                return RT_Id_Fl_Amont.Air;
            }
        }

        /// <summary>
        /// One of the few values stored on this object itself rather than in a child. It has a
        /// public get and set and no XmlIgnore, so it is written to and read back from the XML.
        /// </summary>
        [GARTARADecoration.RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        /// <summary>
        /// Fixed to a single generator, whatever the caller supplies.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini", Unit = "-")]
        [XmlIgnore]
        public int Rdim
        {
            get
            {
                // Constant, independent of what the children hold.
                return 1;
            }
            // The incoming value is discarded. Setting Rdim to 3 writes 1 into each child, and a
            // following read still returns 1.
            set
            {
                // Sauvegarde du paramètre dans les générateurs enfants
                this._GenerateurEcs.Donnees.Rdim = 1;
                this._GenerateurChauffage.Donnees.Rdim = 1;
                this._GenerateurRefroidissement.Donnees.Rdim = 1;
            }
        }
        /// <summary>
        /// The getter reports Air for the machine as a whole, while the setter gives the ECS child
        /// water as its downstream fluid.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Air (2)", Min = "1", Max = "2", Unit = "-")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                // Constant. It does not read the children, so it never shows the ECS child's Eau.
                return E_Id_Fluide.Air;
            }
            // Private, so only code inside this class can trigger it. Like the Rdim setter, it
            // ignores the value passed in.
            private set
            {
                // On stocke la valeur dans les classes dérivées
                this._GenerateurEcs.Donnees.Id_Fl_Aval = E_Id_Fluide.Eau;
                // The ECS child gets Eau. This is the only place in the class where a child's
                // downstream fluid differs from Air.
                this._GenerateurChauffage.Donnees.Id_Fl_Aval = E_Id_Fluide.Air;
                this._GenerateurRefroidissement.Donnees.Id_Fl_Aval = E_Id_Fluide.Air;
            }
        }
        /// <summary>
        /// Get-only, so XmlSerializer neither writes nor reads it. The combined heating, cooling
        /// and ECS function is a property of the class itself.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Fonctions du générateur.", Min = "6", Max = "6", Unit = "-")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Chauffage_et_Refroidissement_et_ECS (code 6)
                return RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS;
            }
        }

        /// <summary>
        /// ECS priority is fixed at 1 and has no setter, so it cannot be changed from outside or by
        /// deserialization.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Indice de priorité du générateur en ECS", Min = "1", Max = "+infini", Unit = "-")]
        [XmlIgnore]
        public int Idpriorite_Ecs
        {
            get { return 1; }
        }

        /// <summary>
        /// Hot water service is declared year-round. The empty private setter makes any internal
        /// assignment a no-op.
        /// </summary>
        [XmlIgnore]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS
        {
            get { return E_Id_Saisonnier_ECS.Annuel; }
            private set { }
        }

        /// <summary>
        /// Heating priority, fixed at 1 like the ECS and cooling priorities.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Indice de priorité en chauffage", Min = "1", Max = "+infini", Unit = "-")]
        [XmlIgnore]
        public int Idpriorite_Ch
        {
            get { return 1; }
        }

        /// <summary>
        /// Held on this object only, not forwarded to any child and excluded from XML, so after
        /// deserialization it comes back as 0.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Theta_max_av_IGen")]
        [XmlIgnore]
        public double Theta_max_av_IGen { get; set; }

        [GARTARADecoration.RentaRo_Property(Title = "Indice de priorité en refroidissement", Min = "1", Max = "+infini", Unit = "-")]
        [XmlIgnore]
        public int Idpriorite_Fr
        {
            get { return 1; }
        }


        /// <summary>
        /// Like Theta_max_av_IGen, this is held here, not forwarded to a child and not serialized.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Theta_min_av_IGen")]
        [XmlIgnore]
        public double Theta_min_av_IGen { get; set; }
        #endregion

        #region Interface IRT_Data_Generateur_ECS

        /// <summary>
        /// The evaporator air flow exists only on the ECS child; the heating and cooling children
        /// have no counterpart exposed here.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Débit volumique total d'air traversant l'évaporateur en mode ECS", Min = "0", Max = "+infini", Unit = "m3/h")]
        public double Qv_Air_evap_tot_Ecs
        {
            get
            {
                return _GenerateurEcs.Qv_Air_evap_tot;
            }
            set
            {
                _GenerateurEcs.Qv_Air_evap_tot = value;
            }
        }

        /// <summary>
        /// The matrix is kept as the entered text. This class stores and returns the string
        /// untouched and does not check its format or dimensions.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des performances (COP) en mode ECS", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_Ecs
        {
            get { return _GenerateurEcs.MatriceTexteEntreePerformance; }
            set { _GenerateurEcs.MatriceTexteEntreePerformance = value; }
        }

        [GARTARADecoration.RentaRo_Property(Title = "Matrice des puissances électriques absorbées en mode ECS", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_Ecs
        {
            get { return _GenerateurEcs.MatriceTexteEntreePabs; }
            set { _GenerateurEcs.MatriceTexteEntreePabs = value; }
        }


        /// <summary>
        /// The performance, Pabs and COR matrices of a mode are independent strings, and nothing in
        /// this class checks that they have the same shape.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en mode ECS", Min = "0", Max = "2", Unit = "-")]
        public string COR_Ecs
        {
            get
            {
                return _GenerateurEcs.MatriceTexteEntreeCor;
            }
            set
            {
                _GenerateurEcs.MatriceTexteEntreeCor = value;
            }
        }

        /// <summary>
        /// The enum is stored in the child as a plain int index, so each E_Temperatures_Aval_Ecs
        /// member's numeric value is the index the child receives. For example, a member numbered 3
        /// is stored as ChoixTempAval = 3. An int read back with no matching member comes out as an
        /// unnamed enum value.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures aval pour la PAC Air extérieur/Eau en mode ECS", Min = "0", Max = "7", Unit = "-")]
        public E_Temperatures_Aval_Ecs Theta_Aval_Ecs { get { return (E_Temperatures_Aval_Ecs)_GenerateurEcs.ChoixTempAval; } set { _GenerateurEcs.ChoixTempAval = (int)value; } }

        /// <summary>
        /// Same int round trip as Theta_Aval_Ecs, into ChoixTempAmont. Unlike the heating and
        /// cooling indexes, which are fixed, the ECS indexes are editable and serialized.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures amont pour la PAC Air extérieur/Eau en mode ECS", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont_Ecs Theta_Amont_Ecs { get { return (E_Temperatures_Amont_Ecs)_GenerateurEcs.ChoixTempAmont; } set { _GenerateurEcs.ChoixTempAmont = (int)value; } }

        /// <summary>
        /// The conversion goes through the underlying integer, so E_Lim_Theta and
        /// T5_Obridex_Pkom4_Ecs.EnumLimTheta must keep the same number for each member. A number
        /// with no matching member is passed through unchecked.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Arrêt de la PAC dû aux limites des températures des sources en mode ECS", Min = "0", Max = "2", Unit = "-")]
        public E_Lim_Theta Lim_Theta_Ecs { get { return (E_Lim_Theta)_GenerateurEcs.LimTheta; } set { _GenerateurEcs.LimTheta = (T5_Obridex_Pkom4_Ecs.EnumLimTheta)value; } }

        /// <summary>
        /// Température maximale atteignable de l'eau chaude produite par la machine
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Température maximale aval au delà de laquelle la PAC ne peut plus fonctionner en mode ECS", Min = "0", Max = "+infini", Unit = "°C")]
        public double Theta_Max_Av_Ecs
        {
            // Forwarded to the ECS child only. Heating has its own Theta_Max_Av_Ch, so the two
            // limits can differ.
            get { return _GenerateurEcs.Theta_Max_Av; }
            set { _GenerateurEcs.Theta_Max_Av = value; }
        }
        /// <summary>
        /// Température minimale de l'air extérieur 'utilisable par la PAC
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la PAC ne peut plus fonctionner en mode ECS", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Min_Am_Ecs
        {
            // With Theta_Max_Av_Ecs, this forms the ECS operating window, a downstream maximum and
            // an upstream minimum, both held by the ECS child.
            get { return _GenerateurEcs.Theta_Min_Am; }
            set { _GenerateurEcs.Theta_Min_Am = value; }
        }

        /// <summary>
        /// Each mode's data status lives on its own child. Setting it for ECS leaves the heating
        /// and cooling statuses as they were.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées en mode ECS", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Ecs { get { return _GenerateurEcs.StatutDonnee; } set { _GenerateurEcs.StatutDonnee = value; } }

        /// <summary>
        /// Compressor operation is chosen per mode; the heating and cooling children keep their own
        /// values.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode ECS", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ecs
        {
            get
            {
                return _GenerateurEcs.Fonctionnement_Compresseur;
            }
            set
            {
                _GenerateurEcs.Fonctionnement_Compresseur = value;
            }
        }


        [GARTARADecoration.RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Ecs { get { return _GenerateurEcs.Statut_Fonct_Part; } set { _GenerateurEcs.Statut_Fonct_Part = value; } }

        [GARTARADecoration.RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ecs { get { return _GenerateurEcs.Statut_Fonctionnement_Continu; } set { _GenerateurEcs.Statut_Fonctionnement_Continu = value; } }

        /// <summary>
        /// Forwarded to the ECS child's LRContminInitial. The heating and cooling children keep
        /// separate values, set through LRcontmin_Ch and LRcontmin_Fr.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en mode chauffage", Min = "0", Max = "1", Unit = "-")]
        public double LRcontmin_Ecs { get { return (double)_GenerateurEcs.LRContminInitial; } set { _GenerateurEcs.LRContminInitial = value; } }

        [GARTARADecoration.RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_Ecs { get { return (double)_GenerateurEcs.CcpLRContminInitial; } set { _GenerateurEcs.CcpLRContminInitial = value; } }

        /// <summary>
        /// Pivot COP used when there is no certified or justified performance. It goes into the
        /// child field Val_EerOuCop, which on the cooling child holds the EER (see Val_Eer).
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) en mode ECS lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_Ecs { get { return (double)_GenerateurEcs.Val_EerOuCop; } set { _GenerateurEcs.Val_EerOuCop = value; } }

        [GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée en mode ECS lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_Ecs { get { return (double)_GenerateurEcs.Val_Pabs; } set { _GenerateurEcs.Val_Pabs = value; } }

        /// <summary>
        /// Tells the ECS child whether the pivot values Val_Cop_Ecs and Val_Pabs_Ecs are declared
        /// or defaults. It is set independently of those values.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Statut de la valeur pivot en mode ECS (0: Valeur par défaut, 1: Valeur déclarée)", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs { get { return _GenerateurEcs.StatutValPivot; } set { _GenerateurEcs.StatutValPivot = value; } }
        #endregion

        #region Interface IRT_Data_Generateur_Chauffage

        /// <summary>
        /// Heating matrices follow the same forwarding pattern as the ECS ones, into the heating
        /// child.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des performances (COP) en mode chauffage", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_Ch
        {
            get
            {
                return _GenerateurChauffage.MatriceTexteEntreePerformance;
            }
            set
            {
                _GenerateurChauffage.MatriceTexteEntreePerformance = value;
            }
        }


        [GARTARADecoration.RentaRo_Property(Title = "Matrice des puissances électriques absorbées en mode chauffage", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_Ch
        {
            get
            {
                return _GenerateurChauffage.MatriceTexteEntreePabs;
            }
            set
            {
                _GenerateurChauffage.MatriceTexteEntreePabs = value;
            }
        }

        [GARTARADecoration.RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2) en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public string COR_Ch
        {
            get
            {
                return _GenerateurChauffage.MatriceTexteEntreeCor;
            }
            set
            {
                _GenerateurChauffage.MatriceTexteEntreeCor = value;
            }
        }

        /// <summary>
        ///  Index de l'élément choisi dans le champ déroulant de température aval en mode chauffage, valeur fixée à 5
        /// </summary>
        [XmlIgnore]
        public int Theta_Aval_Ch
        {
            // Returns 5 without reading the child, and XmlIgnore keeps it out of the XML, so the
            // heating downstream index cannot be changed from outside.
            get { return 5; }
            // Any assignment from inside the class stores 5 in the child and discards the value
            // given.
            private set
            {
                _GenerateurChauffage.ChoixTempAval = 5;
            }
        }

        /// <summary>
        /// Index de l'élément choisi dans le champ déroulant de température amont en mode chauffage (1-5)
        /// </summary>
        [XmlIgnore]
        public int Theta_Amont_Ch
        {
            // The heating upstream index is fixed at 5 in the getter, and the private setter
            // likewise writes 5 to ChoixTempAmont.
            get { return 5; }
            private set
            {
                _GenerateurChauffage.ChoixTempAmont = 5;
            }
        }

        /// <summary>
        /// The getter reads only the heating child, so it reflects the shared status only while all
        /// three children agree. A status set directly on the ECS or cooling child would not show
        /// here.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Statut du Taux en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            get
            {
                return _GenerateurChauffage.Statut_Taux;
            }
            set
            {
                // La part de la puissance électrique des auxiliaires dans la puissance électrique 
                // totale est définie au sein d'une seule variable, donc il est mis à jour aussi pour ECS et Fr
                _GenerateurChauffage.Statut_Taux = value;
                _GenerateurEcs.Statut_Taux = value;
                _GenerateurRefroidissement.Statut_Taux = value;
            }
        }


        /// <summary>
        /// Serialized under this heating name. On load, the setter copies the value into all three
        /// children, so the ECS and cooling children get the share again after deserialization. For
        /// example, loading 0.05 sets TauxInitial to 0.05 in each child.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "+infini", Unit = "-")]
        public double Taux_Ch
        {
            get
            {
                // Read back from the heating child only, as with Statut_Taux_Ch.
                return _GenerateurChauffage.TauxInitial;
            }
            set
            {
                // La part de la puissance électrique des auxiliaires dans la puissance électrique 
                // totale est définie au sein d'une seule variable, donc il est mis à jour aussi pour ECS et Fr
                _GenerateurChauffage.TauxInitial = value;
                _GenerateurEcs.TauxInitial = value;
                _GenerateurRefroidissement.TauxInitial = value;
            }
        }

        /// <summary>
        /// This uses the same integer cast as in ECS, here to
        /// T5_Obridex_Pkom4_Chauffage_Froid.EnumLimTheta. Renumbering either enum changes the limit
        /// the heating generator receives.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Arrêt de la PAC dû aux limites des températures des sources en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public E_Lim_Theta Lim_Theta_Ch { get { return (E_Lim_Theta)_GenerateurChauffage.LimTheta; } set { _GenerateurChauffage.LimTheta = (T5_Obridex_Pkom4_Chauffage_Froid.EnumLimTheta)value; } }

        /// <summary>
        /// Heating stops above this downstream temperature or below Theta_Min_Am_Ch. Both bounds go
        /// to the heating child alone.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Température maximale aval au delà de laquelle la PAC ne peut plus fonctionner en mode chauffage", Min = "0", Max = "+infini", Unit = "°C")]
        public double Theta_Max_Av_Ch
        {
            get { return _GenerateurChauffage.Theta_Max_Av; }
            set { _GenerateurChauffage.Theta_Max_Av = value; }
        }

        [GARTARADecoration.RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la PAC ne peut plus fonctionner en mode chauffage", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Min_Am_Ch
        {
            get { return _GenerateurChauffage.Theta_Min_Am; }
            set { _GenerateurChauffage.Theta_Min_Am = value; }
        }

        [GARTARADecoration.RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get
            {
                return _GenerateurChauffage.Fonctionnement_Compresseur;
            }
            set
            {
                _GenerateurChauffage.Fonctionnement_Compresseur = value;
            }
        }

        [GARTARADecoration.RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch { get { return _GenerateurChauffage.Statut_Fonct_Part; } set { _GenerateurChauffage.Statut_Fonct_Part = value; } }

        [GARTARADecoration.RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch { get { return _GenerateurChauffage.Statut_Fonctionnement_Continu; } set { _GenerateurChauffage.Statut_Fonctionnement_Continu = value; } }

        /// <summary>
        /// The ECS, heating and cooling children each keep their own minimum continuous load ratio
        /// and its CCP correction; nothing here copies one mode's values to another.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en mode chauffage", Min = "0", Max = "1", Unit = "-")]
        public double LRcontmin_Ch { get { return (double)_GenerateurChauffage.LRContminInitial; } set { _GenerateurChauffage.LRContminInitial = value; } }

        [GARTARADecoration.RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_Ch { get { return (double)_GenerateurChauffage.CcpLRContminInitial; } set { _GenerateurChauffage.CcpLRContminInitial = value; } }

        /// <summary>
        ///  Typo_Emetteur_Ch
        ///  Type d’émetteur desservi
        /// </summary>
        [XmlIgnore]
        public E_Emetteur Typo_Emetteur_Ch { get { return _GenerateurChauffage.Typo_Emetteur; } private set { _GenerateurChauffage.Typo_Emetteur = E_Emetteur.systemes_a_air; } }

        [GARTARADecoration.RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performance certifiées ou mesurées en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Ch { get { return _GenerateurChauffage.StatutDonnee; } set { _GenerateurChauffage.StatutDonnee = value; } }

        /// <summary>
        /// Heating pivot COP, stored in the heating child's Val_EerOuCop, separately from the ECS
        /// pivot COP.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) en mode chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_Ch { get { return (double)_GenerateurChauffage.Val_EerOuCop; } set { _GenerateurChauffage.Val_EerOuCop = value; } }

        [GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée en mode chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_Ch { get { return (double)_GenerateurChauffage.Val_Pabs; } set { _GenerateurChauffage.Val_Pabs = value; } }

        [GARTARADecoration.RentaRo_Property(Title = "Statut de la valeur pivot en mode chauffage (0: Valeur par défaut, 1: Valeur déclarée)", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch { get { return _GenerateurChauffage.StatutValPivot; } set { _GenerateurChauffage.StatutValPivot = value; } }
        #endregion

        #region Interface IRT_Data_Generateur_Refroidissement

        /// <summary>
        /// Cooling performance is given as EER rather than COP. The text is stored as-is in the
        /// cooling child.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des performances (EER) en mode refroidissement", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_Fr
        {
            get
            {
                return _GenerateurRefroidissement.MatriceTexteEntreePerformance;
            }
            set
            {
                _GenerateurRefroidissement.MatriceTexteEntreePerformance = value;
            }
        }

        /// <summary>
        /// Matrice des Pabs pour le fonctionnement à pleine charge de la machine en mode Fr (kW)
        /// Attention il d'agit d'un Pabs à pleine charge contrairement aux Pabs du Cop en mode Ch
        /// et en mode ECS
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en mode refroidissement", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_Fr
        {
            get { return _GenerateurRefroidissement.MatriceTexteEntreePabs; }
            set { _GenerateurRefroidissement.MatriceTexteEntreePabs = value; }
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) du EER
        /// du générateur en mode Refroidissement
        /// COR
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2) en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public string COR_Fr
        {
            get
            {
                return _GenerateurRefroidissement.MatriceTexteEntreeCor;
            }
            set
            {
                _GenerateurRefroidissement.MatriceTexteEntreeCor = value;
            }
        }


        /// <summary>
        /// Index de l'élément choisi dans le champ déroulant de température aval en mode Fr.
        /// Généralement pas utilisé dans RE2020, valeur fixée à 5
        /// </summary>
        [XmlIgnore]
        public int Theta_Aval_Fr
        {
            // Returns 5 as a constant and, because of XmlIgnore, is neither saved nor restored.
            get { return 5; }
            private set
            {
                _GenerateurRefroidissement.ChoixTempAval = 5;
            }
        }

        /// <summary>
        /// Index de l'élément choisi dans le champ déroulant de température amont en mode Fr (1-5)
        /// Généralement pas utilisé dans RE2020, valeur fixée à 4 
        /// </summary>
        [XmlIgnore]
        public int Theta_Amont_Fr
        {
            // The cooling upstream index is 4, unlike heating's 5. Both the getter and the private
            // setter use this constant.
            get { return 4; }
            private set
            {
                _GenerateurRefroidissement.ChoixTempAmont = 4;
            }
        }


        /// <summary>
        /// This uses the same integer cast as heating, into the same
        /// T5_Obridex_Pkom4_Chauffage_Froid.EnumLimTheta type.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Arrêt de la PAC dû aux limites des températures des sources en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public E_Lim_Theta Lim_Theta_Fr { get { return (E_Lim_Theta)_GenerateurRefroidissement.LimTheta; } set { _GenerateurRefroidissement.LimTheta = (T5_Obridex_Pkom4_Chauffage_Froid.EnumLimTheta)value; } }

        /// <summary>
        /// Cooling stops below this downstream temperature, the reverse of the maximum used for
        /// heating and ECS.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Température minimale aval en dessous de laquelle la PAC ne peut plus fonctionner en mode refroidissement", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Min_Av_Fr
        {
            get { return _GenerateurRefroidissement.Theta_Min_Av; }
            set { _GenerateurRefroidissement.Theta_Min_Av = value; }
        }

        /// <summary>
        /// Paired with Theta_Min_Av_Fr: for cooling, the upstream bound is a maximum, where heating
        /// and ECS use a minimum.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Température maximale amont au dessus de laquelle la PAC ne peut plus fonctionner en mode refroidissement", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Max_Am_Fr
        {
            get { return _GenerateurRefroidissement.Theta_Max_Am; }
            set { _GenerateurRefroidissement.Theta_Max_Am = value; }
        }

        [GARTARADecoration.RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode refroidissement", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr
        {
            get
            {
                return _GenerateurRefroidissement.Fonctionnement_Compresseur;
            }
            set
            {
                _GenerateurRefroidissement.Fonctionnement_Compresseur = value;
            }
        }

        [GARTARADecoration.RentaRo_Property(Title = "Statut de la définition des performances à charge partielle en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr { get { return _GenerateurRefroidissement.Statut_Fonct_Part; } set { _GenerateurRefroidissement.Statut_Fonct_Part = value; } }

        [GARTARADecoration.RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr { get { return _GenerateurRefroidissement.Statut_Fonctionnement_Continu; } set { _GenerateurRefroidissement.Statut_Fonctionnement_Continu = value; } }

        /// <summary>
        /// Cooling keeps its own LRcontmin and CCP values; nothing here copies them from heating.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en mode refroidissement", Min = "0", Max = "1", Unit = "-")]
        public double LRcontmin_Fr { get { return (double)_GenerateurRefroidissement.LRContminInitial; } set { _GenerateurRefroidissement.LRContminInitial = value; } }

        [GARTARADecoration.RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_Fr { get { return (double)_GenerateurRefroidissement.CcpLRContminInitial; } set { _GenerateurRefroidissement.CcpLRContminInitial = value; } }

        /// <summary>
        ///  Typo_Emetteur_Fr
        ///  Type d’émetteur desservi
        /// </summary>
        [XmlIgnore]
        public E_Emetteur Typo_Emetteur_Fr { get { return _GenerateurRefroidissement.Typo_Emetteur; } private set { _GenerateurRefroidissement.Typo_Emetteur = E_Emetteur.systemes_a_air; } }

        [GARTARADecoration.RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performance certifiées ou mesurées en mode refroidissement", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Fr { get { return _GenerateurRefroidissement.StatutDonnee; } set { _GenerateurRefroidissement.StatutDonnee = value; } }

        /// <summary>
        /// Despite having no _Fr suffix, this is the cooling child's Val_EerOuCop, the field that
        /// holds the pivot COP on the heating and ECS children.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la performance (EER) en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Eer { get { return (double)_GenerateurRefroidissement.Val_EerOuCop; } set { _GenerateurRefroidissement.Val_EerOuCop = value; } }

        [GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_Fr { get { return (double)_GenerateurRefroidissement.Val_Pabs; } set { _GenerateurRefroidissement.Val_Pabs = value; } }

        /// <summary>
        /// Declared or default status for the cooling pivot values Val_Eer and Val_Pabs_Fr, held by
        /// the cooling child only.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Statut de la valeur pivot en refroidissement (0: Valeur par défaut, 1: Valeur déclarée)", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr { get { return _GenerateurRefroidissement.StatutValPivot; } set { _GenerateurRefroidissement.StatutValPivot = value; } }
        #endregion

        #region Identifiants et Propriétés Spécifiques

        /// <summary>
        /// Correspond au lien vers l'objet solaire thermodynamique
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }

        #endregion


    }
}
