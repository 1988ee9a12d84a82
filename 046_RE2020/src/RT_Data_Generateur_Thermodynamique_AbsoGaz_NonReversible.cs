using RE2020.GARTARADecoration;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RE2020
{
    /// <summary>
    /// Générateur thermodynamique absorption gaz non-réversible
    /// </summary>
    [XmlRoot("Generateur_Thermodynamique_Gaz_NonReversible")]
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible))]
    public class RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible : RT_Data_Generateur_Thermodynamique
    {
        #region Champs

        /// <summary>
        /// Backs the overridden Rdim property. Its attribute declares a minimum and default of 1,
        /// but the setter stores any value as given, so a zero or negative count reaches whatever
        /// reads Rdim unchanged.
        /// </summary>
        protected int m_Rdim;

        /// <summary>
        /// SERVICES AUTORISÉS DE LA MACHINE
        /// </summary>
        protected E_Id_FouGen_Mode7 m_Id_FouGen_Mod;

        /// <summary>
        /// There is one machine-family field per service. PositionValeurPivot and Id_Fl_Amont read
        /// only the one matching m_Id_FouGen_Mod, so the other two may keep earlier values without
        /// affecting either property.
        /// </summary>
        E_Systeme_Thermodynamique_Absorption_Chauffage m_Sys_Thermo_Abso_Ch;

        E_Systeme_Thermodynamique_Absorption_Refroidissement m_Sys_Thermo_Abso_Fr;
        /// <summary>
        /// Has fewer families than the heating field: the pivot and fluid logic handle only
        /// air/water high temperature, glycol water/water high temperature and water/water for ECS.
        /// </summary>
        E_Systeme_Thermodynamique_Absorption_Ecs m_Sys_Thermo_Abso_Ecs;

        /// <summary>
        /// Holds the presence of the water/flue-gas exchanger itself; whether that input is
        /// declared or default is kept apart in m_Statut_Echangeur.
        /// </summary>
        RT_Oui_Non m_Echangeur_Eau_Ch_Fumee;

        /// <summary>
        /// Status and mode of the burner are stored separately. The status says whether the burner
        /// data is declared or default, and the mode itself sits in m_Fonctionnement_Bruleur.
        /// </summary>
        RT_Valeur_Declaree_Defaut m_Statut_Bruleur;
        E_Fonctionnement_Bruleur m_Fonctionnement_Bruleur;

        RT_Valeur_Declaree_Defaut m_Statut_Echangeur;

        #region Enums de températures de fonctionnement

        /// <summary>
        /// Operating temperature choices are grouped by machine family (air/water, glycol
        /// water/water, water/water), each with its own upstream and downstream enum. Every field
        /// is exposed unchanged by the property of the same name without the m_ prefix. Note that
        /// the upstream air/water field is typed E_Temperatures_Amont_Air_Exterieur.
        /// </summary>
        E_Temperatures_Aval_Air_Eau_classique m_Theta_Aval_Air_Eau_classique;
        E_Temperatures_Amont_Air_Exterieur m_Theta_Amont_Air_Eau;
        E_Temperatures_Aval_Air_Eau_haute_temperature m_Theta_Aval_Air_Eau_haute_temperature;

        E_Temperatures_Aval_Eau_glycolee_Eau_classique m_Theta_Aval_Eau_glycolee_Eau_classique;
        E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP m_Theta_Amont_Eau_Glycolee_Eau;
        E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature m_Theta_Aval_Eau_glycolee_Eau_haute_temperature;

        E_Temperatures_Amont_Eau_Eau m_Theta_Amont_Eau_Eau;
        E_Temperatures_Aval_Eau_Eau m_Theta_Aval_Eau_Eau;

        /// <summary>
        /// A single downstream enum serves ECS for both air/water and water/water machines,
        /// according to its property description.
        /// </summary>
        E_Temperatures_Aval_ECS m_Theta_Aval_ECS;

        /// <summary>
        /// Cooling-mode choices: the air/water upstream field is typed
        /// E_Temperatures_Amont_Air_Eau, and the water/water upstream value lives in
        /// m_Theta_Amont_Eau_Tour. The downstream field is typed
        /// E_Temperatures_Aval_Refroidisseur_Eau_Eau but serves both air/water and water/water.
        /// </summary>
        E_Temperatures_Amont_Air_Eau m_Theta_Amont_Air_Eau_Fr;
        E_Temperatures_Aval_Refroidisseur_Eau_Eau m_Theta_Aval_Air_Eau_Fr;
        E_Temperatures_Amont_Eau_Tour m_Theta_Amont_Eau_Tour;

        #endregion

        // Performances à pleine charge

        double[,] m_GUE;
        /// <summary>
        /// Like m_GUE above, these matrices stay null until assigned, either directly or by the
        /// setter of the matching _DTO string property during XML deserialization.
        /// </summary>
        double[,] m_Pabs;
        double[,] m_Paux_pc;
        /// <summary>
        /// Flags each performance cell. Its attribute bounds entries to 0..2, with 1 for
        /// certification and 2 for justification.
        /// </summary>
        double[,] m_COR;

        /// <summary>
        /// Paired with the four limit temperatures below; its title refers to shutdown of the
        /// machine at source temperature limits.
        /// </summary>
        E_Lim_T m_Lim_Theta;
        // Températires limites
        double m_Theta_Max_Av;
        /// <summary>
        /// Only Theta_Max_Av and Theta_Max_Am declare a minimum of 0 in their attributes. The two
        /// minimum temperatures have no lower bound, so negative inputs such as -20 °C are
        /// accepted.
        /// </summary>
        double m_Theta_Min_Am;
        double m_Theta_Max_Am;
        double m_Theta_Min_Av;

        /// <summary>
        /// Stores an identifier of the upstream source rather than an object reference; the
        /// property's link attribute points it to projet/generation/source_amont.
        /// </summary>
        int m_Id_Source_Amont;

        E_Combustible_Gaz m_Combustible_Gaz;

        E_Valeur_Certifie_Justifiee_Defaut m_Statut_Autres_Donnees;

        /// <summary>
        /// The first value is a load ratio bounded 0..1 by its attribute, and the second is the
        /// performance correction applied at that ratio, bounded 0..2. Neither is clamped by its
        /// setter.
        /// </summary>
        double m_LRcontmin;
        double m_CCP_LRcontmin;

        E_Emetteur m_Typo_Emetteur;

        E_Cycle_Fr m_Cycle_Fr;

        /// <summary>
        /// One priority index per service, each declared with a minimum of 1, even though
        /// Id_FouGen_Mod selects a single service for this generator.
        /// </summary>
        int m_Idpriorite_Ch;
        int m_Idpriorite_Fr;
        int m_Idpriorite_Ecs;

        /// <summary>
        /// Tells whether certified or measured matrices exist. The pivot values below are described
        /// in their titles as the declared values for when there is no certified or justified
        /// performance.
        /// </summary>
        E_Existe_Valeur_Certifiee m_Statut_Donnee;

        /// <summary>
        /// Only the GUE and auxiliary-power pivots carry a status field; the Pabs pivot value has
        /// none.
        /// </summary>
        RT_Valeur_Declaree_Defaut m_Statut_GUE_Pivot;
        RT_Valeur_Declaree_Defaut m_Statut_Paux_Pivot;

        /// <summary>
        /// Val_Paux_pc is in kW while m_Paux0 is in W, per their attributes, so comparing them
        /// needs a factor of 1000: 0.05 kW equals 50 W.
        /// </summary>
        double m_Val_GUE;
        double m_Val_Pabs;
        double m_Val_Paux_pc;

        double m_Paux0;

        /// <summary>
        /// Rdt_Comp is a percentage on PCI allowing up to 150, and Pertes_40deg is a standby loss
        /// in W; both are stored without conversion.
        /// </summary>
        double m_Rdt_Comp;
        double m_Pertes_40deg;

        #endregion

        #region Definition des propriétés

        /// <summary>
        /// Starts at Annuel through the auto-property initializer. DataContractSerializer builds
        /// instances without running constructors or initializers, so after that kind of
        /// deserialization a missing value leaves the enum at its zero value rather than Annuel.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Saison de fonctionnement du générateur pour l\'ECS", Value = "1")]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        #endregion

        #region Constructeurs 

        /// <summary>
        /// Only chains to the base constructor. Numeric fields stay 0, enums stay at their zero
        /// value and the four matrices stay null until something assigns them.
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible() : base()
        {
        }

        ~RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible()
        {
        }

        /// <summary>
        /// Retourne la position, la température amont et aval des valeurs pivots sous la forme d'un objet PointPivot
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivot
        {
            // Chooses fixed upstream and downstream temperature grids, plus the pivot's index in
            // each, from the service and machine family. It then reads both pivot temperatures
            // from those grids. Every get builds and returns a new PointPivot.
            get
            {
                PointPivot pPoint = new PointPivot();
                // Both arrays stay null only on the paths that throw, so the indexing after the
                // branches always finds them assigned.
                double[] arrayTAm = null;//Tableau des températures amont suivies par la machine
                double[] arrayTAv = null;//Tableau des températures aval suivies par la machine
                // The service decides which family field is consulted; the other two family fields
                // are ignored entirely.
                if (m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    switch (m_Sys_Thermo_Abso_Ch)
                    {
                        // Classic air/water heating: upstream index 3 picks 7 °C from the five
                        // upstream points, and downstream index 2 picks 45 °C.
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique:
                            arrayTAm = new double[] { -15, -7, 2, 7, 20 };
                            arrayTAv = new double[] { 30, 35, 45, 50 };
                            pPoint.PosAval = 2;
                            pPoint.PosAmont = 3;
                            break;

                        // The high-temperature variant keeps the classic upstream grid and pivot
                        // indices. It adds a fifth downstream point, 60, which the heating pivot
                        // at index 2 does not reach, so the result is again 7 °C and 45 °C.
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature:
                            arrayTAm = new double[] { -15, -7, 2, 7, 20 };
                            arrayTAv = new double[] { 30, 35, 45, 50, 60 };
                            pPoint.PosAval = 2;
                            pPoint.PosAmont = 3;
                            break;

                        // Glycol water: upstream index 0 picks the first point, -2.5 °C, and
                        // downstream index 2 picks 45 °C. The high-temperature variant below gives
                        // the same pair.
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_classique:
                            arrayTAm = new double[] { -2.5, 2.5, 7.5, 12.5, 17.5 };
                            arrayTAv = new double[] { 30, 35, 45, 50 };
                            pPoint.PosAval = 2;
                            pPoint.PosAmont = 0;
                            break;

                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_haute_temperature:
                            arrayTAm = new double[] { -2.5, 2.5, 7.5, 12.5, 17.5 };
                            arrayTAv = new double[] { 30, 35, 45, 50, 60 };
                            pPoint.PosAval = 2;
                            pPoint.PosAmont = 0;
                            break;

                        // Water/water has only four upstream points. Index 1 picks 7.5 °C and
                        // downstream index 2 picks 45 °C.
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau:
                            arrayTAm = new double[] { 2.5, 7.5, 12.5, 17.5 };
                            arrayTAv = new double[] { 30, 35, 45, 50, 60 };
                            pPoint.PosAval = 2;
                            pPoint.PosAmont = 1;
                            break;

                        // Any heating family not listed above throws instead of returning a point
                        // with default temperatures. The exception names Sys_Thermo_Abso_Ch as the
                        // field to fill.
                        default:
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n\'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Ch.", this, "Sys_Thermo_Abso_Ch");
                    }
                }
                else if (m_Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    switch (m_Sys_Thermo_Abso_Ecs)
                    {
                        // All three ECS cases pivot on the last downstream point, index 4, which
                        // is 60 °C. For air/water the upstream index 3 gives 7 °C.
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature:
                            arrayTAm = new double[] { -15, -7, 2, 7, 20 };
                            arrayTAv = new double[] { 30, 35, 45, 50, 60 };
                            pPoint.PosAval = 4;
                            pPoint.PosAmont = 3;
                            break;

                        // Glycol-water ECS: upstream index 0 gives -2.5 °C, downstream index 4
                        // gives 60 °C.
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_glycolee_eau_haute_temperature:
                            arrayTAm = new double[] { -2.5, 2.5, 7.5, 12.5, 17.5 };
                            arrayTAv = new double[] { 30, 35, 45, 50, 60 };
                            pPoint.PosAval = 4;
                            pPoint.PosAmont = 0;
                            break;

                        // Water/water ECS: upstream index 1 of the four-point grid gives 7.5 °C,
                        // downstream index 4 gives 60 °C.
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_eau:
                            arrayTAm = new double[] { 2.5, 7.5, 12.5, 17.5 };
                            arrayTAv = new double[] { 30, 35, 45, 50, 60 };
                            pPoint.PosAval = 4;
                            pPoint.PosAmont = 1;
                            break;

                        default:
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n\'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Ecs.", this, "Sys_Thermo_Abso_Ecs");
                    }
                }
                else if (m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    switch (m_Sys_Thermo_Abso_Fr)
                    {
                        // Cooling uses a different downstream grid. Index 1 gives 9.5 °C, and
                        // upstream index 3 gives 35 °C for air/water.
                        case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau:
                            arrayTAm = new double[] { 5, 15, 25, 35, 45 };
                            arrayTAv = new double[] { 4.0, 9.5, 15, 20.5, 26.0 };
                            pPoint.PosAval = 1;
                            pPoint.PosAmont = 3;
                            break;

                        // Water/water cooling shares the downstream grid and both indices with
                        // air/water. Its own upstream grid makes index 3 give 32.5 °C.
                        case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau:
                            arrayTAm = new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                            arrayTAv = new double[] { 4.0, 9.5, 15, 20.5, 26.0 };
                            pPoint.PosAval = 1;
                            pPoint.PosAmont = 3;
                            break;

                        default:
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n\'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Fr.", this, "Sys_Thermo_Abso_Fr");
                    }
                }

                else
                    throw new InputDataException("Impossible de retourner la position de la valeur pivot : le poste de la machine n\'est spécifié. Remplir le champ Id_FouGen_Mod.", this, "Id_FouGen_Mod");

                // Worked example: ECS with GAHP_eau_eau sets PosAval 4 and PosAmont 1, so
                // ThetaAval is arrayTAv[4] = 60 and ThetaAmont is arrayTAm[1] = 7.5. Any position
                // must stay below its grid's length. The water/water upstream grid has four
                // points, so an upstream index of 4 there would throw IndexOutOfRangeException.
                pPoint.ThetaAval = arrayTAv[pPoint.PosAval];
                pPoint.ThetaAmont = arrayTAm[pPoint.PosAmont];

                return pPoint;

            }
        }

        #endregion

        #region Mode de fonctionnement

        /// <summary>
        /// SERVICES AUTORISÉS DE LA MACHINE
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Type des services autorisés pour un générateur themodynamique", Value = "1"), RentaRo_Group("Mode de fonctionnement")]
        public E_Id_FouGen_Mode7 Id_FouGen_Mod 
        {
            // Changing the service switches which family field both computed properties read. No
            // validation runs here; an unhandled value is only caught when PositionValeurPivot is
            // read.
            get { return m_Id_FouGen_Mod; }
            set { m_Id_FouGen_Mod = value; }
        }

        /// <summary>
        /// INDICE DE PRIORITÉ EN CHAUFFAGE
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Indice de priorité en chauffage", Min = "1", Value = "1")]
        public int Idpriorite_Ch 
        {
            // Stored as given; the Min of 1 in the attribute is not checked by this setter.
            get { return m_Idpriorite_Ch; }

            set { m_Idpriorite_Ch = value; }
        }

        /// <summary>
        /// INDICE DE PRIORITÉ EN REFROIDISSEMENT
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Indice de priorité en refroidissement", Min = "1", Value = "1")]
        public int Idpriorite_Fr 
        {
            get { return m_Idpriorite_Fr; }
            set { m_Idpriorite_Fr = value; }
        }

        /// <summary>
        /// INDICE DE PRIORITÉ EN ECS
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Indice de priorité en Ecs", Min = "1", Value = "1")]
        public int Idpriorite_Ecs 
        {
            get { return m_Idpriorite_Ecs; }
            set { m_Idpriorite_Ecs = value; }
        }

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Value = "1")]
        public override int Rdim 
        {
            // Overrides the base class's count. This class only stores and returns it.
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }

        /// <summary>
        /// Systeme themodynamique en fonctionnement chauffage
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Chauffage Sys_Thermo_Abso_Ch 
        {
            // Read by PositionValeurPivot and Id_Fl_Amont only while Id_FouGen_Mod is Chauffage.
            get { return m_Sys_Thermo_Abso_Ch; }
            set { m_Sys_Thermo_Abso_Ch = value; }
        }

        /// <summary>
        /// Systeme themodynamique en fonctionnement refroidissement
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Refroidissement Sys_Thermo_Abso_Fr
        {
            // Read by PositionValeurPivot and Id_Fl_Amont only while Id_FouGen_Mod is
            // Refroidissement.
            get { return m_Sys_Thermo_Abso_Fr; }
            set { m_Sys_Thermo_Abso_Fr= value; }
        }

        /// <summary>
        /// Systeme themodynamique en fonctionnement ECS
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement ECS", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Ecs Sys_Thermo_Abso_Ecs
        {
            // Read by PositionValeurPivot and Id_Fl_Amont only while Id_FouGen_Mod is ECS.
            get { return m_Sys_Thermo_Abso_Ecs; }
            set { m_Sys_Thermo_Abso_Ecs = value; }
        }
        #endregion

        /// <summary>
        /// Source amont
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont 
        {
            // Unlike most properties here, this one has no DataMember attribute. Under the class's
            // DataContract, DataContractSerializer therefore skips it, while XmlSerializer still
            // writes it as a public read/write property.
            get { return m_Id_Source_Amont; }
            set { m_Id_Source_Amont = value; }
        }

        /// <summary>
        /// Type de combustible gaz
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz
        {
            get { return m_Combustible_Gaz; }
            set { m_Combustible_Gaz = value; }
        }

        #region Performances à pleine charge

        /// <summary>
        /// STATUT DES DONNEES SUR L'EXISTENCE DE DONNNES MESUREES OU CERTIFIEES DES PERFORMANCES
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1"), RentaRo_Group("Performances à pleine charge")]
        public E_Existe_Valeur_Certifiee Statut_Donnee
        {
            // Declared in its attribute with a default of 1; the value is stored without any check
            // against the matrices below.
            get { return m_Statut_Donnee; }
            set { m_Statut_Donnee = value; }
        }

        /// <summary>
        /// Types de cycle de la machine GAHP/Moteur thermique
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Types de cycle de machine", Value = "1")]
        public E_Cycle_Fr Cycle_Fr
        {
            get { return m_Cycle_Fr; }
            set { m_Cycle_Fr = value; }
        }


        /// <summary>
        /// Température amont pour la machine air / eau
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures amont pour la machine air / eau", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau
        {
            get { return m_Theta_Amont_Air_Eau; }
            set { m_Theta_Amont_Air_Eau = value; }
        }

        /// <summary>
        /// Température amont pour la machine eau glycolée / eau
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée / eau", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP Theta_Amont_Eau_Glycolee_Eau
        {
            get { return m_Theta_Amont_Eau_Glycolee_Eau; }
            set { m_Theta_Amont_Eau_Glycolee_Eau = value; }
        }

        /// <summary>
        /// Température amont pour la machine eau de nappe / eau
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / eau", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau
        {
            get { return m_Theta_Amont_Eau_Eau; }
            set { m_Theta_Amont_Eau_Eau = value; }
        }

        /// <summary>
        /// Température amont pour la machine air / eau en fonctionnement refroidissement
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures amont pour la machine air / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau Theta_Amont_Air_Eau_Fr
        {
            get { return m_Theta_Amont_Air_Eau_Fr; }
            set { m_Theta_Amont_Air_Eau_Fr = value; }
        }

        /// <summary>
        /// Température amont pour la machine eau / eau en fonctionnement refroidissement
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Tour Theta_Amont_Eau_Tour
        {
            get { return m_Theta_Amont_Eau_Tour; }
            set { m_Theta_Amont_Eau_Tour = value; }
        }

        /// <summary>
        /// Température aval pour la machine air / eau classique
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau classique", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_classique Theta_Aval_Air_Eau_classique
        {
            get { return m_Theta_Aval_Air_Eau_classique; }
            set { m_Theta_Aval_Air_Eau_classique = value; }
        }

        /// <summary>
        /// Température aval pour la machine air / eau haute température
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau haute température", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_haute_temperature Theta_Aval_Air_Eau_haute_temperature
        {
            get { return m_Theta_Aval_Air_Eau_haute_temperature; }
            set { m_Theta_Aval_Air_Eau_haute_temperature = value; }
        }

        /// <summary>
        /// Température aval pour la machine eau glycolée / eau classique
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau classique", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_classique Theta_Aval_Eau_glycolee_Eau_classique
        {
            get { return m_Theta_Aval_Eau_glycolee_Eau_classique; }
            set { m_Theta_Aval_Eau_glycolee_Eau_classique = value; }
        }

        /// <summary>
        /// Température aval pour la machine eau glycolée / eau haute température
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau haute température", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature Theta_Aval_Eau_glycolee_Eau_haute_temperature
        {
            get { return m_Theta_Aval_Eau_glycolee_Eau_haute_temperature; }
            set { m_Theta_Aval_Eau_glycolee_Eau_haute_temperature = value; }
        }

        /// <summary>
        /// Température aval pour la machine eau / eau
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau
        {
            get { return m_Theta_Aval_Eau_Eau; }
            set { m_Theta_Aval_Eau_Eau = value; }
        }

        /// <summary>
        /// Température aval pour les machine air / eau et eau / eau en mode ECS
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures aval pour les machine air / eau et eau / eau en mode ECS", Value = "1")]
        public E_Temperatures_Aval_ECS Theta_Aval_ECS
        {
            get { return m_Theta_Aval_ECS; }
            set { m_Theta_Aval_ECS = value; }
        }

        /// <summary>
        /// Température aval pour la machine air / eau et eau / eau en fonctionnement refroidissement
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau et eau / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Eau_Eau Theta_Aval_Air_Eau_Fr
        {
            get { return m_Theta_Aval_Air_Eau_Fr; }
            set { m_Theta_Aval_Air_Eau_Fr = value; }
        }



        /// <summary>
        /// Matrice des GUE
        /// </summary>
        [XmlIgnore, DataMember, RentaRo_Property(Title = "Matrice des performances", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true)]
        public double[,] GUE 
        {
            // Marked XmlIgnore, so its XML form comes only from GUE_DTO. Replacing the array here
            // changes what GUE_DTO writes on the next serialization.
            get { return m_GUE; }
            set { m_GUE = value; }
        }

        [XmlElement("GUE"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.ComponentModel.Browsable(false)]
        public string GUE_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.GUE); }
            set { this.GUE = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }


        /// <summary>
        /// Matrice de Pabs
        /// </summary>
        [XmlIgnore, DataMember, RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Value = "0", Min = "0", Unit = "kW"), RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs 
        {
            get { return m_Pabs; }
            set { m_Pabs = value; }
        }

        /// <summary>
        /// Same string round trip as GUE_DTO, written under the element name Pabs. Its setter
        /// replaces the Pabs matrix wholesale.
        /// </summary>
        [XmlElement("Pabs"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.ComponentModel.Browsable(false)]
        public string Pabs_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs); }
            set { this.Pabs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice de COR (1 : certification, 2 : justification)
        /// </summary>
        [XmlIgnore, DataMember, RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max = "2"), RentaRo_Matrix(IsColored = true)]
        public double[,] COR 
        {
            get { return m_COR; }
            set { m_COR = value; }
        }

        /// <summary>
        /// Same string round trip as GUE_DTO for the 0..2 flag matrix, under the element name COR.
        /// </summary>
        [XmlElement("COR"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.ComponentModel.Browsable(false)]
        public string COR_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.COR); }
            set { this.COR = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Puissances d'auxiliaire à pleine charge
        /// </summary>
        [XmlIgnore, DataMember, RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge", Value = "0", Min = "0", Unit = "kW"), RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc 
        {
            get { return m_Paux_pc; }
            set { m_Paux_pc = value; }
        }

        /// <summary>
        /// Same string round trip as GUE_DTO for the auxiliary power matrix in kW, under the
        /// element name Paux_pc.
        /// </summary>
        [XmlElement("Paux_pc"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.ComponentModel.Browsable(false)]
        public string Paux_pc_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Paux_pc); }
            set { this.Paux_pc = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Statut de la valeur pivot de la GUE
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_GUE_Pivot 
        {
            get { return m_Statut_GUE_Pivot; }
            set { m_Statut_GUE_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot de la GUE
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE 
        {
            // Only a declared value, bounded below by 0 in its attribute; its status sits in
            // Statut_GUE_Pivot.
            get { return m_Val_GUE; }
            set { m_Val_GUE = value; }
        }

        /// <summary>
        /// Statut de la valeur pivot de Paux
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot 
        {
            get { return m_Statut_Paux_Pivot; }
            set { m_Statut_Paux_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot de Paux
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Value = "0", Min = "0", Unit = "kW")]
        public double Val_Paux_pc 
        {
            get { return m_Val_Paux_pc; }
            set { m_Val_Paux_pc = value; }
        }

        /// <summary>
        /// Valeur pivot de Pabs
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Unit = "kW")]
        public double Val_Pabs 
        {
            // The only pivot value without its own status property; the attribute gives kW and a
            // minimum of 0.
            get { return m_Val_Pabs; }
            set { m_Val_Pabs = value; }
        }

        #endregion

        #region Températires limites

        /// <summary>
        /// Test des lims de température
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "0"), RentaRo_Group("Températures limites de fonctionnement")]
        public E_Lim_T Lim_Theta 
        {
            get { return m_Lim_Theta; }
            set { m_Lim_Theta = value; }
        }

        /// <summary>
        /// Valeur température max de sortie Theta_Max_Av
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Value = "0",Min="0", Unit = "°C")]
        public double Theta_Max_Av 
        {
            // The attribute declares °C and a minimum of 0; values are stored without checking
            // against Theta_Min_Av.
            get { return m_Theta_Max_Av; }
            set { m_Theta_Max_Av = value; }
        }

        /// <summary>
        /// Valeur température min d'entrée Theta_Min_Am
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Value = "0", Unit = "°C")]
        public double Theta_Min_Am 
        {
            get { return m_Theta_Min_Am; }
            set { m_Theta_Min_Am = value; }
        }

        /// <summary>
        /// Valeur température max d'entrée Theta_Max_Am
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Value = "0",Min="0", Unit = "°C")]
        public double Theta_Max_Am 
        {
            get { return m_Theta_Max_Am; }
            set { m_Theta_Max_Am = value; }
        }

        /// <summary>
        /// Valeur température min de sortie Theta_Min_Av
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Value = "0", Unit = "°C"), RentaRo_Group("Fonctionnement à charge réelle")]
        public double Theta_Min_Av 
        {
            get { return m_Theta_Min_Av; }
            set { m_Theta_Min_Av = value; }
        }

        /// <summary>
        /// Flux EnR amont de la machine
        /// </summary>
        [XmlIgnore]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Maps service and family to the upstream fluid. Air-source families give Air, and
            // both water and glycol-water families give Eau.
            get
            {
                if (m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    switch (m_Sys_Thermo_Abso_Ch)
                    {
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique:
                            return RT_Id_Fl_Amont.Air;

                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature:
                            return RT_Id_Fl_Amont.Air;

                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau:
                            return RT_Id_Fl_Amont.Eau;

                        // Glycol-water families report Eau, exactly like water/water, so callers
                        // cannot tell them apart from this property alone.
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_classique:
                            return RT_Id_Fl_Amont.Eau;

                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_haute_temperature:
                            return RT_Id_Fl_Amont.Eau;
                    }
                }
                else if (m_Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    switch (m_Sys_Thermo_Abso_Ecs)
                    {
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature:
                            return RT_Id_Fl_Amont.Air;

                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_eau:
                            return RT_Id_Fl_Amont.Eau;

                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_glycolee_eau_haute_temperature:
                            return RT_Id_Fl_Amont.Eau;
                    }
                }

                else if (m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    switch (m_Sys_Thermo_Abso_Fr)
                    {
                        case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau:
                            return RT_Id_Fl_Amont.Air;

                        case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau:
                            return RT_Id_Fl_Amont.Eau;
                    }
                }

                // Reached when the service is none of the three or the family is not listed.
                // Unlike PositionValeurPivot, this property returns Sans_objet instead of
                // throwing, so callers must test for it.
                return RT_Id_Fl_Amont.Sans_objet;
            }
        }

        #endregion

        #region Fonctionnement à charge réelle

        /// <summary>
        /// Statut fonctionnement bruleur
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs déclarées et par défaut du fonctionnement du bruleur", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur
        {
            get { return m_Statut_Bruleur; }
            set { m_Statut_Bruleur = value; }
        }

        /// <summary>
        /// Fonctionnement bruleur
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Le mode de fonctionnement du brûleur", Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur
        {
            get { return m_Fonctionnement_Bruleur; }
            set { m_Fonctionnement_Bruleur = value; }
        }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin 
        {
            // A ratio from 0 to 1 per its attribute; for example, 0.3 means 30 % of full load. The
            // setter does not clamp it.
            get { return m_LRcontmin; }
            set { m_LRcontmin = value; }
        }

        /// <summary>
        /// Correction de performance à LRcontmin
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin 
        {
            // The correction factor at LRcontmin, bounded 0..2 by its attribute; for example, 1
            // leaves performance unchanged. Not clamped here.
            get { return m_CCP_LRcontmin; }
            set { m_CCP_LRcontmin = value; }
        }

        /// <summary>
        /// Statut des autres données
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut des autres données", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees 
        {
            get { return m_Statut_Autres_Donnees; }
            set { m_Statut_Autres_Donnees = value; }
        }

        /// <summary>
        /// Puissance d'auxiliaires à charge nulle
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Value = "0", Min = "0", Unit = "W")]
        public double Paux0 
        {
            // Expressed in W, whereas the Paux_pc matrix and Val_Paux_pc are in kW, so 50 here
            // matches 0.05 there.
            get { return m_Paux0; }
            set { m_Paux0 = value; }
        }

        /// <summary>
        /// Typologie de l'emetteur
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur 
        {
            get { return m_Typo_Emetteur; }
            set { m_Typo_Emetteur = value; }
        }

        #endregion

        #region Accessoires de l'installation

        /// <summary>
        /// Statut de l'echangeur
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Présence d'un échangeur eau/fumée", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Echangeur 
        {
            // Status of the exchanger input, kept separate from the yes/no presence in
            // Echangeur_Eau_Ch_Fumee.
            get { return m_Statut_Echangeur; }
            set { m_Statut_Echangeur = value; }
        }

        /// <summary>
        /// Echangeur eau chauffage ou fumee
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Echangeur eau chauffage ou fumeés", Value = "0")]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee 
        {
            get { return m_Echangeur_Eau_Ch_Fumee; }
            set { m_Echangeur_Eau_Ch_Fumee = value; }
        }
        #endregion

        #region Paramètres de CEP

        /// <summary>
        /// Rdt Comp
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz (en %)", Value = "0", Min = "0", Max = "150")]
        public double Rdt_Comp 
        {
            // A percentage, not a fraction: a rendement of 104 % is stored as 104, not 1.04. The
            // attribute allows 0 to 150, and the setter does no conversion or check.
            get { return m_Rdt_Comp; }
            set { m_Rdt_Comp = value; }
        }

        /// <summary>
        /// Pertes à l'arrêt
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Pertes_40deg de la machine durant les phases arrêt mesurées pour 40°C d’écart entre la température de machine et la température d’ambiance (volume chauffé/refroidi ou non-chauffé/non-refroidi).", Value = "0", Min = "0", Unit = "W")]
        public double Pertes_40deg 
        {
            // Standby losses in W, measured at a 40 °C gap between the machine and the ambient
            // temperature according to its title; stored as given.
            get { return m_Pertes_40deg; }
            set { m_Pertes_40deg = value; }
        }

        #endregion
    }


}
