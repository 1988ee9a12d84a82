/*
 * Presents a reversible gas-engine thermodynamic generator with indirect hot-water production as a
 * storage-tank source. It does this by wrapping a generator object and forwarding every setting to
 * it. The constructor puts that generator in the inherited m_generateur field, and the typed
 * accessor Gen_Thermo_MG_Avec_ECS_Rev casts it back so each property can read and write through
 * it; this class declares no storage of its own. Attributes on each property feed the editor
 * (title, unit, default, bounds, grouping) and the two serializers. Data-contract serialization
 * sees the typed values, while XML serialization replaces each matrix with a text companion.
 * Heating and cooling settings form two parallel, mirrored blocks.
 */
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.ComponentModel;
using RE2020.GARTARADecoration;

namespace RE2020;

/// <summary>
/// The XmlRoot name differs from the class name, so XML documents use the element name given here
/// when this object is the root; renaming the class leaves stored XML unaffected, but editing this
/// string does not.
/// </summary>
[DataContract]
[KnownType(typeof(RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible))]
[XmlRoot("Source_Ballon_Base_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible")]
public class RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible : RT_Data_Source_Ballon_Base_Thermodynamique
{
    /// <summary>
    /// Every instance starts with a fresh generator of the matching subtype, and all properties
    /// below depend on it because they reach m_generateur through a cast to that subtype.
    /// XmlSerializer needs this public parameterless constructor and runs it before applying the
    /// setters, so deserialized values land in this new generator.
    /// </summary>
    public RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible() 
    {
        m_generateur = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible();
    }

    /// <summary>
    /// Typed view of the inherited generator, re-evaluated on every call rather than cached.
    /// Because it is an as-cast, it yields null instead of throwing when m_generateur holds some
    /// other generator type.
    /// </summary>
    public RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible Gen_Thermo_MG_Avec_ECS_Rev
    {
        get { return m_generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible; }
    }

    /// <summary>
    /// The getter reads only the top-level generator, but the setter writes the same name to three
    /// objects. Setting "G1" stores "G1" on the generator, on its heating sub-generator and on its
    /// cooling sub-generator, which keeps all three labels in step.
    /// </summary>
    public override string Name
    {
        get { return m_generateur.Name; }
        // The top-level generator is named first, then the heating and cooling sub-generators are
        // reached through the same cast; both sub-generator properties must be non-null at this
        // point.
        set { m_generateur.Name = value;
              (m_generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage.Name = value;
              (m_generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement.Name = value;
        }
    }

    /// <summary>
    /// Number of identical generators. The editor starts it at 1 with a minimum of 1; that bound
    /// lives only in the attribute, and the setter hands any int straight to the generator.
    /// </summary>
    [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
    [DataMember]
    public override int Rdim
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Rdim; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Rdim = value; }
    }

    /// <summary>
    /// Heating, cooling and hot-water priorities are stored as three independent indices on the
    /// generator, so one machine can be ranked differently for each service. Each one defaults to 1
    /// with a minimum of 1 in the editor.
    /// </summary>
    [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
    [DataMember]
    public int Idpriorite_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Ch = value; }
    }

