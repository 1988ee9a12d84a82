/*
 * Declares the option enumerations and the interfaces that simulation extensions use. Most enum
 * members pair an XmlEnum code with a RentaRo_Enum label. Members without XmlEnum are written by
 * XmlSerializer under their member name. The interfaces come in three kinds: data objects with an
 * Index and usually a Name, which hold input parameters; engine objects ("Moteur") that hold a
 * Data reference and expose per-run results as properties; and metadata interfaces that expose
 * only a DataType string. The sensitivity-study enums at the end reuse the numbers of the full
 * list, so a value can be converted between them with an integer cast.
 */
using RentaRo;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Production_Stockage;
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions
{
    /// <summary>
    /// Codes "0" to "2" match the default underlying values 0 to 2, so the serialised code and the
    /// integer value give the same member.
    /// </summary>
    [DataContract]
    public enum E_TypesCHP
    {
        /// <summary>
        /// RentaRo_Enum carries the display label; XmlEnum carries the serialised code.
        /// </summary>
        [XmlEnum("0"), RentaRo.RentaRo_Enum("Moteur à combustion interne")]
        MoteurCombustionInterne,
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Moteur stirling")]
        MoteurStirling,
        [XmlEnum("2"), RentaRo.RentaRo_Enum("Micro turbine")]
        MicroTurbine,
    }

    [DataContract()]
    public enum E_Type_Humidification
    {
        [XmlEnum("0"),RentaRo.RentaRo_Enum("Humidificateur à vapeur")]
        Humidification_Vapeur,
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Humidificateur à pulvérisation ou ruissellement")]
        Humidification_Pulverisation_Ruissellement
    }

    public enum E_Type_Humidification_Ete
    {
        [XmlEnum("0"), RentaRo.RentaRo_Enum("Aucun")]
        Aucun_Humidificateur_Ete,
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Humidificateur direct")]
        Humidificateur_Ete_Direct,
        [XmlEnum("2"), RentaRo.RentaRo_Enum("Humidificateur indirect")]
        Humidificateur_Ete_Indirect
    }

    /// <summary>
    /// Numbering starts at 1, so default(E_Type_Gestion_Chaud), which is 0, names no member. The
    /// codes "1" and "2" match the integer values.
    /// </summary>
    public enum E_Type_Gestion_Chaud
    {
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Fonctionnement à température moyenne constante")]
        Fonctionnement_Temperature_Moyenne_Constante = 1,
        [XmlEnum("2"), RentaRo.RentaRo_Enum("Fonctionnement à la température moyenne des réseaux de distribution")]
        Fonctionnement_Temperature_Moyenne_Reseau_Distribution
    }

    /// <summary>
    /// Same layout as E_Type_Gestion_Chaud: values 1 and 2, with matching XML codes, and no member
    /// at 0.
    /// </summary>
    public enum E_Type_Gestion_Froid
    {
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Fonctionnement à température moyenne constante")]
        Fonctionnement_Temperature_Moyenne_Constante = 1,
        [XmlEnum("2"), RentaRo.RentaRo_Enum("Fonctionnement à la température moyenne des réseaux de distribution")]
        Fonctionnement_Temperature_Moyenne_Reseau_Distribution
    }

    public enum E_Type_Horl
    {
        [XmlEnum("0"), RentaRo.RentaRo_Enum("Pas de Distinction Jour-Nuit")]
        Pas_Dist_Jour_Nuit,
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Horloge Crepusculaire")]
        Horl_Crepusculaire,
        [XmlEnum("2"), RentaRo.RentaRo_Enum("Horloge Personnalisable")]
        Horl_Personnalisable
    }

    [DataContract()]
    public enum E_Type_Regulation
    {
        [XmlEnum("0"), RentaRo.RentaRo_Enum("Régulation standard")]
        Regulation_standard,
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Régulation optimisée")]
        Regulation_optimisee,
    }

    /// <summary>
    /// Explicit 1 on the first member gives Generateurs_En_Cascade 2 and Generateurs_Alternes 3,
    /// matching their XML codes. A zero-initialised field holds no named member.
    /// </summary>
    public enum E_Type_Priorite
    {
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Sans priorité")]
        Sans_priorite = 1,
        [XmlEnum("2"), RentaRo.RentaRo_Enum("Générateurs en cascade")]
        Generateurs_En_Cascade,
        [XmlEnum("3"), RentaRo.RentaRo_Enum("Générateurs alternés")]
        Generateurs_Alternes,
    }

    public enum E_Type_PCAD
    {
        [XmlEnum("0"), RentaRo.RentaRo_Enum("CESCI (Chauffe-Eau Solaire Collectif Individualisé)")]
        CESCI,
        [XmlEnum("1"), RentaRo.RentaRo_Enum("CESCAI (Chauffe-Eau Solaire Collectif à Appoint Individuel)")]
        CESCAI
    }

    /// <summary>
    /// Has no XmlEnum attributes, so XmlSerializer writes "Manuel" or "Automatique" rather than 0
    /// or 1.
    /// </summary>
    public enum E_Type_Man_Auto
    {
        Manuel = 0,
        Automatique = 1,
    }

    /// <summary>
    /// Values run 1 to 3 and match the XML codes. A default of 0 is not one of the members.
    /// </summary>
    public enum E_Type_Paroi_Inclk
    {
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Paroi Verticale")]
        Parois_Verticale = 1,
        [XmlEnum("2"), RentaRo.RentaRo_Enum("Paroi Horizontale Flux Ascendant")]
        Paroi_Horizontale_Flux_Asc,
        [XmlEnum("3"), RentaRo.RentaRo_Enum("Paroi Horizontale Flux Descendant")]
        Paroi_Horizontale_Flux_Des
    }

    public enum E_Type_Regulation_Debit_UAT
    {
        [XmlEnum("0"), RentaRo.RentaRo_Enum("Débit constant non-regulé en fonction de la charge thermique")]
        Debit_Constant,
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Débit variable en fonction de la charge thermique")]
        Debit_Variable,
    }

    /// <summary>
    /// Has no XmlEnum attributes, so it serialises by member name. The integer values 0, 1 and 2
    /// are still fixed explicitly.
    /// </summary>
    public enum E_Type_Lim_T
    {
        Pas_de_limite = 0,
        Limite_sur_Tmax_et_Tmin = 1,
        Limite_sur_Tmax_ou_Tmin = 2,
    }
    public enum E_Zone_Ete
    {
        [XmlEnum("0"), RentaRo.RentaRo_Enum("Littoral")]
        Littoral,
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Intérieur")]
        Interieur,
    }

    /// <summary>
    /// Codes "0" to "7" follow declaration order. Inserting a member anywhere but the end would
    /// change both the integer value and the code of every member after it.
    /// </summary>
    [DataContract()]
    public enum E_Zone_Climatique
    {
        [XmlEnum("0")]
        H1A,
        [XmlEnum("1")]
        H1B,
        [XmlEnum("2")]
        H1C,
        [XmlEnum("3")]
        H2A,
        [XmlEnum("4")]
        H2B,
        [XmlEnum("5")]
        H2C,
        [XmlEnum("6")]
        H2D,
        [XmlEnum("7")]
        H3,
    }

    [DataContract()]
    public enum E_Typologie_Ascenseur
    {
        [XmlEnum("0"), RentaRo.RentaRo_Enum("Traction avec réduction")]
        Traction_Avec_Reduction,
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Traction sans réduction")]
        Traction_Sans_Réduction,
        [XmlEnum("2"), RentaRo.RentaRo_Enum("Hydraulique")]
        Hydraulique,
        [XmlEnum("3"), RentaRo.RentaRo_Enum("Autre")]
        Autre
    }

    /// <summary>
    /// Explicit values equal the XML codes. The labels here are lower-case words rather than the
    /// sentence labels used in the other enums.
    /// </summary>
    [DataContract()]
    public enum E_Typologie_Parking
    {
        [XmlEnum("0"), RentaRo_Enum("bureau")]
        Bureau = 0,
        [XmlEnum("1"), RentaRo_Enum("commerce")]
        Commerce = 1,
        [XmlEnum("2"), RentaRo_Enum("habitat")]
        Habitat = 2,
    }

    /// <summary>
    /// The labels are the short strings "int" and "ext".
    /// </summary>
    public enum E_Type_Parking
    {
        [XmlEnum("0"), RentaRo_Enum("int")]
        Interieur = 0,
        [XmlEnum("1"), RentaRo_Enum("ext")]
        Exterieur = 1
    }

    /// <summary>
    /// Sans_objet has an XML code but no RentaRo_Enum label, unlike the two ventilation members
    /// after it.
    /// </summary>
    public enum E_Type_Ventilation_NatHyb
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Ventilation naturelle par conduit")]
        Ventilation_Naturelle = 1,
        [XmlEnum("2"), RentaRo.RentaRo_Enum("Ventilation hybride (naturelle assistée)")]
        Ventilation_Hybride
    }

    [DataContract()]
    public enum E_Type_Ventilateur_DAV
    {
        [XmlEnum("0"), RentaRo.RentaRo_Enum("Ventilateur à variateur de fréquence")]
        Ven_Variation_Frequence = 0,
        [XmlEnum("1"), RentaRo.RentaRo_Enum("Ventilateur à aubes inclinées vers l'arrière avec registre de décalage")]
        Ven_Aube_Inclinaison_Arriere,
        [XmlEnum("2"), RentaRo.RentaRo_Enum("Ventilateur à aubes inclinées vers l'avant avec registre de décalage")]
        Ven_Aube_Inclinaison_Avant,
    }

    /// <summary>
    /// Values 1 to 4 are explicit and there is no XmlEnum, so XML uses the member names.
    /// </summary>
    public enum E_Type_GPM_SV
    {
        Sun_Tracking = 1,
        Manuel_Lame_Fixe = 2,
        Automatique_45 = 3,
        Toujours_Ferme = 4,
    }

    /// <summary>
    /// Only the first value is fixed: Automatique 1, Manuel_Non_Motorisee 2, Manuel_Motorisee 3,
    /// Toujours_Ferme 4.
    /// </summary>
    public enum E_Type_GPM_SE_V
    {
        Automatique = 1,
        Manuel_Non_Motorisee,
        Manuel_Motorisee,
        Toujours_Ferme
    }

    /// <summary>
    /// Counting from 1 gives Auto_Avec_Derogation_Sans_Detecteur_Presence 2, Manuelle_non_Motorise
    /// 3 and Manuelle_Motorisee 4.
    /// </summary>
    public enum E_Type_GPM_Manu_SE_V
    {
        Auto_Avec_Derogaion_et_Detecteur_Presence = 1,
        Auto_Avec_Derogation_Sans_Detecteur_Presence,
        Manuelle_non_Motorise,
        Manuelle_Motorisee
    }

    /// <summary>
    /// Has no access modifier, so it is internal. The integer values are positions 0 to 4, while
    /// the angle appears only in the member name; for example, Inclinaison_45 is 2, not 45.
    /// </summary>
    enum E_inclinaison_PV
    {
        Inclinaison_0 = 0,
        Inclinaison_30 = 1,
        Inclinaison_45 = 2,
        Inclinaison_60 = 3,
        Inclinaison_90 = 4,
    }

    /// <summary>
    /// Optimiseur follows 2 and therefore takes the value 3.
    /// </summary>
    enum E_Type_Pgrm_Ch
    {
        Horloge_Heure_Fixe = 1,
        Horloge_Heure_Fixe_Avec_Controle_Ambiance = 2,
        Optimiseur,
    }

    /// <summary>
    /// Sans_Horloge follows 2 and therefore takes the value 3. One member name contains an accented
    /// letter, which C# identifiers allow.
    /// </summary>
    enum E_Type_Pgrm_Fr
    {
        Horloge_Heure_Fixe = 1,
        Horloge_Heure_Fixe_Avec_Contrôle_Ambiance = 2,
        Sans_Horloge,
    }

    enum E_Type_Reseau
    {
        Reseau_Distribution_Fictif = 0,
        Reseau_Distribution_Hydraulique,
    }

    /// <summary>
    /// Internal enum with codes "0" and "1", which match Base 0 and Appoint 1.
    /// </summary>
    enum E_Zone
    {
        [XmlEnum("0")]
        Base = 0,
        [XmlEnum("1")]
        Appoint,
    }

    /// <summary>
    /// Interface de recherche des données météo
    /// </summary>
    public interface NORBEMEX_Matrice_Meteo
    {
        /// <summary>
        /// Read-only two-dimensional array. Implementations supply the matrix, and callers cannot
        /// replace it through this interface.
        /// </summary>
        double[,] Matrice_Meteo { get; }
    }

    /// <summary>
    /// Index, Name and Rdim are settable, but the downstream fluid and the generator operating type
    /// are read-only. An implementation therefore derives or fixes those two values itself.
    /// </summary>
    public interface NORBEMEX_Data_Generateur
    {
        int Index { get;set; }
        string Name { get; set; }
        int Rdim { get; set; }
        E_Id_Fluide Id_Fl_Aval { get; }
        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }
    }

    public interface NORBEMEX_Data_Paroi_Opaque
    {
        int Index { get; set; }
        string Name { get; set; }
        double Ak { get; set; }
        double Alpha { get; set; }
        double Beta { get; set; }
        /// <summary>
        /// Array of integers, settable as a whole.
        /// </summary>
        int[] Id_Mas { get; set; }
    }

    public interface NORBEMEX_CTRL_Gestion_Auto_PM
    {
        double Rprot1_Auto_b { get;set; }
        double Alpha_SV_Auto { get; set; }
        /// <summary>
        /// Returns void, so a caller that needs the outcome must read it back from the implementing
        /// object after the call. The properties above are one place it could appear.
        /// </summary>
        void Calcul_Position_Protection_Mobile(int aSaisonGroupe, double aVVent_c, double aEtp, double aIsr, double aGamma, double aTemp_op_h_1, double aTemp_op_h_2, bool aIs_Conf_adapt, int aIocc_Zone);
    }

    public interface NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC
    {
        double delta_reg_bcl_ch { get; set; }
        int z { get; set; }
        double[] v_z { get; set; }
    }

    public interface NORBEMEX_Data_Distribution_Rafraichissement_Direct
    {
        int Index { get; set; }
        int Id_Source_Amont { get; }
    }

    /// <summary>
    /// A distribution engine holds its Data object and a list of emission engines. Its Index is
    /// read-only here, while the Data object's Index is settable.
    /// </summary>
    public interface IMoteur_Distribution_Rafraichissement_Direct
    {
        NORBEMEX_Data_Distribution_Rafraichissement_Direct Data { get; set; }

        int Index { get; }

        double Theta_Amont { get; set; }

        double Waux_Am { get; set; }

        double Phi_Rejet { get; set; }

        double Pmax { get; set; }

        double Taux_Charge { get; set; }

        System.Collections.Generic.List<IMoteur_Emission_Rafraichissement_Direct> Emissions { get; set; }

        /// <summary>
        /// The interface fixes three separate entry points, for the new hour, distribution and
        /// consumption. Implementations decide what each one updates.
        /// </summary>
        void Run_OnNewHour();

        void Run_Distribution();

        void Run_Consommation();
    }

    /// <summary>
    /// Init_OnNewHour and Termine have the (object, EventArgs) signature, so they can be attached
    /// directly as EventHandler delegates. Initialise takes no arguments and is called directly.
    /// </summary>
    public interface IMoteur_Extension
    {
        void Initialise();

        void Init_OnNewHour(object sender, EventArgs e);

        void Termine(object sender, EventArgs e);
    }

    public interface NORBEMEX_Data_Ventilation_Mecanique
    {
        int Index { get; }
        int Is_Rafnoc { get; set; }
        double[] Param_Rafnoc_MiSaison { get; set; }
        double[] Param_Rafnoc_Ete { get; set; }
        double Pvent_rafnoc_rep { get; set; }
        double Pvent_rafnoc_souf { get; set; }
    }

    public interface IMoteur_Calcul_Ventil
    {
        double Debit_Massique_Total { get; set; }
        double Pib { get; }
    }

    public interface ICalcul_Matrice_Climat_Extension
    {
        /// <summary>
        /// Takes an RT_Departement value and returns a two-dimensional array of doubles.
        /// </summary>
        double[,] SetMatriceClimat(Enums.RT_Departement aDepartement);
    }

    /// <summary>
    /// Adds a priority identifier and a temperature value to the generator data. The ECS and
    /// cooling interfaces below follow the same pattern, the cooling one with a minimum instead of
    /// a maximum.
    /// </summary>
    public interface IData_Service_Chauffage : NORBEMEX_Data_Generateur
    {
        int Idpriorite_Ch { get; }
        double Theta_max_av_IGen { get; }
    }

    public interface IData_Service_ECS : NORBEMEX_Data_Generateur
    {
        int Idpriorite_Ecs { get; }
    }

    public interface IData_Service_Refroidissement : NORBEMEX_Data_Generateur
    {
        int Idpriorite_Fr { get; }
        double Theta_min_av_IGen { get; }
    }

    /// <summary>
    /// Only Data and Theta_amb can be set through this interface. Every other member is a read-only
    /// result or characteristic of the generator.
    /// </summary>
    public interface IMoteur_Generateur
    {
        NORBEMEX_Data_Generateur Data { get; set; }
        double Theta_amb { get; set; }

        Double Qrest { get; }

        Double Phi_vc { get; }

        Double Qprelec { get; }

        Double Waux_Pro { get; }

        RT_Types_Energies Id_En_Gen { get; }

        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }

        Double Pmax { get; }

        Double Q_cons { get; }

        Double Taux_Charge { get; }

        Double Q_fou { get; }
    }

    /// <summary>
    /// One of five metadata interfaces in this namespace, each with a single read-only DataType
    /// string.
    /// </summary>
    public interface IMoteur_Generateur_Extension_Metadata
    {
        string DataType { get; }
    }

    /// <summary>
    /// Extends the generator engine with an upstream source engine, an upstream temperature, an
    /// upstream auxiliary value that is settable, and a read-only rejected heat.
    /// </summary>
    public interface IMoteur_Generateur_Thermodynamique : IMoteur_Generateur
    {
        IMoteur_Source_Amont Source_Amont { get; set; }

        double Theta_amont { get; set; }

        double Waux_Am { get; set; }

        Double Phi_Rejet { get; }
    }

    /// <summary>
    /// Builds on IRT_Data_Generateur, not on NORBEMEX_Data_Generateur, and adds the upstream source
    /// identifier and the upstream fluid type.
    /// </summary>
    public interface IData_Generateur_Thermodynamique : IRT_Data_Generateur
    {
        int Id_Source_Amont { get; }

        [XmlIgnore()]
        RT_Id_Fl_Amont Id_Fl_Amont { get; }
    }

    /// <summary>
    /// Three settable doubles for an internal exchanger.
    /// </summary>
    public interface NORBEMEX_Data_Echangeur_Interne
    {
        Double UAech { get; set; }

        Double h_bas_ech_rel { get; set; }

        Double h_haut_ech_rel { get; set; }
    }

    /// <summary>
    /// Three settable doubles for an external exchanger.
    /// </summary>
    public interface NORBEMEX_Data_Echangeur_Externe
    {
        Double UAech { get; set; }

        Double qv_prim { get; set; }

        Double Pw_circ_prim { get; set; }
    }

    public interface NORBEMEX_Data_Emission_Rafraichissement_Direct
    {
        int Index { get; set; }

        int Id_dist { get; set; }

        Double Pem_conv { get; set; }
    }

    /// <summary>
    /// The emission engine pairs its Data object with hourly inputs (temperatures, occupancy,
    /// restart flag, outdoor values) and outputs (useful power, auxiliary consumption, recovered
    /// heat), all settable.
    /// </summary>
    public interface IMoteur_Emission_Rafraichissement_Direct
    {
        NORBEMEX_Data_Emission_Rafraichissement_Direct Data { get; set; }

        int Index { get; }

        Double Theta_sd { get; set; }

        Double Theta_Cons_Fr { get; set; }

        int I_occ { get; set; }

        int IRelance { get; set; }

        int Aut_ch_eff { get; set; }

        Double Theta_i_moy { get; set; }

        Double Theta_rm_moy { get; set; }

        Double W_int_fin { get; set; }

        Double Theta_ext { get; set; }

        Double W_ext { get; set; }

        /// <summary>
        /// Takes two booleans and returns whether the emitter is active. The second parameter is a
        /// Boolean, even though the IRelance property is an int.
        /// </summary>
        Boolean Est_Active(Boolean aIsClimatise, Boolean aIRelance);

        void Run_Emission();

        Double Phi_crois { get; set; }

        Double Theta_Cons { get; set; }
        Boolean Is_On { get; set; }

        Double Phi_utile { get; set; }

        Double W_aux_dis { get; set; }

        Double W_aux_vent { get; set; }

        Double Qth_recup_vc { get; set; }

        /// <summary>
        /// Takes no arguments and returns nothing, so any setpoint it computes is left in the
        /// object's properties.
        /// </summary>
        void Calcul_Temp_Cons();
    }

    /// <summary>
    /// Extends the generator data with a count and three sub-objects: ECS inter-group distribution,
    /// heating inter-group distribution and tank assembly. Each is settable independently.
    /// </summary>
    public interface NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD : NORBEMEX_Data_Generateur
    {
        int nb_sto_b { get; set; }

        NORBEMEX_Distribution_Intergroupe_ECS Distribution_Intergroupe_ECS { get; set; }

        NORBEMEX_Distribution_Intergroupe_Chaud Distribution_Intergroupe_Chaud { get; set; }

        NORBEMEX_Assemblage_Ballon Assemblage_Ballon { get; set; }
    }

    public interface IMoteur_Ballon_Decentralise_PCAD_Metadata
    {
        string DataType { get; }
    }

    /// <summary>
    /// Combines the mobile-protection control with the extension lifecycle. An implementation must
    /// provide the position calculation and the Initialise/Init_OnNewHour/Termine methods, plus its
    /// Data object.
    /// </summary>
    public interface IMoteur_CTRL_Gestion_Auto_PM_Extension : NORBEMEX_CTRL_Gestion_Auto_PM, IMoteur_Extension
    {
        IData_Gestion_Auto_Protection_Mobile_Extension Data { get; set; }
    }

    public interface IMoteur_CTRL_Gestion_Auto_PM_Extension_Metadata
    {
        string DataType { get; }
    }

    /// <summary>
    /// Extends IData_Extension with a read-only Index and Name.
    /// </summary>
    public interface IData_Gestion_Auto_Protection_Mobile_Extension : IData_Extension
    {
        int Index { get; }

        string Name { get; }
    }

    /// <summary>
    /// Three settable doubles for air exchange.
    /// </summary>
    public interface IMoteur_Echange_Air
    {
        double Qmaj { get; set; }
        double Taj { get; set; }
        double Wj { get; set; }
    }

    /// <summary>
    /// Exposes a name and three read-only production values, one each for ECS, heating and cooling.
    /// </summary>
    public interface IMoteurProductionElectricite
    {
        string ProdElecName { get; }
        double ProdElecEcs { get; }
        double ProdElecCh { get; }
        double ProdElecFr { get; }
    }

    public interface IMoteur_Distribution_Rafraichissement_Direct_Extension_Metadata
    {
        string DataType { get; }
    }

    public interface IMoteur_Emission_Rafraichissement_Direct_Extension_Metadata
    {
        string DataType { get; }
    }

    /// <summary>
    /// Etude_Conventionnelle is -1 and has no XmlEnum, so it serialises as its name. The members
    /// after it count up from 0, which makes each XML code from "0" to "38" equal to its integer
    /// value.
    /// </summary>
    public enum E_Type_Etude_Sensibilite
    {
        Etude_Conventionnelle = -1,
        [XmlEnum("0")]
        Impact_Permea_MI,
        [XmlEnum("1")]
        Impact_Permea_LC,
        [XmlEnum("2")]
        Impact_Permea_Tertiaire,
        [XmlEnum("3")]
        Impact_Apport_Sw_Sp_Aug,
        [XmlEnum("4")]
        Impact_Apport_Sw_Sp_Dim,
        [XmlEnum("5")]
        Impact_Apport_Sw_Ap_Aug,
        [XmlEnum("6")]
        Impact_Apport_Sw_Ap_Dim,
        [XmlEnum("7")]
        Impact_Facteur_Tt_Lum,
        [XmlEnum("8")]
        Impact_Valeurs_U,
        [XmlEnum("9")]
        Impact_Valeur_Usp_Uap,
        [XmlEnum("10")]
        Impact_Valeurs_Ponts_Th,
        [XmlEnum("11")]
        Impact_Inertie_Tres_Legere,
        [XmlEnum("12")]
        Impact_Inertie_Tres_Lourde,
        [XmlEnum("13")]
        Impact_Ventilation_Classe_B,
        [XmlEnum("14")]
        Impact_Ventilation_Amelio,
        [XmlEnum("15")]
        Impact_Ventilation_Penal,
        [XmlEnum("16")]
        Impact_Classe_Varia_Spa_Chaud,
        [XmlEnum("17")]
        Impact_Reseau_Distrib_Chauff,
        [XmlEnum("18")]
        Impact_Classe_Varia_Spa_Froid,
        [XmlEnum("19")]
        Impact_Reseau_Distrib_Froid,
        [XmlEnum("20")]
        Impact_Eclairage_Locaux,
        [XmlEnum("21")]
        Impact_ECS_Perte_UAs,
        [XmlEnum("22")]
        Impact_Reseau_ECS,
        [XmlEnum("23")]
        Impact_Surf_Capteur_Sol_Aug,
        [XmlEnum("24")]
        Impact_Surf_Capteur_Sol_Dim,
        [XmlEnum("25")]
        Impact_E_Sw_Baies_Aug,
        [XmlEnum("26")]
        Impact_E_Sw_Baies_Dim,
        [XmlEnum("27")]
        Impact_E_Transm_Lum_Global,
        [XmlEnum("28")]
        Impact_E_Valeurs_U,
        [XmlEnum("29")]
        Impact_E_Valeurs_Usp_Uap,
        [XmlEnum("30")]
        Impact_E_Inertie_Tres_Legere,
        [XmlEnum("31")]
        Impact_E_Inertie_Tres_Lourde,
        [XmlEnum("32")]
        Impact_E_Puiss_Eclair_Locaux,
        [XmlEnum("33")]
        Impact_Scenario_Pessimiste,
        [XmlEnum("34")]
        Impact_Scenario_Optimiste,
        [XmlEnum("35")]
        Impact_Ss_Apports_Sol,
        [XmlEnum("36")]
        Impact_Ss_Apports_Sol_Lum,
        [XmlEnum("37")]
        Puiss_Ecl_plus_04,
        [XmlEnum("38")]
        Puiss_Ecl_moins_04,
    }

    /// <summary>
    /// Internal subset that repeats values 0 to 12 of E_Type_Etude_Sensibilite with the same names.
    /// An integer cast maps one to the other.
    /// </summary>
    enum E_Type_Etude_Sensibilite_B 
    {
        [XmlEnum("0")]
        Impact_Permea_MI,
        [XmlEnum("1")]
        Impact_Permea_LC,
        [XmlEnum("2")]
        Impact_Permea_Tertiaire,
        [XmlEnum("3")]
        Impact_Apport_Sw_Sp_Aug,
        [XmlEnum("4")]
        Impact_Apport_Sw_Sp_Dim,
        [XmlEnum("5")]
        Impact_Apport_Sw_Ap_Aug,
        [XmlEnum("6")]
        Impact_Apport_Sw_Ap_Dim,
        [XmlEnum("7")]
        Impact_Facteur_Tt_Lum,
        [XmlEnum("8")]
        Impact_Valeurs_U,
        [XmlEnum("9")]
        Impact_Valeur_Usp_Uap,
        [XmlEnum("10")]
        Impact_Valeurs_Ponts_Th,
        [XmlEnum("11")]
        Impact_Inertie_Tres_Legere,
        [XmlEnum("12")]
        Impact_Inertie_Tres_Lourde,
    }

    /// <summary>
    /// Runs 0 to 24, then jumps to 33 and 34. The gap keeps the scenario members at the same
    /// numbers as in E_Type_Etude_Sensibilite, so (int) casts keep their meaning.
    /// </summary>
    enum E_Type_Etude_Sensibilite_C
    {
        [XmlEnum("0")]
        Impact_Permea_MI,
        [XmlEnum("1")]
        Impact_Permea_LC,
        [XmlEnum("2")]
        Impact_Permea_Tertiaire,
        [XmlEnum("3")]
        Impact_Apport_Sw_Sp_Aug,
        [XmlEnum("4")]
        Impact_Apport_Sw_Sp_Dim,
        [XmlEnum("5")]
        Impact_Apport_Sw_Ap_Aug,
        [XmlEnum("6")]
        Impact_Apport_Sw_Ap_Dim,
        [XmlEnum("7")]
        Impact_Facteur_Tt_Lum,
        [XmlEnum("8")]
        Impact_Valeurs_U,
        [XmlEnum("9")]
        Impact_Valeur_Usp_Uap,
        [XmlEnum("10")]
        Impact_Valeurs_Ponts_Th,
        [XmlEnum("11")]
        Impact_Inertie_Tres_Legere,
        [XmlEnum("12")]
        Impact_Inertie_Tres_Lourde,
        [XmlEnum("13")]
        Impact_Ventilation_Classe_B,
        [XmlEnum("14")]
        Impact_Ventilation_Amelio,
        [XmlEnum("15")]
        Impact_Ventilation_Penal,
        [XmlEnum("16")]
        Impact_Classe_Varia_Spa_Chaud,
        [XmlEnum("17")]
        Impact_Reseau_Distrib_Chauff,
        [XmlEnum("18")]
        Impact_Classe_Varia_Spa_Froid,
        [XmlEnum("19")]
        Impact_Reseau_Distrib_Froid,
        [XmlEnum("20")]
        Impact_Eclairage_Locaux,
        [XmlEnum("21")]
        Impact_ECS_Perte_UAs,
        [XmlEnum("22")]
        Impact_Reseau_ECS,
        [XmlEnum("23")]
        Impact_Surf_Capteur_Sol_Aug,
        [XmlEnum("24")]
        Impact_Surf_Capteur_Sol_Dim,
        [XmlEnum("33")]
        Impact_Scenario_Pessimiste = 33,
        [XmlEnum("34")]
        Impact_Scenario_Optimiste,
    }

    /// <summary>
    /// Starts at 25 so the members keep the values 25 to 32 that they have in the full enum.
    /// </summary>
    enum E_Type_Etude_Sensibilite_E
    {
        [XmlEnum("25")]
        Impact_E_Sw_Baies_Aug = 25,
        [XmlEnum("26")]
        Impact_E_Sw_Baies_Dim,
        [XmlEnum("27")]
        Impact_E_Transm_Lum_Global,
        [XmlEnum("28")]
        Impact_E_Valeurs_U,
        [XmlEnum("29")]
        Impact_E_Valeurs_Usp_Uap,
        [XmlEnum("30")]
        Impact_E_Inertie_Tres_Legere,
        [XmlEnum("31")]
        Impact_E_Inertie_Tres_Lourde,
        [XmlEnum("32")]
        Impact_E_Puiss_Eclair_Locaux,
    }

    /// <summary>
    /// Starts at 35, giving 35 and 36 as in the full enum.
    /// </summary>
    enum E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum
    {
        [XmlEnum("35")]
        Impact_Ss_Apports_Sol = 35,
        [XmlEnum("36")]
        Impact_Ss_Apports_Sol_Lum
    }
}
