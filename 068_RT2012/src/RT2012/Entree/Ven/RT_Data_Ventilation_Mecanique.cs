/*
 * Holds the input values for one mechanical ventilation system: system and air-handling-unit
 * types, heat exchanger and by-pass settings, mixing box, pre-heating, pre-cooling and humidifier
 * batteries, fan powers, hybrid-ventilation assistance, night cooling, and links to wells, a
 * buffer space and distribution objects. Apart from the string companion properties, every
 * property is a plain get/set over a backing field, with no validation and no logic linking one
 * field to another. Data contract serialization reads the typed members marked DataMember. XML
 * serialization reads array data through the string companions, which convert with Outils_Data.
 * RentaRo attributes attach titles, units, defaults, bounds and groupings as metadata.
 */
namespace RT2012.Entree.Ven;

using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using RentaRo;

using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Interfaces_Extension.Enums;

[ClassInterface(ClassInterfaceType.AutoDual)]
[ProgId("RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique")]
[DataContract]
[KnownType(typeof(RT_Data_Ventilation_Mecanique))]
[XmlRoot("Ventilation_Mecanique")]
public class RT_Data_Ventilation_Mecanique : RT_Data_Objet_Base, IRT_Data_Ventilation_Mecanique
{

    #region >--------------------< Constructeur/Destructeur

    /// <summary>
    /// Runs for new instances and for XML deserialization, which needs a parameterless constructor.
    /// Data contract deserialization does not run constructors, so afterwards the two night-cooling
    /// arrays hold only what the stream supplied, and the heating distribution collection, which is
    /// not a DataMember, stays null.
    /// </summary>
    public RT_Data_Ventilation_Mecanique() : base()
    {
        // Six zeros by default, so readers of the mid-season parameters never meet null on a
        // freshly built instance.
        m_Param_Rafnoc_MiSaison = new double[6];
        // The summer array is given the same size as the mid-season one, matching its own six-row
        // matrix description.
        m_Param_Rafnoc_Ete = new double[6];
        // Only the heating distribution gets an empty collection here; the cooling distribution
        // reference starts null and has to be assigned before it is dereferenced.
        m_Distribution_CTA_Chaud_Collection = new();
    }

    /// <summary>
    /// Runs when the garbage collector finalizes the instance and only sets reference fields to
    /// null; scalar fields are left untouched and nothing else is released. Having a finalizer also
    /// sends each instance through the finalization queue before its memory is reclaimed.
    /// </summary>
    ~RT_Data_Ventilation_Mecanique()
    {
        m_Distribution_CTA_Chaud_Collection = null;
        m_Distribution_CTA_Froid = null;

        m_H_gd = null;
        m_V_vent_reg = null;   
        m_Theta_ext_reg = null;
        m_Pvent = null;

        m_Param_Rafnoc_MiSaison = null;
        m_Param_Rafnoc_Ete = null;
    }

    #endregion >--------------------< Constructeur/Destructeur

    #region >--------------------< Variables locales

    // Type de ventilation mécanique
    [DataMember]
    [RentaRo_Property(Title = "Type du système mécanique de ventilation", Value = "0", Min = "0", Max = "4")]
    public RT_Type_Ven_Meca Type_Ventilation_Mecanique
    {
        // The attribute bounds 0 to 4 are metadata only; the setter stores any enum value,
        // including an underlying number outside the declared members.
        get { return m_Type_Ventilation_Mecanique; }
        set { m_Type_Ventilation_Mecanique = value; }
    }
    private RT_Type_Ven_Meca m_Type_Ventilation_Mecanique;

    // Niveau de pression, PE
    [DataMember]
    [RentaRo_Property(Title = "Niveau de pression dans le réseau", Value = "0")]
    public E_Niveau_Pression Niveau_Pression
    {
        get { return m_Niveau_Pression; }
        set { m_Niveau_Pression = value; }
    }
    private E_Niveau_Pression m_Niveau_Pression;

    // Type de CTA DAC, SE
    [DataMember]
    [RentaRo_Property(Title = "Type de CTA DAC", Value = "0")]
    public E_Type_CTA_DAC Type_CTA_DAC
    {
        get { return m_Type_CTA_DAC; }
        set { m_Type_CTA_DAC = value; }
    }
    private E_Type_CTA_DAC m_Type_CTA_DAC;

    #region >--------------------< Parametres specifiques DAV (id_Type_Ventilation_Mecanique = 2,3,4)

    /// <summary>
    /// The two supply flows are in m3/h, split into occupied and unoccupied periods. The region
    /// name ties this group to mechanical types 2, 3 and 4, but nothing in this class checks
    /// Type_Ventilation_Mecanique when these values are read or written.
    /// </summary>
    [RentaRo_Group("Paramètres spécifiques aux systèmes DAV")]
    [DataMember]
    [RentaRo_Property(Title = "Débit de soufflage des conduits maximal en occupation", Unit = "m3/h", Value = "0", Min = "0")]
    public double Q_souf_cond_max_occ
    {
        get { return m_Q_souf_cond_max_occ; }
        set { m_Q_souf_cond_max_occ = value; }
    }
    protected double m_Q_souf_cond_max_occ;

