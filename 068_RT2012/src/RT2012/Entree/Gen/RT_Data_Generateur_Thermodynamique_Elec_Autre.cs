/*
 * Presents a reversible electric heat pump as one input object made of two non-reversible
 * generator objects, one set up for heating and one for cooling. Nearly every property forwards to
 * one of them: names ending in _Ch go to the heating child and names ending in _Fr go to the
 * cooling child. Cat_Gen and Sys_Thermo write to both children at once so the pair stays
 * consistent. The constructor must create both children before any forwarding property is touched.
 * Each matrix property has a string twin so the XML form can carry it.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Xml.Serialization;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// COM clients see a dual interface under the given ProgId. XML documents use the root element
    /// Generateur_Thermodynamique_Elec_Autre instead of the class name. Data contract serialization
    /// uses the DataMember properties, while XmlSerializer uses the public read/write properties
    /// not marked XmlIgnore; this is why the matrices appear twice below.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_Elec_Autre")]
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_Elec_Autre))]
    [XmlRoot("Generateur_Thermodynamique_Elec_Autre")]
    public class RT_Data_Generateur_Thermodynamique_Elec_Autre : RT_Data_Generateur, IRT_Data_Generateur_Instantane, IRT_Data_Generateur
    {
        /// <summary>
        /// Backing field for the Rdim override. The value is kept on this object and is not passed
        /// to either child, so it cannot be read through the internal child accessors.
        /// </summary>
        protected int m_Rdim;
        /// <summary>
        /// Heating priority index, stored here rather than in the heating child. Nothing in this
        /// class checks the Min = "1" in the attribute.
        /// </summary>
        private int m_Idpriorite_Ch;
        /// <summary>
        /// Cooling priority index, stored locally like the heating one and not validated here.
        /// </summary>
        private int m_Idpriorite_Fr;
        
        /// <summary>
        /// Backing field for Id_Groupe. It is kept locally and is never passed to the children.
        /// </summary>
        private int m_Id_Groupe;
        
        /// <summary>
        /// Heating half of the machine, created in the constructor. Every _Ch property and the COP
        /// matrix read and write its members directly, so it must not be null while those
        /// properties are used.
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Chauffage;
        /// <summary>
        /// Cooling half of the machine, created in the constructor. Every _Fr property and the EER
        /// matrix forward to it, including Val_EER, which lands in its Val_Cop field.
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Refroidissement;
        /// <summary>
        /// The combined machine type is stored only here. The children receive only the single-mode
        /// types derived from it in the Sys_Thermo setter.
        /// </summary>
        private E_Systeme_Thermodynamique_Electrique_Reversible m_Sys_Thermo;

        #region proprietes de type PointPivot

        /// <summary>
        /// Computed on each read from the heating child, so it always reflects that child's current
        /// state. XmlIgnore and the missing setter keep it out of serialized input.
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivotCh { get { return m_Generateur_Thermo_Chauffage.PositionValeurPivot; } }
        /// <summary>
        /// Same as the heating pivot position, but read from the cooling child.
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivotFr { get { return m_Generateur_Thermo_Refroidissement.PositionValeurPivot; } }

        #endregion

        #region Proprietes DataMember

        /// <summary>
        /// Generator category shared by both halves. The setter keeps the two children equal, and
        /// the getter refuses to answer when they differ.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Catégorie du générateur", Value ="503")]
        public E_Cat_Gen_Thermo_Elec_Rev Cat_Gen
        {
            // The children can differ here only if they were changed directly, for example through
            // the internal Generateur_Thermo_Chauffage or Generateur_Thermo_Refroidissement
            // accessors, because the public setter always writes both.
            get
            {
                // Example: heating child Cat_Gen with underlying value 2 and cooling child with
                // value 3 makes every read of Cat_Gen throw an InputDataException that carries
                // this object. This also applies when data contract serialization reads the
                // property.
                if (m_Generateur_Thermo_Chauffage.Cat_Gen != m_Generateur_Thermo_Refroidissement.Cat_Gen)
                    throw new InputDataException("Les deux générateurs composant le générateurs thermodynamique reversible n'ont pas la même valeur de Cat_Gen", this);

                // Both children hold the same value at this point, so reading the cooling one is
                // arbitrary. The enum cast keeps the underlying integer unchanged.
                return (E_Cat_Gen_Thermo_Elec_Rev)this.m_Generateur_Thermo_Refroidissement.Cat_Gen;
            }
            // Writes the same value to both children so the getter's consistency check passes
            // afterwards.
            set
            {
                // The cast from E_Cat_Gen_Thermo_Elec_Rev to E_Generateur copies the underlying
                // integer, and C# enum casts do no range check. A value that does not match a
                // named E_Generateur member is therefore stored as is.
                this.m_Generateur_Thermo_Chauffage.Cat_Gen = (E_Generateur)value;
                this.m_Generateur_Thermo_Refroidissement.Cat_Gen = (E_Generateur)value;
            }
        }

        /// <summary>
        /// Always reports heating and cooling together for the combined machine. Each child was
        /// given a single mode in the constructor, using E_Id_FouGen_Mode7 rather than this
        /// E_Id_FouGen_Mode8 type.
        /// </summary>
        internal E_Id_FouGen_Mode8 Id_FouGen_Mod
        {
            get { return E_Id_FouGen_Mode8.Chauffage_et_Refroidissement; }
        }

        /// <summary>
        /// Plain local storage. The setter accepts any int, including zero or negative values,
        /// because the attribute's Min is metadata only.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get { return this.m_Idpriorite_Ch; }
            set { this.m_Idpriorite_Ch = value; }
        }

        /// <summary>
        /// Local counterpart of Idpriorite_Ch for cooling. It is also unchecked and not passed to
        /// the cooling child.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            get { return this.m_Idpriorite_Fr; }
            set { this.m_Idpriorite_Fr = value; }
        }

        /// <summary>
        /// Setting the reversible machine type also sets the matching single-mode type on each
        /// child, so one user choice drives both halves.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de système thermodynamique", Value = "1")]
        public E_Systeme_Thermodynamique_Electrique_Reversible Sys_Thermo
        {
            get { return m_Sys_Thermo; }
            set
            {
                // The field is assigned before the type is recognised. If the value falls through
                // to the final else, this getter returns the rejected value after the exception,
                // while both children keep the types they had before.
                m_Sys_Thermo = value;
                // Each branch sets exactly one heating type and one cooling type. Example:
                // Machine_air_eau gives the heating child Pac_air_eau and the cooling child
                // Refroidisseurs_air_eau.
                if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_nappe_air)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_air;
                    m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_air;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_air_extrait_air_neuf)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_air_neuf;
                    m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_extrait_air_neuf;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_air_exterieur_air_recycle)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_exterieur_air_recycle;
                    m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_exterieur_air_recycle;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_air_eau)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_eau;
                    m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_eau;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_glycolee_eau)
                {
                    // Two reversible types map to combined cooling types: glycol water/water here,
                    // and loop water/air below. The cooling side uses a type shared with the plain
                    // water/water and water/air machines, while heating keeps a dedicated type.
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_glycolee_eau;
                    m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_eau_et_eau_glycolee_eau;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_boucle_air;
                    m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_air_et_eau_de_boucle_air;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_nappe_eau)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_eau;
                    m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_eau;
                }
                else
                    throw new InputDataException("Le type de machine thermodynamique reversible" + m_Sys_Thermo.ToString() + "n'est pas reconnu", this, "Sys_Thermo");
            }
        }

        /// <summary>
        /// Overrides the base generator's count of identical units with the local m_Rdim field. The
        /// setter performs no check against the attribute's Min = "1".
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return this.m_Rdim; }
            set { this.m_Rdim = value; }
        }


        /// <summary>
        /// Has no DataMember, so data contract serialization leaves it out. XmlSerializer still
        /// writes it because it is a public read/write property without XmlIgnore.
        /// </summary>
        [RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
        public int Id_Groupe
        {
            get { return this.m_Id_Groupe; }
            set { this.m_Id_Groupe = value; }
        }

        #region Chauffage

        /// <summary>
        /// Forwards to the heating child's upstream source identifier. Like Id_Groupe, it is
        /// skipped by the data contract and kept by XmlSerializer.
        /// </summary>
        [RentaRo_Group("Chauffage")]
        [RentaRo_Link(Title = "Identifiant de la source amont utilisée en chauffage", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Id_Source_Amont; }
            set { this.m_Generateur_Thermo_Chauffage.Id_Source_Amont = value; }
        }

        #region performance pleine charge

        /// <summary>
        /// From here to the end of the heating region, each property stores nothing locally and
        /// reads or writes the heating child at call time.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage",
                            Value = "1", Min = "1", Max = "2")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Statut_Donnee; }
            set { this.m_Generateur_Thermo_Chauffage.Statut_Donnee = value; }
        }

        /// <summary>
        /// Each machine family has its own downstream and upstream temperature-set pair below. All
        /// pairs are stored on the heating child whatever Sys_Thermo holds, and nothing in this
        /// class selects the pair that applies.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch = value; }
        }

        /// <summary>
        /// Forwards to the child's Theta_Aval_Air_Exterieur_Air_Recycle member, whose enum type is
        /// E_Temperatures_Aval_Air_Extrait_Air_Recycle. The property name and the type name are
        /// kept as they are.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait /air recyclé en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Exterieur_Air_Recycle
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air recyclé  en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Exterieur_Air_Recycle
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait /air neuf en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Neuf Theta_Aval_Air_Extrait_Air_Neuf
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Extrait_Air_Neuf; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Extrait_Air_Neuf = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air neuf  en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Neuf Theta_Amont_Air_Extrait_Air_Neuf
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Extrait_Air_Neuf; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Extrait_Air_Neuf = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /air en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Air Theta_Aval_Eau_De_Nappe_Air
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Air; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Air = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau = value; }
        }

        /// <summary>
        /// Upstream temperature set for the ground-water/air heating machine. It forwards to the
        /// heating child like the other temperature pairs.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /air en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Air Theta_Amont_Eau_De_Nappe_Air
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Air; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Air = value; }

        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau = value; }

        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de boucle /air en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Boucle_Air Theta_Aval_Eau_De_Boucle_Air
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Boucle_Air; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Boucle_Air = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de boucle /air en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Boucle_Air Theta_Amont_Eau_De_Boucle_Air
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Boucle_Air; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Boucle_Air = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé  /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau = value; }
        }

        /// <summary>
        /// Heating performance matrix, stored as the heating child's Performance array. The cooling
        /// child's Performance holds the EER matrix instead. XmlIgnore leaves XML to COP_DTO, while
        /// data contract serialization writes the array through this property.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des COP", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COP
        {
            // Returns the child's array reference itself, so changing a cell of the returned
            // matrix changes the child's data.
            get { return this.m_Generateur_Thermo_Chauffage.Performance; }
            set { this.m_Generateur_Thermo_Chauffage.Performance = value; }
        }

        /// <summary>
        /// XML form of COP under the element name COP. Each read builds a new Outils_Data and
        /// converts the current matrix to a string. Each write parses the string and replaces the
        /// child's whole Performance array through the COP setter. Browsable(false) and
        /// EditorBrowsable(Never) keep it out of property grids and IntelliSense.
        /// </summary>
        [XmlElement("COP")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COP_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.COP); }
            set { this.COP = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Full-load absorbed power matrix for heating in kW, forwarded to the heating child's
        /// Pabs. It follows the same XmlIgnore and string-twin pattern as COP.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Pabs; }
            set { this.m_Generateur_Thermo_Chauffage.Pabs = value; }
        }

        /// <summary>
        /// String twin of Pabs_Ch for XML, converted with a fresh Outils_Data on every read and
        /// write.
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_Ch_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Ch); }
            set { this.Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Per-cell flags for the heating matrices, held as doubles in the heating child's COR. The
        /// metadata range 0 to 2 is not enforced by this setter.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2), pour le chauffage", Unit = "-", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.COR; }
            set { this.m_Generateur_Thermo_Chauffage.COR = value; }
        }

        /// <summary>
        /// String twin of COR_Ch under the XML element COR_Ch, built the same way as COP_DTO.
        /// </summary>
        [XmlElement("COR_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_Ch_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.COR_Ch); }
            set { this.COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Tells whether the heating pivot values below are declared or default. It is stored on
        /// the heating child.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage. 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Statut_Val_Pivot; }
            set { this.m_Generateur_Thermo_Chauffage.Statut_Val_Pivot = value; }
        }

        /// <summary>
        /// Scalar heating COP pivot, used according to its title when no certified or justified
        /// matrix exists. It is forwarded to the heating child's Val_Cop.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée du COP  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "-", Value = "0", Min = "0")]
        public double Val_Cop
        {
            get { return this.m_Generateur_Thermo_Chauffage.Val_Cop; }
            set { this.m_Generateur_Thermo_Chauffage.Val_Cop = value; }
        }

        /// <summary>
        /// Scalar heating absorbed power pivot in kW, forwarded to the heating child's Val_Pab.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  de la machine en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Val_Pabs; }
            set { this.m_Generateur_Thermo_Chauffage.Val_Pabs = value; }
        }
        #endregion

        /// <summary>
        /// Opens the UI group for heating operating limits. The group attribute sits on
        /// Lim_Theta_Ch, and the next two properties follow it.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]

        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage", Value = "0")]
        public E_Lim_T Lim_Theta_Ch
        {
            // The limit mode is stored on the heating child, and the two temperature bounds below
            // are also stored there.
            get { return this.m_Generateur_Thermo_Chauffage.Lim_Theta; }
            set { this.m_Generateur_Thermo_Chauffage.Lim_Theta = value; }
        }

        /// <summary>
        /// The heating limit pairs a maximum downstream temperature with a minimum upstream one.
        /// The cooling side below uses the opposite pair: a maximum upstream and a minimum
        /// downstream temperature.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Max_Av; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Max_Av = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Am
        {
            get { return this.m_Generateur_Thermo_Chauffage.Theta_Min_Am; }
            set { this.m_Generateur_Thermo_Chauffage.Theta_Min_Am = value; }
        }

        #region Fonctionnement réel

        /// <summary>
        /// Part-load settings for heating, all forwarded to the heating child. Each value is
        /// written as given, whatever the declared or default status says.
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut",
                            Value = "1")]
        public RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut; }
            set { this.m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut = value; }
        }


        [DataMember]
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en chauffage", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur; }
            set { this.m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en mode chauffage",
                            Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu; }
            set { this.m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu = value; }
        }

        /// <summary>
        /// The fraction bounds 0 to 1 come from the attribute only. The setter passes any double to
        /// the child without clamping.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage",
                              Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.LRcontmin; }
            set { this.m_Generateur_Thermo_Chauffage.LRcontmin = value; }
        }

        /// <summary>
        /// Load-dependent performance correction applied at LRcontmin. The metadata bounds of 0 to
        /// 2 are not checked here.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage",
                              Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.CCP_LRcontmin; }
            set { this.m_Generateur_Thermo_Chauffage.CCP_LRcontmin = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut du Taux au mode chauffage",
                            Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Statut_Taux; }
            set { this.m_Generateur_Thermo_Chauffage.Statut_Taux = value; }
        }

        /// <summary>
        /// Share of auxiliary electric power in the total for heating. It is a fraction whose 0 to
        /// 1 range is declared but not enforced.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en chauffage",
                              Value = "0", Min = "0", Max = "1")]
        public double Taux_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Taux; }
            set { this.m_Generateur_Thermo_Chauffage.Taux = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Typologie du système d'émission de chaud", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get { return this.m_Generateur_Thermo_Chauffage.Typo_Emetteur; }
            set { this.m_Generateur_Thermo_Chauffage.Typo_Emetteur = value; }
        }
        #endregion

        /// <summary>
        /// Read-only and excluded from both XML and the data contract. It returns the heating
        /// child's upstream flow identifier as it stands when read.
        /// </summary>
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Id_Fl_Amont;
            }
        }

        #endregion

        #region Refroidissement

        /// <summary>
        /// Start of the cooling section, a mirror of heating. Every property in it forwards to the
        /// cooling child and stores nothing on this object.
        /// </summary>
        [RentaRo_Group("Refroidissement")]
        [RentaRo_Link(Title = "Identifiant de la source amont utilisée en Refroidissement", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Id_Source_Amont; }
            set { this.m_Generateur_Thermo_Refroidissement.Id_Source_Amont = value; }
        }

        #region performance pleine charge

        /// <summary>
        /// Tells whether certified or measured cooling performance exists. It is stored on the
        /// cooling child as Statut_Donnee.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Refroidissement",
                            Value = "1", Min = "1", Max = "2")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Statut_Donnee; }
            set { this.m_Generateur_Thermo_Refroidissement.Statut_Donnee = value; }
        }

        /// <summary>
        /// As on the heating side, one temperature-set pair per machine family is stored on the
        /// cooling child regardless of Sys_Thermo. Some pairs cover two families, for example
        /// water/air together with loop water/air.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air /eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air exterieur/air recycle en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air exterieur/air recycle  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine  eau / air et eau de boucle / air  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_Air_Fr Theta_Aval_Eau_Air_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Air_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Air_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / air et eau de boucle / air en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Air_Fr Theta_Amont_Eau_Air_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Air_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Air_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau_Fr Theta_Aval_Eau_Eau_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Eau_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Eau_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machineeau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau_Fr Theta_Amont_Eau_Eau_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Eau_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Eau_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait / air neuf  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr Theta_Aval_Air_Extrait_Air_Neuf_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Extrait_Air_Neuf_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Extrait_Air_Neuf_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / air neuf  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr Theta_Amont_Air_Extrait_Air_Neuf_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Extrait_Air_Neuf_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Extrait_Air_Neuf_Fr = value; }

        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / air  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Air_Fr Theta_Aval_Eau_De_Nappe_Air_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Air_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Air_Fr = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / air  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Air_Fr Theta_Amont_Eau_De_Nappe_Air_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Air_Fr; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Air_Fr = value; }
        }

        #endregion

        /// <summary>
        /// Cooling performance matrix, stored in the cooling child's Performance array, the same
        /// member that holds COP on the heating child. Which ratio the array contains depends only
        /// on which child it belongs to.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des EER", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] EER
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Performance; }
            set { this.m_Generateur_Thermo_Refroidissement.Performance = value; }
        }

        /// <summary>
        /// String twin of EER under the XML element EER. It is parsed and rebuilt with a fresh
        /// Outils_Data on each access, like COP_DTO.
        /// </summary>
        [XmlElement("EER")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string EER_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.EER); }
            set { this.EER = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Full-load absorbed power matrix for cooling in kW, forwarded to the cooling child's
        /// Pabs.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Pabs; }
            set { this.m_Generateur_Thermo_Refroidissement.Pabs = value; }
        }

        /// <summary>
        /// String twin of Pabs_Fr for XML. A write replaces the whole cooling Pabs array.
        /// </summary>
        [XmlElement("Pabs_Fr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_Fr_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Fr); }
            set { this.Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Per-cell flag matrix for cooling, stored as doubles in the cooling child's COR. The
        /// attribute's range is not enforced on write.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2), pour le chauffage", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.COR; }
            set { this.m_Generateur_Thermo_Refroidissement.COR = value; }
        }

        /// <summary>
        /// String twin of COR_Fr under the XML element COR_Fr.
        /// </summary>
        [XmlElement("COR_Fr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_Fr_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.COR_Fr); }
            set { this.COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Declared or default status of the cooling pivot values, stored on the cooling child's
        /// Statut_Val_Pivot.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage. 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Statut_Val_Pivot; }
            set { this.m_Generateur_Thermo_Refroidissement.Statut_Val_Pivot = value; }
        }

        /// <summary>
        /// The cooling pivot ratio is stored in the cooling child's Val_Cop member. The child uses
        /// the same field for COP when heating and for EER when cooling.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de l'EER  des maFrines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_EER
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Val_Cop; }
            set { this.m_Generateur_Thermo_Refroidissement.Val_Cop = value; }
        }

        /// <summary>
        /// Scalar cooling absorbed power pivot in kW, forwarded to the cooling child's Val_Pabs.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  de la maFrine en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Val_Pabs; }
            set { this.m_Generateur_Thermo_Refroidissement.Val_Pabs = value; }
        }
        #endregion

        /// <summary>
        /// Opens the UI group for cooling operating limits. The group attribute sits on
        /// Lim_Theta_Fr, and the two temperature bounds that follow belong to it.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]

        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "0")]
        public E_Lim_T Lim_Theta_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Lim_Theta; }
            set { this.m_Generateur_Thermo_Refroidissement.Lim_Theta = value; }
        }

        /// <summary>
        /// Upper bound on the upstream temperature in cooling. It is the counterpart of the heating
        /// Theta_Max_Av and is stored on the cooling child.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Max_Am; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Max_Am = value; }
        }

        /// <summary>
        /// Lower bound on the downstream temperature in cooling. No minimum is declared in the
        /// metadata, so negative values are accepted as they are.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Av
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Theta_Min_Av; }
            set { this.m_Generateur_Thermo_Refroidissement.Theta_Min_Av = value; }
        }

        #region Fonctionnement réel

        /// <summary>
        /// Part-load settings for cooling, all forwarded to the cooling child in the same way as
        /// the heating ones.
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut",
                            Value = "1")]
        public RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut; }
            set { this.m_Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut = value; }
        }


        /// <summary>
        /// Compressor operating type for the cooling child. It is set separately from the heating
        /// one, so the two halves can differ.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en chauffage", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur; }
            set { this.m_Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en mode refroidissement",
                            Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu; }
            set { this.m_Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu = value; }
        }

        /// <summary>
        /// Minimum continuous load rate for the cooling child. The 0 to 1 range is declared in
        /// metadata and not checked here.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage",
                              Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.LRcontmin; }
            set { this.m_Generateur_Thermo_Refroidissement.LRcontmin = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage",
                              Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.CCP_LRcontmin; }
            set { this.m_Generateur_Thermo_Refroidissement.CCP_LRcontmin = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut du Taux en mode refroidissement",
                            Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Statut_Taux; }
            set { this.m_Generateur_Thermo_Refroidissement.Statut_Taux = value; }
        }

        /// <summary>
        /// Auxiliary power share for the cooling child. It is stored independently of Taux_Ch.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en chauffage",
                              Value = "0", Min = "0", Max = "1")]
        public double Taux_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Taux; }
            set { this.m_Generateur_Thermo_Refroidissement.Taux = value; }
        }

        /// <summary>
        /// Emitter type for the cooling child, set separately from Typo_Emetteur_Ch.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Typologie du système d'émission de Fraud", Value = "1")]
        public E_Emetteur Typo_Emetteur_Fr
        {
            get { return this.m_Generateur_Thermo_Refroidissement.Typo_Emetteur; }
            set { this.m_Generateur_Thermo_Refroidissement.Typo_Emetteur = value; }
        }
        #endregion

        #endregion

        #region PROPRIETES INTERNES

        /// <summary>
        /// Give code in the same assembly direct access to each child. Changes made through these
        /// accessors bypass the Cat_Gen and Sys_Thermo setters, so they can leave the two halves
        /// with different categories and make the Cat_Gen getter throw.
        /// </summary>
        [XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Chauffage
        {
            get { return m_Generateur_Thermo_Chauffage; }
        }
        [XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Refroidissement
        {
            get { return m_Generateur_Thermo_Refroidissement; }
        }

        /// <summary>
        /// Public read-only view of the cooling child's upstream flow identifier. XmlIgnore and the
        /// missing DataMember keep it out of serialized data.
        /// </summary>
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Id_Fl_Amont;
            }
        }

        #endregion



        #region CONSTRUCTEUR
        /// <summary>
        /// The public parameterless constructor is what XmlSerializer and COM use to create the
        /// object. The children must exist before any property setter runs, because every
        /// forwarding setter dereferences them.
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Elec_Autre()
        {
            this.m_Generateur_Thermo_Chauffage = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            // Each child is given its single mode right after it is created. This makes each half
            // behave as a one-mode generator, while the combined object reports both modes through
            // Id_FouGen_Mod.
            m_Generateur_Thermo_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode7.Chauffage;
            this.m_Generateur_Thermo_Refroidissement = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            m_Generateur_Thermo_Refroidissement.Id_FouGen_Mod = E_Id_FouGen_Mode7.Refroidissement;
        }

        /// <summary>
        /// Runs only when the garbage collector finalizes the object. It sets both child references
        /// to null and does nothing else.
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Elec_Autre()
        {
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_Refroidissement = null;
        }

        #endregion

    }


}
