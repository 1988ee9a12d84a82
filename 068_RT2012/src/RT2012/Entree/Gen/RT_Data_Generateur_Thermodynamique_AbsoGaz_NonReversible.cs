/*
 * Holds the input data for a gas-fired absorption thermodynamic generator that serves one mode at
 * a time. Id_FouGen_Mod picks the mode: heating, domestic hot water or cooling. Each mode keeps
 * its machine type in its own enum field. Most properties are plain wrappers over private fields
 * and carry DataContract, XmlSerializer and RentaRo editor attributes. Two read-only properties,
 * PositionValeurPivot and Id_Fl_Amont, are computed from the mode and that mode's machine-type
 * field, so both need those two fields set consistently. The four performance matrices are stored
 * as double[,] and reach XmlSerializer through string twins that Outils_Data converts on every
 * read and write.
 */
#undef DEBUG
#define TRACE

using System;
using System.Xml.Serialization;
using System.Xml;
using RentaRo;

using System.Runtime.Serialization;
using System.Runtime.InteropServices;
using ComponentModelAlias = System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Linq.Expressions;

using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Entree;
using System.ComponentModel;



namespace RT2012.Entree.Gen
{
    /// <summary>Générateur thermodynamique gaz basse température non inverse ( Id_FouGen_Mode7 )  </summary>
    [ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [DataContract()]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible))]
    [XmlRoot("Generateur_Thermodynamique_Gaz_NonReversible")]
    public class RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible : RT_Data_Generateur_Thermodynamique
    {
        /// <summary>Protected storage for member defined Rdim in base class.</summary>
	    protected int m_Rdim;

        /// <summary>Protected storage for member defined Id_FouGen_Mod in base class.</summary>
	    protected E_Id_FouGen_Mode7 m_Id_FouGen_Mod;

        // ---------- Members ----------
        private E_Systeme_Thermodynamique_Absorption_Chauffage m_Sys_Thermo_Abso_Ch;
        /// <summary>
        /// Machine type that matters only when Id_FouGen_Mod is Refroidissement. It selects the
        /// temperature grids in PositionValeurPivot and the upstream fluid in Id_Fl_Amont.
        /// </summary>
        private E_Systeme_Thermodynamique_Absorption_Refroidissement m_Sys_Thermo_Abso_Fr;
        /// <summary>
        /// Machine type read only when Id_FouGen_Mod is ECS. Any value other than the three cases
        /// handled in PositionValeurPivot makes that property throw.
        /// </summary>
        private E_Systeme_Thermodynamique_Absorption_Ecs m_Sys_Thermo_Abso_Ecs;
        /// <summary>
        /// Backing field for the yes/no water-or-flue-gas exchanger flag. Whether that value is
        /// declared or a default is stored separately in m_Statut_Echangeur.
        /// </summary>
        private RT_Oui_Non m_Echangeur_Eau_Ch_Fumee;
        /// <summary>
        /// Tells whether the burner operating mode in m_Fonctionnement_Bruleur is a declared value
        /// or a default one. Both are exposed without any extra logic.
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Bruleur;
        private E_Fonctionnement_Bruleur m_Fonctionnement_Bruleur;
        /// <summary>
        /// Declared-or-default status for the exchanger setting held in m_Echangeur_Eau_Ch_Fumee.
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Echangeur;
        /// <summary>
        /// Downstream temperature choice for the classic air/water machine. Each of the Theta enum
        /// fields that follow belongs to one machine kind and one mode.
        /// </summary>
        private E_Temperatures_Aval_Air_Eau_classique m_Theta_Aval_Air_Eau_classique;
        /// <summary>
        /// Upstream temperature choice for air/water machines, exposed as Theta_Amont_Air_Eau.
        /// </summary>
        private E_Temperatures_Amont_Air_Exterieur m_Theta_Amont_Air_Eau;
        private E_Temperatures_Aval_Air_Eau_haute_temperature m_Theta_Aval_Air_Eau_haute_temperature;
        private E_Temperatures_Aval_Eau_glycolee_Eau_classique m_Theta_Aval_Eau_glycolee_Eau_classique;
        private E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP m_Theta_Amont_Eau_Glycolee_Eau;
        private E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature m_Theta_Aval_Eau_glycolee_Eau_haute_temperature;
        private E_Temperatures_Amont_Eau_Eau m_Theta_Amont_Eau_Eau;
        private E_Temperatures_Aval_Eau_Eau m_Theta_Aval_Eau_Eau;
        private E_Temperatures_Aval_ECS m_Theta_Aval_ECS;
        /// <summary>
        /// Upstream temperature choice for the air/water machine in cooling, kept apart from the
        /// heating field m_Theta_Amont_Air_Eau.
        /// </summary>
        private E_Temperatures_Amont_Air_Eau m_Theta_Amont_Air_Eau_Fr;
        /// <summary>
        /// Downstream temperature choice for air/water and water/water chillers in cooling, exposed
        /// as Theta_Aval_Air_Eau_Fr.
        /// </summary>
        private E_Temperatures_Aval_Refroidisseur_Eau_Eau m_Theta_Aval_Air_Eau_Fr;
        /// <summary>
        /// Upstream temperature choice for water/water chillers in cooling, exposed as
        /// Theta_Amont_Eau_Tour.
        /// </summary>
        private E_Temperatures_Amont_Eau_Tour m_Theta_Amont_Eau_Tour;
        /// <summary>
        /// Full-load performance matrix. GUE is marked XmlIgnore, so it reaches XML only as text
        /// through GUE_DTO.
        /// </summary>
        private double[,] m_GUE;
        /// <summary>
        /// Full-load absorbed power matrix in kW. Like m_GUE, it is written to XML only through
        /// Pabs_DTO.
        /// </summary>
        private double[,] m_Pabs;
        /// <summary>
        /// Full-load auxiliary power matrix in kW, written to XML through Paux_pc_DTO.
        /// </summary>
        private double[,] m_Paux_pc;
        /// <summary>
        /// Per-cell indicator matrix, limited by the editor to 0..2. By its property title, 1 marks
        /// a certified value and 2 a justified one.
        /// </summary>
        private double[,] m_COR;
        /// <summary>
        /// Tells whether the machine stops at source temperature limits. The four limit
        /// temperatures below are the bounds that flag refers to.
        /// </summary>
        private E_Lim_T m_Lim_Theta;
        /// <summary>
        /// Maximum downstream temperature in °C. The editor minimum is 0.
        /// </summary>
        private double m_Theta_Max_Av;
        /// <summary>
        /// Minimum upstream temperature in °C. Unlike the maxima, it has no editor minimum, so
        /// negative outdoor limits can be entered.
        /// </summary>
        private double m_Theta_Min_Am;
        private double m_Theta_Max_Am;
        private double m_Theta_Min_Av;
        /// <summary>
        /// Link to an upstream source elsewhere in the project, through the RentaRo link path on
        /// Id_Source_Amont. That override carries no DataMember attribute.
        /// </summary>
        private int m_Id_Source_Amont;
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Autres_Donnees;
        /// <summary>
        /// Minimum continuous load ratio, limited by the editor to 0..1, and the load at which
        /// CCP_LRcontmin applies.
        /// </summary>
        private double m_LRcontmin;
        /// <summary>
        /// Performance correction factor at LRcontmin, limited by the editor to 0..2.
        /// </summary>
        private double m_CCP_LRcontmin;
        private E_Emetteur m_Typo_Emetteur;
        private E_Cycle_Fr m_Cycle_Fr;
        /// <summary>
        /// Heating priority index. The editor default and minimum are both 1, as for the
        /// refrigeration and hot-water indices below.
        /// </summary>
        private int m_Idpriorite_Ch;
        private int m_Idpriorite_Fr;
        private int m_Idpriorite_Ecs;
        /// <summary>
        /// Whether certified or measured full-load performance exists. Per the titles, the pivot
        /// values below serve when it does not.
        /// </summary>
        private E_Existe_Valeur_Certifiee m_Statut_Donnee;
        /// <summary>
        /// Declared (1) or default (2) status of m_Val_GUE.
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_GUE_Pivot;
        /// <summary>
        /// Declared (1) or default (2) status of m_Val_Paux_pc.
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Paux_Pivot;
        /// <summary>
        /// Declared pivot performance, used in place of the GUE matrix when no certified or
        /// justified values exist.
        /// </summary>
        private double m_Val_GUE;
        private double m_Val_Pabs;
        private double m_Val_Paux_pc;
        /// <summary>
        /// Auxiliary power at zero load, entered in W, while the full-load auxiliary values are in
        /// kW.
        /// </summary>
        private double m_Paux0;
        /// <summary>
        /// Gas combustion efficiency on lower heating value, entered in percent, with the editor
        /// capped at 150.
        /// </summary>
        private double m_Rdt_Comp;
        /// <summary>
        /// Standby losses in W, measured at a 40 °C gap between the machine and its ambient.
        /// </summary>
        private double m_Pertes_40deg;
        #region Constructeurs
        /// <summary>Nouvelle instance de RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible</summary>
        public RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible() { }
        #endregion

        /// <summary>Destructeur permettant de libérer la mémoire</summary>
        ~RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible() { }

        #region Accesseurs


        #endregion


        /// <summary>
        /// Permet de retourner la position de la valeur pivot sous forme d'un PointPivot
        /// </summary>
        [XmlIgnore()]
        public PointPivot PositionValeurPivot
        {
            // Builds a new PointPivot on each read. It chooses a fixed upstream grid, a downstream
            // grid and an index pair from Id_FouGen_Mod and that mode's machine-type field, then
            // reads the two pivot temperatures from the grids. If the mode or machine type matches
            // no listed case, it throws InputDataException naming the field to fill, so callers
            // must set both first.
            get
            {
                // A fresh instance per call, so changing a returned point does not affect later
                // reads.
                var pt = new PointPivot();
                // Both grids stay null until a case assigns them. Every path that reaches the
                // indexing below has assigned both, because each default branch throws first.
                double[] Theta_Amont = null;
                double[] Theta_aval = null;


                // Only the enum belonging to the chosen mode is read. For example,
                // Sys_Thermo_Abso_Fr is ignored while the mode is Chauffage.
                if (Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    switch (Sys_Thermo_Abso_Ch)
                    {
                        // Air-source classic machine: five outdoor upstream points and four
                        // downstream water points. Index 2 gives 45 °C downstream and index 3
                        // gives 7 °C upstream.
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique:
                            Theta_Amont = new double[] { -15, -7, 2, 7, 20 };
                            Theta_aval = new double[] { 30, 35, 45, 50 };
                            pt.PosAval = 2;
                            pt.PosAmont = 3; // T7
                            break;
                        // The high-temperature variant adds a 60 °C downstream point but keeps the
                        // heating pivot at 45 °C / 7 °C with the same indices.
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature:
                            Theta_Amont = new double[] { -15, -7, 2, 7, 20 }; 
                            Theta_aval = new double[] { 30, 35, 45, 50, 60 }; 
                            pt.PosAval = 2;
                            pt.PosAmont = 3; // T7
                            break;
                        // Glycol-water source with its own upstream grid. Index 0 gives -2.5 °C
                        // upstream, and downstream index 2 gives 45 °C.
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_classique:
                            Theta_Amont = new double[] { -2.5, 2.5, 7.5, 12.5, 17.5 }; 
                            Theta_aval = new double[] { 30, 35, 45, 50 }; 
                            pt.PosAval = 2;
                            pt.PosAmont = 0;
                            break;
                        // Same upstream grid and pivot as the classic glycol case (-2.5 °C / 45
                        // °C). Only the downstream grid gains the 60 °C point.
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_haute_temperature:
                            Theta_Amont = new double[] { -2.5, 2.5, 7.5, 12.5, 17.5 };
                            Theta_aval = new double[] { 30, 35, 45, 50, 60 };
                            pt.PosAval = 2;
                            pt.PosAmont = 0;
                            break;
                        // The water/water upstream grid has just four points. Index 1 gives 7.5 °C
                        // upstream, with 45 °C downstream.
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau:
                            Theta_Amont = new double[] { 2.5, 7.5, 12.5, 17.5 }; 
                            Theta_aval = new double[] { 30, 35, 45, 50, 60 };
                            pt.PosAval = 2;
                            pt.PosAmont = 1;
                            break;
                        default:
                            // Reached for any Sys_Thermo_Abso_Ch value not listed above. The
                            // exception passes the object and the field name so the caller can
                            // locate the bad input.
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Ch.", this, "Sys_Thermo_Abso_Ch");
                    }
                }
                else if (Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    // Hot-water machines use a separate enum with no classic low-temperature
                    // variants. Each case puts the downstream pivot on the last grid point.
                    switch (Sys_Thermo_Abso_Ecs)
                    {
                        // Index 4 of the five-point downstream grid gives 60 °C, and upstream
                        // index 3 gives 7 °C outdoor.
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature:
                            Theta_Amont = new double[] { -15, -7, 2, 7, 20 }; 
                            Theta_aval = new double[] { 30, 35, 45, 50, 60 }; 
                            pt.PosAval = 4; // T60 
                            pt.PosAmont = 3; // T7
                            break;
                        // The hot-water pivot for the glycol-water source is 60 °C downstream and
                        // -2.5 °C upstream.
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_glycolee_eau_haute_temperature:
                            Theta_Amont = new double[] { -2.5, 2.5, 7.5, 12.5, 17.5 }; 
                            Theta_aval = new double[] { 30, 35, 45, 50, 60 };
                            pt.PosAval = 4; // T60 
                            pt.PosAmont = 0;
                            break;
                        // The hot-water pivot for water/water is 60 °C downstream and 7.5 °C
                        // upstream, read from the four-point upstream grid.
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_eau:
                            Theta_Amont = new double[] { 2.5, 7.5, 12.5, 17.5 }; 
                            Theta_aval = new double[] { 30, 35, 45, 50, 60 };
                            pt.PosAval = 4; // T60 
                            pt.PosAmont = 1;
                            break;
                        default:
                            // Reached for any Sys_Thermo_Abso_Ecs value not listed above. It names
                            // that field in the exception.
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Ecs.", this, "Sys_Thermo_Abso_Ecs");
                    }
                }
                else if (Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // In cooling, the downstream grid holds chilled-water temperatures from 4 to
                    // 26 °C, and the upstream grid depends on the heat-rejection source.
                    switch (Sys_Thermo_Abso_Fr)
                    {
                        // Index 1 gives 9.5 °C chilled water, and index 3 gives 35 °C outdoor air.
                        case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau:
                            Theta_Amont = new double[] { 5, 15, 25, 35, 45 };
                            Theta_aval = new double[] { 4, 9.5, 15, 20.5, 26 };
                            pt.PosAval = 1;
                            pt.PosAmont = 3; // T35
                            break;
                        // Same indices on a shifted upstream grid, so the pivot is 9.5 °C
                        // downstream and 32.5 °C upstream.
                        case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau:
                            Theta_Amont = new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 }; 
                            Theta_aval = new double[] { 4, 9.5, 15, 20.5, 26 };
                            pt.PosAval = 1;
                            pt.PosAmont = 3;
                            break;
                        default:
                            // Reached for any Sys_Thermo_Abso_Fr value not listed above.
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Fr.", this, "Sys_Thermo_Abso_Fr");
                    }
                }
                else
                {
                    // Any mode other than the three handled services ends here, before any grid is
                    // read.
                    throw new InputDataException("Impossible de retourner la position de la valeur pivot : le poste de la machine n'est spécifié. Remplir le champ Id_FouGen_Mod.", this, "Id_FouGen_Mod");
                }

                // Each hard-coded index lies inside its grid's length. Resizing a grid means
                // checking the matching PosAval or PosAmont, or this lookup can go out of range.
                pt.ThetaAval = Theta_aval[pt.PosAval];
                pt.ThetaAmont = Theta_Amont[pt.PosAmont];

                return pt;
            }
            
        }

        #region Données d'entrée

        /// <summary>Type des services autorisés pour un générateur themodynamique</summary>
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur themodynamique", Value = "1")]
        [RentaRo_Group("Mode de fonctionnement")]
        [DataMember()]
        public new E_Id_FouGen_Mode7 Id_FouGen_Mod { get { return m_Id_FouGen_Mod; } set { m_Id_FouGen_Mod = value; } }

        /// <summary>Indice de priorité en chauffage</summary>
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        [DataMember()]
        public int Idpriorite_Ch { get { return m_Idpriorite_Ch; } set { m_Idpriorite_Ch = value; } }

        /// <summary>Indice de priorité en refroidissement</summary>
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        [DataMember()]
        public int Idpriorite_Fr { get { return m_Idpriorite_Fr; } set { m_Idpriorite_Fr = value; } }

        /// <summary>Indice de priorité en Ecs</summary>
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        [DataMember()]
        public int Idpriorite_Ecs { get { return m_Idpriorite_Ecs; } set { m_Idpriorite_Ecs = value; } }

        /// <summary>Nombre de générateurs identiques</summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        [DataMember()]
        public override int Rdim { get { return m_Rdim; } set { m_Rdim = value; } }

        /// <summary>Liste des systèmes themodynamiques en fonctionnement chauffage</summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        [DataMember()]
        public E_Systeme_Thermodynamique_Absorption_Chauffage Sys_Thermo_Abso_Ch { get { return m_Sys_Thermo_Abso_Ch; } set { m_Sys_Thermo_Abso_Ch = value; } }

        /// <summary>Liste des systèmes themodynamiques en fonctionnement Refroidissement</summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        [DataMember()]
        public E_Systeme_Thermodynamique_Absorption_Refroidissement Sys_Thermo_Abso_Fr { get { return m_Sys_Thermo_Abso_Fr; } set { m_Sys_Thermo_Abso_Fr = value; } }

        /// <summary>Liste des systèmes themodynamiques en fonctionnement ECS</summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement ECS", Value = "1")]
        [DataMember()]
        public E_Systeme_Thermodynamique_Absorption_Ecs Sys_Thermo_Abso_Ecs { get { return m_Sys_Thermo_Abso_Ecs; } set { m_Sys_Thermo_Abso_Ecs = value; } }

        /// <summary>Identifiant de la source amont</summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont { get { return m_Id_Source_Amont; } set { m_Id_Source_Amont = value; } }

        /// <summary>Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées</summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        [RentaRo_Group("Performances à pleine charge")]
        [DataMember()]
        public E_Existe_Valeur_Certifiee Statut_Donnee { get { return m_Statut_Donnee; } set { m_Statut_Donnee = value; } }

        /// <summary>Types de cycle de machine</summary>
        [RentaRo_Property(Title = "Types de cycle de machine", Value = "1")]
        [DataMember()]
        public E_Cycle_Fr Cycle_Fr { get { return m_Cycle_Fr; } set { m_Cycle_Fr = value; } }

        /// <summary>Valeurs des températures amont pour la machine air / eau</summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air / eau", Value = "1")]
        [DataMember()]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau { get { return m_Theta_Amont_Air_Eau; } set { m_Theta_Amont_Air_Eau = value; } }

        /// <summary>Valeurs des températures amont pour la machine eau glycolée / eau</summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée / eau", Value = "1")]
        [DataMember()]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP Theta_Amont_Eau_Glycolee_Eau { get { return m_Theta_Amont_Eau_Glycolee_Eau; } set { m_Theta_Amont_Eau_Glycolee_Eau = value; } }

        /// <summary>Valeurs des températures amont pour la machine eau de nappe / eau</summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / eau", Value = "1")]
        [DataMember()]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau { get { return m_Theta_Amont_Eau_Eau; } set { m_Theta_Amont_Eau_Eau = value; } }

        /// <summary>Valeurs des températures amont pour la machine air / eau en fonctionnement refroidissement</summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air / eau en fonctionnement refroidissement", Value = "1")]
        [DataMember()]
        public E_Temperatures_Amont_Air_Eau Theta_Amont_Air_Eau_Fr { get { return m_Theta_Amont_Air_Eau_Fr; } set { m_Theta_Amont_Air_Eau_Fr = value; } }

        /// <summary>Valeurs des températures amont pour la machine eau / eau en fonctionnement refroidissement</summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau en fonctionnement refroidissement", Value = "1")]
        [DataMember()]
        public E_Temperatures_Amont_Eau_Tour Theta_Amont_Eau_Tour { get { return m_Theta_Amont_Eau_Tour; } set { m_Theta_Amont_Eau_Tour = value; } }

        /// <summary>Valeurs des températures aval pour la machine air / eau classique</summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau classique", Value = "1")]
        [DataMember()]
        public E_Temperatures_Aval_Air_Eau_classique Theta_Aval_Air_Eau_classique { get { return m_Theta_Aval_Air_Eau_classique; } set { m_Theta_Aval_Air_Eau_classique = value; } }

        /// <summary>Valeurs des températures aval pour la machine air / eau haute température</summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau haute température", Value = "1")]
        [DataMember()]
        public E_Temperatures_Aval_Air_Eau_haute_temperature Theta_Aval_Air_Eau_haute_temperature { get { return m_Theta_Aval_Air_Eau_haute_temperature; } set { m_Theta_Aval_Air_Eau_haute_temperature = value; } }

        /// <summary>Valeurs des températures aval pour la machine eau glycolée / eau classique</summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau classique", Value = "1")]
        [DataMember()]
        public E_Temperatures_Aval_Eau_glycolee_Eau_classique Theta_Aval_Eau_glycolee_Eau_classique { get { return m_Theta_Aval_Eau_glycolee_Eau_classique; } set { m_Theta_Aval_Eau_glycolee_Eau_classique = value; } }

        /// <summary>Valeurs des températures aval pour la machine eau glycolée / eau haute température</summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau haute température", Value = "1")]
        [DataMember()]
        public E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature Theta_Aval_Eau_glycolee_Eau_haute_temperature { get { return m_Theta_Aval_Eau_glycolee_Eau_haute_temperature; } set { m_Theta_Aval_Eau_glycolee_Eau_haute_temperature = value; } }

        /// <summary>Valeurs des températures aval pour la machine eau / eau</summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau", Value = "1")]
        [DataMember()]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau { get { return m_Theta_Aval_Eau_Eau; } set { m_Theta_Aval_Eau_Eau = value; } }

        /// <summary>Valeurs des températures aval pour les machine air / eau et eau / eau en mode ECS</summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour les machine air / eau et eau / eau en mode ECS", Value = "1")]
        [DataMember()]
        public E_Temperatures_Aval_ECS Theta_Aval_ECS { get { return m_Theta_Aval_ECS; } set { m_Theta_Aval_ECS = value; } }

        /// <summary>Valeurs des températures aval pour la machine air / eau et eau / eau en fonctionnement refroidissement</summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau et eau / eau en fonctionnement refroidissement", Value = "1")]
        [DataMember()]
        public E_Temperatures_Aval_Refroidisseur_Eau_Eau Theta_Aval_Air_Eau_Fr { get { return m_Theta_Aval_Air_Eau_Fr; } set { m_Theta_Aval_Air_Eau_Fr = value; } }

        /// <summary>
        /// XML-only twin of GUE. XmlSerializer cannot handle multidimensional arrays, so GUE is
        /// XmlIgnore and this string is written under the element name GUE. The Browsable and
        /// EditorBrowsable attributes hide it from property grids and code completion.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("GUE")]
        public string GUE_DTO { 
            // Turns the current matrix into text at each serialization. The text format is
            // whatever Outils_Data defines.
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(GUE);
            }
            // On deserialization, replaces the whole GUE matrix with a newly parsed array instead
            // of filling the existing one.
            set
            {
                Outils_Data outils = new Outils_Data();
                GUE = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>Matrice des performances</summary>
        [RentaRo_Matrix(IsColored = true)]
        [RentaRo_Property(Title = "Matrice des performances", Value = "0", Min = "0")]
        [DataMember()]
        [XmlIgnore()]
        public double[,] GUE { get { return m_GUE; } set { m_GUE = value; } }

        /// <summary>
        /// String twin of Pabs for XmlSerializer, written under the element name Pabs. It works the
        /// same way as GUE_DTO.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("Pabs")]
        public string Pabs_DTO
        {
            // Converts Pabs with a new Outils_Data helper on each read.
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(Pabs);
            }
            // Replaces Pabs with the matrix parsed from the XML text.
            set
            {
                Outils_Data outils = new Outils_Data();
                Pabs = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>Matrice des puissances absorbées à pleine charge</summary>
        [RentaRo_Matrix(IsColored = true)]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [DataMember()]
        [XmlIgnore()]
        public double[,] Pabs { get { return m_Pabs; } set { m_Pabs = value; } }

        /// <summary>
        /// String twin of the COR indicator matrix, written under the element name COR. Values
        /// entered this way bypass the editor's 0..2 limit.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("COR")]
        public string COR_DTO
        {
            // Converts COR to text with a new helper on each read.
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(COR);
            }
            // Replaces COR with the parsed matrix.
            set
            {
                Outils_Data outils = new Outils_Data();
                COR = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>Matrice des indiateurs de certification (1) ou de justification (2).</summary>
        [RentaRo_Matrix(IsColored = true)]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max = "2")]
        [DataMember()]
        [XmlIgnore()]
        public double[,] COR { get { return m_COR; } set { m_COR = value; } }

        /// <summary>
        /// String twin of Paux_pc, written under the element name Paux_pc, following the same
        /// pattern as the other matrices.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("Paux_pc")]
        public string Paux_pc_DTO
        {
            // Converts Paux_pc to text on each read.
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(Paux_pc);
            }
            // Replaces Paux_pc with the parsed matrix.
            set
            {
                Outils_Data outils = new Outils_Data();
                Paux_pc = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>Matrice des puissances d’auxiliaires à pleine charge</summary>  
        [RentaRo_Matrix(IsColored = true)]
        [RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [DataMember()]
        [XmlIgnore()]
        public double[,] Paux_pc { get { return m_Paux_pc; } set { m_Paux_pc = value; } }


        /// <summary>Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut</summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        [DataMember()]
        public RT_Valeur_Declaree_Defaut Statut_GUE_Pivot { get { return m_Statut_GUE_Pivot; } set { m_Statut_GUE_Pivot = value; } }

        /// <summary>Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée</summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        [DataMember()]
        public double Val_GUE { get { return m_Val_GUE; } set { m_Val_GUE = value; } }

        /// <summary>Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut</summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        [DataMember()]
        public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot { get { return m_Statut_Paux_Pivot; } set { m_Statut_Paux_Pivot = value; } }

        /// <summary>Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.</summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
        [DataMember()]
        public double Val_Paux_pc { get { return m_Val_Paux_pc; } set { m_Val_Paux_pc = value; } }

        /// <summary>Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée</summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        [DataMember()]
        public double Val_Pabs { get { return m_Val_Pabs; } set { m_Val_Pabs = value; } }


        /// <summary>Arrêt de la machine dû aux limites des températures des sources</summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "0")]
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember()]
        public E_Lim_T Lim_Theta { get { return m_Lim_Theta; } set { m_Lim_Theta = value; } }

        /// <summary>Température maximale aval au delà de laquelle la machine ne peut plus fonctionner</summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        [DataMember()]
        public double Theta_Max_Av { get { return m_Theta_Max_Av; } set { m_Theta_Max_Av = value; } }

        /// <summary>Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner</summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        [DataMember()]
        public double Theta_Min_Am { get { return m_Theta_Min_Am; } set { m_Theta_Min_Am = value; } }

        /// <summary>Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner</summary>
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        [DataMember()]
        public double Theta_Max_Am { get { return m_Theta_Max_Am; } set { m_Theta_Max_Am = value; } }

        /// <summary>Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner</summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        [DataMember()]
        public double Theta_Min_Av { get { return m_Theta_Min_Av; } set { m_Theta_Min_Av = value; } }

        /// <summary>Fluide amont pour le fonctionnement de l'équipement</summary>
        [System.Xml.Serialization.XmlIgnore()]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Maps the mode and machine type to the upstream fluid: air-source types give Air,
            // while water, glycol-water and water/water chiller types give Eau. Unlike
            // PositionValeurPivot it never throws. Unmatched combinations fall through to
            // Sans_objet.
            get 
            {
                // The mode branches follow the same order as PositionValeurPivot, so both
                // properties read the same machine-type field for a given mode.
                if (Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    switch (Sys_Thermo_Abso_Ch)
                    {
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique:
                            return RT_Id_Fl_Amont.Air;
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature:
                            return RT_Id_Fl_Amont.Air;
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau:
                            return RT_Id_Fl_Amont.Eau;
                        // Both glycol-water variants count as water on the upstream side, the same
                        // as water/water.
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_classique:
                            return RT_Id_Fl_Amont.Eau;
                        case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_haute_temperature:
                            return RT_Id_Fl_Amont.Eau;
                    }
                }
                else if (Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    // Hot-water mode: only the air high-temperature variant returns Air. Any
                    // unlisted value leaves the switch and reaches the final return.
                    switch (Sys_Thermo_Abso_Ecs)
                    {
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature:
                            return RT_Id_Fl_Amont.Air;
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_glycolee_eau_haute_temperature:
                            return RT_Id_Fl_Amont.Eau;
                        case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_eau:
                            return RT_Id_Fl_Amont.Eau;
                    }
                }
                else if (Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // Cooling mode: the air/water chiller returns Air and the water/water chiller
                    // returns Eau.
                    switch (Sys_Thermo_Abso_Fr)
                    {
                        case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau:
                            return RT_Id_Fl_Amont.Air;
                        case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau:
                            return RT_Id_Fl_Amont.Eau;
                    }
                }
                // Returned when the mode is none of the three services or the machine type is
                // unlisted. For example, Chauffage with an unrecognised Sys_Thermo_Abso_Ch gives
                // Sans_objet rather than an exception.
                return RT_Id_Fl_Amont.Sans_objet;
            }
        }




        /// <summary>Valeurs déclarées et par défaut du fonctionnement du bruleur</summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut du fonctionnement du bruleur", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur { get { return m_Statut_Bruleur; } set { m_Statut_Bruleur = value; } }
        /// <summary>Le mode de fonctionnement du brûleur</summary>
        [DataMember()]
        [RentaRo_Property(Title = "Le mode de fonctionnement du brûleur", Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur { get { return m_Fonctionnement_Bruleur; } set { m_Fonctionnement_Bruleur = value; } }
        /// <summary>Taux minimal de charge en fonctionnement continu</summary>
        [DataMember()]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin { get { return m_LRcontmin; } set { m_LRcontmin = value; } }
        /// <summary>Correction performance en fonction de la charge à LRcontmin</summary>
        [DataMember()]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin { get { return m_CCP_LRcontmin; } set { m_CCP_LRcontmin = value; } }
        /// <summary>Statut des autres données</summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut des autres données", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees { get { return m_Statut_Autres_Donnees; } set { m_Statut_Autres_Donnees = value; } }
        /// <summary>Puissances d’auxiliaires à charge nulle</summary>
        [DataMember()]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Unit = "W", Value = "0", Min = "0")]
        public double Paux0 { get { return m_Paux0; } set { m_Paux0 = value; } }
        /// <summary>Typologies du système d'émission</summary>
        [DataMember()]
        [RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur { get { return m_Typo_Emetteur; } set { m_Typo_Emetteur = value; } }

        /// <summary>Présence d'un échangeur eau/fumée</summary>
        [RentaRo_Property(Title = "Présence d'un échangeur eau/fumée", Value = "1")]
        [DataMember()]
        public RT_Valeur_Declaree_Defaut Statut_Echangeur { get { return m_Statut_Echangeur; } set { m_Statut_Echangeur = value; } }
        /// <summary>Echangeur eau chauffage ou fumeés</summary>
        [RentaRo_Property(Title = "Echangeur eau chauffage ou fumeés", Value = "0")]
        [DataMember()]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee { get { return m_Echangeur_Eau_Ch_Fumee; } set { m_Echangeur_Eau_Ch_Fumee = value; } }

        /// <summary>Rendement sur PCI de combustion du gaz (en %)</summary>
        [RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz (en %)", Value = "0", Min = "0", Max = "150")]
        [DataMember()]
        public double Rdt_Comp { get { return m_Rdt_Comp; } set { m_Rdt_Comp = value; } }

        /// <summary>Pertes_40deg de la machine durant les phases arrêt mesurées pour 40°C d’écart entre la température de machine et la température d’ambiance (volume chauffé/refroidi ou non-chauffé/non-refroidi).</summary>
        [RentaRo_Property(Title = "Pertes_40deg de la machine durant les phases arrêt mesurées pour 40°C d’écart entre la température de machine et la température d’ambiance (volume chauffé/refroidi ou non-chauffé/non-refroidi).", Unit = "W", Value = "0", Min = "0")]
        [DataMember()]
        public double Pertes_40deg { get { return m_Pertes_40deg; } set { m_Pertes_40deg = value; } }





        #endregion

    }
}