    [DataMember]
    [RentaRo_Property(Title = "Débit de soufflage des conduits maximal en inoccupation", Unit = "m3/h", Value = "0", Min = "0")]
    public double Q_souf_cond_max_inocc
    {
        get { return m_Q_souf_cond_max_inocc; }
        set { m_Q_souf_cond_max_inocc = value; }
    }
    protected double m_Q_souf_cond_max_inocc;

    /// <summary>
    /// The new modifier hides any inherited member of the same name, so code holding a base-class
    /// reference does not reach this DAV fan type, while code typed as this class does.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Type de ventilateur", Value = "0")]
    public new E_Type_Ventilateur_DAV Type_Ventilateur
    {
        get { return m_Type_Ventilateur; }
        set { m_Type_Ventilateur = value; }
    }
    protected E_Type_Ventilateur_DAV m_Type_Ventilateur;

    #endregion >--------------------< Parametres specifiques DAV (id_Type_Ventilation_Mecanique = 2,3,4)

    // Echangeur
    #region >-------------------- Parametres de l'échangeur

    [RentaRo_Group("Paramètres de l'échangeur")]
    [DataMember]
    [RentaRo_Property(Title = "Type de l'échangeur", Value = "0")]
    public new RT_Type_Echangeur_Ventilation Type_Echangeur
    {
        // Declared with new like Type_Ventilateur, so which member a caller reaches depends on the
        // static type of the reference it uses.
        get { return m_Type_Echangeur; }
        set { m_Type_Echangeur = value; }
    }
    protected RT_Type_Echangeur_Ventilation m_Type_Echangeur;

    [DataMember]
    [RentaRo_Property(Title = "Type de l'échangeur détaillé", Value = "0")]
    public RT_Type_Echangeur_Detaille Type_Echangeur_Detaille
    {
        get { return m_Type_Echangeur_Detaille; }
        set { m_Type_Echangeur_Detaille = value; }
    }
    protected RT_Type_Echangeur_Detaille m_Type_Echangeur_Detaille;

    /// <summary>
    /// Kept independently of Epsilon; nothing here derives the efficiency from the certification
    /// choice, or the reverse.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur", Value = "0")]
    public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur
    {
        get { return m_Certificat_Efficacite_Echangeur; }
        set { m_Certificat_Efficacite_Echangeur = value; }
    }
    protected RT_Certificat_Efficacite_Echangeur m_Certificat_Efficacite_Echangeur;

    /// <summary>
    /// Efficiency as a fraction. The 0 to 1 range is only a metadata hint, so 85 entered instead of
    /// 0.85 is stored exactly as given.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur", Value = "0", Min = "0", Max = "1")]
    public double Epsilon
    {
        get { return m_Epsilon; }
        set { m_Epsilon = value; }
    }
    /// <summary>
    /// Unlike most neighbouring backing fields, this one is private, so derived classes must go
    /// through the property to change it.
    /// </summary>
    private double m_Epsilon;

    [DataMember]
    [RentaRo_Property(Title = "Puissance électrique de l’échangeur", Unit = "W", Value = "0", Min = "0")]
    public double P_elec_ech
    {
        get { return m_P_elec_ech; }
        set { m_P_elec_ech = value; }
    }
    protected double m_P_elec_ech;

    /// <summary>
    /// Given in W/K with no Min in its metadata, unlike P_elec_ech, and the setter accepts negative
    /// values too.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Coefficient d'échange global de l'échangeur", Unit = "W/K", Value = "0")]
    public double UA
    {
        get { return m_UA; }
        set { m_UA = value; }
    }
    protected double m_UA;

    /// <summary>
    /// Anti-frost presence, its regulation status and the minimum exhaust temperature are three
    /// separate fields; setting Is_Antigel to no does not reset the other two.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "La centrale de traitement d'air contient une sécurité antigel", Value = "0")]
    public RT_Oui_Non Is_Antigel
    {
        get { return m_Is_Antigel; }
        set { m_Is_Antigel = value; }
    }
    private RT_Oui_Non m_Is_Antigel;

    [DataMember]
    [RentaRo_Property(Title = "Valeur de température rejetée minimale de déclenchement minimale de déclenchement de la fonction antigel", Value = "0")]
    public RT_Statut_Regulation_Antigel Statut_Regulation_Antigel
    {
        get { return m_Statut_Regulation_Antigel; }
        set { m_Statut_Regulation_Antigel = value; }
    }
    protected RT_Statut_Regulation_Antigel m_Statut_Regulation_Antigel;

