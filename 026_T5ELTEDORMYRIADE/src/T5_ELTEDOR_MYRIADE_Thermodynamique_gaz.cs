using System;
using System.Linq;
using RT2012.Extensions;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;

namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// Gas-driven heat pump for domestic hot water, registered through MEF. The DataType metadata
    /// ties it to the ECS data class by full type name, so renaming or moving that class breaks the
    /// lookup. The object delegates all physics to Generateur_Thermo_Gaz_ECS_base and only relays
    /// inputs and outputs.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data")]
    class T5_ELTEDOR_MYRIADE_Thermodynamique_gaz : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Generateur_Thermodynamique, IMoteur_Service_ECS
    {
        #region Variables locales
        /// <summary>
        /// Appel générateur thermodynamique ECS
        /// </summary>
        private Generateur_Thermo_Gaz_ECS_base m_Generateur_Thermo_ECS;
        /// <summary>
        /// utilisé en Ecs
        /// </summary>
        private Generateur_Thermo_Gaz_MonoPoste_base m_Poste_Utilise_En_Dernier;
        #endregion

        #region Constructeur / Destructeur
        /// <summary>
        /// Q_Cef_Ecs and the sub-generator are created here, so Run_Ecs can use them without null
        /// checks once Initialise has set the sub-generator's data.
        /// </summary>
        public T5_ELTEDOR_MYRIADE_Thermodynamique_gaz()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            m_Generateur_Thermo_ECS = new Generateur_Thermo_Gaz_ECS_base();
        }
        /// <summary>
        /// The finalizer only drops references and does not release any other resource.
        /// </summary>
        ~T5_ELTEDOR_MYRIADE_Thermodynamique_gaz()
        {
            m_Generateur_Thermo_ECS = null;
            Q_Cef_Ecs = null;
        }
        #endregion

        #region Propriétées
        /// <summary>
        /// Typed view of Data. It is null when Data is of another type, including null. The DS data
        /// class derives from the ECS data class, so it also passes this cast.
        /// </summary>
        private T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data pData
        {
            get
            {
                return Data as T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data;
            }
        }

        /// <summary>
        /// Énergie thermodynamique fournie par la source de chaleur au condenseur
        /// </summary>
        public double Phi_Vc_Gen { get { return Phi_vc; } }  // Puissance vers le condenseur - en partie ECS mais ça ne sert pas à grand chose
        /// <summary>
        /// Enegie pour l'instant on répond en ECS
        /// </summary>
        public double Q_fou { get; private set; }
        public double Eta_eff { get; private set; } //Rendement effectif
        /// <summary>
        /// rapport du besoin ECS / total fournit
        /// </summary>
        public double Rat_Fonct_ECS { get; private set; }
        /// <summary>
        /// Histogramme des heures légionnelle
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Hleg { get; set; }
        /// <summary>
        /// Sous-moteur
        /// </summary>
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS { get { return m_Generateur_Thermo_ECS; } }

        public NORBEMEX_Data_Generateur Data { get; set; }       
        public double Theta_amb { get; set; }
        /// <summary>
        /// Il s’agit de la source amont
        /// </summary>
        public IMoteur_Source_Amont Source_Amont { get; set; }
        public double Theta_amont { get; set; }
        public double Waux_Am { get; set; }              // Puissance annexe amont -
        /// <summary>
        /// 0 for heating or cooling, 1 for hot water only. It is forwarded to the sub-generator on
        /// every Run_Ecs.
        /// </summary>
        public int IdEcs_Seul { get; set; }              // Identifiant d'ecs : 0 si ch ou fr, 1 si ecs. Sert à calculer la température aval maximale dans le cas du couplage ch+ecs

        /// <summary>
        /// The energy type is fixed here and also picks which slot of the sub-generator's
        /// consumptions is copied in Run_Ecs. Changing it changes which consumption gets reported.
        /// </summary>
        public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Gaz; } }  // Type d'énergie utilisée par le générateur (combustible)
        public double Phi_Rejet { get; set; }
        /// <summary>
        /// Read straight from Data on each access, so Data must be set before anyone reads this.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return Data.Id_Fou_Gen; } }           // Identifiant des services fournis : 1-Chauffage, 2-Refroidissement, 3-ECS
        /// <summary>
        /// Besoins non satisfaits
        /// </summary>
        public double Qrest { get; private set; }
        /// <summary>
        /// Puissance vers le condenseur
        /// </summary>
        public double Phi_vc { get; private set; }
        /// <summary>
        /// Energie electricité prelevée sur le réseau par la PAC
        /// </summary>
        public double Qprelec { get; private set; }
        public double Waux_Pro { get; private set; }              // Puissance annexe aval
        public double Pmax { get; private set; }                  // Puissance maximale
        public double Q_cons { get; private set; }            //Quantité d'énergie consommée par le générateur (sur PCS si gaz)
        public double Taux_Charge { get; private set; }              // Taux de charge
        public double R_fonctecs { get { return Rat_Fonct_ECS; } }

        /// <summary>
        /// Puissance nominale du système pour l'Ecs
        /// </summary>
        public double Pn_Gen_Ecs { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        #endregion

        #region Méthodes
        /// <summary>
        /// Definit l'objet apres sa creation par l'usine.
        /// Permet au generateurs de gerer des elements de solveur
        /// </summary>
        public void Initialise()
        {
            // The id and name are taken from the typed data, so the engine identifies this
            // generator by the data's Index and Name.
            m_Id = pData.Index;
            m_Name = pData.Name;
            // Data is shared by reference, so the sub-generator sees any later change made to it.
            m_Generateur_Thermo_ECS.Data = Data;
            m_Generateur_Thermo_ECS.Initialise();
            // Pn_Gen_Ecs is only known after the sub-generator has initialised from the data,
            // which is why it is read after that call.
            Pn_Gen_Ecs = m_Generateur_Thermo_ECS.Pn_Gen_Ecs;
            Pmax = Pn_Gen_Ecs;
        }
        /// <summary>
        /// Termine l'objet appres sa creation par l'usine. Action inverse de la methode Initialise
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Per-call reset used by Run_Ecs. Q_cons, Phi_vc and the last-used station are cleared,
        /// while the hourly accumulators are not.
        /// </summary>
        public void Init_Variables()
        {
            Q_cons = 0;
            Phi_vc = 0;
            m_Poste_Utilise_En_Dernier = null;
        }

        /// <summary>
        /// Hourly reset of every per-hour output, including Taux_Charge and Waux_Am, which
        /// Init_Variables leaves untouched. The sub-generator is reset last, so it starts the hour
        /// clean as well.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_fou = 0;
            Qrest = 0;
            Rat_Fonct_ECS = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Qprelec = 0;
            Taux_Charge = 0;
            // Waux_Am has a public setter but is zeroed at the start of each hour, so a value set
            // by the engine must be set again every hour.
            Waux_Am = 0;

            m_Generateur_Thermo_ECS.Init_OnNewHour();
        }

        /// <summary>
        /// Calcul appelé pelnt Ecs
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Clears last run's consumptions and the reference to the last station used, so no
            // value from a previous call leaks into this one.
            Q_Cef_Ecs.Clear();
            Init_Variables();

            //le ballon en fonction pour l'ecs n'intervient pas dans le calcul : on peut inclure le besoin aux rejets dans ce cas 
            //(il n'y a pas de pertes du ballons au numérateur du calcul du rdtgene)

            Transfert_Data(m_Generateur_Thermo_ECS);
            // IdEcs_Seul is passed separately from Transfert_Data. The sub-generator uses it to
            // work out the maximum downstream temperature when heating and hot water are coupled.
            m_Generateur_Thermo_ECS.IdEcs_Seul = IdEcs_Seul;
            // The sub-generator's result is stored here, but Calcul_Final_Donnees_Sortie then
            // overwrites it with the sub-generator's Q_fou property.
            Q_fou = m_Generateur_Thermo_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
            // Only the slot for Id_En_Gen is copied. Every other energy slot stays at the value
            // left by the Clear call at the top of this method.
            Q_Cef_Ecs[Id_En_Gen] = m_Generateur_Thermo_ECS.Q_Cef_Ecs[Id_En_Gen];
            Rat_Fonct_ECS = m_Generateur_Thermo_ECS.R_fonctecs;
            // Taux_Charge is added to, not assigned. Init_Variables does not reset it, only
            // Init_OnNewHour does. If Run_Ecs is called several times within one hour, the load
            // rates of those calls add up.
            Taux_Charge += m_Generateur_Thermo_ECS.Taux_Charge;
            // Records which station ran, so Calcul_Final_Donnees_Sortie knows where to read the
            // outputs from.
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_ECS;

            // Must run after m_Poste_Utilise_En_Dernier is assigned. Init_Variables sets that
            // field to null, so calling this first would throw a NullReferenceException.
            Calcul_Final_Donnees_Sortie();
            return Q_fou;
        }

        private void Transfert_Data(Generateur_Thermo_Gaz_MonoPoste_base lGenerateur)
        {
            lGenerateur.Theta_amb = Theta_amb;
            lGenerateur.Source_Amont = Source_Amont;
            lGenerateur.Theta_amont = Theta_amont;
        }

        /// <summary>
        /// Copies the outputs of the sub-generator that ran last into this object's public outputs.
        /// Q_fou is read back here, so the sub-generator's own value wins over the return value
        /// stored in Run_Ecs. Pmax is also overwritten on every run, replacing the nominal value
        /// set in Initialise.
        /// </summary>
        private void Calcul_Final_Donnees_Sortie()
        {
            // Q_cons and Phi_Rejet are only valid after a run. Before the first Run_Ecs of an
            // hour, Q_cons still holds the zero set by Init_Variables.
            Q_cons = m_Poste_Utilise_En_Dernier.Q_cons;
            Q_fou = m_Poste_Utilise_En_Dernier.Q_fou;
            Eta_eff = m_Poste_Utilise_En_Dernier.Eta_eff;
            Qrest = m_Poste_Utilise_En_Dernier.Qrest;
            Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
            Pmax = m_Poste_Utilise_En_Dernier.Pmax;
        }
        #endregion
    }

    /// <summary>
    /// Heating plus hot-water data. It adds the heating performance set to the inherited hot-water
    /// set and fixes the service to Chauffage_Ecs. It is also exported as a source extension, with
    /// its own XML root name.
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS")]
    public class T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS_Data : T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data, IData_Service_Chauffage, NORBEMEX_Data_Generateur
    {
        #region constructeur/destructeur
        public T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS_Data() : base()
        {
        }
        ~T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS_Data()
        {
        }

        #endregion
        #region Données concernant le chauffage
        /// <summary>
        /// La valeur du service est bloquée à 4 : prise en charge du chauffage et de l’ECS par le même générateur.Valeurs : - 0 : non défini - 1 : chauffage - 2 : refroidissement - 3 : ecs - 4 : chauffage et ecs  
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Services assurés par le générateur", Value = "0", Min = "4")]
        public new RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS; } }

        /// <summary>
        /// Indice de priorité en Chauffage
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        /// <summary>
        /// Statut des données de performance certifiées ou mesurées en chauffage
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch { get; set; }

        /// <summary>
        /// Valeur des températures aval pour la machine eau de nappe/eau en fonctionnement de chauffage.
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Haute_Temperature_Ch Theta_Aval_Eau_Glycolee_Eau_Ch { get; set; }

        /// <summary>
        /// Valeur des températures amont pour la machine eau de nappe /eau   en fonctionnement de chauffage.
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Haute_Temperature Theta_Amont_Eau_Glycolee_Eau_Ch { get; set; }

        /// <summary>
        /// Valeur des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage.
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau_Ch Theta_Aval_Eau_Eau_Ch { get; set; }

        /// <summary>
        /// Valeur des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage.
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau_Ch { get; set; }

        /// <summary>
        /// Matrice des performances (GUE ou EER).
        /// Unité : Sdim
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (GUE ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch { get; set; }

        /// <summary>
        /// Matrice des performances (GUE ou EER).
        /// Unité : sDim
        /// </summary>
        [XmlElement("Performance_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO_Ch
        {
            // The matrix is kept in XML as a string under the element name "Performance_Ch",
            // because XmlSerializer cannot serialize a multidimensional array. The array property
            // itself is marked XmlIgnore, and the setter rebuilds it on load.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Performance_Ch); }
            set { this.Performance_Ch = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// matrice des puissances absorbées à pleine charge en chauffage
        /// Unité : kW
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pconsgaz_Ch { get; set; }

        /// <summary>
        /// Matrice des puissances absorbées à pleine charge en chauffage.
        /// Unité : kW
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pconsgaz_DTO_Ch
        {
            // The XML element is named "Pabs_Ch", not after the property. Renaming it would stop
            // existing files from loading this matrix.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Pconsgaz_Ch); }
            set { this.Pconsgaz_Ch = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch { get; set; }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2).
        /// </summary>
        [XmlElement("COR_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO_Ch
        {
            // Same string round trip as the other matrices. The stored values are indicator codes,
            // 1 for certified and 2 for justified.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(COR_Ch); }
            set { this.COR_Ch = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des puissances auxiliaires
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2).")]
        public double[,] ValPaux_Ch { get; set; }

        /// <summary>
        /// Matrice des puissances auxiliaires en fonctionnement de chauffage.
        /// </summary>
        [XmlElement("Paux_pc_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string ValPaux_Ch_DTO
        {
            // Stored under "Paux_pc_Ch". The element name must stay stable for saved projects to
            // load.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValPaux_Ch); }
            set { this.ValPaux_Ch = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Valeurs déclarées et par défaut de l'échangeur : 1 = déclarée Ch/fumée, 2 = par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch { get; set; }

        /// <summary>
        /// La valeur pivot déclarée de la performance (CSE ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (GUE ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Ch { get; set; }

        /// <summary>
        /// La valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// Unité : kW
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch { get; set; }
        /// <summary>
        /// Valeurs déclarées et par défaut de l'échangeur : 1 = déclarée Ch/fumée, 2 = par défaut.
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Unit = "-", Min = "1", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Paux_Pivot_Ch { get; set; }

        /// <summary>
        /// La valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// Unité : kW
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Min = "0", Max = "+infini")]
        public double Val_Paux_pc_Ch { get; set; }

        /// <summary>
        /// Arrêt des machines lorqu'une température est atteinte côté source chauffage.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch { get; set; }

        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch { get; set; }

        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch { get; set; }

        /// <summary>
        /// Émetteur chauffage
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch { get; set; }

        /// <summary>
        /// Température aval max de l'émetteur utilisé en chauffage ou en ecs
        /// </summary>
        public new double Theta_max_av_IGen
        {
            // Combines the heating and hot-water limits by taking the smaller value, starting from
            // 100 °C. A limit only applies when its Lim_Theta flag is non-zero. For example, with
            // both flags set, Theta_Max_Av_Ch = 55 and Theta_Max_Av_Ecs = 65 give 55. With neither
            // flag set, the result is 100.
            get
            {
                double lTheta_Max_Av = 100;
                // An E_Lim_T value of 0 means no temperature limit for heating, so the heating
                // maximum is ignored.
                if (Lim_Theta_Ch != 0)
                {
                    lTheta_Max_Av = Math.Min(lTheta_Max_Av, Theta_Max_Av_Ch);
                }
                // Likewise, a zero Lim_Theta_Ecs leaves the hot-water maximum out of the minimum.
                if (Lim_Theta_Ecs != 0)
                {
                    lTheta_Max_Av = Math.Min(lTheta_Max_Av, Theta_Max_Av_Ecs);
                }
                return lTheta_Max_Av;
            }
        }

        /// <summary>
        /// Valeur de l'indice de priorité pour le fonctionnement en refroidissement
        /// </summary>
        public int Idpriorite_Fr { get { return 1; } }


        /// <summary>
        /// The minimum downstream temperature is fixed at 10 °C for this generator and does not
        /// depend on the input data.
        /// </summary>
        public double Theta_min_av_IGen { get { return 10; } }
        #endregion
    }

    /// <summary>
    /// Hot-water-only data for the generator. Matrices are stored in XML as strings through the DTO
    /// properties, and their element names are part of the saved file format.
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS")]
    public class T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data : Data_Object_Base, IData_Generateur_Thermodynamique, IData_Service_ECS, IRT_Data_Generateur, IRT_Data_Source_Ballon_Base, IData_Source_Ballon_Base_Extension
    {
        #region constructeur/destructeur
        public T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data() : base()
        {
        }

        ~T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data()
        {
        }
        #endregion

        #region Données générales
        /// <summary>
        /// Services fournis : 3-ECS.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Services assurés par le générateur", Value = "0", Min = "4")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.ECS; } }

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public int Rdim { get; set; }

        /// <summary>
        /// Indice de priorité en Ecs
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get; set; }

        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        /// <summary>
        /// Systeme thermodynamiques
        /// </summary>
        [RentaRo_Property(Title = "Type de générateur thermodynamique", Value = "1", Min = "1", Max = "6")]
        public E_Systeme_Thermodynamique_Double_Service Sys_Thermo { get; set; }

        /// <summary>
        /// Statut des données de performance certifiées ou mesurées en Ecs
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs { get; set; }

        /// <summary>
        /// Liste des températures aval associées aux performances en fonctionnement Ecs.
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Haute_Temperature_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs { get; set; }

        /// <summary>
        /// Liste des températures amont  associées aux performances en fonctionnement Ecs.
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Haute_Temperature Theta_Amont_Eau_Glycolee_Eau_Ecs { get; set; }

        /// <summary>
        /// Liste des températures aval associées aux performances en fonctionnement d'Ecs.
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau_Ecs Theta_Aval_Eau_Eau_Ecs { get; set; }

        /// <summary>
        /// Liste des températures amont  associées aux performances en fonctionnement d'Ecs.
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau_Ecs { get; set; }

        /// <summary>
        /// Matrice des performances Ecs en fonction du vecteur des températures amont et aval d'Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (GUE ou EER) en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ecs { get; set; }

        /// <summary>
        /// Matrice des performances Ecs en fonction du vecteur des températures amont et aval d'Ecs.
        /// Unité : -
        /// </summary>
        [XmlElement("Performance_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO_Ecs
        {
            // Hot-water performance matrix, serialized through this string because the double[,]
            // property is ignored by XmlSerializer.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Performance_Ecs); }
            set { this.Performance_Ecs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des puissances absorbées sur le combustible fossile Ecs en fonction du vecteur des  températures amont et aval Ecs
        /// Unité : kW
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pconsgaz_Ecs { get; set; }

        /// <summary>
        /// Matrice des puissances absorbées sur le combustible fossile Ecs en fonction du vecteur des  températures amont et aval Ecs
        /// Unité : kW
        /// </summary>
        [XmlElement("Pabs_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pcons_gaz_DTO_Ecs
        {
            // Stored under "Pabs_Ecs". The property name differs, so renaming the element breaks
            // existing files.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Pconsgaz_Ecs); }
            set { this.Pconsgaz_Ecs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2) en Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs { get; set; }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) en ECS.
        /// </summary>
        [XmlElement("COR_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO_Ecs
        {
            // String form of the hot-water certification indicator matrix, rebuilt into COR_Ecs on
            // load.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(COR_Ecs); }
            set { this.COR_Ecs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }
        /// <summary>
        /// Matrice des puissances auxiliaires
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2).")]
        public double[,] ValPaux_Ecs { get; set; }

        /// <summary>
        /// Matrice des puissances auxiliaires
        /// </summary>
        [XmlElement("Paux_pc_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string ValPaux_ECS_DTO
        {
            // Stored under "Paux_pc_Ecs", and the setter repopulates ValPaux_Ecs when a project is
            // read.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ValPaux_Ecs); }
            set { this.ValPaux_Ecs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Valeurs déclarées et par défaut de l'échangeur : 1 = déclarée Ecs/fumée, 2 = par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs { get; set; }

        /// <summary>
        /// La valeur pivot déclarée de la performance (CSE) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (GUE) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Ecs { get; set; }

        /// <summary>
        /// La valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// Unité : kW
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs { get; set; }

        /// <summary>
        /// Valeurs déclarées et par défaut de l'échangeur : 1 = déclarée Ecs/fumée, 2 = par défaut.
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Unit = "-", Min = "1", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Paux_Pivot_Ecs { get; set; }

        /// <summary>
        /// La valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// Unité : kW
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Min = "0", Max = "+infini")]
        public double Val_Paux_pc_Ecs { get; set; }

        /// <summary>
        /// Arrêt des machines lorqu'une température est atteinte côté source Ecs.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs { get; set; }

        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs { get; set; }

        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs
        /// Unité : °C
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs { get; set; }

        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin ", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Bruleur_Ch { get; set; }

        /// <summary>
        /// Mode de fonctionnement du brûleur
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Le mode de fonctionnement du brûleur - 1:Fonctionnement_mode_continu_bruleur_ou_cycles. 2:Fonctionnement_cycles_marche_arret_bruleur", Unit = "-", Min = "1", Max = "2")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur_Ch { get; set; }

        /// <summary>
        /// Valeurs déclarées et par défaut de l'échangeur
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Mode Chauffage - Valeurs déclarées et par défaut de l'échangeur", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Echangeur { get; set; }

        /// <summary>
        /// Présence d'un échangeur eau/fumée
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Mode Chauffage - Présence d'un échangeur eau/fumée", Unit = "-", Min = "1", Max = "2")]
        public E_Presence_Echangeur Echangeur_Eau_Ch_Fumee { get; set; }

        /// <summary>
        /// Statuts des valeurs utilisées pour paramétriser le fonctionnement continu
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Mode Chauffage - Statuts des valeurs utilisées pour paramétriser le fonctionnement continu", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees_Ch { get; set; }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu.
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch { get; set; }

        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch { get; set; }

        /// <summary>
        /// Puissances d’auxiliares à charge nulle.
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Unit = "-", Min = "0", Max = "+infini")]
        public double Paux0 { get; set; }

        /// <summary>
        /// Rendement sur PCI de combustion du gaz
        /// Unité : -
        /// </summary>
        [RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz", Unit = "-", Min = "0", Max = "+infini")]
        public double Rdt_Comp { get; set; }

        /// <summary>
        /// Pertes 40°C d'écart de la machine durant les phases arrêt
        /// Unité : W
        /// </summary>
        [RentaRo_Property(Title = "Pertes 40°C d'écart de la machine durant les phases arrêt", Unit = "W", Min = "0", Max = "+infini")]
        public double Pertes_40deg { get; set; }

        /// <summary>
        /// Identifiant du fluide aval :  1-Eau(0<t<100 °C)
        /// </summary>
        public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.Eau; } }

        /// <summary>
        /// Identifiant du fluide amont du générateur.
        /// </summary>
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            // The order of the tests matters. The three air sources map to Air, an unset
            // Sys_Thermo (0) maps to Multiple, and ground to water maps to Eau_glycolee. Every
            // other value, including any added later to the enum, falls through to Eau.
            get
            {
                if ((Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_exterieur_eau) ||
                    (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_extrait_eau) ||
                    (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_air_ambiant_eau))
                {
                    // Air-source variants share one upstream fluid id, so adding a new air variant
                    // to the enum also needs a test here.
                    return RT_Id_Fl_Amont.Air;
                }
                else if (Sys_Thermo == 0)
                {
                    // Zero means no system type has been chosen yet, so the upstream fluid is
                    // reported as Sans_objet rather than guessed.
                    return RT_Id_Fl_Amont.Sans_objet;
                }
                else if (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_sol_eau)
                {
                    return RT_Id_Fl_Amont.Sol;
                }
                else
                {
                    // Catch-all branch. Any system type not tested above is treated as a water
                    // source.
                    return RT_Id_Fl_Amont.Eau;
                }

            }
        }

        /// <summary>
        /// Température aval max de l'émetteur utilisé en Ecs
        /// </summary>
        public double Theta_max_av_IGen
        {
            // Hot-water-only maximum downstream temperature. It is 100 °C unless Lim_Theta_Ecs is
            // non-zero, in which case it is the smaller of 100 and Theta_Max_Av_Ecs. For example,
            // 65 gives 65 and 120 gives 100.
            get
            {
                double lTheta_Max_Av = 100;
                if (Lim_Theta_Ecs != 0)
                {
                    lTheta_Max_Av = Math.Min(lTheta_Max_Av, Theta_Max_Av_Ecs);
                }
                return lTheta_Max_Av;
            }
        }
        #endregion
    }
}
