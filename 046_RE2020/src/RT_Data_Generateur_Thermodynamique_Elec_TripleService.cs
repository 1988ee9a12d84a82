using System.ComponentModel;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{ 
    /// <summary>
    /// Classe de gestion des données de définition d'un générateur thermodynamique  électrique type n systèmes de triple service 
    /// </summary>
    
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_Elec_TripleService))]
    [XmlRootAttribute("Source_Ballon_Base_Thermodynamique_Elec_TripleService")]
    public class RT_Data_Generateur_Thermodynamique_Elec_TripleService : RT_Data_Generateur_Thermodynamique
    {        
        #region Champs privés

        /// <summary>
        /// This object owns the three per-service generators. The internal properties return these
        /// same instances, so any change made through them is seen by the properties of this class.
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Chauffage;
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Ecs;
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Refroidissement;

        /// <summary>
        /// Set only through Sys_Thermo_ts. The constructor leaves it at the enum default without
        /// running that setter, so the three service types stay as the generator constructors left
        /// them until Sys_Thermo_ts is first assigned.
        /// </summary>
        private E_Systeme_Thermodynamique_Electrique_TripleService m_Sys_Thermo; //Liste des systèmes themodynamiques en fonctionnement triple service        
               
        #endregion

        #region Constructeur/Destructeur
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Elec_TripleService()
            :base()
        {         
            // The three per-service generators are created here and never replaced. Every public
            // property reads or writes through them, so they must exist before any property is
            // touched. Each one gets the fixed mode matching its role, and this class never
            // changes that mode afterwards.
            m_Generateur_Thermo_Chauffage = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            m_Generateur_Thermo_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode7.Chauffage;

            m_Generateur_Thermo_Ecs = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            m_Generateur_Thermo_Ecs.Id_FouGen_Mod = E_Id_FouGen_Mode7.ECS;

            m_Generateur_Thermo_Refroidissement = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            m_Generateur_Thermo_Refroidissement.Id_FouGen_Mod = E_Id_FouGen_Mode7.Refroidissement;

        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Elec_TripleService()
        {
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_Ecs = null;
            m_Generateur_Thermo_Refroidissement = null;
        }
        #endregion

        #region Propriétés internes
        /// <summary>
        /// Propriétés - Temp GENERATEUR Triple_service 1 pour le chauffage
        /// </summary> 
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Chauffage
        {
            // Returns the live heating generator, not a copy. Writing through it skips the fan-out
            // that Rdim, Id_Source_Amont, Sys_Thermo_ts and the part-load setters perform.
            get { return this.m_Generateur_Thermo_Chauffage; }           
        }
        /// <summary>
        /// Propriétés - Temp GENERATEUR Triple_service 2 pour ECS
        /// </summary> 
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Ecs
        {
            // Returns the live hot-water generator. It is the one most shared: the heating and
            // cooling part-load setters both write into it.
            get { return this.m_Generateur_Thermo_Ecs; }
        }
        /// <summary>
        /// Propriétés - Temp GENERATEUR Triple_service 3 pour le Refroidisement
        /// </summary> 
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Refroidissement
        {
            // Returns the live cooling generator. Writes made through it are not mirrored into the
            // other two services.
            get { return this.m_Generateur_Thermo_Refroidissement; }
        }

        #endregion

        #region Propriétés communes
        /// <summary>
        /// Propriétés - nombre systèmes indentiques
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim { 
                        get {
                            // Reads the heating generator only. This matches the other two
                            // services only because the setter below writes all three and nothing
                            // else in this class writes Rdim.
                            return this.m_Generateur_Thermo_Chauffage.Rdim;
                        }
                        set
                        {
                            // One count for the whole triple-service machine. Example: setting
                            // Rdim to 2 gives the heating, hot-water and cooling generators each
                            // 2. The attribute minimum of 1 is not checked here, so 0 or a
                            // negative value is passed on as it is.
                            this.m_Generateur_Thermo_Chauffage.Rdim = value;
                            this.m_Generateur_Thermo_Ecs.Rdim   = value;
                            this.m_Generateur_Thermo_Refroidissement.Rdim   = value;
                        }
        }

        /// <summary>
        /// Propriétés - index de priorité pour le chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        { 
            // Priority indices are kept per service, each only in its own generator, so heating,
            // hot water and cooling may rank this machine differently.
            get { return this.m_Generateur_Thermo_Chauffage.Idpriorite_Ch; }
            set { this.m_Generateur_Thermo_Chauffage.Idpriorite_Ch = value; }
        }
        /// <summary>
        /// Propriétés - index de priorité pour l'Ecs
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return this.m_Generateur_Thermo_Ecs.Idpriorite_Ecs; }
            set { this.m_Generateur_Thermo_Ecs.Idpriorite_Ecs = value; }
        }

        /// <summary>
        /// Propriétés - index de priorité pour le Refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Idpriorite_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Idpriorite_Fr = value; }
        }
       
        /// <summary>
        /// Propriétés - identifiant de la source en amont
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont
        { 
            // Reads heating only. The setter keeps all three generators on the same upstream
            // source.
            get { return this.m_Generateur_Thermo_Chauffage.Id_Source_Amont; }
            set
            { 
                // One upstream source serves all three services, so the same identifier goes to
                // each generator.
                this.m_Generateur_Thermo_Chauffage.Id_Source_Amont = value; 
                this.m_Generateur_Thermo_Ecs.Id_Source_Amont = value;
                this.m_Generateur_Thermo_Refroidissement.Id_Source_Amont = value;
            }
        } 

        #endregion

        #region Propriétés
        /// <summary>
        /// Propriétés - liste des systèmes themodynamiques en fonctionnement triple service
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement triple service", Value = "1")]
        public E_Systeme_Thermodynamique_Electrique_TripleService Sys_Thermo_ts
        { 
            get {return m_Sys_Thermo;}
            // The field is stored before the type is checked. If the value is not recognised,
            // Sys_Thermo_ts still returns that rejected value after the exception, while the three
            // generators keep the service types from the last accepted value.
            set { 
                    this.m_Sys_Thermo = value;

                    // Each accepted machine type sets the type of all three services in one step,
                    // so after a successful set the heating, hot-water and cooling generators
                    // always describe the same machine. Writing a service type through one of the
                    // internal generator properties breaks that agreement until Sys_Thermo_ts is
                    // assigned again.
                    if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_TripleService.Generateur_air_exterieur_eau)
                    { 
                        this.m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_eau;
                        this.m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs      = E_Systeme_Thermodynamique_Ecs.Pac_air_exterieur_eau;
                        this.m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_eau;
                    }
                    else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_TripleService.Generateur_eau_de_nappe_eau) 
                    {
                        this.m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_eau;
                        this.m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Pac_eau_de_nappe_eau;
                        this.m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_eau;
                    }
                    else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_TripleService.Generateur_eau_glycolee_eau) 
                    {
                        this.m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_glycolee_eau;
                        this.m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Pac_eau_glycolee_eau;
                        this.m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_eau_et_eau_glycolee_eau;
                    }
                    else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_TripleService.Generateur_air_ext_air_avec_prod_ecs)
                    {
                        // In the air-to-air case only heating and cooling become
                        // outdoor-air/recycled-air machines. Hot water keeps the outdoor-air/water
                        // type, the same as the air/water branch.
                        this.m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_exterieur_air_recycle;
                        this.m_Generateur_Thermo_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Pac_air_exterieur_eau;
                        this.m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_exterieur_air_recycle;                        
                    }
                    else
                    {
                        // Any value outside the four branches ends here, including an integer cast
                        // to the enum that names no member. Id_Fl_Amont answers Sans_objet for
                        // these same values.
                        throw new InputDataException("Le type de pompe à chaleur double service" + m_Sys_Thermo.ToString() + "n'est pas reconnu", this, "Sys_Thermo_ts");
                    }
                }
        }      
                
        /// <summary>
        /// Propriétés - Le générateur fonctionne en chauffage ou en refroidissement  : YACF et YCLF Les coefficients de performances sont-ils mesurés ou certifiés ?
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]     
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        { 
            // The data status is kept per service, so heating, cooling and hot water may each be
            // certified, measured or neither, independently.
            get { return this.m_Generateur_Thermo_Chauffage.Statut_Donnee; }
            set { this.m_Generateur_Thermo_Chauffage.Statut_Donnee = value; }
        }

          
        /// <summary>
        /// Propriétés - Indice de conditions aux limites aval instantane en chauffage - YTTGFL
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        { 
            // The boundary-temperature properties each serve one machine family and write only the
            // heating generator. Changing Sys_Thermo_ts does not clear the values stored for the
            // other families.
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch = value; }
        }

        /// <summary>
        /// Propriétés - Indice de conditions aux limites amont instantane en chauffage - YTTGFL
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch = value; }
        }

        /// <summary>
        /// Propriétés - Indice de conditions aux limites aval instantane en chauffage - YTTGFL
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Extrait_Air_Recycle_Ch
        { 
            // This maps to the heating generator's outdoor-air/recycled-air downstream value.
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle = value; }
        }

        /// <summary>
        /// Propriétés - Indice de conditions aux limites amont instantane en chauffage - YTTGFL
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Extrait_Air_Recycle_Ch
        { 
            // This maps to the heating generator's outdoor-air/recycled-air upstream value.
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle = value; }
        }
        /// <summary>
        /// Propriétés - Indice de conditions aux limites aval instantane en chauffage - YTTGFL (eau de nappe eau)
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau;}
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau = value;}
        }

        /// <summary>
        /// Propriétés - Indice de conditions aux limites amont instantane en chauffage - YTTGFL (eau de nappe eau)
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau = value; }
        }
        /// <summary>
        /// Propriétés - Indice de conditions aux limites aval instantane en chauffage - YTTGFL (eau glycolée /eau)
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau = value; }
        }

        /// <summary>
        /// Propriétés - Indice de conditions aux limites amont instantane en chauffage - YTTGFL (eau glycolée /eau)
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau = value; }
        }
        /// <summary>
        /// Propriétés - Indice de conditions aux limites amont instantane en chauffage - YTTGFL (eau glycolée /eau)
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch        {            
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Sol_Eau_Ch; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Sol_Eau_Ch = value; }
        }
        /// <summary>
        /// Propriétés - Indice de conditions aux limites aval instantane en chauffage - YTTGFL (eau glycolée /eau)
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Sol_Eau_Ch; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Sol_Eau_Ch = value; }
        }

        /// <summary>
        /// Propriétés - Matrice des COP
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch
        { 
            // XmlSerializer cannot write a two-dimensional array, so the matrix is ignored by it
            // and carried by Performance_DTO_Ch as a string. The matrix is stored only in the
            // heating generator, and the hot-water and cooling matrices are separate.
            get { return this.m_Generateur_Thermo_Chauffage.Performance; }
            set{ this.m_Generateur_Thermo_Chauffage.Performance = value; }
        }
               
        /// <summary>
        /// Proriétés - XMLSerialisation en chaine de caractère
        /// </summary>
        [XmlElement("Performance_Ch")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Ch
        {
            get
            {
                // Converts on every read, with a fresh Outils_Data each time. The same pattern
                // serves Pabs_DTO and COR_DTO for all three services.
                return new Outils_Data().ConvertDouble2DArrayToString(this.Performance_Ch);
            }
            set
            {
                // Loading replaces the whole heating matrix with the parsed array. Whatever matrix
                // was set before is not merged with it.
                this.Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }
        /// <summary>
        /// Propriétés - Matrice de Puissances absorbées (kW)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.Pabs;  }
            set { this.m_Generateur_Thermo_Chauffage.Pabs = value; }
        }
        /// <summary>
        /// Proriétés - XMLSerialisation en chaine de caractère
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ch
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Ch);
            }
            set
            {
                // Loading replaces the whole heating Pabs matrix with the parsed array.
                this.Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }
        /// <summary>
        /// Propriétés - Matrice des indicateurs de justification ou de certification (1 = certifié ou 2 = justifié)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min="0", Max="2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch
        { 
            // The cells hold 1 for certified and 2 for justified, and the attribute also admits 0.
            // The setter stores the array as given and does not check the cell values.
            get { return this.m_Generateur_Thermo_Chauffage.COR;  }
            set{ this.m_Generateur_Thermo_Chauffage.COR = value; }
        }
        /// <summary>
        /// Proriétés - XMLSerialisation en chaine de caractère
        /// </summary>
        [XmlElement("COR_Ch")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ch
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(this.COR_Ch);
            }
            set
            {
                // Loading replaces the whole heating COR matrix with the parsed array.
                this.COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }
              
        /// <summary>
        /// Propriétés - YCPIVD Statut de la valeur pivot : valeur saisie par l'utilisateur (1) ou valeur par défaut issue des caractéristiques de l'installation (2)
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        { 
            // The pivot status, Val_Cop and Val_Pabs are kept per service. They are used as values
            // when the service has no certified or justified performance.
            get { return this.m_Generateur_Thermo_Chauffage.Statut_Val_Pivot; }
            set { this.m_Generateur_Thermo_Chauffage.Statut_Val_Pivot = value; }
        }

        /// <summary>
        /// Propriétés - YCPI --Valeur pivot de la performance en chauffage 
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Val_Cop; }
            set { this.m_Generateur_Thermo_Chauffage.Val_Cop = value; }
        }

        /// <summary>
        /// Propriétés - YPDI --Valeur pivot des puissances absorbées en chauffage 
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Val_Pabs; }
            set { this.m_Generateur_Thermo_Chauffage.Val_Pabs = value; }
        }

        /// <summary>
        /// Propriétés - Le générateur fonctionne ou non au delà de la température limite de fonctionnement en chauffage 
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch
        { 
            // The stop-at-limit flag is kept per service, each only in its own generator.
            get { return this.m_Generateur_Thermo_Chauffage.Lim_Theta; }
            set { this.m_Generateur_Thermo_Chauffage.Lim_Theta = value; }
        }

        /// <summary>
        /// Propriétés - YTTGMX  Température maximale au delà de laquelle la machine ne peut plus fonctionner en chauffage   
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch
        { 
            // In heating the upper limit applies downstream (°C). The attribute gives a minimum of
            // 0 for this value but none for Theta_Min_Am_Ch.
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Max_Av;    }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Max_Av = value ;  }
        }

        /// <summary>
        /// Propriétés - YTTGMN Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch
        { 
            // In heating the lower limit applies upstream. The attribute sets no minimum, so
            // values below 0 °C are admitted.
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Min_Am;   }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Min_Am = value;  }
        }

        /// <summary>
        /// Propriétés - Le générateur fonctionne en avec des systèmes de refroidisseurs aircondenseurs ou eaucondenseurs 
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]  
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Refroidissement", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr 
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Statut_Donnee; }
            set { this.m_Generateur_Thermo_Refroidissement.Statut_Donnee = value; }
        }

        /// <summary>
        /// Propriétés - YTTGFS Indice de conditions aux limites aval instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
        {            
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFE Indice de conditions aux limites amont instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFS Indice de conditions aux limites aval instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air exterieur/air recycle en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {            
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFE Indice de conditions aux limites amont instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air exterieur/air recycle en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFLE Indice de conditions aux limites aval instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Air_Fr Theta_Aval_Eau_De_Nappe_Air_Fr
        {            
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Air_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Air_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFE Indice de conditions aux limites amont instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Air_Fr Theta_Amont_Eau_De_Nappe_Air_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Air_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Air_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFLEP Indice de conditions aux limites aval instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / eau en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Fr Theta_Aval_Eau_De_Nappe_Eau_Fr
        {            
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Eau_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Eau_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFE Indice de conditions aux limites amont instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / eau en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Fr Theta_Amont_Eau_De_Nappe_Eau_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Eau_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Eau_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFLEA Indice de conditions aux limites aval instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine  eau / air et eau de boucle / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_Air_Fr Theta_Aval_Eau_Air_Fr
        {            
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Air_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Air_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFE Indice de conditions aux limites amont instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine  eau / air et eau de boucle / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Air_Fr Theta_Amont_Eau_Air_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Air_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Air_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFLEV Indice de conditions aux limites aval instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait /air neuf en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr Theta_Aval_Air_Extrait_Air_Neuf_Fr
        {            
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Extrait_Air_Neuf_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Extrait_Air_Neuf_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFE Indice de conditions aux limites amont instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air neuf en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr Theta_Amont_Air_Extrait_Air_Neuf_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Extrait_Air_Neuf_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Extrait_Air_Neuf_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFLEVEP Indice de conditions aux limites aval instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau_Fr Theta_Aval_Eau_Eau_Fr
        {            
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Eau_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Eau_Fr = value; }
        }
        /// <summary>
        /// Propriétés - YTTGFE Indice de conditions aux limites amont instantané
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau_Fr Theta_Amont_Eau_Eau_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Eau_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Eau_Fr = value; }
        }        
     
        /// <summary>
        /// Propriétés - Matrice des COP
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min="0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Fr
        { 
            // The cooling matrix lives only in the cooling generator and is carried in XML by
            // Performance_DTO_Fr, for the same reason as the heating matrix.
            get { return this.m_Generateur_Thermo_Refroidissement.Performance; }
            set{ this.m_Generateur_Thermo_Refroidissement.Performance = value; }
        }
        /// <summary>
        /// Proriétés - XMLSerialisation en chaine de caractère
        /// </summary>
        [XmlElement("Performance_Fr")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Fr
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(this.Performance_Fr);
            }
            set
            {
                // Loading replaces the whole cooling matrix with the parsed array.
                this.Performance_Fr = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }
        /// <summary>
        /// Propriétés - Matrice de Puissances absorbées (kW)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Pabs;  }
            set { this.m_Generateur_Thermo_Refroidissement.Pabs = value; }
        }
        /// <summary>
        /// Proriétés - XMLSerialisation en chaine de caractère
        /// </summary>
        [XmlElement("Pabs_Fr")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Fr
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Fr);
            }
            set
            {
                // Loading replaces the whole cooling Pabs matrix with the parsed array.
                this.Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        } 
        /// <summary>
        /// Propriétés - Matrice des indicateurs de justification ou de certification (1 = Certifié ou 2 = Justifié)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2) en refroidissement.", Value = "0", Min = "0", Max="2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.COR;  }
            set{ this.m_Generateur_Thermo_Refroidissement.COR = value; }
        }

        /// <summary>
        /// Proriétés - XMLSerialisation en chaine de caractère
        /// </summary>
        [XmlElement("COR_Fr")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Fr
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(this.COR_Fr);
            }
            set
            {
                // Loading replaces the whole cooling COR matrix with the parsed array.
                this.COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }
              
        /// <summary>
        /// Propriétés - YCPIVD Statut de la valeur pivot : valeur saisie par l'utilisateur (1) ou valeur par défaut issue des caractéristiques de l'installation (2)
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Statut_Val_Pivot; }
            set { this.m_Generateur_Thermo_Refroidissement.Statut_Val_Pivot = value; }
        }

        /// <summary>
        /// Propriétés - YCPI --Valeur pivot de la performance en mode refroidissement 
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en refroidissement des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Val_Cop; }
            set { this.m_Generateur_Thermo_Refroidissement.Val_Cop = value; }
        }

        /// <summary>
        /// Propriétés - YPDI --Valeur pivot des puissances absorbées en mode refroidissement 
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Val_Pabs; }
            set { this.m_Generateur_Thermo_Refroidissement.Val_Pabs = value; }
        }

        /// <summary>
        /// Propriétés - Le générateur fonctionne ou non au delà de la température limite de fonctionnement en refroidissement
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Refroidissement", Value = "1")]
        public E_Lim_T Lim_Theta_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Lim_Theta; }
            set { this.m_Generateur_Thermo_Refroidissement.Lim_Theta = value; }
        }

        /// <summary>
        /// Propriétés - Température maximale au delà de laquelle la machine ne peut plus fonctionner en refroidissement  
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Refroidissement", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am_Fr
        { 
            // In cooling the stored limits are the reverse of heating: the maximum is read from
            // and written to the generator's upstream value.
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Max_Am; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Max_Am = value; }
        }

        /// <summary>
        /// Propriétés - YTTGMN Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Refroidissement", Unit = "°C", Value = "0")]
        public double Theta_Min_Av_Fr
        { 
            // In cooling the minimum is read from and written to the generator's downstream value.
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Min_Av; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Min_Av = value; }
        }

        /// <summary>
        /// Propriétés - Le générateur fonctionne en en Ecs 
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]  
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs 
        { 
            get { return this.m_Generateur_Thermo_Ecs.Statut_Donnee; }
            set { this.m_Generateur_Thermo_Ecs.Statut_Donnee = value; }
        }

        /// <summary>
        /// Propriétés - YTTGFLAES Indice des conditions aux limites aval Ecs pour la machine aire/eau 
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs 
        { 
            get { return this.m_Generateur_Thermo_Ecs.Theta_Aval_Air_Eau_Ecs; }
            set { this.m_Generateur_Thermo_Ecs.Theta_Aval_Air_Eau_Ecs = value; }
        }

        /// <summary>
        /// Propriétés - YTTGEAES Indice des conditions aux limites amont Ecs pour la machine aire/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs 
        { 
            get { return this.m_Generateur_Thermo_Ecs.Theta_Amont_Air_Eau_Ecs; }
            set { this.m_Generateur_Thermo_Ecs.Theta_Amont_Air_Eau_Ecs = value; }
        }

        /// <summary>
        /// Propriétés - YTTGFLNES Indice des conditions aux limites aval Ecs pour la machine eau de nappe/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs 
        { 
            get { return this.m_Generateur_Thermo_Ecs.Theta_Aval_Eau_De_Nappe_Eau_Ecs; }
            set { this.m_Generateur_Thermo_Ecs.Theta_Aval_Eau_De_Nappe_Eau_Ecs = value; }
        }

        /// <summary>
        /// Propriétés - YTTGENES Indice des conditions aux limites amont Ecs pour la machine eau de nappe/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs 
        { 
            get { return this.m_Generateur_Thermo_Ecs.Theta_Amont_Eau_De_Nappe_Eau_Ecs; }
            set { this.m_Generateur_Thermo_Ecs.Theta_Amont_Eau_De_Nappe_Eau_Ecs = value; }
        }

        /// <summary>
        /// Propriétés - YTTGFLEGYGES Indice des conditions aux limites aval Ecs pour la machine eau glycolée/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs 
        { 
            get { return this.m_Generateur_Thermo_Ecs.Theta_Aval_Eau_Glycolee_Eau_Ecs; }
            set { this.m_Generateur_Thermo_Ecs.Theta_Aval_Eau_Glycolee_Eau_Ecs = value; }
        }

        /// <summary>
        /// Propriétés - YTTGEGYGES Indice des conditions aux limites amont Ecs pour la machine eau glycolée/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs 
        { 
            get { return this.m_Generateur_Thermo_Ecs.Theta_Amont_Eau_Glycolee_Eau_Ecs; }
            set { this.m_Generateur_Thermo_Ecs.Theta_Amont_Eau_Glycolee_Eau_Ecs = value; }
        }
        
        /// <summary>
        /// Propriétés - Indice des conditions aux limites aval Ecs pour la machine sol/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs        
        { 
            get { return this.m_Generateur_Thermo_Ecs.Theta_Aval_Sol_Eau_Ecs; }
            set { this.m_Generateur_Thermo_Ecs.Theta_Aval_Sol_Eau_Ecs = value; }
        }

        /// <summary>
        /// Propriétés - Indice des conditions aux limites amont Ecs pour la machine sol/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs 
        {            
            get { return this.m_Generateur_Thermo_Ecs.Theta_Amont_Sol_Eau_Ecs; }
            set { this.m_Generateur_Thermo_Ecs.Theta_Amont_Sol_Eau_Ecs = value; }
        }
        
        /// <summary>
        /// Propriétés - Matrice des COP
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS", Value = "0", Min="0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ecs
        { 
            // The hot-water matrix lives only in the hot-water generator and is carried in XML by
            // Performance_DTO_Ecs.
            get { return this.m_Generateur_Thermo_Ecs.Performance; }
            set{ this.m_Generateur_Thermo_Ecs.Performance = value; }
        }

        /// <summary>
        /// Proriétés - XMLSerialisation en chaine de caractère
        /// </summary>
        [XmlElement("Performance_Ecs")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Ecs
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(this.Performance_Ecs);
            }
            set
            {
                // Loading replaces the whole hot-water matrix with the parsed array.
                this.Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Propriétés - Matrice de Puissances absorbées (kW)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ecs
        { 
            get { return this.m_Generateur_Thermo_Ecs.Pabs;  }
            set { this.m_Generateur_Thermo_Ecs.Pabs = value; }
        }
        /// <summary>
        /// Proriétés - XMLSerialisation en chaine de caractère
        /// </summary>
        [XmlElement("Pabs_Ecs")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ecs
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Ecs);
            }
            set
            {
                // Loading replaces the whole hot-water Pabs matrix with the parsed array.
                this.Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }
        /// <summary>
        /// Propriétés - Matrice des indicateurs de justification ou de certification (1 = certifié ou 2 = justifié)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min="0", Max="2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs
        { 
            get { return this.m_Generateur_Thermo_Ecs.COR;  }
            set{ this.m_Generateur_Thermo_Ecs.COR = value; }
        }
        /// <summary>
        /// Proriétés - XMLSerialisation en chaine de caractère
        /// </summary>
        [XmlElement("COR_Ecs")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ecs
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(this.COR_Ecs);
            }
            set
            {
                // Loading replaces the whole hot-water COR matrix with the parsed array.
                this.COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Propriétés - YCPIVD Statut de la valeur pivot : valeur saisie par l'utilisateur (1) ou valeur par défaut issue des caractéristiques de l'installation (2)
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        { 
            get { return this.m_Generateur_Thermo_Ecs.Statut_Val_Pivot; }
            set { this.m_Generateur_Thermo_Ecs.Statut_Val_Pivot = value; }
        }

        /// <summary>
        /// Propriétés - YCPI --Valeur pivot de la performance en Ecs 
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ecs
        {
            get { return this.m_Generateur_Thermo_Ecs.Val_Cop; }
            set { this.m_Generateur_Thermo_Ecs.Val_Cop = value; }
        }

        /// <summary>
        /// Propriétés - YPDI --Valeur pivot des puissances absorbées en Ecs 
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs
        {
            get { return this.m_Generateur_Thermo_Ecs.Val_Pabs; }
            set { this.m_Generateur_Thermo_Ecs.Val_Pabs = value; }
        }
        /// <summary>
        /// Propriétés - Le générateur fonctionne ou non au delà de la température limite de fonctionnement en Ecs 
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs
        { 
            get { return this.m_Generateur_Thermo_Ecs.Lim_Theta; }
            set { this.m_Generateur_Thermo_Ecs.Lim_Theta = value; }
        }

        /// <summary>
        /// Propriétés - YTTGMX  Température maximale au delà de laquelle la machine ne peut plus fonctionner en Ecs   
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs
        {
            // Hot water follows the heating layout: the maximum applies downstream and the minimum
            // upstream.
            get { return this.m_Generateur_Thermo_Ecs.Theta_Max_Av; }
            set { this.m_Generateur_Thermo_Ecs.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Propriétés - YTTGMN Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs
        { 
            get { return this.m_Generateur_Thermo_Ecs.Theta_Min_Am; }
            set { this.m_Generateur_Thermo_Ecs.Theta_Min_Am = value; }
        }

        /// <summary>
        /// Propriétés - YH11 (idenfié par CONDI dans CH2010) Statut de la définition des performances à charge partielle : valeur saisie par l'utilisateur (1) ou issue des caractéristiques de l'installation (2)
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut; }
            // The hot-water generator also takes this status, and Statut_Fonct_Part_Fr writes it
            // too. Hot water therefore ends with whichever of the two was set last, while the
            // getter reports only the heating value.
            set { this.m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut = value;
                  this.m_Generateur_Thermo_Ecs.Valeur_Declaree_Defaut = value;}
        }

        /// <summary>
        /// Propriétés - YFT1 (idenfié par COMPA dans CH2010) : le compresseur fonctionne en tout ou rien (1) ou en module d'air fonctionnement (2)
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur; }
            // Hot water shares the compressor mode with heating here and with cooling through
            // Fonctionnement_Compresseur_Fr. The last of the two setters to run decides the value
            // hot water keeps.
            set { this.m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur = value;
                  this.m_Generateur_Thermo_Ecs.Fonctionnement_Compresseur = value;}
        }

        /// <summary>
        /// Propriétés - YFT2 (idenfié par COR dans CH2010) : Statut des valeurs utilisées dans le fonctionnement continu
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu; }
            // Written to heating and hot water. Statut_Fonctionnement_Continu_Fr also writes hot
            // water, so the order of assignment decides the value hot water keeps.
            set { this.m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu = value;
                  this.m_Generateur_Thermo_Ecs.Statut_Fonctionnement_Continu = value;}
        }

        /// <summary>
        /// Propriétés - YLRCONT1 (identifié par LRLF dans CH2010) : Taux de charge minimum en mode comtinu en chauffage
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max="1")]
        public double LRcontmin_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.LRcontmin; }
            // The hot-water generator shares this value with heating here and with cooling through
            // LRcontmin_Fr, so it keeps whichever was written last. Example: setting LRcontmin_Ch
            // to 0.3 and then LRcontmin_Fr to 0.5 leaves heating at 0.3, cooling at 0.5 and hot
            // water at 0.5, while LRcontmin_Ch still reads 0.3. The attribute bounds of 0 to 1 are
            // not checked by this setter.
            set { this.m_Generateur_Thermo_Chauffage.LRcontmin = value;
                  this.m_Generateur_Thermo_Ecs.LRcontmin = value;}
        }

        /// <summary>
        /// Propriétés - YLRCONT2 (identifié par CCPLCONTM dans CH2010) : Correction de performance à LRcontmin en chauffage
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max="2")]
        public double CCP_LRcontmin_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.CCP_LRcontmin; }
            // Written to heating and hot water. CCP_LRcontmin_Fr also writes hot water, so the
            // last of the two setters wins there. The attribute range of 0 to 2 is not checked by
            // this setter.
            set { this.m_Generateur_Thermo_Chauffage.CCP_LRcontmin = value;
                  this.m_Generateur_Thermo_Ecs.CCP_LRcontmin = value;}
        }

        /// <summary>
        /// Propriétés - YTXSSMC (identifié par COR dans CH2010) Statut du Taux : Certifie ou justifié (1), Valeur par défaut (2) ou mesurée (3)"
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux en Chauffage", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.Statut_Taux; }
            // This class writes Statut_Taux only to heating and hot water. The cooling generator's
            // status is never set here.
            set { this.m_Generateur_Thermo_Chauffage.Statut_Taux = value;
                  this.m_Generateur_Thermo_Ecs.Statut_Taux = value;}
        }

        /// <summary>
        /// Propriétés - YTXGSMC (identifié par CCPLCONTM dans CH2010) : Taux aux auxiliaires en mode comtinu" YTXSSMC Statut du Taux Taux en chauffage
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage", Value = "0", Min = "0", Max="1")]
        public double Taux_Ch
        { 
            get { return this.m_Generateur_Thermo_Chauffage.Taux; }
            // Written to heating and hot water only; the cooling generator's Taux is never set by
            // this class. The attribute range of 0 to 1 is not checked by this setter.
            set { this.m_Generateur_Thermo_Chauffage.Taux = value;
                  this.m_Generateur_Thermo_Ecs.Taux = value;}
        }

        /// <summary>
        /// Propriétés - Typolgie du système d'émission
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch
        {        
            // Unlike the part-load settings above, the emitter type goes to heating only, and hot
            // water is not touched.
            get { return this.m_Generateur_Thermo_Chauffage.Typo_Emetteur; }
            set { this.m_Generateur_Thermo_Chauffage.Typo_Emetteur = value; }
        }

        /// <summary>
        /// Propriétés - YH11 (idenfié par CONDI dans CH2010) Statut de la définition des performances à charge partielle : valeur saisie par l'utilisateur (1) ou issue des caractéristiques de l'installation (2)
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle Refroidissement", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut; }
            // Hot water is written here as well as in Statut_Fonct_Part_Ch, so after loading it
            // holds whichever of the two was assigned last.
            set { this.m_Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut = value;
                  this.m_Generateur_Thermo_Ecs.Valeur_Declaree_Defaut = value; }
        }

        /// <summary>
        /// Propriétés - YFT1 (idenfié par COMPA dans CH2010) : le compresseur fonctionne en tout ou rien (1) ou en module d'air fonctionnement (2)
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en Refroidissement", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur; }
            // Shares hot water with Fonctionnement_Compresseur_Ch. The last assignment of either
            // decides the hot-water compressor mode.
            set { this.m_Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur = value;
                  this.m_Generateur_Thermo_Ecs.Fonctionnement_Compresseur = value;}
        }

        /// <summary>
        /// Propriétés - YFT2 (idenfié par COR dans CH2010) : Statut des valeurs utilisées dans le fonctionnement continu
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en Refroidissement", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu; }
            // Shares hot water with Statut_Fonctionnement_Continu_Ch. The last assignment of
            // either decides the hot-water status.
            set { this.m_Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu = value;  
                  this.m_Generateur_Thermo_Ecs.Statut_Fonctionnement_Continu = value;}
        }

        /// <summary>
        /// Propriétés - YLRCONT1 (identifié par LRLF dans CH2010) : Taux de charge minimum en mode comtinu en Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en Refroidissement", Value = "0", Min = "0", Max="1")]
        public double LRcontmin_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.LRcontmin; }
            // Shares hot water with LRcontmin_Ch, so the later of the two setters fixes the
            // hot-water minimum load ratio. See the example on LRcontmin_Ch.
            set { this.m_Generateur_Thermo_Refroidissement.LRcontmin = value;
                  this.m_Generateur_Thermo_Ecs.LRcontmin = value;}
        }
        /// <summary>
        /// Propriétés - YLRCONT2 (identifié par CCPLCONTM dans CH2010) : Correction de performance à LRcontmin en Refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en Refroidissement", Value = "0", Min = "0", Max="2")]
        public double CCP_LRcontmin_Fr
        { 
            get { return this.m_Generateur_Thermo_Refroidissement.CCP_LRcontmin; }
            // Shares hot water with CCP_LRcontmin_Ch. The later of the two setters fixes the
            // hot-water correction.
            set { this.m_Generateur_Thermo_Refroidissement.CCP_LRcontmin = value; 
                  this.m_Generateur_Thermo_Ecs.CCP_LRcontmin = value;}
        }

        /// <summary>
        /// Propriétés - Typolgie du système d'émission
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le Refroidissement", Value = "1")]
        public E_Emetteur Typo_Emetteur_Fr
        {        
            // Goes to cooling only, and hot water is not touched.
            get { return this.m_Generateur_Thermo_Refroidissement.Typo_Emetteur; }
            set { this.m_Generateur_Thermo_Refroidissement.Typo_Emetteur = value; }
        }

        #endregion

        #region Méthodes publiques
        #endregion

        #region Méthodes internes

 
        /// <summary>
        /// Retourne LA valeur de l'identifiant du fluide en amont 
        /// </summary>
        [XmlIgnore]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            get
            {
                // The upstream fluid is not stored. It is worked out from the selected
                // triple-service type on every read, so it follows Sys_Thermo_ts as soon as that
                // changes. The four cases must stay in step with the four branches of the
                // Sys_Thermo_ts setter: a type accepted there without a case here reports
                // Sans_objet.
                switch (Sys_Thermo_ts)
                {
                    case E_Systeme_Thermodynamique_Electrique_TripleService.Generateur_air_exterieur_eau:
                        return RT_Id_Fl_Amont.Air;                        

                    case E_Systeme_Thermodynamique_Electrique_TripleService.Generateur_eau_de_nappe_eau:
                        // Water-table and glycol-water machines both report Eau, so the upstream
                        // fluid alone cannot tell these two types apart.
                        return RT_Id_Fl_Amont.Eau;

                    case E_Systeme_Thermodynamique_Electrique_TripleService.Generateur_eau_glycolee_eau:
                        return RT_Id_Fl_Amont.Eau;

                    case E_Systeme_Thermodynamique_Electrique_TripleService.Generateur_air_ext_air_avec_prod_ecs:
                        return RT_Id_Fl_Amont.Air;  

                    default:
                        // Reached for any value outside the four listed types.
                        return RT_Id_Fl_Amont.Sans_objet;
                }
            }
        }

        #endregion

        #region Méthodes Héritées
        #endregion
    }
}