    /// <summary>
    /// Limit in °C with metadata bounds of -10 to 10. A value of 12, for example, is stored without
    /// complaint because the setter does no range check.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Température minimale en dessous de laquelle l'air repris par l'échangeur ne doit pas descendre", Unit = "°C", Value = "0", Min = "-10", Max = "10")]
    public double T_sec_h_rep_LIM
    {
        get { return m_T_sec_h_rep_LIM; }
        set { m_T_sec_h_rep_LIM = value; }
    }
    protected double m_T_sec_h_rep_LIM;

    /// <summary>
    /// Records only whether a by-pass exists; the four by-pass setpoints that follow keep their
    /// values whatever this flag holds.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Presence d'un by-pass", Value = "0")]
    public RT_Oui_Non Is_ByPass
    {
        get { return m_Is_ByPass; }
        set { m_Is_ByPass = value; }
    }
    private RT_Oui_Non m_Is_ByPass;

    #endregion >-------------------- Parametres de l'échangeur

    #region >-------------------- Parametres du ByPass de l'echangeur

    /// <summary>
    /// Two outdoor/indoor setpoint pairs in °C: the _hiver pair for the heating period and the _ete
    /// pair for outside it, as the titles state. None of them has bounds in the metadata.
    /// </summary>
    [RentaRo_Group("Paramètres du ByPass de l'echangeur")]
    [DataMember]
    [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0")]
    public double T_ext_bp_hiver
    {
        get { return m_T_ext_bp_hiver; }
        set { m_T_ext_bp_hiver = value; }
    }
    protected double m_T_ext_bp_hiver;

    [DataMember]
    [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0")]
    public double T_int_bp_hiver
    {
        get { return m_T_int_bp_hiver; }
        set { m_T_int_bp_hiver = value; }
    }
    protected double m_T_int_bp_hiver;

    [DataMember]
    [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
    public double T_ext_bp_ete
    {
        get { return m_T_ext_bp_ete; }
        set { m_T_ext_bp_ete = value; }
    }
    protected double m_T_ext_bp_ete;

    [DataMember]
    [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
    public double T_int_bp_ete
    {
        get { return m_T_int_bp_ete; }
        set { m_T_int_bp_ete = value; }
    }
    protected double m_T_int_bp_ete;

    #endregion >-------------------- Parametres du ByPass de l'echangeur

    #region >-------------------- Parametres de la boite de mélange

    /// <summary>
    /// Fresh-air ratio of the mixing box as a fraction from 0 to 1 per its metadata, for example
    /// 0.3 for thirty percent; the value is stored as given.
    /// </summary>
    [RentaRo_Group("Paramètres de la boite de mélange")]
    [DataMember]
    [RentaRo_Property(Title = "Taux d’air neuf", Value = "0", Min = "0", Max = "1")]
    public double T_aux_AN
    {
        get { return m_T_aux_AN; }
        set { m_T_aux_AN = value; }
    }
    protected double m_T_aux_AN;

    [DataMember]
    [RentaRo_Property(Title = "Type de régulation de la CTA DAC avec recyclage", Value = "0")]
    public E_Type_Regulation Type_Regulation
    {
        get { return m_Type_Regulation; }
        set { m_Type_Regulation = value; }
    }
    private E_Type_Regulation m_Type_Regulation;

    /// <summary>
    /// T_ENC and T_ENF mark the low and high outdoor temperatures beyond which the titles say the
    /// fresh-air ratio is minimal. The class does not check that T_ENC is lower than T_ENF.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Température de l’air neuf en dessous de laquelle le taux d’air neuf est minimal", Unit = "°C", Value = "0")]
    public double T_ENC
    {
        get { return m_T_ENC; }
        set { m_T_ENC = value; }
    }
    protected double m_T_ENC;

    [DataMember]
    [RentaRo_Property(Title = "Température de l’air neuf au dessus de laquelle le taux d’air neuf est minimal", Unit = "°C", Value = "0")]
    public double T_ENF
    {
        get { return m_T_ENF; }
        set { m_T_ENF = value; }
    }
    protected double m_T_ENF;

    [DataMember]
    [RentaRo_Property(Title = "Température de fonctionnement en tout air neuf", Unit = "°C", Value = "0")]
    public double T_ext_T_AN
    {
        get { return m_T_ext_T_AN; }
        set { m_T_ext_T_AN = value; }
    }
    protected double m_T_ext_T_AN;

    [DataMember]
    [RentaRo_Property(Title = "Température de refroidissement", Unit = "°C", Value = "0")]
    public double T_extref
    {
        get { return m_T_extref; }
        set { m_T_extref = value; }
    }
    protected double m_T_extref;

    #endregion >-------------------- Parametres de la boite de mélange

    #region >-------------------- Parametres des batteries de préchauffage, prérefroidissement et d'humidificateur

    /// <summary>
    /// Flag for the humidifier described in the title; Type_Humidification and W_cons below hold
    /// its settings and are kept whether the flag is yes or no.
    /// </summary>
    [RentaRo_Group("Paramètres des batteries de préchauffage, prérefroidissement et d'humidificateur")]
    [DataMember]
    [RentaRo_Property(Title = "La centrale de traitement d'air contient un humidificateur", Value = "0")]
    public RT_Oui_Non Is_ChaudHR
    {
        get { return m_Is_ChaudHR; }
        set { m_Is_ChaudHR = value; }
    }
    private RT_Oui_Non m_Is_ChaudHR;

    [DataMember]
    [RentaRo_Property(Title = "Type d'humidification", Value = "0")]
    public E_Type_Humidification Type_Humidification
    {
        get { return m_Type_Humidification; }
        set { m_Type_Humidification = value; }
    }
    protected E_Type_Humidification m_Type_Humidification;

    /// <summary>
    /// Water-content setpoint in kg per kg of dry air, bounded 0 to 1 only in the metadata.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Poids d’eau de consigne d’humidification", Unit = "Kg/kgas", Value = "0", Min = "0", Max = "1")]
    public double W_cons
    {
        get { return m_W_cons; }
        set { m_W_cons = value; }
    }
    protected double m_W_cons;

    /// <summary>
    /// Pre-heating presence. T_cons_prechaud is its setpoint and T_ex_prechaud the outdoor
    /// threshold, and both are stored even when this flag is no.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "La centrale de traitement d'air contient une batterie de préchauffage", Value = "0")]
    public RT_Oui_Non Is_Prechaud
    {
        get { return m_Is_Prechaud; }
        set { m_Is_Prechaud = value; }
    }
    private RT_Oui_Non m_Is_Prechaud;

    [DataMember]
    [RentaRo_Property(Title = "Température de consigne de préchauffage", Unit = "°C", Value = "0")]
    public double T_cons_prechaud
    {
        get { return m_T_cons_prechaud; }
        set { m_T_cons_prechaud = value; }
    }
    protected double m_T_cons_prechaud;

    [DataMember]
    [RentaRo_Property(Title = "Température de l’air extérieur en dessous de laquelle il y a préchauffage", Unit = "°C", Value = "0")]
    public double T_ex_prechaud
    {
        get { return m_T_ex_prechaud; }
        set { m_T_ex_prechaud = value; }
    }
    protected double m_T_ex_prechaud;

    /// <summary>
    /// Pre-cooling presence, paired with its setpoint, its outdoor threshold and the sizing
    /// temperature Theta_dim_fr; those three fields keep their values regardless of this flag.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "La centrale de traitement d'air contient une batterie de prérefroidissement", Value = "0")]
    public RT_Oui_Non Is_Prefroid
    {
        get { return m_Is_Prefroid; }
        set { m_Is_Prefroid = value; }
    }
    private RT_Oui_Non m_Is_Prefroid;

    [DataMember]
    [RentaRo_Property(Title = "Température de consigne de prérefroidissement", Unit = "°C", Value = "0")]
    public double T_cons_prefroid
    {
        get { return m_T_cons_prefroid; }
        set { m_T_cons_prefroid = value; }
    }
    protected double m_T_cons_prefroid;

    [DataMember]
    [RentaRo_Property(Title = "Température de l’air extérieur en dessus de laquelle il y a prérefroidissement", Unit = "°C", Value = "0")]
    public double T_ex_prefroid
    {
        get { return m_T_ex_prefroid; }
        set { m_T_ex_prefroid = value; }
    }
    protected double m_T_ex_prefroid;

    [DataMember]
    [RentaRo_Property(Title = "Température de dimensionnement de batterie de preréfroidissement", Unit = "°C", Value = "0")]
    public double Theta_dim_fr
    {
        get { return m_Theta_dim_fr; }
        set { m_Theta_dim_fr = value; }
    }
    protected double m_Theta_dim_fr;

    #endregion >-------------------- Parametres des batteries de préchauffage, prérefroidissement et d'humidificateur

    #region >-------------------- Humidificateur d'été

    [RentaRo_Group("Humidificateur d'été (uniquement pris en compte en mode Th-DC et CE1 non-climatisé")]
    [DataMember]
    [RentaRo_Property(Title = "Type d'humidification pour confort d'été", Value = "0")]
    public E_Type_Humidification_Ete Type_Humidification_Ete
    {
        get { return m_Type_Humidification_Ete; }
        set { m_Type_Humidification_Ete = value; }
    }
    protected E_Type_Humidification_Ete m_Type_Humidification_Ete;

    /// <summary>
    /// Theta_i_base, Delta_Theta_i_1 and Delta_Theta_i_2 share one title and unit, so only their
    /// names tell them apart, and no ordering between the two deltas is enforced.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Paramètre de régulation du profil à hystérésis pour l'humidificateur d'été", Unit = "°C", Value = "0")]
    public double Theta_i_base
    {
        get { return m_Theta_i_base; }
        set { m_Theta_i_base = value; }
    }
    protected double m_Theta_i_base;

    [DataMember]
    [RentaRo_Property(Title = "Paramètre de régulation du profil à hystérésis pour l'humidificateur d'été", Unit = "°C", Value = "0")]
    public double Delta_Theta_i_1
    {
        get { return m_Delta_Theta_i_1; }
        set { m_Delta_Theta_i_1 = value; }
    }
    protected double m_Delta_Theta_i_1;

    [DataMember]
    [RentaRo_Property(Title = "Paramètre de régulation du profil à hystérésis pour l'humidificateur d'été", Unit = "°C", Value = "0")]
    public double Delta_Theta_i_2
    {
        get { return m_Delta_Theta_i_2; }
        set { m_Delta_Theta_i_2 = value; }
    }
    protected double m_Delta_Theta_i_2;

    /// <summary>
    /// Efficiency fraction, 0 to 1 in the metadata, stored without any check.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Rendement de l'humidificateur d'été", Unit = "-", Value = "0", Min = "0", Max = "1")]
    public double Rendement_Humidificateur_Ete
    {
        get { return m_Rendement_Humidificateur_Ete; }
        set { m_Rendement_Humidificateur_Ete = value; }
    }
    protected double m_Rendement_Humidificateur_Ete;

    #endregion >-------------------- Humidificateur d'été

    #region >-------------------- Puissance des ventilateurs

    /// <summary>
    /// Residential fan powers come as base and peak values for supply and extract, and
    /// non-residential ones as occupied and unoccupied values. All eight are independent fields in
    /// watts, and nothing here chooses between the residential and non-residential sets.
    /// </summary>
    [RentaRo_Group("Puissance des ventilateurs")]
    [DataMember]
    [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en base", Unit = "W", Value = "0", Min = "0")]
    public double Pvent_base_souf
    {
        get { return m_Pvent_base_souf; }
        set { m_Pvent_base_souf = value; }
    }
    private double m_Pvent_base_souf;

    [DataMember]
    [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en pointe", Unit = "W", Value = "0", Min = "0")]
    public double Pvent_pointe_souf
    {
        get { return m_Pvent_pointe_souf; }
        set { m_Pvent_pointe_souf = value; }
    }
    private double m_Pvent_pointe_souf;

    [RentaRo_Group("Puissance des ventilateurs")]
    [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en base", Unit = "W", Value = "0", Min = "0")]
    [DataMember]
    public double Pvent_base_rep
    {
        get { return m_Pvent_base_rep; }
        set { m_Pvent_base_rep = value; }
    }
    private double m_Pvent_base_rep;

    [DataMember]
    [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en pointe", Unit = "W", Value = "0", Min = "0")]
    public double Pvent_pointe_rep
    {
        get { return m_Pvent_pointe_rep; }
        set { m_Pvent_pointe_rep = value; }
    }
    private double m_Pvent_pointe_rep;

    [RentaRo_Group("Puissance des ventilateurs")]
    [DataMember]
    [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en occupation", Unit = "W", Value = "0", Min = "0")]
    public double Pvent_souf_occ
    {
        get { return m_Pvent_souf_occ; }
        set { m_Pvent_souf_occ = value; }
    }
    protected double m_Pvent_souf_occ;

    [DataMember]
    [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en inoccupation", Unit = "W", Value = "0", Min = "0")]
    public double Pvent_souf_inocc
    {
        get { return m_Pvent_souf_inocc; }
        set { m_Pvent_souf_inocc = value; }
    }
    protected double m_Pvent_souf_inocc;

    [RentaRo_Group("Puissance des ventilateurs")]
    [DataMember]
    [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en occupation", Unit = "W", Value = "0", Min = "0")]
    public double Pvent_rep_occ
    {
        get { return m_Pvent_rep_occ; }
        set { m_Pvent_rep_occ = value; }
    }
    protected double m_Pvent_rep_occ;

    [DataMember]
    [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en inoccupation", Unit = "W", Value = "0", Min = "0")]
    public double Pvent_rep_inocc
    {
        get { return m_Pvent_rep_inocc; }
        set { m_Pvent_rep_inocc = value; }
    }
    protected double m_Pvent_rep_inocc;

    /// <summary>
    /// Fan power matrix of at most 10 by 10 values, one for each pairing of outdoor temperature and
    /// wind speed named in the title. Its dimensions are not checked against the lengths of
    /// Theta_ext_reg or V_vent_reg.
    /// </summary>
    [RentaRo_Group("Puissance des ventilateurs")]
    [RentaRo_Property(Title = "Matrice des puissances de ventilateur de l’assistance mécanique pour le couple [Theta_ext ; V_vent] considéré (10*10 valeurs maximum)", Unit = "W", Value = "0", Min = "0")]
    [XmlIgnore]
    [DataMember]
    public double[,] Pvent
    {
        get { return m_Pvent; }
        set { m_Pvent = value; }
    }
    /// <summary>
    /// Starts null because the constructor does not allocate it.
    /// </summary>
    protected double[,] m_Pvent;

    /// <summary>
    /// XML form of Pvent. The two-dimensional array is marked XmlIgnore, so this string is written
    /// and read under the element name Pvent instead. It is not a DataMember, so data contract
    /// serialization uses the array itself, and it is hidden from property grids and editor
    /// completion.
    /// </summary>
    [XmlElement("Pvent")]
    [Browsable(false)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string PventDTO
    {
        // Each read builds a fresh Outils_Data and a fresh string. Each write replaces m_Pvent
        // with the array the converter returns rather than filling the existing one.
        get { return new Outils_Data().ConvertDouble2DArrayToString(m_Pvent); }
        set { m_Pvent = new Outils_Data().ConvertStringToDouble2DArray(value); }
    }

    /// <summary>
    /// A single peak-period assistance power, kept separate from the Pvent matrix.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Puissances de ventilateur de l’assistance mécanique en période de pointe", Unit = "W", Value = "0", Min = "0")]
    public double Pvent_pointe
    {
        get { return m_Pvent_pointe; }
        set { m_Pvent_pointe = value; }
    }
    protected double m_Pvent_pointe;

    #endregion >-------------------- Puissance des ventilateurs

    #region >-------------------- Puits hydraulique

    /// <summary>
    /// Not marked DataMember, so data contract serialization leaves this link out, while XML
    /// serialization still writes it as a public read/write int. The id is stored as is, and
    /// nothing here checks that a matching well exists.
    /// </summary>
    [RentaRo_Group("Puits hydraulique")]
    [RentaRo_Link(Title = "Identifiant du puit hydraulique associé", Link = "projet/batiment/zone/puits_hydraulique")]
    public int Id_Puits_Hydraulique
    {
        get { return m_Id_Puits_Hydraulique; }
        set { m_Id_Puits_Hydraulique = value; }
    }
    private int m_Id_Puits_Hydraulique;

    /// <summary>
    /// Chooses how the well's air/glycol-water exchanger is described; the efficiency and UA fields
    /// below are both kept whatever this choice is.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Nature de la représentation de l'échangeur air/eau glycolée du puits hydraulique", Value = "0")]
    public RT_Detail_Echangeur_PH Detail_Echangeur_PH
    {
        get { return m_Detail_Echangeur_PH; }
        set { m_Detail_Echangeur_PH = value; }
    }
    private RT_Detail_Echangeur_PH m_Detail_Echangeur_PH;

    [DataMember]
    [RentaRo_Property(Title = "Efficacité de l'échangeur air/eau glycolée du puits hydraulique", Min = "0", Max = "1", Value = "0")]
    public double Efficacite_PH
    {
        get { return m_Efficacite_PH; }
        set { m_Efficacite_PH = value; }
    }
    private double m_Efficacite_PH;

    [DataMember]
    [RentaRo_Property(Title = "Coefficient d'échange global de l'échangeur air/eau glycolée du puits hydraulique", Unit = "W/K", Min = "0", Value = "0")]
    public double UA_echPH
    {
        get { return m_UA_echPH; }
        set { m_UA_echPH = value; }
    }
    private double m_UA_echPH;

    #endregion >-------------------- Puits hydraulique

    #region >-------------------- Parametres de l'assistance mécanique (ventilation hybride)

    /// <summary>
    /// Chooses how the assistance's high-flow periods are set; the fixed hours in H_gd and the
    /// weekly duration Dugd are both stored regardless of the choice.
    /// </summary>
    [RentaRo_Group("Paramètres de l'assistance mécanique (ventilation hybride)")]
    [RentaRo_Property(Title = "Paramètrage des passages en grands débits de l'assistance mécanique", Value = "0")]
    [DataMember]
    public E_Origine_Horaires_Ven_Hyb Origine_Horaire
    {
        get { return m_Origine_Horaire; }
        set { m_Origine_Horaire = value; }
    }
    protected E_Origine_Horaires_Ven_Hyb m_Origine_Horaire;

    /// <summary>
    /// Whole hours per week as an int, for example 20. The metadata sets only a minimum of 0, so
    /// values above 168 are not rejected.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Durée d’Utilisation du grand débit exprimée en h/semaine", Unit = "h", Value = "0", Min = "0")]
    public int Dugd
    {
        get { return m_Dugd; }
        set { m_Dugd = value; }
    }
    protected int m_Dugd;

    /// <summary>
    /// Four hours whose row headers name a start and an end for high-flow periods 1 and 2, each 1
    /// to 24 per the metadata. For example, {8, 10, 18, 20} describes two periods of two hours
    /// each. The array is not allocated by the constructor, and its length is not checked.
    /// </summary>
    [DataMember]
    [XmlIgnore]
    [RentaRo_Property(Title = "Horaires fixe (par rapport à hleg) d’activation de l’assistance mécanique", Unit = "h", Value = "0", Min = "1", Max = "24")]
    [RentaRo_Matrix(RowsNumber = 4, RowsHeader = "m_H_gd1_deb m_H_gd1_fin m_H_gd2_deb m_H_gd2_fin")]
    public int[] H_gd
    {
        get { return m_H_gd; }
        set { m_H_gd = value; }
    }
    protected int[] m_H_gd;

    /// <summary>
    /// XML form of H_gd under the element name H_gd. It goes through the property, so reading it
    /// while H_gd is still null hands null to the converter.
    /// </summary>
    [XmlElement("H_gd")]
    [Browsable(false)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string H_gd_DTO
    {
        get { return new Outils_Data().ConvertIntArrayToString(H_gd); }
        set { H_gd = new Outils_Data().ConvertStringToIntArray(value); }
    }

    /// <summary>
    /// Up to 10 wind speeds in m/s, but the setter does not limit the length. The Pvent title
    /// refers to pairings of these speeds with the Theta_ext_reg temperatures.
    /// </summary>
    [XmlIgnore]
    [RentaRo_Property(Title = "Vecteur des vitesses de vent prises en compte pour les basculements entre régimes de fonctionnement (10 valeurs maximum)", Unit = "m/s", Value = "0", Min = "0")]
    [DataMember]
    public double[] V_vent_reg
    {
        get { return m_V_vent_reg; }
        set { m_V_vent_reg = value; }
    }
    protected double[] m_V_vent_reg;

    [XmlElement("V_vent_reg")]
    [Browsable(false)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string V_vent_reg_DTO
    {
        get { return new Outils_Data().ConvertDoubleArrayToString(V_vent_reg); }
        set { V_vent_reg = new Outils_Data().ConvertStringToDoubleArray(value); }
    }

    /// <summary>
    /// Ten row headers are declared for the matrix editor, matching the 10-value maximum in the
    /// title; no length is enforced when the array is assigned.
    /// </summary>
    [RentaRo_Property(Title = "Vecteur des températures extérieures prises en compte pour les basculements entre régimes de fonctionnement (10 valeurs maximum)", Unit = "°C", Value = "0")]
    [RentaRo_Matrix(RowsHeader = "Theta_ext_reg1 Theta_ext_reg2 Theta_ext_reg3 Theta_ext_reg4 Theta_ext_reg5 Theta_ext_reg6 Theta_ext_reg7 Theta_ext_reg8 Theta_ext_reg9 Theta_ext_reg10")]
    [XmlIgnore]
    [DataMember]
    public double[] Theta_ext_reg
    {
        get { return m_Theta_ext_reg; }
        set { m_Theta_ext_reg = value; }
    }
    protected double[] m_Theta_ext_reg;

    /// <summary>
    /// Like the other string companions, assigning this replaces the whole array, so a shorter list
    /// in the XML also shortens the array.
    /// </summary>
    [XmlElement("Theta_ext_reg")]
    [Browsable(false)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string Theta_ext_reg_DTO
    {
        get { return new Outils_Data().ConvertDoubleArrayToString(Theta_ext_reg); }
        set { Theta_ext_reg = new Outils_Data().ConvertStringToDoubleArray(value); }
    }

    #endregion >-------------------- Parametres de l'assistance mécanique (ventilation hybride)

    #region >-------------------- Lien à un puit climatique

    /// <summary>
    /// Like the hydraulic well id, this link has no DataMember and only takes part in XML
    /// serialization.
    /// </summary>
    [RentaRo_Group("Lien à un puit climatique")]
    [RentaRo_Link(Title = "Identifiant du puit climatique associé", Link = "projet/batiment/zone/puits_climatique")]
    public int Id_Puits_Climatique
    {
        get { return m_Id_Puits_Climatique; }
        set { m_Id_Puits_Climatique = value; }
    }
    private int m_Id_Puits_Climatique;

    #endregion >-------------------- Lien à un puit climatique

    #region >-------------------- Lien à un espace tampon

    /// <summary>
    /// The buffer-space link likewise has no DataMember and is carried only by XML serialization.
    /// </summary>
    [RentaRo_Group("Lien à un espace tampon")]
    [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
    public int Id_Et
    {
        get { return m_Id_Et; }
        set { m_Id_Et = value; }
    }
    private int m_Id_Et;

    #endregion >-------------------- Lien à un espace tampon

    /// <summary>
    /// Written to XML as an array element named after the property, with each item written as a
    /// Distribution_CTA_Chaud element of that one type. With no DataMember, data contract
    /// serialization leaves the collection out.
    /// </summary>
    [XmlArrayItem(ElementName = "Distribution_CTA_Chaud", Type = typeof(Dis.RT_Data_Distribution_CTA_Chaud))]
    [XmlArray]
    public Dis.RT_Data_Distribution_CTA_Chaud_Collection Distribution_CTA_Chaud_Collection
    {
        get { return m_Distribution_CTA_Chaud_Collection; }
        set { m_Distribution_CTA_Chaud_Collection = value; }
    }
    Dis.RT_Data_Distribution_CTA_Chaud_Collection m_Distribution_CTA_Chaud_Collection;

    /// <summary>
    /// A single cooling distribution object rather than a collection. It starts null and, like the
    /// heating collection, is not a DataMember, though XML serialization still handles it as a
    /// public read/write property.
    /// </summary>
    public Dis.RT_Data_Distribution_CTA_Froid Distribution_CTA_Froid
    {
        get { return m_Distribution_CTA_Froid; }
        set { m_Distribution_CTA_Froid = value; }
    }
    Dis.RT_Data_Distribution_CTA_Froid m_Distribution_CTA_Froid;

    #region >-------------------- Paramètres liés au rafraichissement nocturne

    /// <summary>
    /// Night-cooling presence uses RT_Type_Rafnoc rather than RT_Oui_Non. The two parameter arrays
    /// and the two fan powers below keep their values whatever this field holds.
    /// </summary>
    [RentaRo_Group("Paramètres liés au rafraichissement nocturne")]
    [RentaRo_Property(Title = "Présence d'une fonction de rafraichissement nocturne associée au bouche-conduit", Value = "0")]
    [DataMember]
    public RT_Type_Rafnoc Is_Rafnoc
    {
        get { return m_Is_Rafnoc; }
        set { m_Is_Rafnoc = value; }
    }
    private RT_Type_Rafnoc m_Is_Rafnoc;

    /// <summary>
    /// The matrix metadata here describes six rows, and the constructor allocates six entries.
    /// </summary>
    [XmlIgnore]
    [DataMember]
    [RentaRo_Group("Rafraichissement nocturne")]
    [RentaRo_Property(Title = "Paramètre pour le rafraichissement nocturne en Mi Saison", Value = "0")]
    [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
    public double[] Param_Rafnoc_MiSaison
    {
        get { return m_Param_Rafnoc_MiSaison; }
        set { m_Param_Rafnoc_MiSaison = value; }
    }
    private double[] m_Param_Rafnoc_MiSaison;

    /// <summary>
    /// XML form of the mid-season parameters. On an XML read, the converted array replaces the six
    /// zeros set by the constructor, so the stored length follows the XML content rather than the
    /// six-row matrix.
    /// </summary>
    [XmlElement("Param_Rafnoc_MiSaison")]
    [Browsable(false)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string Param_Rafnoc_MiSaison_DTO
    {
        get { return new Outils_Data().ConvertDoubleArrayToString(Param_Rafnoc_MiSaison); }
        set { Param_Rafnoc_MiSaison = new Outils_Data().ConvertStringToDoubleArray(value); }
    }

    /// <summary>
    /// Same six rows as the mid-season set, but the summer values live in their own array,
    /// allocated separately by the constructor.
    /// </summary>
    [XmlIgnore]
    [DataMember]
    [RentaRo_Group("Rafraichissement nocturne")]
    [RentaRo_Property(Title = "Paramètre pour le rafraichissement nocturne en été", Value = "0")]
    [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
    public double[] Param_Rafnoc_Ete
    {
        get { return m_Param_Rafnoc_Ete; }
        set { m_Param_Rafnoc_Ete = value; }
    }
    private double[] m_Param_Rafnoc_Ete;

    [XmlElement("Param_Rafnoc_Ete")]
    [Browsable(false)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string Param_Rafnoc_Ete_DTO
    {
        get { return new Outils_Data().ConvertDoubleArrayToString(Param_Rafnoc_Ete); }
        set { Param_Rafnoc_Ete = new Outils_Data().ConvertStringToDoubleArray(value); }
    }

    /// <summary>
    /// Extract and supply fan powers for night cooling, in watts, stored apart from the daytime fan
    /// powers above.
    /// </summary>
    [DataMember]
    [RentaRo_Group("Rafraichissement nocturne")]
    [RentaRo_Property(Title = "Puissance électrique du ventilateur de reprise en rafraichissement nocturne", Unit = "W", Value = "0", Min = "0")]
    public double Pvent_rafnoc_rep
    {
        get { return m_Pvent_rafnoc_rep; }
        set { m_Pvent_rafnoc_rep = value; }
    }
    private double m_Pvent_rafnoc_rep;

    [DataMember]
    [RentaRo_Group("Rafraichissement nocturne")]
    [RentaRo_Property(Title = "Puissance électrique du ventilateur de soufflage en rafraichissement nocturne", Unit = "W", Value = "0", Min = "0")]
    public double Pvent_rafnoc_souf
    {
        get { return m_Pvent_rafnoc_souf; }
        set { m_Pvent_rafnoc_souf = value; }
    }
    private double m_Pvent_rafnoc_souf;

    #endregion >-------------------- Paramètres liés au rafraichissement nocturne

    #endregion >--------------------< Variables locales
}
