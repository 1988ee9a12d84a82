/*
 * Exposes the settings of one RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible
 * as a RT_Data_Source_Ballon_Base_Thermodynamique. The constructor creates that generator and
 * stores it in the inherited m_generateur field. Nearly every property then reads and writes
 * straight through to it, so the source keeps no values of its own. The class is exported for
 * composition under IRT_Data_Source_Ballon_Base, exposed to COM, and serialized both by data
 * contract and by XML, with two-dimensional matrices carried in XML through string companion
 * properties. Every access depends on the inherited field still holding this generator type.
 */
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Enums;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Correspond à la classe mère des configurations avec le reseau. - Cas moteur gaz avec ECS non reversible
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible")]
    [DataContract()]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible")]
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
    public class RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible : RT_Data_Source_Ballon_Base_Thermodynamique
    {
        /// <summary>
        /// Typed view of the inherited m_generateur field. The as cast yields null instead of
        /// throwing when the field holds any other type, so every forwarding property below would
        /// then fail with a NullReferenceException; the constructor's assignment is what lets the
        /// cast succeed.
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible M_Generateur
        {
            get
            {
                return base.m_generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible;
            }
        }
        /// <summary>
        /// Construction via Data
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible()
        {
            // Assigning the concrete generator here gives every forwarding accessor its target.
            // XmlSerializer and composition both create instances through this parameterless
            // constructor, so each new source starts with its own fresh generator.
            m_generateur = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible();
        }

        /// <summary>
        /// The new modifier hides the base member of the same name, so only callers that see the
        /// object as this class get the generator's value. The property is read-only and excluded
        /// from XML serialization.
        /// </summary>
        [XmlIgnore]
        public new PointPivot PositionValeurPivot
        {
            get
            {
                return this.M_Generateur.PositionValeurPivot;
            }
        }

        #region Général

        /// <summary>
        /// Overrides the base property so the number of identical generators is stored on the
        /// generator object rather than on the base. The attribute declares 1 as default and
        /// minimum, but the setter passes any value, zero or negative included, straight through.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get
            {
                return this.M_Generateur.Rdim;
            }
            set
            {
                M_Generateur.Rdim = value;
            }
        }
        /// <summary>
        /// Carries the group title for the operating-mode settings. The enum naming the services
        /// allowed for the generator is stored only on the generator, with a declared default of 1.
        /// </summary>
        [RentaRo_GroupAttribute("Mode de fonctionnement")]
        [DataMember()]
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur themodynamique", Value = "1")]
        public E_Id_FouGen_Mode14 Id_FouGen_Mod { get => this.M_Generateur.Id_FouGen_Mod; set => this.M_Generateur.Id_FouGen_Mod = value; }

        #endregion Général

        #region General pour sélection

        /// <summary>
        /// Priority index for heating, forwarded to the generator. The attribute declares 1 as
        /// default and minimum; nothing in the accessor checks that range.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get
            {
                return this.M_Generateur.Idpriorite_Ch;
            }
            set
            {
                M_Generateur.Idpriorite_Ch = value;
            }
        }



        /// <summary>
        /// Same forwarding as the heating priority, applied to the cooling service, with the same
        /// declared default and minimum of 1.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            get
            {
                return this.M_Generateur.Idpriorite_Fr;
            }
            set
            {
                M_Generateur.Idpriorite_Fr = value;
            }
        }



        /// <summary>
        /// Same forwarding for the hot-water service; the three priority indices are independent
        /// values and nothing here keeps them distinct from one another.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get
            {
                return this.M_Generateur.Idpriorite_Ecs;
            }
            set
            {
                M_Generateur.Idpriorite_Ecs = value;
            }
        }

        #endregion General pour sélection

        #region Système

        /// <summary>
        /// Selects which engine-driven thermodynamic system is used in heating; the value lives on
        /// the generator and defaults to 1 in the attribute metadata.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage Sys_Thermo_MG_Ch { get => this.M_Generateur.Sys_Thermo_MG_Ch; set => this.M_Generateur.Sys_Thermo_MG_Ch = value; }

        /// <summary>
        /// Cooling counterpart of the heating system choice, kept as a separate enum type so the
        /// two lists cannot be mixed up at compile time.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement Sys_Thermo_MG_Fr { get => this.M_Generateur.Sys_Thermo_MG_Fr; set => this.M_Generateur.Sys_Thermo_MG_Fr = value; }

        /// <summary>
        /// Overrides the base identifier so it is stored on the generator. Unlike its neighbours it
        /// carries a link attribute naming the projet/generation/source_amont path instead of a
        /// property attribute with default and range.
        /// </summary>
        [DataMember()]
        [RentaRo_LinkAttribute(Title = "Identifiant de la source amont",
            Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            get
            {
                return M_Generateur.Id_Source_Amont;
            }
            set
            {
                M_Generateur.Id_Source_Amont = value;
            }
        }

        #endregion Système

        #region Combustible

        /// <summary>
        /// Gas fuel type, forwarded to the generator, with a declared default of 0.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz { get => this.M_Generateur.Combustible_Gaz; set => this.M_Generateur.Combustible_Gaz = value; }

        #endregion Combustible

        #region ECS

        /// <summary>
        /// Température nominale de l'eau aval dans la partie ECS du condenseur, dans les conditions nominales de fonctionnement du moteur
        /// </summary>
        [XmlIgnore]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "55,0", Min = "0")]
        public double Taval_ecs_nom { get => this.M_Generateur.Taval_ecs_nom; private set { } }


        /// <summary>
        /// Température maximale en sortie de l'eau dans la partie ECS du condenseur
        /// </summary>
        [XmlIgnore]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "75,0", Min = "0")]
        public double Tecs_max { get => this.M_Generateur.Tecs_max; private set { } }



        /// <summary>
        /// puissance nominale absorbée par la pompe de charge (puissance auxiliaire de la production indirecte d'ECS)
        /// </summary>
        [RentaRo_GroupAttribute("Production indirecte d'ECS")]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS", Unit = "W", Value = "50,0", Min = "0")]
        public double Ppompe_ECS { get => this.M_Generateur.Ppompe_ECS; set => this.M_Generateur.Ppompe_ECS  = value; }


        /// <summary>
        /// Status of the indirect hot-water efficiency in heating mode. The attribute bounds it to
        /// 0..3, but the setter accepts any value of the enum type, including undefined values cast
        /// from integers.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode chauffage (Eff_ECS)", Min = "0", Max = "3", Value = "0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_ch
        {
            get
            {
                return this.M_Generateur.Statut_Prod_ECS_ch;
            }
            set
            {
                M_Generateur.Statut_Prod_ECS_ch = value;
            }
        }

        /// <summary>
        /// Pivot efficiency for indirect hot water in heating mode, used per its title when no
        /// certified or justified performance exists. The declared range is 0..1, default 0.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode chauffage lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
        public double Eff_ECS_pivot_ch
        {
            get
            {
                return this.M_Generateur.Eff_ECS_pivot_ch;
            }
            set
            {
                M_Generateur.Eff_ECS_pivot_ch = value;
            }
        }

        /// <summary>
        /// Cooling-mode counterpart of the heating hot-water status, with the same declared 0..3
        /// range and default 0.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode froid (Eff_ECS)", Min = "0", Max = "3", Value = "0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_fr
        {
            get
            {
                return this.M_Generateur.Statut_Prod_ECS_fr;
            }
            set
            {
                M_Generateur.Statut_Prod_ECS_fr = value;
            }
        }

        /// <summary>
        /// Cooling-mode pivot efficiency for indirect hot water, same declared 0..1 range as the
        /// heating value.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode refroidissement lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
        public double Eff_ECS_pivot_fr
        {
            get
            {
                return this.M_Generateur.Eff_ECS_pivot_fr;
            }
            set
            {
                M_Generateur.Eff_ECS_pivot_fr = value;
            }
        }
        #endregion ECS

        #region Globale Valeur de perfoamance Pivot Moteur

        /// <summary>
        /// Type de machine PAC ou Moteur
        /// </summary>
        [XmlIgnore]
        public E_Generateur Cat_Gen { get => this.M_Generateur.Cat_Gen; internal set => this.M_Generateur.Cat_Gen = value; }

        #endregion Globale Valeur de perfoamance Pivot Moteur

        #region DTO6

        #region Performance générateur moteur à pleine charge

        /// <summary>
        /// Carries the group title for full-load performance. This status tells whether certified
        /// or measured performance values exist; its default is 1.
        /// </summary>
        [RentaRo_GroupAttribute("Performances à pleine charge")]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_PC { get => this.M_Generateur.Statut_Donnee_PC; set => this.M_Generateur.Statut_Donnee_PC = value; }

        /// <summary>
        /// Upstream temperature set for the outdoor-air to water machine in heating; together with
        /// the downstream set it names the temperature points the performance matrices are laid out
        /// against.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air extérieur / eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Eau_Ch Theta_Amont_Air_Exterieur_Eau_Ch { get => this.M_Generateur.Theta_Amont_Air_Exterieur_Eau_Ch; set => this.M_Generateur.Theta_Amont_Air_Exterieur_Eau_Ch = value; }

        /// <summary>
        /// Downstream temperature set for the outdoor-air to water machine in heating, forwarded to
        /// the generator.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air extérieur / eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Eau_Ch Theta_Aval_Air_Exterieur_Eau_Ch { get => this.M_Generateur.Theta_Aval_Air_Exterieur_Eau_Ch; set => this.M_Generateur.Theta_Aval_Air_Exterieur_Eau_Ch = value; }

        /// <summary>
        /// Upstream temperature set for the outdoor-air to recycled-air machine in heating.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch Theta_Amont_Air_Exterieur_Air_Recycle_Ch { get => this.M_Generateur.Theta_Amont_Air_Exterieur_Air_Recycle_Ch; set => this.M_Generateur.Theta_Amont_Air_Exterieur_Air_Recycle_Ch = value; }

        /// <summary>
        /// Downstream temperature set for the outdoor-air to recycled-air machine in heating.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch Theta_Aval_Air_Exterieur_Air_Recycle_Ch { get => this.M_Generateur.Theta_Aval_Air_Exterieur_Air_Recycle_Ch; set => this.M_Generateur.Theta_Aval_Air_Exterieur_Air_Recycle_Ch = value; }




        //Refroidissement
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air extérieur / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Amont_Air_Exterieur_Eau_Fr { get => this.M_Generateur.Theta_Amont_Air_Exterieur_Eau_Fr; set => this.M_Generateur.Theta_Amont_Air_Exterieur_Eau_Fr = value; }

        /// <summary>
        /// Downstream temperature set for the outdoor-air to water machine in cooling; each cooling
        /// set uses its own enum type, distinct from the heating ones.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air extérieur / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Aval_Air_Exterieur_Eau_Fr { get => this.M_Generateur.Theta_Aval_Air_Exterieur_Eau_Fr; set => this.M_Generateur.Theta_Aval_Air_Exterieur_Eau_Fr = value; }

        /// <summary>
        /// Upstream temperature set for the outdoor-air to recycled-air machine in cooling.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air extérieur/ air recyclé en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr Theta_Amont_Air_Exterieur_Air_Recycle_Fr { get => this.M_Generateur.Theta_Amont_Air_Exterieur_Air_Recycle_Fr; set => this.M_Generateur.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value; }

        /// <summary>
        /// Downstream temperature set for the outdoor-air to recycled-air machine in cooling.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air extérieur/ air recyclé en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr Theta_Aval_Air_Exterieur_Air_Recycle_Fr { get => this.M_Generateur.Theta_Aval_Air_Exterieur_Air_Recycle_Fr; set => this.M_Generateur.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value; }



        /// <summary>
        /// XmlIgnore keeps this two-dimensional array away from XmlSerializer, which cannot handle
        /// multidimensional arrays; the data contract still includes it through DataMember, while
        /// XML goes through Performance_DTO. The metadata marks it as a colored matrix with minimum
        /// 0.
        /// </summary>
        [XmlIgnore]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Matrice des performances (GUE ou EER)", Value = "0", Min = "0")]
        [RentaRo_MatrixAttribute(IsColored = true)]
        public double[,] Performance { get => this.M_Generateur.Performance; set => this.M_Generateur.Performance = value; }

        /// <summary>
        /// XML form of Performance under the element name Performance. Each read builds a new
        /// Outils_Data and flattens the current matrix to a string; each write parses the string
        /// and assigns the result through Performance, so the generator receives it. It is hidden
        /// from designers and editor completion.
        /// </summary>
        [XmlElement("Performance")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(this.Performance); set => this.Performance = new Outils_Data().ConvertStringToDouble2DArray(value); }



        /// <summary>
        /// Matrix of certification (1) or justification (2) flags, stored as doubles on the
        /// generator; the declared range 0..2 is metadata only, the setter accepts any array.
        /// </summary>
        [XmlIgnore]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0",Max="2")]
        [RentaRo_MatrixAttribute(IsColored = true)]
        public double[,] Statut_COR { get => this.M_Generateur.Statut_COR; set => this.M_Generateur.Statut_COR = value; }

        /// <summary>
        /// XML form of Statut_COR, converted on every access by the same Outils_Data round trip as
        /// Performance_DTO.
        /// </summary>
        [XmlElement("Statut_COR")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Statut_COR_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(this.Statut_COR); set => this.Statut_COR = new Outils_Data().ConvertStringToDouble2DArray(value); }



        /// <summary>
        /// Full-load gas input power matrix in kW, hidden from XML for the same reason as
        /// Performance.
        /// </summary>
        [XmlIgnore]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Matrice des puissances absorbées en gaz à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_MatrixAttribute(IsColored = true)]
        public double[,] Pabs { get => this.M_Generateur.Pabs; set => this.M_Generateur.Pabs = value; }

        /// <summary>
        /// XML form of Pabs, converted on every access through a new Outils_Data instance.
        /// </summary>
        [XmlElement("Pabs")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(this.Pabs); set => this.Pabs = new Outils_Data().ConvertStringToDouble2DArray(value); }




        /// <summary>
        /// Full-load electrical power matrix for outdoor-unit auxiliaries in kW, kept out of XML
        /// serialization like the other matrices.
        /// </summary>
        [XmlIgnore]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_MatrixAttribute(IsColored = true)]
        public double[,] Paux_uext { get => this.M_Generateur.Paux_uext; set => this.M_Generateur.Paux_uext = value; }

        /// <summary>
        /// XML form of Paux_uext, serialized under the element name Paux_uext with the same string
        /// conversion.
        /// </summary>
        [XmlElement("Paux_uext")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Paux_uext_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(this.Paux_uext); set => this.Paux_uext = new Outils_Data().ConvertStringToDouble2DArray(value); }




        /// <summary>
        /// Says whether the performance pivot value is declared (1) or default (2); it pairs with
        /// Val_GUE_Pivot.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot { get => this.M_Generateur.Statut_Val_GUE_Pivot; set => this.M_Generateur.Statut_Val_GUE_Pivot = value; }

        /// <summary>
        /// Declared pivot performance used when no certified or justified performance exists;
        /// minimum 0 in the metadata.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Pivot { get => this.M_Generateur.Val_GUE_Pivot; set => this.M_Generateur.Val_GUE_Pivot = value; }

        /// <summary>
        /// Declared pivot gas input power in kW, for the same case without certified or justified
        /// performance.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeur pivot déclarée de la puissance absorbée en gaz lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Pivot { get => this.M_Generateur.Val_Pabs_Pivot; set => this.M_Generateur.Val_Pabs_Pivot = value; }




        /// <summary>
        /// Declared (1) or default (2) status of the outdoor-unit auxiliary power pivot, paired
        /// with Val_Paux_uext_Pivot.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot { get => this.M_Generateur.Statut_Val_Paux_uext_Pivot; set => this.M_Generateur.Statut_Val_Paux_uext_Pivot = value; }

        /// <summary>
        /// Declared pivot auxiliary power of the outdoor units in kW, forwarded to the generator.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_uext_Pivot { get => this.M_Generateur.Val_Paux_uext_Pivot; set => this.M_Generateur.Val_Paux_uext_Pivot = value; }




        /// <summary>
        /// Declared (1) or default (2) status of the indoor-unit absorbed power, paired with
        /// Paux_uint.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint { get => this.M_Generateur.Statut_Paux_uint; set => this.M_Generateur.Statut_Paux_uint = value; }

        /// <summary>
        /// Declared indoor-unit absorbed power in kW, used per its title when no certified or
        /// justified performance exists.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Paux_uint { get => this.M_Generateur.Paux_uint; set => this.M_Generateur.Paux_uint = value; }
        #endregion Performance générateur moteur à pleine charge

        #region Perfromance Ecs indirecte

        /// <summary>
        /// Read-only and carrying neither DataMember nor an XML element, so neither serializer
        /// writes it; the value is whatever the generator currently reports.
        /// </summary>
        [XmlIgnore]
        public double Theta_am_moteur_seul
        {
            get
            {
                return this.M_Generateur.Theta_am_moteur_seul;
            }
        }

        #endregion Perfromance Ecs indirecte

        #region Température limite de fonctionnement

        /// <summary>
        /// Carries the group title for operating temperature limits; this enum says whether the
        /// machine stops because of source temperature limits.
        /// </summary>
        [RentaRo_GroupAttribute("Températures limites de fonctionnement")]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "1")]
        public E_Lim_T Lim_Theta { get => this.M_Generateur.Lim_Theta; set => this.M_Generateur.Lim_Theta = value; }

        /// <summary>
        /// Maximum downstream temperature in °C beyond which the machine cannot run; the metadata
        /// declares minimum 0.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av { get => this.M_Generateur.Theta_Max_Av; set => this.M_Generateur.Theta_Max_Av = value; }




        /// <summary>
        /// Minimum upstream temperature in °C; no minimum is declared, so negative values remain
        /// allowed in the metadata.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Am { get => this.M_Generateur.Theta_Min_Am; set => this.M_Generateur.Theta_Min_Am = value; }




        /// <summary>
        /// Maximum upstream temperature in °C for cooling mode, minimum 0 declared.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am { get => this.M_Generateur.Theta_Max_Am; set => this.M_Generateur.Theta_Max_Am = value; }




        /// <summary>
        /// Minimum downstream temperature in °C for cooling mode; like Theta_Min_Am it declares no
        /// lower bound.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Av { get => this.M_Generateur.Theta_Min_Av; set => this.M_Generateur.Theta_Min_Av = value; }

        #endregion Température limite de fonctionnement

        #region Fonctionnement à charge réelle

        /// <summary>
        /// Carries the group title for real-load operation; the value is stored on the generator
        /// with a declared default of 1.
        /// </summary>
        [RentaRo_GroupAttribute("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Type de fonctionnement du moteur", Value = "1")] //défini le fonctionnement continu ou intermittent du générateur moteur gaz
        [DataMember()]
        public E_Fonctionnement_Moteur Fonct_Moteur { get => this.M_Generateur.Fonct_Moteur; set => this.M_Generateur.Fonct_Moteur = value; }

        /// <summary>
        /// Status of the values used to set up continuous operation, forwarded to the generator.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP { get => this.M_Generateur.Statut_CP; set => this.M_Generateur.Statut_CP = value; }

        /// <summary>
        /// Minimum load ratio in continuous operation, declared in 0..1 with default 0.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin { get => this.M_Generateur.LRcontmin; set => this.M_Generateur.LRcontmin = value; }

        /// <summary>
        /// Load-dependent performance correction at LRcontmin, declared in 0..2; it is meaningful
        /// together with LRcontmin.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin { get => this.M_Generateur.CCP_LRcontmin; set => this.M_Generateur.CCP_LRcontmin = value; }

        /// <summary>
        /// Status of the auxiliary power at zero load in heating; the metadata gives it a 0..2
        /// range and default 0, unlike the other declared-or-default statuses that default to 1.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage", Value = "0", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Paux0 { get => this.M_Generateur.Statut_Paux0; set => this.M_Generateur.Statut_Paux0 = value; }

        /// <summary>
        /// Auxiliary power at zero load in kW, paired with Statut_Paux0.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Unit = "kW", Value = "0", Min = "0")]
        public double Paux0 { get => this.M_Generateur.Paux0; set => this.M_Generateur.Paux0 = value; }

        #endregion Fonctionnement à charge réelle

        #region émetteur

        /// <summary>
        /// Emission system type, stored on the generator with a declared default of 1.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur { get => this.M_Generateur.Typo_Emetteur; set => this.M_Generateur.Typo_Emetteur = value; }

        #endregion émetteur

        #endregion DTO6
    }
}
