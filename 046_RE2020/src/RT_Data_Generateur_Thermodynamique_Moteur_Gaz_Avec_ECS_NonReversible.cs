/*
 * Holds the input data of a gas-engine thermodynamic generator that serves either heating or
 * cooling together with domestic hot water, for both XmlSerializer and DataContractSerializer,
 * with RentaRo attributes carrying each value's title, default and allowed range. Most members are
 * plain get/set pairs over private fields, and a few getters return fixed constants with no
 * setter. Two getters compute results: Id_Fou_Gen translates the stored mode into the shared
 * operating-type enum, and PositionValeurPivot picks a pivot point from built-in temperature
 * grids. Both read Id_FouGen_Mod, and PositionValeurPivot also reads the matching machine-type
 * field, so those must be set before either getter is used or an InputDataException is thrown. The
 * two-dimensional performance matrices reach XML through string twin properties, because
 * XmlSerializer cannot handle multidimensional arrays.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;


namespace RE2020
{
    /// <summary>
    /// Only members marked DataMember take part in data-contract serialization, so getters without
    /// that mark, such as Cat_Gen or PositionValeurPivot, are never written out that way. XML
    /// output uses the public read/write members not marked XmlIgnore.
    /// </summary>
    [Serializable()]
    [XmlRoot("Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible")]
    [KnownType( typeof( RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible ) )]
    [DataContract()]
    public class RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible : RT_Data_Generateur_Thermodynamique
    {

        #region Constructors & Destructors


        /// <summary>
        /// Fields keep their CLR defaults (0, or the enum's zero member). The Value defaults in the
        /// GARTARA attributes are not applied here.
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible()
            : base()
        {
        }

        /// <summary>
        /// Empty finalizer with no cleanup; none of the fields shown here hold unmanaged resources.
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible()
        {
        }

        #endregion // Constructors & Destructors

        #region public Properties

        /// <summary>
        /// Read-only view of Id_FouGen_Mod expressed as the generic operating-type enum. It has no
        /// setter, so its value always comes from Id_FouGen_Mod, and XML output leaves it out
        /// through XmlIgnore.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Only the two ECS-combined modes are mapped. A freshly constructed object holds
                // the enum's zero member, and if that matches neither branch, reading this
                // property throws.
                if ( m_Id_FouGen_Mod == E_Id_FouGen_Mode14.Chauffage_et_ECS )
                {
                    return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
                }
                else if ( m_Id_FouGen_Mod == E_Id_FouGen_Mode14.Refroidissement_et_ECS )
                {
                    return RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS;
                }
                else
                {
                    // The exception names the Id_FouGen_Mod field so that the caller can point the
                    // user at the input to fill in.
                    throw new InputDataException( "Le mode de fonctionnement admis par le générateur n'est pas défini. Remplir le champ Id_FouGen_Mod.", this, "Id_FouGen_Mod" );
                }
            }
        }

        /// <summary>
        /// Overrides the base class's count of identical generators. The Min of 1 is only attribute
        /// metadata: the setter stores any value, including 0 or a negative count.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Nombre de générateurs identiques",
        Value = "1",
        Min = "1" )]
        public override int Rdim
        {
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }
        /// <summary>
        /// Protected rather than private, so derived classes can write the count directly without
        /// going through the setter.
        /// </summary>
        protected int m_Rdim;

        /// <summary>
        /// Selects heating-plus-ECS or cooling-plus-ECS operation. It decides which of
        /// Sys_Thermo_MG_Ch and Sys_Thermo_MG_Fr PositionValeurPivot reads, and the other one is
        /// then ignored.
        /// </summary>
        [RentaRo_Group( "Mode de fonctionnement" )]
        [DataMember]
        [RentaRo_Property( Title = "Type des services autorisés pour un générateur themodynamique", Value = "1" )]
        public E_Id_FouGen_Mode14 Id_FouGen_Mod
        {
            get { return m_Id_FouGen_Mod; }
            set { m_Id_FouGen_Mod = value; }
        }
        protected E_Id_FouGen_Mode14 m_Id_FouGen_Mod;

        /// <summary>
        /// Priority indices for heating, cooling and ECS. Like every range in these attributes, the
        /// Min of 1 is not checked by the setters.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage",
                                Value = "1",
                                Min = "1")]
        public int Idpriorite_Ch
        {
            get { return m_Idpriorite_Ch; }
            set { m_Idpriorite_Ch = value; }
        }
        private int m_Idpriorite_Ch;

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en refroidissement",
                                Value = "1",
                                Min = "1")]
        public int Idpriorite_Fr
        {
            get { return m_Idpriorite_Fr; }
            set { m_Idpriorite_Fr = value; }
        }
        private int m_Idpriorite_Fr;

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs",
                                Value = "1",
                                Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return m_Idpriorite_Ecs; }
            set { m_Idpriorite_Ecs = value; }
        }
        private int m_Idpriorite_Ecs;

        /// <summary>
        /// Gas fuel type stored as an enum, with attribute default 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Type de combustible gaz", Value = "0" )]
        public E_Combustible_Gaz Combustible_Gaz
        {
            get { return m_Combustible_Gaz; }
            set { m_Combustible_Gaz = value; }
        }
        private E_Combustible_Gaz m_Combustible_Gaz;


        /// <summary>
        /// Always returns 55, whatever is stored in the backing field. There is no setter, so
        /// neither the attribute default nor deserialized data can change the result.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property( Title = "Température maximale de production indirecte ECS (température de sortie moteur)",
                                Value = "55,0",
                                Min = "0" )]
        public double Taval_ecs_nom
        {
            get { return 55; }
        }
        private double m_Taval_ecs_nom;

        /// <summary>
        /// Fixed at 75 in the same way as Taval_ecs_nom: no setter, and the backing field is not
        /// read by the getter.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property( Title = "Température maximale de production indirecte ECS (température de sortie moteur)",
                                Value = "75,0",
                                Min = "0" )]
        public double Tecs_max
        {
            get { return 75; }
        }
        private double m_Tecs_max;

        /// <summary>
        /// Rated power of the ECS charge pump, in W, kept as given. The attribute default of 50 is
        /// not applied by the constructor.
        /// </summary>
        [RentaRo_Group( "Production indirecte d'ECS" )]
        [DataMember]
        [RentaRo_Property( Title = "Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS",
                                Unit = "W",
                                Value = "50,0",
                                Min = "0" )]
        public double Ppompe_ECS
        {
            get { return m_Ppompe_ECS; }
            set { m_Ppompe_ECS = value; }
        }
        private double m_Ppompe_ECS;

        /// <summary>
        /// ECS production status for heating mode, paired with Eff_ECS_pivot_ch below. Its Min/Max
        /// of 0 to 3 describe the expected enum range for the editor.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode chauffage (Eff_ECS)",
                            Min = "0", Max = "3",
                            Value = "0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_ch
        {
            get { return m_Statut_Prod_ECS_ch; }
            set { m_Statut_Prod_ECS_ch = value; }
        }
        private E_Statut_ECS_Indirecte m_Statut_Prod_ECS_ch;

        /// <summary>
        /// Heating-mode ECS efficiency used when no certified or justified performance exists. The
        /// 0–1 range is declared, not enforced.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode chauffage lorsqu'il n'y a pas de performance certifiée ou justifiée", Min = "0", Max = "1", Value = "0")]
        public double Eff_ECS_pivot_ch
        {
            get { return m_Eff_ECS_pivot_ch; }
            set { m_Eff_ECS_pivot_ch = value; }
        }
        private double m_Eff_ECS_pivot_ch;

        /// <summary>
        /// Same status and pivot pair as the heating fields above, used for cooling mode.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode froid (Eff_ECS)",
                            Min = "0", Max = "3",
                            Value = "0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_fr
        {
            get { return m_Statut_Prod_ECS_fr; }
            set { m_Statut_Prod_ECS_fr = value; }
        }
        private E_Statut_ECS_Indirecte m_Statut_Prod_ECS_fr;

        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode refroidissement lorsqu'il n'y a pas de performance certifiée ou justifiée", Min = "0", Max = "1", Value = "0")]
        public double Eff_ECS_pivot_fr
        {
            get { return m_Eff_ECS_pivot_fr; }
            set { m_Eff_ECS_pivot_fr = value; }
        }
        private double m_Eff_ECS_pivot_fr;



        /// <summary>
        /// Computes the grid coordinates and temperatures of the pivot point for the selected mode
        /// and machine type. Each read builds a new PointPivot, so changing the returned object
        /// does not affect this generator. It is not serialized by either serializer.
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivot
        {
            get
            {
                PointPivot retour = new PointPivot();

                // Stay null until a case fills them. Every path that leaves them null throws
                // before they are indexed.
                double[] listeTamont = null;
                double[] listeTaval = null;

                // The operating mode picks which machine-type field is switched on:
                // Sys_Thermo_MG_Ch for heating, Sys_Thermo_MG_Fr for cooling.
                if ( m_Id_FouGen_Mod == E_Id_FouGen_Mode14.Chauffage_et_ECS )
                {
                    switch ( m_Sys_Thermo_MG_Ch )
                    {
                        // Example: air/water heating uses PosAval 1 and PosAmont 3, which gives
                        // ThetaAval = 32.5 and ThetaAmont = 7.
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_eau:
                            listeTamont = new double[] { -15, -7, 2, 7, 20 };
                            listeTaval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
                            retour.PosAval = 1;
                            retour.PosAmont = 3;
                            break;

                        // Air/recycled-air heating: position 3 in both lists gives ThetaAval = 20
                        // and ThetaAmont = 7.
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_air_recycle:
                            listeTamont = new double[] { -15, -7, 2, 7, 20 };
                            listeTaval = new double[] { 5, 10, 15, 20, 25 };
                            retour.PosAval = 3;
                            retour.PosAmont = 3;
                            break;

                        default:
                            // Reached when Sys_Thermo_MG_Ch matches neither machine type, for
                            // example when it is still at its zero member.
                            throw new InputDataException( "Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Ch.", this, "Sys_Thermo_Abso_Ch" );
                    }
                }
                else if ( m_Id_FouGen_Mod == E_Id_FouGen_Mode14.Refroidissement_et_ECS )
                {
                    switch ( m_Sys_Thermo_MG_Fr )
                    {
                        // Air/water chiller: PosAval 1 gives ThetaAval = 9.5, and PosAmont 3 gives
                        // ThetaAmont = 35.
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_eau:
                            listeTamont = new double[] { 5, 15, 25, 35, 45 };
                            listeTaval = new double[] { 4, 9.5, 15, 20.5, 26 };
                            retour.PosAval = 1;
                            retour.PosAmont = 3;
                            break;

                        case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_air_recycle:
                            listeTamont = new double[] { 5, 15, 25, 35, 45 };
                            // This aval list has four entries while the others have five. PosAval
                            // 1 still falls inside it and gives ThetaAval = 27, with ThetaAmont =
                            // 35.
                            listeTaval = new double[] { 22, 27, 32, 37 };
                            retour.PosAval = 1;
                            retour.PosAmont = 3;
                            break;

                        default:
                            throw new InputDataException( "Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Fr.", this, "Sys_Thermo_Abso_Fr" );
                    }
                }
                else
                {
                    // Covers any mode other than the two ECS-combined ones, before any grid is
                    // chosen.
                    throw new InputDataException( "Impossible de retourner la position de la valeur pivot : le poste de la machine n'est spécifié. Remplir le champ Id_FouGen_Mod.", this, "Id_FouGen_Mod" );
                }

                // Each position must stay below its list's length, or this indexing throws
                // IndexOutOfRangeException. Keep that in mind when editing a list or a position
                // above.
                retour.ThetaAval = listeTaval[ retour.PosAval ];
                retour.ThetaAmont = listeTamont[ retour.PosAmont ];

                return retour;
            }
        }

        /// <summary>
        /// Generator category. It is not persisted by either serializer and can only be assigned
        /// from inside this assembly.
        /// </summary>
        [XmlIgnore]
        public E_Generateur Cat_Gen
        {
            get { return m_Cat_Gen; }
            internal set { m_Cat_Gen = value; }
        }
        private E_Generateur m_Cat_Gen;

        /// <summary>
        /// Machine type for heating operation. PositionValeurPivot reads it only when Id_FouGen_Mod
        /// is heating-plus-ECS.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage",
                                Value = "1")]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage Sys_Thermo_MG_Ch
        {
            get { return m_Sys_Thermo_MG_Ch; }
            set { m_Sys_Thermo_MG_Ch = value; }
        }
        private E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage m_Sys_Thermo_MG_Ch;

        /// <summary>
        /// Machine type for cooling operation, read by PositionValeurPivot only in cooling-plus-ECS
        /// mode.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement",
                                Value = "1")]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement Sys_Thermo_MG_Fr
        {
            get { return m_Sys_Thermo_MG_Fr; }
            set { m_Sys_Thermo_MG_Fr = value; }
        }
        private E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement m_Sys_Thermo_MG_Fr;

        /// <summary>
        /// Overrides the base identifier of the upstream source. The RentaRo_Link attribute carries
        /// the path of the collection the id refers to.
        /// </summary>
        [DataMember]
        [RentaRo_Link( Title = "Identifiant de la source amont",
          Link = "projet/generation/source_amont" )]
        public override int Id_Source_Amont
        {
            get { return m_Id_Source_Amont; }
            set { m_Id_Source_Amont = value; }
        }
        private int m_Id_Source_Amont;

        /// <summary>
        /// Declares whether certified or measured full-load values exist. It is stored here and not
        /// read by any code in this class.
        /// </summary>
        [RentaRo_Group( "Performances à pleine charge" )]
        [DataMember]
        [RentaRo_Property( Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées",
        Value = "1" )]
        public E_Existe_Valeur_Certifiee Statut_Donnee_PC
        {
            get { return m_Statut_Donnee_PC ; }
            set { m_Statut_Donnee_PC = value; }
        }
        private E_Existe_Valeur_Certifiee m_Statut_Donnee_PC;

        /// <summary>
        /// Chosen amont and aval temperature sets for each machine and mode combination, kept as
        /// enums. PositionValeurPivot uses its own built-in lists and does not read these fields.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en fonctionnement chauffage",
                            Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Eau_Ch Theta_Amont_Air_Exterieur_Eau_Ch
        {
            get { return m_Theta_Amont_Air_Exterieur_Eau_Ch; }
            set { m_Theta_Amont_Air_Exterieur_Eau_Ch = value; }
        }
        private E_Temperatures_Amont_Air_Exterieur_Eau_Ch m_Theta_Amont_Air_Exterieur_Eau_Ch;


        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en fonctionnement chauffage",
                            Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Eau_Ch Theta_Aval_Air_Exterieur_Eau_Ch
        {
            get { return m_Theta_Aval_Air_Exterieur_Eau_Ch; }
            set { m_Theta_Aval_Air_Exterieur_Eau_Ch = value; }
        }
        private E_Temperatures_Aval_Air_Exterieur_Eau_Ch m_Theta_Aval_Air_Exterieur_Eau_Ch;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en fonctionnement chauffage",
                            Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch Theta_Amont_Air_Exterieur_Air_Recycle_Ch
        {
            get { return m_Theta_Amont_Air_Exterieur_Air_Recycle_Ch; }
            set { m_Theta_Amont_Air_Exterieur_Air_Recycle_Ch = value; }
        }
        private E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch m_Theta_Amont_Air_Exterieur_Air_Recycle_Ch;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en fonctionnement chauffage",
                            Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch Theta_Aval_Air_Exterieur_Air_Recycle_Ch
        {
            get { return m_Theta_Aval_Air_Exterieur_Air_Recycle_Ch; }
            set { m_Theta_Aval_Air_Exterieur_Air_Recycle_Ch = value; }
        }
        private E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch m_Theta_Aval_Air_Exterieur_Air_Recycle_Ch;


        /// <summary>
        /// The getter and setter use a backing field named with "Refroidisseur", which differs from
        /// the property name. Only the property name is visible to serializers.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en fonctionnement refroidissement",
                            Value = "1")]
        public E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Amont_Air_Exterieur_Eau_Fr
        {
            get { return m_Theta_Amont_Refroidisseur_Air_Exterieur_Eau_Fr; }
            set { m_Theta_Amont_Refroidisseur_Air_Exterieur_Eau_Fr = value; }
        }
        private E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr m_Theta_Amont_Refroidisseur_Air_Exterieur_Eau_Fr;


        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en fonctionnement refroidissement",
                            Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Aval_Air_Exterieur_Eau_Fr
        {
            get { return m_Theta_Aval_Refroidisseur_Air_Exterieur_Eau_Fr; }
            set { m_Theta_Aval_Refroidisseur_Air_Exterieur_Eau_Fr = value; }
        }
        private E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr m_Theta_Aval_Refroidisseur_Air_Exterieur_Eau_Fr;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur/ air recyclé en fonctionnement refroidissement",
                            Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Theta_Amont_Air_Exterieur_Air_Recycle_Refr; }
            set { m_Theta_Amont_Air_Exterieur_Air_Recycle_Refr = value; }
        }
        private E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr m_Theta_Amont_Air_Exterieur_Air_Recycle_Refr;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur/ air recyclé en fonctionnement refroidissement",
                            Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Theta_Aval_Air_Exterieur_Air_Recycle_Refr; }
            set { m_Theta_Aval_Air_Exterieur_Air_Recycle_Refr = value; }
        }
        private E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr m_Theta_Aval_Air_Exterieur_Air_Recycle_Refr;


        /// <summary>
        /// Full-load performance matrix, GUE or EER. The array is stored and returned by reference,
        /// so a caller that changes its cells changes this object's data.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property( Title = "Matrice des performances (GUE ou EER)", Value = "0", Min = "0" )]
        [RentaRo_Matrix( IsColored = true )]
        public double[,] Performance
        {
            get { return m_Performance; }
            set { m_Performance = value; }
        }
        private double[,] m_Performance;
        /// <summary>
        /// XML twin of Performance: it writes and reads the matrix as a string under the element
        /// name "Performance". It is hidden from property grids and IntelliSense, and each access
        /// creates a new Outils_Data to convert.
        /// </summary>
        [XmlElement( "Performance" )]
        [System.ComponentModel.Browsable( false )]
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public string Performance_DTO
        {
            get { return ( new Outils_Data() ).ConvertDouble2DArrayToString( Performance ); }
            set { Performance = ( new Outils_Data() ).ConvertStringToDouble2DArray( value ); }
        }


        /// <summary>
        /// Matrix of certification (1) or justification (2) flags, read and written through the
        /// m_Statut field. Its XML twin below follows the same string pattern as Performance_DTO.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).",
                            Value = "0",
                            Min = "0",
                            Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Statut_COR
        {
            get { return m_Statut; }
            set { m_Statut = value; }
        }
        private double[,] m_Statut;
        [XmlElement("Statut_COR")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Statut_COR_DTO
        {
            get { return (new Outils_Data()).ConvertDouble2DArrayToString(Statut_COR); }
            set { Statut_COR = (new Outils_Data()).ConvertStringToDouble2DArray(value); }
        }


        /// <summary>
        /// Full-load gas input power matrix in kW, passed through as a reference and carried to XML
        /// by Pabs_DTO.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property( Title = "Matrice des puissances absorbées en gaz à pleine charge",
       Unit = "kW", Value = "0", Min = "0" )]
        [RentaRo_Matrix( IsColored = true )]
        public double[,] Pabs
        {
            get { return m_Pabs; }
            set { m_Pabs = value; }
        }
        private double[,] m_Pabs;
        [XmlElement( "Pabs" )]
        [System.ComponentModel.Browsable( false )]
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public string Pabs_DTO
        {
            get { return ( new Outils_Data() ).ConvertDouble2DArrayToString( Pabs ); }
            set { Pabs = ( new Outils_Data() ).ConvertStringToDouble2DArray( value ); }
        }

        /// <summary>
        /// Full-load auxiliary electric power of the outdoor units, in kW. It follows the same
        /// matrix-plus-string-twin pattern.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property( Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge",
       Unit = "kW", Value = "0", Min = "0" )]
        [RentaRo_Matrix( IsColored = true )]
        public double[,] Paux_uext
        {
            get { return m_Paux_uext; }
            set { m_Paux_uext = value; }
        }
        private double[,] m_Paux_uext;
        [XmlElement( "Paux_uext" )]
        [System.ComponentModel.Browsable( false )]
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public string Paux_uext_DTO
        {
            get { return ( new Outils_Data() ).ConvertDouble2DArrayToString( Paux_uext ); }
            set { Paux_uext = ( new Outils_Data() ).ConvertStringToDouble2DArray( value ); }
        }

        /// <summary>
        /// Status (declared or default) of Val_GUE_Pivot, which is stored next to it.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut",
        Value = "1" )]
        public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot
        {
            get { return m_Statut_Val_GUE_Pivot; }
            set { m_Statut_Val_GUE_Pivot = value; }
        }
        private RT_Valeur_Declaree_Defaut m_Statut_Val_GUE_Pivot;

        [DataMember]
        [RentaRo_Property( Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée",
        Value = "0", Min = "0" )]
        public double Val_GUE_Pivot
        {
            get { return m_Val_GUE_Pivot; }
            set { m_Val_GUE_Pivot = value; }
        }
        /// <summary>
        /// Fields with no access modifier, like this one, are private by default in C#.
        /// </summary>
        double m_Val_GUE_Pivot;

        [DataMember]
        [RentaRo_Property( Title = "Valeur pivot déclarée de la puissance absorbée en gaz lorsqu’il n’y a pas de performance certifiée ou justifiée",
       Unit = "kW", Value = "0", Min = "0" )]
        public double Val_Pabs_Pivot
        {
            get { return m_Val_Pabs_Pivot; }
            set { m_Val_Pabs_Pivot = value; }
        }
        double m_Val_Pabs_Pivot;

        /// <summary>
        /// Declared-or-default status for Val_Paux_uext_Pivot, stored as given.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée, 1: valeur déclarée, 2: valeur par défaut",
        Value = "1" )]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot
        {
            get { return m_Statut_Val_Paux_uext_Pivot; }
            set { m_Statut_Val_Paux_uext_Pivot = value; }
        }
        private RT_Valeur_Declaree_Defaut m_Statut_Val_Paux_uext_Pivot;

        [DataMember]
        [RentaRo_Property( Title = "Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée.",
         Unit = "kW", Value = "0", Min = "0" )]
        public double Val_Paux_uext_Pivot
        {
            get { return m_Val_Paux_uext_Pivot; }
            set { m_Val_Paux_uext_Pivot = value; }
        }
        double m_Val_Paux_uext_Pivot;

        /// <summary>
        /// Status and value of the indoor-unit auxiliary power, in kW. Neither field is checked
        /// against the other.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures, 1: valeur déclarée, 2: valeur par défaut",
        Value = "1" )]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint
        {
            get { return m_Statut_Paux_uint; }
            set { m_Statut_Paux_uint = value; }
        }
        private RT_Valeur_Declaree_Defaut m_Statut_Paux_uint;

        [DataMember]
        [RentaRo_Property( Title = "Valeur déclarée de la puissance absorbée par les unités intérieures lorsqu’il n’y a pas de performance certifiée ou justifiée",
         Unit = "kW", Value = "0", Min = "0" )]
        public double Paux_uint
        {
            get { return m_Paux_uint; }
            set { m_Paux_uint = value; }
        }
        private double m_Paux_uint;


        /// <summary>
        /// The upstream fluid is fixed to air. The property has no setter and is excluded from XML.
        /// </summary>
        [XmlIgnore]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            get { return RT_Id_Fl_Amont.Air; }
        }

        /// <summary>
        /// Always returns -3, with no setter and no serialization.
        /// </summary>
        [XmlIgnore]
        public double Theta_am_moteur_seul
        {
            get { return -3; }
        }

        /// <summary>
        /// Operating temperature limits. Lim_Theta is an enum stored as given, and the four
        /// thresholds after it are plain stored values in °C.
        /// </summary>
        [RentaRo_Group( "Températures limites de fonctionnement" )]
        [DataMember]
        [RentaRo_Property( Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "1" )]
        public E_Lim_T Lim_Theta
        {
            get { return m_Lim_Theta; }
            set { m_Lim_Theta = value; }
        }
        private E_Lim_T m_Lim_Theta;


        /// <summary>
        /// Min of 0 is declared only. The setter accepts negative temperatures.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner",
        Unit = "°C", Value = "0", Min = "0" )]
        public double Theta_Max_Av
        {
            get { return m_Theta_Max_Av; }
            set { m_Theta_Max_Av = value; }
        }
        private double m_Theta_Max_Av;


        /// <summary>
        /// This threshold and Theta_Min_Av declare no Min, so negative values are expected for
        /// them.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner",
        Unit = "°C", Value = "0" )]
        public double Theta_Min_Am
        {
            get { return m_Theta_Min_Am; }
            set { m_Theta_Min_Am = value; }
        }
        private double m_Theta_Min_Am;



        [DataMember]
        [RentaRo_Property( Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner",
        Unit = "°C", Value = "0", Min = "0" )]
        public double Theta_Max_Am
        {
            get { return m_Theta_Max_Am; }
            set { m_Theta_Max_Am = value; }
        }
        private double m_Theta_Max_Am;


        [DataMember]
        [RentaRo_Property( Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner",
       Unit = "°C", Value = "0" )]
        public double Theta_Min_Av
        {
            get { return m_Theta_Min_Av; }
            set { m_Theta_Min_Av = value; }
        }
        private double m_Theta_Min_Av;



        /// <summary>
        /// Engine operating type for part-load operation.
        /// </summary>
        [RentaRo_Group( "Fonctionnement à charge réelle" )]
        [RentaRo_Property( Title = "Type de fonctionnement du moteur", Value = "1" )]
        [DataMember]
        public E_Fonctionnement_Moteur Fonct_Moteur
        {
            get { return m_Fonct_Moteur; }
            set { m_Fonct_Moteur = value; }
        }
        private E_Fonctionnement_Moteur m_Fonct_Moteur;


        /// <summary>
        /// Status (certified, justified or default) of the continuous-operation settings LRcontmin
        /// and CCP_LRcontmin.
        /// </summary>
        [RentaRo_Property( Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1" )]
        [DataMember]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP
        {
            get { return m_Statut_CP; }
            set { m_Statut_CP = value; }
        }
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_CP;


        /// <summary>
        /// Minimum load ratio in continuous operation, declared between 0 and 1. CCP_LRcontmin
        /// holds the performance correction at that ratio, declared between 0 and 2. Neither range
        /// is enforced.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Taux minimal de charge en fonctionnement continu",
        Value = "0", Min = "0", Max = "1" )]
        public double LRcontmin
        {
            get { return m_LRcontmin; }
            set { m_LRcontmin = value; }
        }
        private double m_LRcontmin;

        [DataMember]
        [RentaRo_Property( Title = "Correction performance en fonction de la charge à LRcontmin",
        Value = "0", Min = "0", Max = "2" )]
        public double CCP_LRcontmin
        {
            get { return m_CCP_LRcontmin; }
            set { m_CCP_LRcontmin = value; }
        }
        private double m_CCP_LRcontmin;



        /// <summary>
        /// The Min/Max of 0 to 2 are declared on an enum-typed status. The setter stores any value
        /// the enum type allows.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage",
        Value = "0", Min = "0", Max = "2" )]
        public RT_Valeur_Declaree_Defaut Statut_Paux0
        {
            get { return m_Statut_Paux0; }
            set { m_Statut_Paux0 = value; }
        }
        private RT_Valeur_Declaree_Defaut m_Statut_Paux0;

        /// <summary>
        /// Auxiliary power at zero load, in kW, paired with Statut_Paux0.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Puissances d’auxiliaires à charge nulle",
        Unit = "kW", Value = "0", Min = "0" )]
        public double Paux0
        {
            get { return m_Paux0; }
            set { m_Paux0 = value; }
        }
        private double m_Paux0;


        /// <summary>
        /// Emitter system type, defaulting to 1 in the attribute only; the constructor leaves the
        /// enum's zero member.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Typologies du système d'émission",
        Value = "1" )]
        public E_Emetteur Typo_Emetteur
        {
            get { return m_Typo_Emetteur; }
            set { m_Typo_Emetteur = value; }
        }
        private E_Emetteur m_Typo_Emetteur;
        #endregion

    }

}
