/*
 * Holds the inputs for a gas-engine thermodynamic generator that also produces domestic hot water
 * indirectly. The class is exposed to COM and serialized both by the data contract serializer and
 * by XmlSerializer. Most members are plain get/set properties over private fields, annotated with
 * RentaRo attributes that give each input a title, unit, default and range; no setter here
 * enforces those ranges. The 2D matrices travel through XML as strings via paired DTO properties.
 * PositionValeurPivot is the main computed member: it reads the operating mode, then the heating
 * or cooling machine type, and returns pivot temperatures, throwing InputDataException when either
 * is unset.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using RE2020.Extensions;

using RentaRo;
using RE2020.Extensions.Enums;
using RE2020.Entree;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// AutoDual gives COM clients a dual interface generated from the public members, and the
    /// ProgId is the name they use to create the class.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible")]

    [DataContract, KnownType(typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)), XmlRoot("Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible")]
    public class RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible : RT_Data_Generateur_Thermodynamique
    {
        /// <summary>
        /// Backing field for the overridden Rdim; protected, so derived classes can read it
        /// directly.
        /// </summary>
        protected Int32 m_Rdim;

        #region Champs

        #region Mode de fonctionnement

        /// <summary>
        /// Backing field for Cat_Gen; it is written only through that property's internal setter.
        /// </summary>
        private E_Generateur m_Cat_Gen;         //Type DONNEES

        /// <summary>
        /// Read-only and recomputed on every read from Id_FouGen_Mod, so it always reflects the
        /// stored mode. XmlIgnore keeps it out of XML; only the data contract lists it.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Only the two GMG modes map to a function; any other enum value, including an
                // unset one, raises InputDataException that points the user at Id_FouGen_Mod.
                if (Id_FouGen_Mod == E_Id_FouGen_Mode14.GMG_Chauffage)
                    return RT_Types_Fonctionnements_Generateur.Chauffage;
                else if (Id_FouGen_Mod == E_Id_FouGen_Mode14.GMG_Refroidissement)
                    return RT_Types_Fonctionnements_Generateur.Refroidissement;
                else
                    throw new InputDataException("Le mode de fonctionnement admis par le générateur n'est pas défini. Remplir le champ Id_FouGen_Mod.", this, "Id_FouGen_Mod");
            }
        }

        /// <summary>
        /// Overrides the base count of identical generators with a plain field. The Min of 1 is
        /// editor metadata only, so a value of 0 or below is stored as given.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override Int32 Rdim
        {
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }

        /// <summary>
        /// Shared by Id_FouGen_Mod, Id_Fou_Gen and PositionValeurPivot; the pivot computation reads
        /// this field directly rather than the property.
        /// </summary>
        protected E_Id_FouGen_Mode14 m_Id_FouGen_Mod;

        /// <summary>
        /// Selects heating or cooling operation; Id_Fou_Gen and PositionValeurPivot both branch on
        /// it and throw when it holds neither GMG value.
        /// </summary>
        [RentaRo_Group("Mode de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur themodynamique", Value = "1")]
        public E_Id_FouGen_Mode14 Id_FouGen_Mod { get { return m_Id_FouGen_Mod; } set { m_Id_FouGen_Mod = value; } }         //Type DONNEES

        /// <summary>
        /// The three priority indices are backed by fields declared further down; C# resolves
        /// members regardless of declaration order. Min 1 is declared in the attribute but not
        /// checked.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public Int32 Idpriorite_Ch { get { return m_Idpriorite_Ch; } set { m_Idpriorite_Ch = value; } }                      //Type DONNEES

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public Int32 Idpriorite_Fr { get { return m_Idpriorite_Fr; } set { m_Idpriorite_Fr = value; } }                      //Type DONNEES

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public Int32 Idpriorite_Ecs { get { return m_Idpriorite_Ecs; } set { m_Idpriorite_Ecs = value; } }                      //Type DONNEES

        /// <summary>
        /// Auto-property, so until set it holds the enum's zero value, which matches the
        /// attribute's default of 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz { get; set; }                      //Type DONNEES


        private Double m_Taval_ecs_nom;         //Type DONNEES
        
        /// <summary>
        /// Fixed at 55.0 °C: the property has no setter, so neither user input nor deserialization
        /// changes what callers read.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "55,0", Min = "0")]
        public Double Taval_ecs_nom { get { return 55.0; } }

        private Double m_Tecs_max;         //Type DONNEES

        /// <summary>
        /// Fixed at 75.0 °C in the same way as Taval_ecs_nom, with no setter.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "75,0", Min = "0")]
        public Double Tecs_max { get { return 75.0; } }

        #endregion

        #region Production indirecte d'ECS

        /// <summary>
        /// This charge pump power is in W, unlike most power inputs in this class, which are in kW;
        /// the attribute default is 50 W.
        /// </summary>
        [RentaRo_Group("Production indirecte d'ECS")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS", Unit = "W", Value = "50,0", Min = "0")]
        public Double Ppompe_ECS { get; set; }                      //Type DONNEES

        /// <summary>
        /// Status from 0 to 3 per the attribute, kept separately for heating and for cooling. The
        /// pivot efficiency beside it is the value used when no certified or justified figure
        /// exists.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode chauffage (Eff_ECS)", Min = "0", Max = "3", Value = "0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_ch { get; set; }                    //Type DONNEES

        /// <summary>
        /// Efficiency is stored as a 0 to 1 fraction, for example 0.85 rather than 85.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode chauffage lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
        public Double Eff_ECS_pivot_ch { get { return m_Eff_ECS_pivot_ch; } set { m_Eff_ECS_pivot_ch = value; } }                        //Type DONNEES

        [DataMember]
        [RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode froid (Eff_ECS)", Min = "0", Max = "3", Value = "0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_fr { get; set; }                          //Type DONNEES

        /// <summary>
        /// Same 0 to 1 range as the heating pivot, stored in its own field so the two modes can
        /// differ.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode refroidissement lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
        public Double Eff_ECS_pivot_fr { get { return m_Eff_ECS_pivot_fr; } set { m_Eff_ECS_pivot_fr = value; } }                        //Type DONNEES

        #endregion

        //Transfert eau à eau / air sur air
        private E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage m_Sys_Thermo_MG_Ch;

        /// <summary>
        /// Computed on each read and never stored. XmlIgnore and the absence of DataMember keep it
        /// out of both serializers. The result depends first on m_Id_FouGen_Mod and then on the
        /// heating or cooling machine type.
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivot
        {
            get
            {
                // The point is filled in two stages: each case sets the positions, and the
                // temperatures are looked up only after the mode branch.
                PointPivot point = new PointPivot();
                // Each branch that does not throw assigns both arrays before they are indexed
                // below.
                double[] ThetaAmont = null;
                double[] ThetaAval = null;
                if (m_Id_FouGen_Mod == E_Id_FouGen_Mode14.GMG_Chauffage)
                {
                    switch (m_Sys_Thermo_MG_Ch)
                    {
                        // Heating with an air/water machine: aval position 1 and amont position 3,
                        // so the pivot is 32.5 °C aval and 7.0 °C amont.
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.PAC_AE_Eau:
                            {
                                ThetaAmont = new double[] { -15.0, -7.0, 2.0, 7.0, 20.0 };
                                ThetaAval = new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };
                                point.PosAval = 1;
                                point.PosAmont = 3;
                                break;
                            }
                        // Heating with an air/air machine: both positions are 3, giving 20.0 °C
                        // aval and 7.0 °C amont.
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.PAC_AE_Air:
                            {
                                ThetaAmont = new double[] { -15.0, -7.0, 2.0, 7.0, 20.0 };
                                ThetaAval = new double[] { 5.0, 10.0, 15.0, 20.0, 25.0 };
                                point.PosAval = 3;
                                point.PosAmont = 3;
                                break;
                            }
                        // Any other heating machine type, including an unset one, throws before
                        // the arrays are read.
                        default:
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Ch.",this, "Sys_Thermo_Abso_Ch");
                    }                    
                }
                else if (m_Id_FouGen_Mod == E_Id_FouGen_Mode14.GMG_Refroidissement)
                {
                    // The cooling branch switches on the separate cooling machine type, so the
                    // heating type has no effect here; an unset cooling type throws in the default
                    // case.
                    switch (m_Sys_Thermo_MG_Fr)
                    {
                        // Cooling with an air/water machine: aval position 1 gives 9.5 °C and
                        // amont position 3 gives 35.0 °C.
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.PAC_AE_Eau_Fr:
                            {
                                ThetaAmont = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0 };
                                ThetaAval = new double[] { 4.0, 9.5, 15.0, 20.5, 26.0 };
                                point.PosAval = 1;
                                point.PosAmont = 3;
                                break;
                            }
                        // Cooling with an air/air machine: the aval scale has four entries rather
                        // than five; position 1 gives 27.0 °C, and amont position 3 gives 35.0 °C.
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.PAC_AE_Air_Fr:
                            {
                                ThetaAmont = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0 };
                                ThetaAval = new double[] { 22.0, 27.0, 32.0, 37.0 };
                                point.PosAval = 1;
                                point.PosAmont = 3;
                                break;
                            }
                        default:
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Fr.", this, "Sys_Thermo_Abso_Fr");
                    }  
                }
                else
                  throw new InputDataException("Impossible de retourner la position de la valeur pivot : le poste de la machine n'est spécifié. Remplir le champ Id_FouGen_Mod.",this, "Id_FouGen_Mod");
                // Positions are zero-based indexes into the chosen scales, so PosAval 1 picks the
                // second entry. Both lookups run only after a case has set the arrays and the
                // positions.
                point.ThetaAval = ThetaAval[point.PosAval];
                point.ThetaAmont = ThetaAmont[point.PosAmont];
                return point;
            }
        }
                
        /// <summary>
        /// Not a DataMember and marked XmlIgnore, so neither serializer persists it; the internal
        /// setter means only code in this assembly can assign it.
        /// </summary>
        [XmlIgnore]
        public E_Generateur Cat_Gen
        {
            get { return m_Cat_Gen; }
            // USE TO  conversion B32 VERS RE2020
            internal set { m_Cat_Gen = value; }
        }

        /// <summary>
        /// Machine type for heating; PositionValeurPivot reads it only when the mode is
        /// GMG_Chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage Sys_Thermo_MG_Ch
        {
            get { return m_Sys_Thermo_MG_Ch; }
            set { m_Sys_Thermo_MG_Ch = value; }

        }

        //Transfert eau à eau / Eausur air  /  Air sur air
        private E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement m_Sys_Thermo_MG_Fr;


        /// <summary>
        /// Cooling counterpart, read only when the mode is GMG_Refroidissement; both types can be
        /// stored at the same time.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement Sys_Thermo_MG_Fr
        {
            get { return m_Sys_Thermo_MG_Fr; }
            set { m_Sys_Thermo_MG_Fr = value; }
        }

        //Source amont
        private Int32 m_Id_Source_Amont;

        /// <summary>
        /// Override that stores the upstream source id in this class's own field. RentaRo_Link
        /// marks it as a reference to an entry under the source amont path rather than a free
        /// number.
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override Int32 Id_Source_Amont
        {
            get { return m_Id_Source_Amont; }
            set { m_Id_Source_Amont = value; }
        }

        //Niveaux de priorité des fonctions
        private Int32 m_Idpriorite_Ch;

        private Int32 m_Idpriorite_Fr;

        private Int32 m_Idpriorite_Ecs;


        //Rendement de combustion pivot service Ecs
        private Double m_Eff_ECS_pivot_ch;

        private Double m_Eff_ECS_pivot_fr;

        /// <summary>
        /// Starts the full-load performance inputs; this status says whether certified or measured
        /// values exist for the matrices below.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_PC { get; set; }

        /// <summary>
        /// The eight temperature selections that follow come in amont/aval pairs, one pair for each
        /// machine family and mode. Each is a plain enum field with a getter and a setter.
        /// </summary>
        private E_Temperatures_Amont_Air_Exterieur_Eau_Ch m_Theta_Amont_Air_Exterieur_Eau_Ch;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Eau_Ch Theta_Amont_Air_Exterieur_Eau_Ch
        {
            get { return m_Theta_Amont_Air_Exterieur_Eau_Ch; }
            set { m_Theta_Amont_Air_Exterieur_Eau_Ch = value; }
        }


        private E_Temperatures_Aval_Air_Exterieur_Eau_Ch m_Theta_Aval_Air_Exterieur_Eau_Ch;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Eau_Ch Theta_Aval_Air_Exterieur_Eau_Ch
        {
            get { return m_Theta_Aval_Air_Exterieur_Eau_Ch; }
            set { m_Theta_Aval_Air_Exterieur_Eau_Ch = value; }
        }


        private E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch m_Theta_Amont_Air_Exterieur_Air_Recycle_Ch;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch Theta_Amont_Air_Exterieur_Air_Recycle_Ch
        {
            get { return m_Theta_Amont_Air_Exterieur_Air_Recycle_Ch; }
            set { m_Theta_Amont_Air_Exterieur_Air_Recycle_Ch = value; }
        }

        private E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch m_Theta_Aval_Air_Exterieur_Air_Recycle_Ch;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch Theta_Aval_Air_Exterieur_Air_Recycle_Ch
        {
            get { return m_Theta_Aval_Air_Exterieur_Air_Recycle_Ch; }
            set { m_Theta_Aval_Air_Exterieur_Air_Recycle_Ch = value; }
        }


        /// <summary>
        /// The cooling air/water properties drop "Refroidisseur" from their public names, while
        /// their fields and enum types keep it.
        /// </summary>
        private E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr m_Theta_Amont_Refroidisseur_Air_Exterieur_Eau_Fr;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Amont_Air_Exterieur_Eau_Fr
        {
            get { return m_Theta_Amont_Refroidisseur_Air_Exterieur_Eau_Fr; }
            set { m_Theta_Amont_Refroidisseur_Air_Exterieur_Eau_Fr = value; }
        }


        private E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr m_Theta_Aval_Refroidisseur_Air_Exterieur_Eau_Fr;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Aval_Air_Exterieur_Eau_Fr
        {
            get { return m_Theta_Aval_Refroidisseur_Air_Exterieur_Eau_Fr; }
            set { m_Theta_Aval_Refroidisseur_Air_Exterieur_Eau_Fr = value; }
        }

        private E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr m_Theta_Amont_Air_Exterieur_Air_Recycle_Refr;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur/ air recyclé en fonctionnement refroidissement", Value = "1")]
         public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Theta_Amont_Air_Exterieur_Air_Recycle_Refr; }
            set { m_Theta_Amont_Air_Exterieur_Air_Recycle_Refr = value; }
        }

        private E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr m_Theta_Aval_Air_Exterieur_Air_Recycle_Refr;

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur/ air recyclé en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Theta_Aval_Air_Exterieur_Air_Recycle_Refr; }
            set { m_Theta_Aval_Air_Exterieur_Air_Recycle_Refr = value; }
        }


        /// <summary>
        /// The four matrices share one pattern. The Double[,] property is XmlIgnore because
        /// XmlSerializer cannot handle multidimensional arrays, and a string DTO property with an
        /// XmlElement of the same name carries the matrix in XML instead.
        /// </summary>
        private Double[,] m_Performance;
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances (GUE ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)] 
        public Double[,] Performance
        {
            get { return m_Performance; }
            set { m_Performance = value; }
        }
        /// <summary>
        /// Each read builds a new Outils_Data and converts the whole matrix to text; each write
        /// parses the text back and replaces the matrix. The attributes hide it from property grids
        /// and IntelliSense.
        /// </summary>
        [XmlElement("Performance")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Performance_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Performance); }
            set { this.Performance = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Status for each cell: per the title, 1 marks a certified value and 2 a justified one,
        /// within the declared 0 to 2 range.
        /// </summary>
        private Double[,] m_Statut;
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max ="2")]
        [RentaRo_Matrix(IsColored = true)] 
        public Double[,] Statut_COR
        {
            get { return m_Statut; }
            set { m_Statut = value; }
        }
        /// <summary>
        /// XML carrier for Statut_COR, converted through Outils_Data in the same way as
        /// Performance_DTO.
        /// </summary>
        [XmlElement("Statut_COR")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Statut_COR_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Statut_COR); }
            set { this.Statut_COR = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Gas input power at full load, in kW.
        /// </summary>
        private Double[,] m_Pabs;
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées en gaz à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)] 
        public Double[,] Pabs
        {
            get { return m_Pabs; }
            set { m_Pabs = value; }
        }
        /// <summary>
        /// XML carrier for Pabs; a new converter is built on every get and set.
        /// </summary>
        [XmlElement("Pabs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Pabs_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs); }
            set { this.Pabs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Electric auxiliary power of the outdoor units at full load, in kW.
        /// </summary>
        private Double[,] m_Paux_uext;
        
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)] 
        public Double[,] Paux_uext
        {
            get { return m_Paux_uext; }
            set { m_Paux_uext = value; }
        }
        /// <summary>
        /// XML carrier for Paux_uext, following the same string conversion as the other matrices.
        /// </summary>
        [XmlElement("Paux_uext")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Paux_uext_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Paux_uext); }
            set { this.Paux_uext = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        //Valeurs pivots à paramétrer en l'absence de certaines informations ou lors du paramétrage sur mesure avec le wizard à définir

        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot { get; set; }

        /// <summary>
        /// The pivot values cover cases with no certified or justified performance.
        /// Statut_Val_GUE_Pivot says whether this value is declared (1) or a default (2).
        /// </summary>
        private Double m_Val_GUE_Pivot;

        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public Double Val_GUE_Pivot
        {
            get { return m_Val_GUE_Pivot; }
            set { m_Val_GUE_Pivot = value; }
        }

        /// <summary>
        /// Gas input power pivot, in kW; it has no status property of its own.
        /// </summary>
        private Double m_Val_Pabs_Pivot;

        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public Double Val_Pabs_Pivot
        {
            get { return m_Val_Pabs_Pivot; }
            set { m_Val_Pabs_Pivot = value; }
        }

        /// <summary>
        /// Status for the outdoor auxiliary power pivot, using the same 1 = declared, 2 = default
        /// coding.
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Val_Paux_uext_Pivot;

        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot
        {
            get { return m_Statut_Val_Paux_uext_Pivot; }
            set { m_Statut_Val_Paux_uext_Pivot = value; }
        }

        private Double m_Val_Paux_uext_Pivot;

        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
        public Double Val_Paux_uext_Pivot
        {
            get { return m_Val_Paux_uext_Pivot; }
            set { m_Val_Paux_uext_Pivot = value; }
        }

        /// <summary>
        /// Indoor unit power status and value follow the same declared/default pairing as the
        /// pivots above.
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Paux_uint;

        [DataMember]
        [RentaRo_Property(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint
        {
            get { return m_Statut_Paux_uint; }
            set { m_Statut_Paux_uint = value; }
        }

        private Double m_Paux_uint;

        [DataMember]
        [RentaRo_Property(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public Double Paux_uint
        {
            get { return m_Paux_uint; }
            set { m_Paux_uint = value; }
        }

        /// <summary>
        /// The upstream fluid is fixed to air for this generator whatever the machine type; the
        /// override has no setter.
        /// </summary>
        [XmlIgnore]
        public override RT_Id_Fl_Amont Id_Fl_Amont { get { return RT_Id_Fl_Amont.Air; } }

        /// <summary>
        /// Constant -3.0 °C, exposed read-only and excluded from XML.
        /// </summary>
        [XmlIgnore]
        public Double Theta_am_moteur_seul { get { return -3.0; } }        

        private E_Lim_T m_Lim_Theta;     

        /// <summary>
        /// Per its title, this selects whether the machine stops because of source temperature
        /// limits; the four limits below give those bounds.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        //Relation avec les températures
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "1")]
        public E_Lim_T Lim_Theta
        {
            get { return m_Lim_Theta; }
            set { m_Lim_Theta = value; }
        }

        //Température maximale moteur au delà de laquelle la machine ne fonctionne plus en mode chauffage
        private Double m_Theta_Max_Av;

        /// <summary>
        /// Upper aval limit in °C with Min 0. Theta_Min_Am and Theta_Min_Av declare no Min, so
        /// negative limits fit their metadata.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public Double Theta_Max_Av
        {
            get { return m_Theta_Max_Av; }
            set { m_Theta_Max_Av = value; }
        }


        //Température minimale moteur en chauffage en-dessous de laquelle la machine ne fonctionne plus / Température minimale aval en mode froid nominal en-dessous de laquelle la machine ne fonctionne plus en mode chauffage
        private Double m_Theta_Min_Am;

        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public Double Theta_Min_Am
        {
            get { return m_Theta_Min_Am; }
            set { m_Theta_Min_Am = value; }
        }

        private Double m_Theta_Max_Am;

        [DataMember]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public Double Theta_Max_Am
        {
            get { return m_Theta_Max_Am; }
            set { m_Theta_Max_Am = value; }
        }

        private Double m_Theta_Min_Av;

        [DataMember]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner" , Unit = "°C", Value = "0")]
        public Double Theta_Min_Av
        {
            get { return m_Theta_Min_Av; }
            set { m_Theta_Min_Av = value; }
        }

        /// <summary>
        /// Continuous or intermittent engine operation. Statut_CP records the origin of the
        /// continuous-operation values, LRcontmin and CCP_LRcontmin.
        /// </summary>
        [DataMember]
        [RentaRo_Group("Fonctionnement à charge réelle")]
        //Fonctionnement continu ou intermittent
        [RentaRo_Property(Title = "Type de fonctionnement du moteur", Value = "1")]
        public E_Fonctionnement_Moteur Fonct_Moteur { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP { get; set; }

        //Caractéristiques machine
        private Double m_LRcontmin;

        /// <summary>
        /// Minimum load ratio as a 0 to 1 fraction, for example 0.3 for 30 %.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public Double LRcontmin
        {
            get { return m_LRcontmin; }
            set { m_LRcontmin = value; }
        }

        private Double m_CCP_LRcontmin;

        /// <summary>
        /// Performance correction at the load LRcontmin, declared in the range 0 to 2.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public Double CCP_LRcontmin
        {
            get { return m_CCP_LRcontmin; }
            set { m_CCP_LRcontmin = value; }
        }

        /// <summary>
        /// Status of the zero-load auxiliary power; its attribute allows 0 to 2 with 0 as the
        /// default, unlike the other declared/default statuses here.
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Paux0;
        [DataMember]
        [RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage", Value = "0", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Paux0
        {
            get { return m_Statut_Paux0; }
            set { m_Statut_Paux0 = value; }
        }

        /// <summary>
        /// Auxiliary power at zero load, in kW.
        /// </summary>
        private Double m_Paux0;

        [DataMember]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Unit = "kW", Value = "0", Min = "0")]
        public Double Paux0
        {
            get { return m_Paux0; }
            set { m_Paux0 = value; }
        }
        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur { get; set; }


        #endregion

        /// <summary>
        /// The body is empty, so a new instance starts with every field at its CLR default: zeros,
        /// null matrices and enum value 0.
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible()
        {

        }

        ~RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible()
        {
        }
    }
}