    [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
    [DataMember]
    public int Idpriorite_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Fr = value; }
    }

    [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
    [DataMember]
    public int Idpriorite_Ecs
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Ecs; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Ecs = value; }
    }

    /// <summary>
    /// Read-only in effect: the getter always returns the generator's value. A DataMember property
    /// needs a setter for data-contract deserialization; this one is private and empty, so any
    /// incoming value is dropped. XmlIgnore keeps the property out of XML. Its editor default is
    /// written "55,0", with a comma decimal separator, as are the other decimal defaults in this
    /// class.
    /// </summary>
    [RentaRo_Property(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "55,0", Min = "0")]
    [DataMember]
    [XmlIgnore]
    public double Taval_ecs_nom 
    { 
        get {  return Gen_Thermo_MG_Avec_ECS_Rev.Taval_ecs_nom; } 
        private set { }
    }

    /// <summary>
    /// Same read-only pattern as Taval_ecs_nom: the empty private setter discards deserialized
    /// values, and the generator alone decides the value; the editor default here is 75,0.
    /// </summary>
    [RentaRo_Property(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "75,0", Min = "0")]
    [DataMember]
    [XmlIgnore]
    public double Tecs_max
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Tecs_max; }
        private set { }
    }

    /// <summary>
    /// Machine type, chosen from the reversible gas-engine system enum and forwarded unchanged; the
    /// editor default is given as the string "1".
    /// </summary>
    [RentaRo_Property(Title = "Type de machine", Value = "1")]
    [DataMember]
    public E_Systeme_Thermodynamique_Moteur_Gaz_Reversible Sys_Thermo_MG
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Sys_Thermo_MG; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Sys_Thermo_MG = value; }
    }

    /// <summary>
    /// The link attribute ties this integer to an upstream source elsewhere in the project tree,
    /// under the given path. Only the identifier is held, on the generator, and this override
    /// replaces the base class's handling with that forwarding.
    /// </summary>
    [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
    [DataMember]
    public override int Id_Source_Amont
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Id_Source_Amont; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Id_Source_Amont = value; }
    }

    /// <summary>
    /// Group identifier for the machine's location, linked to the zone/group path of the building;
    /// default and minimum are both 0, so 0 is a permitted stored value.
    /// </summary>
    [RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
    [RentaRo_Property(Value = "0", Min = "0")]
    [DataMember]
    public int Id_Groupe
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Id_Groupe; }
        set {  Gen_Thermo_MG_Avec_ECS_Rev.Id_Groupe = value; }
    }
    
    /// <summary>
    /// Gas fuel type enum, forwarded to the generator; the editor default is "0".
    /// </summary>
    [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
    [DataMember]
    public E_Combustible_Gaz Combustible_Gaz
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Combustible_Gaz; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Combustible_Gaz = value; }
    }

    /// <summary>
    /// Opens the indirect hot-water group. This pump power is entered in W, unlike the kW powers
    /// later in the class, so the default 50,0 corresponds to 0,05 kW.
    /// </summary>
    [RentaRo_Group("Production indirecte d'ECS")]
    [RentaRo_Property(Title = "Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS", Unit = "W", Value = "50,0", Min = "0")]
    [DataMember]
    public double Ppompe_ECS
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Ppompe_ECS; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Ppompe_ECS = value; }
    }

    /// <summary>
    /// Status of the hot-water production efficiency while heating, bounded 0 to 3 in the editor.
    /// It pairs with Eff_ECS_pivot_ch, which holds a pivot efficiency between 0 and 1.
    /// </summary>
    [RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode chauffage (Eff_ECS)", Min = "0", Max = "3", Value = "0")]
    [DataMember]
    public E_Statut_ECS_Indirecte Statut_Prod_ECS_ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Prod_ECS_ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Prod_ECS_ch = value; }
    }

    [RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode chauffage lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
    [DataMember]
    public double Eff_ECS_pivot_ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Eff_ECS_pivot_ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Eff_ECS_pivot_ch = value; }
    }

    /// <summary>
    /// Cooling-mode counterpart of Statut_Prod_ECS_ch, with the same 0 to 3 editor bounds and its
    /// own pivot efficiency in Eff_ECS_pivot_fr.
    /// </summary>
    [RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode froid (Eff_ECS)", Min = "0", Max = "3", Value = "0")]
    [DataMember]
    public E_Statut_ECS_Indirecte Statut_Prod_ECS_fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Prod_ECS_fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Prod_ECS_fr = value; }
    }

    [RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode refroidissement lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
    [DataMember]
    public double Eff_ECS_pivot_fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Eff_ECS_pivot_fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Eff_ECS_pivot_fr = value; }
    }

    /// <summary>
    /// Generator category, exposed read-only. It carries XmlIgnore and no DataMember, so neither
    /// serializer writes it, and every read asks the generator again.
    /// </summary>
    [XmlIgnore]
    public E_Generateur Cat_Gen
    {
        get
        {
            return Gen_Thermo_MG_Avec_ECS_Rev.Cat_Gen;
        }
    }

    /// <summary>
    /// Opens the heating group. This status records whether certified or measured heating
    /// performance exists; the pivot values further down are described as the ones used when no
    /// certified or justified performance exists.
    /// </summary>
    [RentaRo_Group("Chauffage")]
    [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage", Value = "0")]
    [DataMember]
    public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Donnee_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Donnee_Ch = value; }
    }

    /// <summary>
    /// These four enums choose the downstream and upstream temperature sets for two machine
    /// layouts: outdoor air to water, and outdoor air to recycled air. Both pairs are stored on the
    /// generator whatever Sys_Thermo_MG holds; nothing here clears the pair that a machine type
    /// does not use.
    /// </summary>
    [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en chauffage", Value = "1")]
    [DataMember]
    public E_Temperatures_Aval_Air_Exterieur_Eau_Ch Theta_Aval_Air_Exterieur_Eau_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Eau_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Eau_Ch = value; }
    }

    [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en chauffage", Value = "1")]
    [DataMember]
    public E_Temperatures_Amont_Air_Exterieur_Eau_Ch Theta_Amont_Air_Exterieur_Eau_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Eau_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Eau_Ch = value; }
    }

    [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en chauffage", Value = "1")]
    [DataMember]
    public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch Theta_Aval_Air_Exterieur_Air_Recycle_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Air_Recycle_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Air_Recycle_Ch = value; }
    }

    [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en chauffage", Value = "1")]
    [DataMember]
    public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch Theta_Amont_Air_Exterieur_Air_Recycle_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Air_Recycle_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Air_Recycle_Ch = value; }
    }

    /// <summary>
    /// Heating performance matrix. XmlSerializer cannot handle a double[,], so XmlIgnore excludes
    /// it and GUE_Ch_DTO carries it in XML instead; DataMember still lets data-contract
    /// serialization write the array directly. The get returns whatever array the generator holds.
    /// </summary>
    [RentaRo_Property(Title = "Matrice des performances en chauffage", Value = "0", Min = "0")]
    [RentaRo_Matrix(IsColored = true)]
    [XmlIgnore]
    [DataMember]
    public double[,] GUE_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.GUE_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.GUE_Ch = value; }
    }

    /// <summary>
    /// XML carrier for GUE_Ch, written under the element name "GUE_Ch" so the file shows the matrix
    /// under its own name. Each read converts the current matrix to text with a new Outils_Data.
    /// Each write parses the text and assigns the result through GUE_Ch, so it reaches the
    /// generator. Browsable and EditorBrowsable hide it from the property grid and code completion.
    /// </summary>
    [XmlElement("GUE_Ch")]
    [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
    public string GUE_Ch_DTO
    {
        get { return new Outils_Data().ConvertDouble2DArrayToString(GUE_Ch); }
        set { GUE_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
    }

    /// <summary>
    /// Per-cell flags stored as doubles, bounded 0 to 2: per the title, 1 marks a certified cell
    /// and 2 a justified one. For example, a cell holding 1 flags the matching GUE_Ch entry as
    /// certified.
    /// </summary>
    [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
    [RentaRo_Matrix(IsColored = true)]
    [XmlIgnore]
    [DataMember]
    public double[,] Statut_COR_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_COR_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_COR_Ch = value; }
    }

    /// <summary>
    /// Same text round-trip as GUE_Ch_DTO, under the element name Statut_COR_Ch.
    /// </summary>
    [XmlElement("Statut_COR_Ch")]
    [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
    public string Statut_COR_Ch_DTO
    {
        get { return new Outils_Data().ConvertDouble2DArrayToString(Statut_COR_Ch); }
        set { Statut_COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
    }

    /// <summary>
    /// Full-load gas input power in kW, one value per cell, shaped like the performance matrix
    /// above.
    /// </summary>
    [RentaRo_Property(Title = "Matrice des puissances absorbées en gaz à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
    [RentaRo_Matrix(IsColored = true)]
    [XmlIgnore]
    [DataMember]
    public double[,] Pabs_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Pabs_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Pabs_Ch = value; }
    }

    /// <summary>
    /// Same text round-trip as GUE_Ch_DTO, under the element name Pabs_Ch.
    /// </summary>
    [XmlElement("Pabs_Ch")]
    [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
    public string Pabs_Ch_DTO
    {
        get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); }
        set { Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
    }

    /// <summary>
    /// Outdoor-unit auxiliary electrical power at full load while heating, in kW per cell.
    /// </summary>
    [RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
    [RentaRo_Matrix(IsColored = true)]
    [XmlIgnore]
    [DataMember]
    public double[,] Paux_uext_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Paux_uext_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Paux_uext_Ch = value; }
    }

    /// <summary>
    /// Same text round-trip as GUE_Ch_DTO, under the element name Paux_uext_Ch.
    /// </summary>
    [XmlElement("Paux_uext_Ch")]
    [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
    public string Paux_uext_Ch_DTO
    {
        get { return new Outils_Data().ConvertDouble2DArrayToString(Paux_uext_Ch); }
        set { Paux_uext_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
    }

    /// <summary>
    /// Status paired with Val_GUE_Pivot: per the title, 1 means a declared value and 2 a default
    /// value. The status and the value are stored separately on the generator, so changing the
    /// status does not reset the value.
    /// </summary>
    [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
    [DataMember]
    public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_GUE_Pivot; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_GUE_Pivot = value; }
    }

    [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
    [DataMember]
    public double Val_GUE_Pivot
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Val_GUE_Pivot; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Val_GUE_Pivot = value; }
    }

    /// <summary>
    /// Declared heating gas power pivot in kW, used in place of the Pabs_Ch matrix when no
    /// certified or justified performance exists.
    /// </summary>
    [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
    [DataMember]
    public double Val_Pabs_Pivot_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Val_Pabs_Pivot_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Val_Pabs_Pivot_Ch = value; }
    }

    /// <summary>
    /// Declared/default status for the outdoor-unit auxiliary pivot below, using the same 1 and 2
    /// coding as Statut_Val_GUE_Pivot.
    /// </summary>
    [RentaRo_Property(Title = "Statut de la valeur pivot de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
    [DataMember]
    public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_Paux_uext_Pivot_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_Paux_uext_Pivot_Ch = value; }
    }

    [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
    [DataMember]
    public double Val_Paux_uext_Pivot_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Val_Paux_uext_Pivot_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Val_Paux_uext_Pivot_Ch = value; }
    }

    /// <summary>
    /// Declared/default status for the indoor-unit power that follows; Paux_uint_Ch holds the kW
    /// figure itself.
    /// </summary>
    [RentaRo_Property(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
    [DataMember]
    public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux_uint_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux_uint_Ch = value; }
    }

    [RentaRo_Property(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
    [DataMember]
    public double Paux_uint_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Paux_uint_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Paux_uint_Ch = value; }
    }

    /// <summary>
    /// Opens the heating limits group. This enum records whether the machine stops at the source
    /// temperature limits; the two bounds below are the limits themselves.
    /// </summary>
    [RentaRo_Group("Températures limites de fonctionnement")]
    [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage", Value = "0")]
    [DataMember]
    public E_Lim_T Lim_Theta_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Lim_Theta_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Lim_Theta_Ch = value; }
    }

    /// <summary>
    /// Upper limit on the downstream temperature in °C, with a minimum of 0 in the editor.
    /// </summary>
    [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en chauffage", Unit = "°C", Value = "0", Min = "0")]
    [DataMember]
    public double Theta_Max_Av
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Max_Av; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Max_Av = value; }
    }

    /// <summary>
    /// Lower limit on the upstream temperature in °C. Unlike Theta_Max_Av it has no Min, so the
    /// editor also accepts negative values such as -15.
    /// </summary>
    [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage", Unit = "°C", Value = "0")]
    [DataMember]
    public double Theta_Min_Am
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Min_Am; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Min_Am = value; }
    }

    /// <summary>
    /// Opens the part-load group for heating; the engine operating mode enum defaults to "1".
    /// </summary>
    [RentaRo_Group("Fonctionnement à charge réelle")]
    [RentaRo_Property(Title = "Type de fonctionnement du moteur en chauffage", Value = "1")]
    [DataMember]
    public E_Fonctionnement_Moteur Fonct_Moteur_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Fonct_Moteur_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Fonct_Moteur_Ch = value; }
    }

    /// <summary>
    /// Status of the values that set continuous operation, certified, justified or default,
    /// governing LRcontmin_Ch and CCP_LRcontmin_Ch.
    /// </summary>
    [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en chauffage", Value = "1")]
    [DataMember]
    public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_CP_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_CP_Ch = value; }
    }

    /// <summary>
    /// Minimum load ratio for continuous running, a fraction between 0 and 1: 0,3 means the engine
    /// can run continuously down to 30 % of full load.
    /// </summary>
    [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage", Value = "0", Min = "0", Max = "1")]
    [DataMember]
    public double LRcontmin_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.LRcontmin_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.LRcontmin_Ch = value; }
    }

    /// <summary>
    /// Performance correction factor applied at LRcontmin_Ch, bounded 0 to 2 in the editor; 1 would
    /// leave performance unchanged at that load.
    /// </summary>
    [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Value = "0", Min = "0", Max = "2")]
    [DataMember]
    public double CCP_LRcontmin_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.CCP_LRcontmin_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.CCP_LRcontmin_Ch = value; }
    }


    /// <summary>
    /// Declared/default status for the zero-load auxiliary power. Unlike the other statuses of this
    /// type, its editor default is 0, bounded 0 to 2.
    /// </summary>
    [RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage", Value = "0", Min = "0", Max = "2")]
    [DataMember]
    public RT_Valeur_Declaree_Defaut Statut_Paux0_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux0_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux0_Ch = value; }
    }

    /// <summary>
    /// Auxiliary power in kW drawn when the heating load is zero.
    /// </summary>
    [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en chauffage", Unit = "kW", Value = "0", Min = "0")]
    [DataMember]
    public double Paux0_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Paux0_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Paux0_Ch = value; }
    }

    /// <summary>
    /// Type of heat emitter served in heating, forwarded as an enum defaulting to "1".
    /// </summary>
    [RentaRo_Property(Title = "Typologie du système d'émission de chaud", Value = "1")]
    [DataMember]
    public E_Emetteur Typo_Emetteur_Ch
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Typo_Emetteur_Ch; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Typo_Emetteur_Ch = value; }
    }

    /// <summary>
    /// Opens the cooling group, which mirrors the heating group property for property, with EER in
    /// place of GUE and Fr suffixes in place of Ch.
    /// </summary>
    [RentaRo_Group("Refroidissement")]
    [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en refroidissement", Value = "0")]
    [DataMember]
    public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Donnee_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Donnee_Fr = value; }
    }

    /// <summary>
    /// The cooling air-to-water temperature sets use the chiller-specific enum types, while the
    /// recycled-air pair below uses the Refr enums; they are not interchangeable with the heating
    /// enums.
    /// </summary>
    [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en refroidissement", Value = "1")]
    [DataMember]
    public E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Aval_Air_Exterieur_Eau_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Eau_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Eau_Fr = value; }
    }

    [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en refroidissement", Value = "1")]
    [DataMember]
    public E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Amont_Air_Exterieur_Eau_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Eau_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Eau_Fr = value; }
    }

    [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en refroidissement", Value = "1")]
    [DataMember]
    public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Air_Recycle_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value; }
    }

    [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en refroidissement", Value = "1")]
    [DataMember]
    public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Air_Recycle_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value; }
    }


    /// <summary>
    /// Cooling performance matrix, serialized like GUE_Ch: excluded from XML, written directly by
    /// data-contract serialization and carried in XML by EER_DTO.
    /// </summary>
    [RentaRo_Property(Title = "Matrice des performances en refroidissement", Value = "0", Min = "0")]
    [RentaRo_Matrix(IsColored = true)]
    [XmlIgnore]
    [DataMember]
    public double[,] EER 
    { 
        get { return Gen_Thermo_MG_Avec_ECS_Rev.EER; } 
        set {  Gen_Thermo_MG_Avec_ECS_Rev.EER = value; }
    }

    /// <summary>
    /// Text form of EER for XML, converted on every read and parsed into a new array on every
    /// write.
    /// </summary>
    [XmlElement("EER")]
    [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
    public string EER_DTO
    {
        get { return new Outils_Data().ConvertDouble2DArrayToString(EER); }
        set { EER = new Outils_Data().ConvertStringToDouble2DArray(value); }
    }

    /// <summary>
    /// Cooling certification flags, bounded 0 to 2 per cell, with 1 for certified and 2 for
    /// justified.
    /// </summary>
    [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en refroidissement.", Value = "0", Min = "0", Max = "2")]
    [RentaRo_Matrix(IsColored = true)]
    [XmlIgnore]
    [DataMember]
    public double[,] Statut_COR_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_COR_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_COR_Fr = value; }
    }

    /// <summary>
    /// Same text round-trip as EER_DTO, under the element name Statut_COR_Fr.
    /// </summary>
    [XmlElement("Statut_COR_Fr")]
    [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
    public string Statut_COR_Fr_DTO
    {
        get { return new Outils_Data().ConvertDouble2DArrayToString(Statut_COR_Fr); }
        set { Statut_COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
    }

    /// <summary>
    /// Full-load gas input power in kW for cooling, cell for cell alongside EER.
    /// </summary>
    [RentaRo_Property(Title = "Matrice des puissances absorbées en gaz à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
    [RentaRo_Matrix(IsColored = true)]
    [XmlIgnore]
    [DataMember]
    public double[,] Pabs_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Pabs_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Pabs_Fr = value; }
    }

    /// <summary>
    /// Same text round-trip as EER_DTO, under the element name Pabs_Fr.
    /// </summary>
    [XmlElement("Pabs_Fr")]
    [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
    public string Pabs_Fr_DTO
    {
        get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Fr); }
        set { Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
    }

    /// <summary>
    /// Outdoor-unit auxiliary electrical power at full load while cooling, in kW per cell.
    /// </summary>
    [RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
    [RentaRo_Matrix(IsColored = true)]
    [XmlIgnore]
    [DataMember]
    public double[,] Paux_uext_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Paux_uext_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Paux_uext_Fr = value; }
    }

    /// <summary>
    /// Same text round-trip as EER_DTO, under the element name Paux_uext_Fr.
    /// </summary>
    [XmlElement("Paux_uext_Fr")]
    [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
    public string Paux_uext_Fr_DTO
    {
        get { return new Outils_Data().ConvertDouble2DArrayToString(Paux_uext_Fr); }
        set { Paux_uext_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
    }

    /// <summary>
    /// Declared/default status for Val_EER_Pivot, coded 1 for declared and 2 for default, stored
    /// independently of the value.
    /// </summary>
    [RentaRo_Property(Title = "Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
    [DataMember]
    public RT_Valeur_Declaree_Defaut Statut_Val_EER_Pivot
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_EER_Pivot; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_EER_Pivot = value; }
    }

    [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
    [DataMember]
    public double Val_EER_Pivot
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Val_EER_Pivot; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Val_EER_Pivot = value; }
    }

    /// <summary>
    /// Declared cooling gas power pivot in kW, used in place of Pabs_Fr when no certified or
    /// justified performance exists.
    /// </summary>
    [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
    [DataMember]
    public double Val_Pabs_Pivot_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Val_Pabs_Pivot_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Val_Pabs_Pivot_Fr = value; }
    }

    /// <summary>
    /// Declared/default status for the cooling outdoor-unit auxiliary pivot that follows.
    /// </summary>
    [RentaRo_Property(Title = "Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
    [DataMember]
    public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_Paux_uext_Pivot_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_Paux_uext_Pivot_Fr = value; }
    }

    [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
    [DataMember]
    public double Val_Paux_uext_Pivot_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Val_Paux_uext_Pivot_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Val_Paux_uext_Pivot_Fr = value; }
    }

    /// <summary>
    /// Declared/default status for the cooling indoor-unit power in Paux_uint_Fr.
    /// </summary>
    [RentaRo_Property(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
    [DataMember]
    public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux_uint_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux_uint_Fr = value; }
    }

    [RentaRo_Property(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
    [DataMember]
    public double Paux_uint_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Paux_uint_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Paux_uint_Fr = value; }
    }

    /// <summary>
    /// Cooling limits reverse the heating pair: here the upstream temperature has a maximum and the
    /// downstream temperature a minimum.
    /// </summary>
    [RentaRo_Group("Températures limites de fonctionnement")]
    [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "0")]
    [DataMember]
    public E_Lim_T Lim_Theta_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Lim_Theta_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Lim_Theta_Fr = value; }
    }

    /// <summary>
    /// Upper limit on the upstream temperature for cooling, in °C, with a minimum of 0 in the
    /// editor.
    /// </summary>
    [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner en refroidissement", Unit = "°C", Value = "0", Min = "0")]
    [DataMember]
    public double Theta_Max_Am
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Max_Am; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Max_Am = value; }
    }

    /// <summary>
    /// Lower limit on the downstream temperature for cooling, in °C, with no editor minimum.
    /// </summary>
    [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner refroidissement", Unit = "°C", Value = "0")]
    [DataMember]
    public double Theta_Min_Av
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Theta_Min_Av; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Theta_Min_Av = value; }
    }

    /// <summary>
    /// Engine operating mode while cooling, independent of Fonct_Moteur_Ch.
    /// </summary>
    [RentaRo_Group("Fonctionnement à charge réelle")]
    [RentaRo_Property(Title = "Type de fonctionnement du moteur en refroidissement", Value = "1")]
    [DataMember]
    public E_Fonctionnement_Moteur Fonct_Moteur_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Fonct_Moteur_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Fonct_Moteur_Fr = value; }
    }

    [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en refroidissement", Value = "1")]
    [DataMember]
    public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_CP_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_CP_Fr = value; }
    }

    /// <summary>
    /// Minimum continuous load ratio for cooling, between 0 and 1, separate from the heating value.
    /// </summary>
    [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en refroidissement", Value = "0", Min = "0", Max = "1")]
    [DataMember]
    public double LRcontmin_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.LRcontmin_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.LRcontmin_Fr = value; }
    }

    /// <summary>
    /// Cooling performance correction at LRcontmin_Fr, bounded 0 to 2.
    /// </summary>
    [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en refroidissement", Value = "0", Min = "0", Max = "2")]
    [DataMember]
    public double CCP_LRcontmin_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.CCP_LRcontmin_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.CCP_LRcontmin_Fr = value; }
    }
    

    /// <summary>
    /// Zero-load auxiliary status for cooling; like its heating twin, it defaults to 0 rather than
    /// 1.
    /// </summary>
    [RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en refroidissement", Value = "0", Min = "0", Max = "2")]
    [DataMember]
    public RT_Valeur_Declaree_Defaut Statut_Paux0_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux0_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux0_Fr = value; }
    }

    [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en refroidissement", Unit = "kW", Value = "0", Min = "0")]
    [DataMember]
    public double Paux0_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Paux0_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Paux0_Fr = value; }
    }

    /// <summary>
    /// Type of cold emitter, the last cooling setting forwarded to the generator.
    /// </summary>
    [RentaRo_Property(Title = "Typologie du système d'émission de Froid", Value = "1")]
    [DataMember]
    public E_Emetteur Typo_Emetteur_Fr
    {
        get { return Gen_Thermo_MG_Avec_ECS_Rev.Typo_Emetteur_Fr; }
        set { Gen_Thermo_MG_Avec_ECS_Rev.Typo_Emetteur_Fr = value; }
    }
}
