/*
 * Holds the input data for one electrically driven, non-reversible thermodynamic generator, such
 * as a heat pump or chiller serving heating, domestic hot water or cooling. Almost every member is
 * a plain stored value that is exposed to both the data-contract serializer and the XML
 * serializer. The three performance matrices take a second path for XML: string properties convert
 * them through Outils_Data. The service mode in Id_FouGen_Mod picks which of the three system-type
 * fields counts. Id_Fl_Amont and PositionValeurPivot derive the upstream fluid and the pivot
 * operating point from that mode and system type, using fixed temperature grids.
 */
using System;
using RentaRo;
using System.Runtime.InteropServices;

using RT2012.Extensions;
using System.ComponentModel;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using Enums = RT2012.Extensions.Enums;

namespace RT2012.Entree.Gen
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_Elec_NonReversible")]
    [DataContract, KnownType(typeof(RT_Data_Generateur_Thermodynamique_Elec_NonReversible))]
    [XmlRoot("Generateur_Thermodynamique_Elec_NonReversible")]

    public class RT_Data_Generateur_Thermodynamique_Elec_NonReversible : RT_Data_Generateur_Thermodynamique
    {

        #region Fields

        /// <summary>
        /// Backing store for the overridden Rdim property. It is protected, so subclasses can read
        /// or write it directly without going through the setter.
        /// </summary>
        protected Int32 m_Rdim;
        /// <summary>
        /// Backs Cat_Gen. That property can be assigned only from inside this assembly and is
        /// written by neither serializer, so it must be set again after loading.
        /// </summary>
        private RT2012.Extensions.E_Generateur m_Cat_Gen;
        /// <summary>
        /// Backs Id_Groupe, which holds a link to a group given as an integer identifier. Nothing
        /// in this class resolves that link.
        /// </summary>
        private Int32 m_Id_Groupe;
        /// <summary>
        /// The service mode: Chauffage, ECS or Refroidissement. It is protected, and it decides
        /// which of the three system-type fields below the computed properties read.
        /// </summary>
        protected Enums.E_Id_FouGen_Mode7 m_Id_FouGen_Mod;
        /// <summary>
        /// There are three system-type fields, one per service. Inside this class, each is
        /// consulted only when m_Id_FouGen_Mod names its service; the other two are kept but
        /// ignored.
        /// </summary>
        private Enums.E_Systeme_Thermodynamique_Chauffage m_Sys_Thermo_Ch;
        private Enums.E_Systeme_Thermodynamique_Refroidissement m_Sys_Thermo_Fr;
        private Enums.E_Systeme_Thermodynamique_Ecs m_Sys_Thermo_Ecs;
        /// <summary>
        /// Temperature-range selections for the heating machine types, stored in
        /// downstream/upstream pairs. Inside this class nothing but their own properties reads
        /// them, and the pivot computation uses its own fixed grids instead.
        /// </summary>
        private Enums.E_Temperatures_Aval_Air_Eau_Ch m_Theta_Aval_Air_Eau_Ch;
        private Enums.E_Temperatures_Amont_Air_Eau_Ch m_Theta_Amont_Air_Eau_Ch;
        private Enums.E_Temperatures_Amont_Air_Extrait_Eau_Ch m_Theta_Amont_Air_Extrait_Eau_Ch;
        private Enums.E_Temperatures_Amont_Eau_Glycolee_Eau m_Theta_Amont_Eau_Glycolee_Eau;
        private Enums.E_Temperatures_Aval_Eau_Glycolee_Eau m_Theta_Aval_Eau_Glycolee_Eau;
        private Enums.E_Temperatures_Aval_Eau_De_Nappe_Eau m_Theta_Aval_Eau_De_Nappe_Eau;
        private Enums.E_Temperatures_Amont_Eau_De_Nappe_Eau m_Theta_Amont_Eau_De_Nappe_Eau;
        private Enums.E_Temperatures_Aval_Eau_De_Nappe_Air m_Theta_Aval_Eau_De_Nappe_Air;
        private Enums.E_Temperatures_Amont_Eau_De_Nappe_Air m_Theta_Amont_Eau_De_Nappe_Air;
        private Enums.E_Temperatures_Aval_Eau_De_Boucle_Air m_Theta_Aval_Eau_De_Boucle_Air;
        private Enums.E_Temperatures_Amont_Eau_De_Boucle_Air m_Theta_Amont_Eau_De_Boucle_Air; 
        private Enums.E_Temperatures_Aval_Air_Extrait_Air_Recycle m_Theta_Aval_Air_Exterieur_Air_Recycle;
        private Enums.E_Temperatures_Amont_Air_Extrait_Air_Neuf m_Theta_Amont_Air_Extrait_Air_Neuf;
        private Enums.E_Temperatures_Aval_Air_Extrait_Air_Neuf m_Theta_Aval_Air_Extrait_Air_Neuf;
        private Enums.E_Temperatures_Amont_Air_Extrait_Air_Recycle m_Theta_Amont_Air_Exterieur_Air_Recycle;

        /// <summary>
        /// Temperature-range selections for the domestic hot water machine types, again in
        /// downstream/upstream pairs. They are stored and exposed as they are given.
        /// </summary>
        private Enums.E_Temperatures_Aval_Air_Eau_Ecs m_Theta_Aval_Air_Eau_Ecs;
        private Enums.E_Temperatures_Amont_Air_Eau_Ecs m_Theta_Amont_Air_Eau_Ecs;
        private Enums.E_Temperatures_Aval_Air_Extrait_Eau_Ecs m_Theta_Aval_Air_Extrait_Eau_Ecs;
        private Enums.E_Temperatures_Amont_Air_Extrait_Eau_Ecs m_Theta_Amont_Air_Extrait_Eau_Ecs;
        private Enums.E_Temperatures_Aval_Air_Ambiant_Eau_Ecs m_Theta_Aval_Air_Ambiant_Eau_Ecs;
        private Enums.E_Temperatures_Amont_Air_Ambiant_Eau_Ecs m_Theta_Amont_Air_Ambiant_Eau_Ecs;
        private Enums.E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs m_Theta_Aval_Eau_De_Nappe_Eau_Ecs;
        private Enums.E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs m_Theta_Amont_Eau_De_Nappe_Eau_Ecs;
        private Enums.E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs m_Theta_Aval_Eau_Glycolee_Eau_Ecs;
        private Enums.E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs m_Theta_Amont_Eau_Glycolee_Eau_Ecs;

        /// <summary>
        /// Temperature-range selections for the cooling machine types. Several entries cover two
        /// machine families at once, such as water/water together with glycol water/water.
        /// </summary>
        private Enums.E_Temperatures_Aval_Air_Eau_Fr m_Theta_Aval_Air_Eau_Fr;
        private Enums.E_Temperatures_Amont_Air_Eau_Fr m_Theta_Amont_Air_Eau_Fr;
        private Enums.E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr m_Theta_Aval_Air_Exterieur_Air_Recycle_Fr;
        private Enums.E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr m_Theta_Amont_Air_Exterieur_Air_Recycle_Fr;
        private Enums.E_Temperatures_Aval_Eau_De_Nappe_Air_Fr m_Theta_Aval_Eau_De_Nappe_Air_Fr;
        private Enums.E_Temperatures_Amont_Eau_De_Nappe_Air_Fr m_Theta_Amont_Eau_De_Nappe_Air_Fr;
        private Enums.E_Temperatures_Aval_Eau_Air_Fr m_Theta_Aval_Eau_Air_Fr;
        private Enums.E_Temperatures_Amont_Eau_Air_Fr m_Theta_Amont_Eau_Air_Fr;
        private Enums.E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr m_Theta_Aval_Air_Extrait_Air_Neuf_Fr;
        private Enums.E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr m_Theta_Amont_Air_Extrait_Air_Neuf_Fr;
        private Enums.E_Temperatures_Aval_Eau_Eau_Fr m_Theta_Aval_Eau_Eau_Fr;
        private Enums.E_Temperatures_Amont_Eau_Eau_Fr m_Theta_Amont_Eau_Eau_Fr;

        /// <summary>
        /// Temperature-range selections for the ground-source machine types, for heating and hot
        /// water.
        /// </summary>
        private Enums.E_Temperatures_Aval_Sol_Eau_Ch m_Theta_Aval_Sol_Eau_Ch;
        private Enums.E_Temperatures_Amont_Sol_Eau_Ch m_Theta_Amont_Sol_Eau_Ch;
        private Enums.E_Temperatures_Aval_Sol_Sol_Ch m_Theta_Aval_Sol_Sol_Ch;
        private Enums.E_Temperatures_Amont_Sol_Sol_Ch m_Theta_Amont_Sol_Sol_Ch;
        private Enums.E_Temperatures_Aval_Sol_Eau_Ecs m_Theta_Aval_Sol_Eau_Ecs;
        private Enums.E_Temperatures_Amont_Sol_Eau_Ecs m_Theta_Amont_Sol_Eau_Ecs;

        /// <summary>
        /// Full-load performance matrix holding COP or EER values. It stays null until it is
        /// assigned. The XML serializer writes it as text through Performance_DTO, never as an
        /// array.
        /// </summary>
        private Double[,] m_Performance;
        /// <summary>
        /// Full-load absorbed electrical power matrix, in kW. It has the same storage and XML
        /// handling as m_Performance.
        /// </summary>
        private Double[,] m_Pabs;
        /// <summary>
        /// Tells whether the machine stops at the source temperature limits held in the four limit
        /// fields below.
        /// </summary>
        private Enums.E_Lim_T m_Lim_Theta;
        private E_Fonctionnement_Compresseur m_Fonctionnement_Compresseur;
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Fonctionnement_Continu;
        /// <summary>
        /// The four limit temperatures, in °C. Downstream maximum and upstream minimum apply
        /// generally; upstream maximum and downstream minimum are described as cooling-mode limits.
        /// </summary>
        private Double m_Theta_Max_Av;
        private Double m_Theta_Min_Am;
        private Double m_Theta_Max_Am;
        private Double m_Theta_Min_Av;
        /// <summary>
        /// Backs the overridden Id_Source_Amont: a link to an upstream source given by integer
        /// identifier.
        /// </summary>
        private int m_Id_Source_Amont;
        /// <summary>
        /// Minimum load ratio in continuous operation. The attribute declares the range 0 to 1, but
        /// the setter does not check it.
        /// </summary>
        private Double m_LRcontmin;
        /// <summary>
        /// Performance correction applied at the LRcontmin load ratio. The attribute declares 0 to
        /// 2, and the value is stored without checking.
        /// </summary>
        private Double m_CCP_LRcontmin;
        private Enums.RT_Valeur_Declaree_Defaut m_Valeur_Declaree_Defaut;
        private Enums.E_Emetteur m_Typo_Emetteur;
        /// <summary>
        /// Status of the auxiliary power share, which may be certified, justified or default,
        /// together with the share itself in m_Taux.
        /// </summary>
        private Entree.E_Valeur_Certifie_Justifiee_Defaut m_Statut_Taux;
        private Double m_Taux;
        /// <summary>
        /// Priority indices of this generator for heating, cooling and hot water, one per service.
        /// </summary>
        private Int32 m_Idpriorite_Ch;
        private Int32 m_Idpriorite_Fr;
        private Int32 m_Idpriorite_Ecs;
        /// <summary>
        /// Certification indicator matrix. Per the attribute, each cell is 0, 1 for certified or 2
        /// for justified. It is stored as doubles and shares the string-based XML path of the other
        /// matrices.
        /// </summary>
        private Double[,] m_COR;
        /// <summary>
        /// Says whether certified or measured full-load values exist. When they do not, the pivot
        /// values below are the fallback that the attribute titles describe.
        /// </summary>
        private Enums.E_Existe_Valeur_Certifiee m_Statut_Donnee;
        /// <summary>
        /// Status of the pivot values: declared or default.
        /// </summary>
        private Enums.RT_Valeur_Declaree_Defaut m_Statut_Val_Pivot;
        /// <summary>
        /// Pivot COP/EER (m_Val_Cop) and pivot absorbed power in kW (m_Val_Pabs). They belong to
        /// the point that PositionValeurPivot locates.
        /// </summary>
        private Double m_Val_Cop;
        private Double m_Val_Pabs;
        
        #endregion

        #region Construction / Destruction

        /// <summary>
        /// Constructeur par defaut.
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Elec_NonReversible ()
            : base ()
        {
        }
        /// <summary>
        /// Destructeur.
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Elec_NonReversible ()
        {
        }

        #endregion

        /// <summary>
        /// Nombre de générateurs identique identiques dans l'unité sdim.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // Overrides the base member with a plain stored value. The setter accepts any integer;
            // the Min of 1 in the attribute is metadata and is not enforced here.
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }
        /// <summary>
        /// Mode de fonctionnement.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Type des services autorisés pour un générateur thermodynamique", Value = "1")]
        [RentaRo_Group("Mode de fonctionnement")]
        public Enums.E_Id_FouGen_Mode7 Id_FouGen_Mod
        {
            // Changing the mode switches which system-type field Id_Fl_Amont and
            // PositionValeurPivot read. Other fields are neither cleared nor checked.
            get { return m_Id_FouGen_Mod; }
            set { m_Id_FouGen_Mod = value; }
        }


        /// <summary>
        /// Indice de priorité en chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public Int32 Idpriorite_Ch
        {
            // Stored without validation: zero or negative values pass, despite the declared Min of
            // 1.
            get { return m_Idpriorite_Ch; }
            set { m_Idpriorite_Ch = value; }
        }
        /// <summary>
        /// Indice de priorité en refroidissement.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public Int32 Idpriorite_Fr
        {
            // Cooling priority index. Like the heating one, it is stored as given.
            get { return m_Idpriorite_Fr; }
            set { m_Idpriorite_Fr = value; }
        }
        /// <summary>
        /// Indice de priorité en Ecs.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public Int32 Idpriorite_Ecs
        {
            // Hot water priority index. Like the others, it is stored as given.
            get { return m_Idpriorite_Ecs; }
            set { m_Idpriorite_Ecs = value; }
        }

        /// <summary>
        /// Identification du generateur à partir duquel on extrait la valeur de la clim reversible.
        /// </summary>
        [XmlIgnore]
        public Extensions.E_Generateur Cat_Gen
        {
            // The getter is public, but the setter is internal. The XmlIgnore and the missing
            // DataMember keep the value out of both serialized forms.
            get { return m_Cat_Gen; }
            internal set { m_Cat_Gen = value; }
        }
        #region Systemes thermodynamiques et performances

        /// <summary>
        /// Liste des systèmes themodynamiques en fonctionnement chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        public Enums.E_Systeme_Thermodynamique_Chauffage Sys_Thermo_Ch
        {
            // Within this class, this value is consulted only when Id_FouGen_Mod is Chauffage. It
            // then decides the upstream fluid and the pivot grid.
            get { return m_Sys_Thermo_Ch; }
            set { m_Sys_Thermo_Ch = value; }
        }

        /// <summary>
        /// Liste des systèmes themodynamiques en fonctionnement Refroidissement.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public Enums.E_Systeme_Thermodynamique_Refroidissement Sys_Thermo_Fr
        {
            // Read by the computed properties only when Id_FouGen_Mod is Refroidissement.
            get { return m_Sys_Thermo_Fr; }
            set { m_Sys_Thermo_Fr = value; }
        }

        /// <summary>
        /// Liste des systèmes themodynamiques en fonctionnement Ecs.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Liste des systèmes themodynamiques en fonctionnement ECS", Value = "1")]
        public Enums.E_Systeme_Thermodynamique_Ecs Sys_Thermo_Ecs
        {
            // Read by the computed properties only when Id_FouGen_Mod is ECS.
            get { return m_Sys_Thermo_Ecs; }
            set { m_Sys_Thermo_Ecs = value; }
        }

        /// <summary>
        /// Groupe où est implantee la machine.
        /// </summary>
        [RentaRo_LinkAttribute(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
        public int Id_Groupe
        {
            // There is no DataMember here, so the group link is absent from the data contract. It
            // has no XmlIgnore either, so it still appears in XML.
            get { return m_Id_Groupe; }
            set { m_Id_Groupe = value; }
        }
        /// <summary>
        /// Identifiant de la source d'air pour la machine selon le cas.
        /// </summary>
        [RentaRo_LinkAttribute(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            // Overrides the base member. Like Id_Groupe, it is written to XML but not to the data
            // contract.
            get { return m_Id_Source_Amont; }
            set { m_Id_Source_Amont = value; }
        }
        /// <summary>
        /// Performances à pleine charge.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        [RentaRo_Group("Performances à pleine charge")]
        public Enums.E_Existe_Valeur_Certifiee Statut_Donnee
        {
            // A plain status value that opens the full-load performance group. Nothing in this
            // class branches on it.
            get { return m_Statut_Donnee; }
            set { m_Statut_Donnee = value; }
        }


        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval", Value = "1")]
        public Enums.E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        {
            // A pass-through to the stored selection. Nothing checks that the selection matches
            // the machine type in Sys_Thermo_Ch.
            get { return m_Theta_Aval_Air_Eau_Ch;  }
            set { m_Theta_Aval_Air_Eau_Ch = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont", Value = "1")]
        public Enums.E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        {
            // The upstream partner of the downstream air/water heating selection above. The two
            // are set independently.
            get { return m_Theta_Amont_Air_Eau_Ch; }
            set { m_Theta_Amont_Air_Eau_Ch = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air extrait/eau en fonctionnement de chauffage", Value = "1")]
        public Enums.E_Temperatures_Amont_Air_Extrait_Eau_Ch Theta_Amont_Air_Extrait_Eau_Ch
        {
            get { return m_Theta_Amont_Air_Extrait_Eau_Ch; }
            set { m_Theta_Amont_Air_Extrait_Eau_Ch = value; }
        }



        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air extrait /air recyclé en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Exterieur_Air_Recycle
        {
            // The property keeps the field's name and enum type exactly, and XML writes it under
            // this property name.
            get { return m_Theta_Aval_Air_Exterieur_Air_Recycle; }
            set { m_Theta_Aval_Air_Exterieur_Air_Recycle = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air extrait /air recyclé  en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Exterieur_Air_Recycle
        {
            get { return m_Theta_Amont_Air_Exterieur_Air_Recycle; }
            set { m_Theta_Amont_Air_Exterieur_Air_Recycle = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air extrait /air neuf en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Aval_Air_Extrait_Air_Neuf Theta_Aval_Air_Extrait_Air_Neuf
        {
            get { return m_Theta_Aval_Air_Extrait_Air_Neuf; }
            set { m_Theta_Aval_Air_Extrait_Air_Neuf = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air extrait /air neuf  en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Amont_Air_Extrait_Air_Neuf Theta_Amont_Air_Extrait_Air_Neuf
        {
            get { return m_Theta_Amont_Air_Extrait_Air_Neuf; }
            set { m_Theta_Amont_Air_Extrait_Air_Neuf = value; }
        }


        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau
        {
            // Water-table/water heating range, downstream side. It is stored and returned
            // unchanged.
            get { return m_Theta_Aval_Eau_De_Nappe_Eau; }
            set { m_Theta_Aval_Eau_De_Nappe_Eau = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau
        {
            get { return m_Theta_Amont_Eau_De_Nappe_Eau; }
            set { m_Theta_Amont_Eau_De_Nappe_Eau = value; }
        }


        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau
        {
            get { return m_Theta_Aval_Eau_Glycolee_Eau; }
            set { m_Theta_Aval_Eau_Glycolee_Eau = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau
        {
            get { return m_Theta_Amont_Eau_Glycolee_Eau; }
            set { m_Theta_Amont_Eau_Glycolee_Eau = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine eau de nappe /air en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Aval_Eau_De_Nappe_Air Theta_Aval_Eau_De_Nappe_Air
        {
            get { return m_Theta_Aval_Eau_De_Nappe_Air; }
            set { m_Theta_Aval_Eau_De_Nappe_Air = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine eau de nappe /air en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Amont_Eau_De_Nappe_Air Theta_Amont_Eau_De_Nappe_Air
        {
            get { return m_Theta_Amont_Eau_De_Nappe_Air; }
            set { m_Theta_Amont_Eau_De_Nappe_Air = value; }
        }


        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine eau de boucle /air en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Aval_Eau_De_Boucle_Air Theta_Aval_Eau_De_Boucle_Air
        {
            // Loop water/air heating range, downstream side. It is stored and returned unchanged.
            get { return m_Theta_Aval_Eau_De_Boucle_Air; }
            set { m_Theta_Aval_Eau_De_Boucle_Air = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine eau de boucle /air en fonctionnement chauffage", Value = "1")]
        public Enums.E_Temperatures_Amont_Eau_De_Boucle_Air Theta_Amont_Eau_De_Boucle_Air
        {
            get { return m_Theta_Amont_Eau_De_Boucle_Air; }
            set { m_Theta_Amont_Eau_De_Boucle_Air = value; }
        }




        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        public Enums.E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            // The hot water range selections start here. Like the heating ones, each is a plain
            // stored enum with no cross-check against Sys_Thermo_Ecs.
            get { return m_Theta_Aval_Air_Eau_Ecs;  }
            set { m_Theta_Aval_Air_Eau_Ecs = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        public Enums.E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            get { return m_Theta_Amont_Air_Eau_Ecs; }
            set { m_Theta_Amont_Air_Eau_Ecs = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air extrait/eau  en fonctionnement d'Ecs", Value = "1")]
        public Enums.E_Temperatures_Aval_Air_Extrait_Eau_Ecs Theta_Aval_Air_Extrait_Eau_Ecs
        {
            get { return m_Theta_Aval_Air_Extrait_Eau_Ecs;  }
            set { m_Theta_Aval_Air_Extrait_Eau_Ecs = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air extrait/eau  en fonctionnement d'Ecs", Value = "1")]
        public Enums.E_Temperatures_Amont_Air_Extrait_Eau_Ecs Theta_Amont_Air_Extrait_Eau_Ecs
        {
            get { return m_Theta_Amont_Air_Extrait_Eau_Ecs; }
            set { m_Theta_Amont_Air_Extrait_Eau_Ecs = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air ambiant/eau  en fonctionnement d'Ecs", Value = "1")]
        public Enums.E_Temperatures_Aval_Air_Ambiant_Eau_Ecs Theta_Aval_Air_Ambiant_Eau_Ecs
        {
            // Ambient air/water hot water range, downstream side. It is stored as given.
            get { return m_Theta_Aval_Air_Ambiant_Eau_Ecs;  }
            set { m_Theta_Aval_Air_Ambiant_Eau_Ecs = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air ambiant/eau  en fonctionnement d'Ecs", Value = "1")]
        public Enums.E_Temperatures_Amont_Air_Ambiant_Eau_Ecs Theta_Amont_Air_Ambiant_Eau_Ecs
        {
            get { return m_Theta_Amont_Air_Ambiant_Eau_Ecs; }
            set { m_Theta_Amont_Air_Ambiant_Eau_Ecs = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public Enums.E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs
        {
            get { return m_Theta_Aval_Eau_De_Nappe_Eau_Ecs;  }
            set { m_Theta_Aval_Eau_De_Nappe_Eau_Ecs = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public Enums.E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs
        {
            get { return m_Theta_Amont_Eau_De_Nappe_Eau_Ecs; }
            set { m_Theta_Amont_Eau_De_Nappe_Eau_Ecs = value; }
        }




        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air /eau  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
        {
            // The cooling range selections start here. They are plain stored enums, independent of
            // Sys_Thermo_Fr.
            get { return m_Theta_Aval_Air_Eau_Fr;  }
            set { m_Theta_Aval_Air_Eau_Fr = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air /eau  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
        {
            get { return m_Theta_Amont_Air_Eau_Fr; }
            set { m_Theta_Amont_Air_Eau_Fr = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air exterieur/air recycle  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Theta_Aval_Air_Exterieur_Air_Recycle_Fr;  }
            set { m_Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air exterieur/air recycle  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Theta_Amont_Air_Exterieur_Air_Recycle_Fr; }
            set { m_Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine eau de nappe / air  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Aval_Eau_De_Nappe_Air_Fr Theta_Aval_Eau_De_Nappe_Air_Fr
        {
            get { return m_Theta_Aval_Eau_De_Nappe_Air_Fr;  }
            set { m_Theta_Aval_Eau_De_Nappe_Air_Fr = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine eau de nappe / air  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Amont_Eau_De_Nappe_Air_Fr Theta_Amont_Eau_De_Nappe_Air_Fr
        {
            get { return m_Theta_Amont_Eau_De_Nappe_Air_Fr; }
            set { m_Theta_Amont_Eau_De_Nappe_Air_Fr = value; }
        }
        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine air extrait / air neuf  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr Theta_Aval_Air_Extrait_Air_Neuf_Fr
        {
            get { return m_Theta_Aval_Air_Extrait_Air_Neuf_Fr; }
            set { m_Theta_Aval_Air_Extrait_Air_Neuf_Fr = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine air extrait / air neuf  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr Theta_Amont_Air_Extrait_Air_Neuf_Fr
        {
            get { return m_Theta_Amont_Air_Extrait_Air_Neuf_Fr; }
            set { m_Theta_Amont_Air_Extrait_Air_Neuf_Fr = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machineeau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Aval_Eau_Eau_Fr Theta_Aval_Eau_Eau_Fr
        {
            // One selection covers both water/water and glycol water/water cooling machines.
            get { return m_Theta_Aval_Eau_Eau_Fr; }
            set { m_Theta_Aval_Eau_Eau_Fr = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machineeau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Amont_Eau_Eau_Fr Theta_Amont_Eau_Eau_Fr
        {
            get { return m_Theta_Amont_Eau_Eau_Fr; }
            set { m_Theta_Amont_Eau_Eau_Fr = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval pour la machine  eau / air et eau de boucle / air  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Aval_Eau_Air_Fr Theta_Aval_Eau_Air_Fr
        {
            // One selection covers both water/air and loop water/air cooling machines.
            get { return m_Theta_Aval_Eau_Air_Fr; }
            set { m_Theta_Aval_Eau_Air_Fr = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont pour la machine  eau / air et eau de boucle / air  en mode Refroidissement", Value = "1")]
        public Enums.E_Temperatures_Amont_Eau_Air_Fr Theta_Amont_Eau_Air_Fr
        {
            get { return m_Theta_Amont_Eau_Air_Fr; }
            set { m_Theta_Amont_Eau_Air_Fr = value; }
        }



        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval", Value = "1")]
        public Enums.E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch
        {
            // The ground-source range selections start here. Their attribute titles name neither
            // the machine nor the service; the enum type names carry that distinction.
            get { return m_Theta_Aval_Sol_Eau_Ch; }
            set { m_Theta_Aval_Sol_Eau_Ch = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont", Value = "1")]
        public Enums.E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch
        {
            get { return m_Theta_Amont_Sol_Eau_Ch; }
            set { m_Theta_Amont_Sol_Eau_Ch = value; }
        }


        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval", Value = "1")]
        public Enums.E_Temperatures_Aval_Sol_Sol_Ch Theta_Aval_Sol_Sol_Ch
        {
            // Ground/ground heating range, downstream side. It is stored as given.
            get { return m_Theta_Aval_Sol_Sol_Ch; }
            set { m_Theta_Aval_Sol_Sol_Ch = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont", Value = "1")]
        public Enums.E_Temperatures_Amont_Sol_Sol_Ch Theta_Amont_Sol_Sol_Ch
        {
            get { return m_Theta_Amont_Sol_Sol_Ch; }
            set { m_Theta_Amont_Sol_Sol_Ch = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval", Value = "1")]
        public Enums.E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs
        {
            // Ground/water hot water range, downstream side. It is stored as given.
            get { return m_Theta_Aval_Sol_Eau_Ecs; }
            set { m_Theta_Aval_Sol_Eau_Ecs = value; }
        }

        /// <summary>
        /// Plage de temperature.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont", Value = "1")]
        public Enums.E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs
        {
            get { return m_Theta_Amont_Sol_Eau_Ecs; }
            set { m_Theta_Amont_Sol_Eau_Ecs = value; }
        }

        /// <summary>
        /// Matrice des performances.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_MatrixAttribute(IsColored = true)]
        public Double[,] Performance
        {
            // XmlIgnore together with DataMember means the data contract carries the array itself,
            // while XML carries only the string form from Performance_DTO.
            get { return m_Performance; }
            set { m_Performance = value; }
        }
        /// <summary>
        /// Matrice des performances sous forme caractère.
        /// </summary>
        [XmlElement(nameof(Performance))]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO
        {
            // Each read builds a fresh Outils_Data and converts the current matrix. Because of
            // XmlElement(nameof(Performance)), the XML element is still named Performance.
            // Browsable(false) and EditorBrowsable(Never) hide this helper from property grids and
            // IntelliSense.
            get { return new RT2012.Extensions.Outils_Data().ConvertDouble2DArrayToString(Performance); }
            // Replaces the whole matrix with a newly converted array; XML deserialization restores
            // Performance this way. Assigning the DTO therefore discards any array held before.
            set { Performance = new RT2012.Extensions.Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des consommation electriques de la machine.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_MatrixAttribute(IsColored = true)]
        public Double[,] Pabs
        {
            // Absorbed power matrix in kW. It is handled like Performance: the array goes into the
            // data contract, and text goes into XML through Pabs_DTO.
            get { return m_Pabs; }
            set { m_Pabs = value; }
        }
        /// <summary>
        /// Matrice des consommation electriques de la machine.
        /// </summary>
        [XmlElement(nameof(Pabs))]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO
        {
            // Converts the current Pabs matrix to text, with a new Outils_Data on every call. The
            // element keeps the name Pabs.
            get { return new RT2012.Extensions.Outils_Data().ConvertDouble2DArrayToString(Pabs); }
            // Rebuilds Pabs from text when XML is read, replacing the previous array.
            set { Pabs = new RT2012.Extensions.Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des indiateurs de certification (1) ou justification (2).
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max = "2")]
        [RentaRo_MatrixAttribute(IsColored = true)]
        public Double[,] COR
        {
            // The attribute declares cell values from 0 to 2. The setter stores the matrix without
            // checking its cells or its size against the other two matrices.
            get { return m_COR; }
            set { m_COR = value; }
        }
        /// <summary>
        /// Matrice des indiateurs de certification (1) ou justification (2) sous forme string pour la serialisation.
        /// </summary>
        [XmlElement(nameof(COR))]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO
        {
            // String form of COR for XML. It is written under the element name COR, and the
            // conversion is the same as for the other two matrices.
            get { return new RT2012.Extensions.Outils_Data().ConvertDouble2DArrayToString(COR); }
            set { COR = new RT2012.Extensions.Outils_Data().ConvertStringToDouble2DArray(value); }
        }


        /// <summary>
        /// Identification de la valeur par défaut déclarée
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public Enums.RT_Valeur_Declaree_Defaut Statut_Val_Pivot
        {
            // Per the attribute title, 1 means a declared pivot value and 2 means a default one.
            // This class only stores the status.
            get { return m_Statut_Val_Pivot; }
            set { m_Statut_Val_Pivot = value; }
        }

        /// <summary>
        /// Performance machine pivot.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeur pivot déclarée de la performance (COP ou EER)  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public Double Val_Cop
        {
            // Pivot performance, COP or EER, for the point that PositionValeurPivot locates. The
            // attribute declares Min 0, but the value is unchecked.
            get { return m_Val_Cop; }
            set { m_Val_Cop = value; }
        }
        /// <summary>
        /// Consommation machine pivot.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public Double Val_Pabs
        {
            // Pivot absorbed power in kW at that same pivot point. It is stored without
            // validation.
            get { return m_Val_Pabs; }
            set { m_Val_Pabs = value; }
        }
        #endregion
        #region Plages de temperature

        /// <summary>
        /// Critère d'arrêt (Hors plage de fonctionnement).
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "1")]
        [RentaRo_Group("Températures limites de fonctionnement")]
        public Enums.E_Lim_T Lim_Theta
        {
            // Opens the group of operating-limit temperatures. It is stored only; nothing here
            // compares temperatures against the limits.
            get { return m_Lim_Theta; }
            set { m_Lim_Theta = value; }
        }

        /// <summary>
        /// Temperature maximale aval.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public Double Theta_Max_Av
        {
            // Downstream maximum in °C. The attribute declares Min 0; the setter accepts any
            // double.
            get { return m_Theta_Max_Av; }
            set { m_Theta_Max_Av = value; }
        }
        /// <summary>
        /// Temperature minimale amont.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public Double Theta_Min_Am
        {
            // Upstream minimum in °C. No Min is declared, so negative values are expected.
            get { return m_Theta_Min_Am; }
            set { m_Theta_Min_Am = value; }
        }

        /// <summary>
        /// Temperature maximale amont en mode froid.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public Double Theta_Max_Am
        {
            // Upstream maximum for cooling mode, in °C. The declared Min 0 is metadata only.
            get { return m_Theta_Max_Am; }
            set { m_Theta_Max_Am = value; }
        }

        /// <summary>
        /// Temperature minimale aval en mode froid.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public Double Theta_Min_Av
        {
            // Downstream minimum for cooling mode, in °C. No Min is declared.
            get { return m_Theta_Min_Av; }
            set { m_Theta_Min_Av = value; }
        }


        #endregion

        #region Fonction associées aux systemes thermodynamiques
        /// <summary>
        /// Retourne l'identifiant de la source amont correspondant à la machine.
        /// </summary>
        [XmlIgnore]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Maps the service mode and machine type to the fluid on the upstream side: air, water
            // or ground. Unlike PositionValeurPivot, it never throws. Any unmatched combination,
            // including an unset mode, ends at Sans_objet.
            get
            {
                // Heating machines. All three air-source types give Air. The loop-water,
                // water-table and glycol-water types give Eau. The two ground types give Sol.
                if (m_Id_FouGen_Mod == Enums.E_Id_FouGen_Mode7.Chauffage)
                {
                    // If the heating system type matches no case, control leaves the switch. The
                    // ECS and cooling tests that follow then fail, because the mode is still
                    // Chauffage, and the result is Sans_objet.
                    switch (m_Sys_Thermo_Ch)
                    {
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_air_eau:
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_air_exterieur_air_recycle:
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_air_neuf:
                            return RT_Id_Fl_Amont.Air;
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_boucle_air:
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_air:
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_eau_glycolee_eau:
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_eau:
                            return RT_Id_Fl_Amont.Eau;
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_sol_eau:
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_sol_sol:
                            return RT_Id_Fl_Amont.Sol;
                    }
                }
          

                // Hot water machines. Outdoor, ambient and exhaust air give Air, water table gives
                // Eau, and ground/water gives Sol.
                if (m_Id_FouGen_Mod == Enums.E_Id_FouGen_Mode7.ECS)
                {
                    switch (m_Sys_Thermo_Ecs)
                    {
                        case Enums.E_Systeme_Thermodynamique_Ecs.Pac_air_exterieur_eau:
                        case Enums.E_Systeme_Thermodynamique_Ecs.Pac_air_ambiant_eau:
                        case Enums.E_Systeme_Thermodynamique_Ecs.Pac_air_extrait_eau:
                            return RT_Id_Fl_Amont.Air;
                        case Enums.E_Systeme_Thermodynamique_Ecs.Pac_eau_de_nappe_eau:
                            return RT_Id_Fl_Amont.Eau;
                        case Enums.E_Systeme_Thermodynamique_Ecs.Pac_sol_eau:
                            return RT_Id_Fl_Amont.Sol;
                    }
                }


                // Cooling machines have Air and Eau cases but no Sol case. An unlisted cooling
                // type therefore yields Sans_objet.
                if (m_Id_FouGen_Mod == Enums.E_Id_FouGen_Mode7.Refroidissement)
                {
                    switch (m_Sys_Thermo_Fr)
                    {
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_eau:
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_exterieur_air_recycle:
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_extrait_air_neuf:
                            return RT_Id_Fl_Amont.Air;
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_air:
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_air_et_eau_de_boucle_air:
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_eau_et_eau_glycolee_eau:
                            return RT_Id_Fl_Amont.Eau;
                    }
                }
                // Reached for any other mode value, or when the system type for the chosen mode
                // matches none of the cases above.
                return RT_Id_Fl_Amont.Sans_objet;
            }
        }
        /// <summary>
        /// Retourne la position du point pivot selon le type de machine.
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivot
        {
            // Builds a new PointPivot on each read. It picks the upstream and downstream
            // temperature grids of the machine type and zero-based indices into them, then looks
            // up the two temperatures. For a missing mode or system type it throws
            // InputDataException and names the field to fill.
            get
            {
                PointPivot point = new PointPivot();
                // Both grids start null. Every matched case assigns both, and every other path
                // throws before the indexing at the end, so a null grid is never indexed.
                double[] ThetaAmont = null;
                double[] ThetaAval = null;
                // The branches use if/else if, so exactly one service is considered. An unset mode
                // goes to the final else and throws.
                if (m_Id_FouGen_Mod == Enums.E_Id_FouGen_Mode7.Chauffage)
                {
                    switch (m_Sys_Thermo_Ch)
                    {
                        // Example: Pac_air_eau with PosAval 1 gives ThetaAval[1] = 32.5, and
                        // PosAmont 3 gives ThetaAmont[3] = 7. The pivot is therefore 7 °C upstream
                        // and 32.5 °C downstream.
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_air_eau:
                            ThetaAmont = new double[] { -15, -7, 2, 7, 20 };
                            ThetaAval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
                            point.PosAval = 1;
                            point.PosAmont = 3;
                            break;
                        // For this air-source type, PosAval 3 picks 20 from the 5 to 25 grid, and
                        // PosAmont 3 picks 7 from the outdoor grid.
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_air_exterieur_air_recycle:
                            ThetaAmont = new double[] { -15, -7, 2, 7, 20 };
                            ThetaAval = new double[] { 5, 10, 15, 20, 25 };
                            point.PosAval = 3;
                            point.PosAmont = 3;
                            break;
                        // The grids of the previous case are swapped here. Upstream index 3 picks
                        // 20, and downstream index 3 picks 7.
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_air_neuf:
                            ThetaAmont = new double[] { 5, 10, 15, 20, 25 };
                            ThetaAval = new double[] { -15, -7, 2, 7, 20 };
                            point.PosAval = 3;
                            point.PosAmont = 3;
                            break;
                        // Loop water/air: PosAmont 2 picks 18.5 upstream, and PosAval 3 picks 20
                        // downstream.
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_boucle_air:
                            ThetaAmont = new double[] { 8.5, 13.5, 18.5, 23.5, 28.5 };
                            ThetaAval = new double[] { 5, 10, 15, 20, 25 };
                            point.PosAval = 3;
                            point.PosAmont = 2;
                            break;
                        // This upstream grid has only four values. PosAmont 1 picks 8.5, and the
                        // downstream index 3 picks 20.
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_air:
                            ThetaAmont = new double[] { 3.5, 8.5, 13.5, 18.5 };
                            ThetaAval = new double[] { 5, 10, 15, 20, 25 };
                            point.PosAval = 3;
                            point.PosAmont = 1;
                            break;
                        // Glycol water/water: both indices are 1, which gives -1.5 upstream and
                        // 32.5 downstream.
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_eau_glycolee_eau:
                            ThetaAmont = new double[] { -6.5, -1.5, 3.5, 8.5, 13.5 };
                            ThetaAval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
                            point.PosAval = 1;
                            point.PosAmont = 1;
                            break;
                        // Water-table/water: both indices are 1, which gives 8.5 upstream and 32.5
                        // downstream.
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_eau:
                            ThetaAmont = new double[] { 3.5, 8.5, 13.5, 18.5 };
                            ThetaAval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
                            point.PosAval = 1;
                            point.PosAmont = 1;
                            break;
                        // Ground/water: PosAmont 2 picks 4.0 from the four-value ground grid, and
                        // PosAval 1 picks 32.5.
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_sol_eau:
                            ThetaAmont = new double[] { -4.0, 1.5, 4.0, 6.5 };
                            ThetaAval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
                            point.PosAval = 1;
                            point.PosAmont = 2;
                            break;
                        // The downstream grid holds a single value, so PosAval 0 is its only valid
                        // index and gives 35.0. Upstream index 2 gives 4.0.
                        case Enums.E_Systeme_Thermodynamique_Chauffage.Pac_sol_sol:
                            ThetaAmont = new double[] { -4.0, 1.5, 4.0, 6.5 };
                            ThetaAval = new double[] { 35.0 };
                            point.PosAval = 0;
                            point.PosAmont = 2;
                            break;
                        default:
                            // The default case throws for any other heating system type, the unset
                            // value included, and names Sys_Thermo_Ch as the field to fill.
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Ch.", this, nameof(Sys_Thermo_Ch));
                    }
                }
                else if (m_Id_FouGen_Mod == Enums.E_Id_FouGen_Mode7.ECS)
                {
                    // All hot water types share the seven-step downstream grid from 5 to 65, and
                    // PosAval 4 always selects 45 there. Only the upstream grid and index change
                    // from type to type.
                    switch (m_Sys_Thermo_Ecs)
                    {
                        // Outdoor air/water: PosAmont 2 picks 7 from the grid -7, 2, 7, 20, 35.
                        // The pivot is 7 °C upstream and 45 °C downstream.
                        case Enums.E_Systeme_Thermodynamique_Ecs.Pac_air_exterieur_eau:
                            ThetaAmont = new double[] { -7, 2, 7, 20, 35 };
                            ThetaAval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                            point.PosAval = 4;
                            point.PosAmont = 2;
                            break;
                        // Ambient air/water: PosAmont 2 picks 15 from the six-value grid.
                        case Enums.E_Systeme_Thermodynamique_Ecs.Pac_air_ambiant_eau:
                            ThetaAmont = new double[] { 5, 10, 15, 20, 25, 30 };
                            ThetaAval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                            point.PosAval = 4;
                            point.PosAmont = 2;
                            break;
                        // Exhaust air/water uses the same upstream grid as ambient air, but index
                        // 3, which gives 20 instead of 15.
                        case Enums.E_Systeme_Thermodynamique_Ecs.Pac_air_extrait_eau:
                            ThetaAmont = new double[] { 5, 10, 15, 20, 25, 30 };
                            ThetaAval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                            point.PosAval = 4;
                            point.PosAmont = 3;
                            break;
                        // Water-table/water: PosAmont 1 picks 8.5.
                        case Enums.E_Systeme_Thermodynamique_Ecs.Pac_eau_de_nappe_eau:
                            ThetaAmont = new double[] { 3.5, 8.5, 13.5, 18.5 };
                            ThetaAval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                            point.PosAval = 4;
                            point.PosAmont = 1;
                            break;
                        // Ground/water: PosAmont 2 picks 4.0 from the ground grid.
                        case Enums.E_Systeme_Thermodynamique_Ecs.Pac_sol_eau:
                            ThetaAmont = new double[] { -4.0, 1.5, 4.0, 6.5 };
                            ThetaAval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                            point.PosAval = 4;
                            point.PosAmont = 2;
                            break;
                        default:
                            // Any other hot water system type throws and points at Sys_Thermo_Ecs.
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Ecs.", this, nameof(Sys_Thermo_Ecs));
                    }
                }
                else if (m_Id_FouGen_Mod == Enums.E_Id_FouGen_Mode7.Refroidissement)
                {
                    // Cooling grids. Where the upstream side is air, the index usually sits at 35.
                    // Downstream indices vary between the water grid (4 to 26) and the air grid
                    // (22 to 37).
                    switch (m_Sys_Thermo_Fr)
                    {
                        // Air/water chiller: PosAval 1 gives 9.5, and PosAmont 3 gives 35.
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_eau:
                            ThetaAmont = new double[] { 5, 15, 25, 35, 45 };
                            ThetaAval = new double[] { 4, 9.5, 15, 20.5, 26 };
                            point.PosAval = 1;
                            point.PosAmont = 3;
                            break;
                        // Outdoor air/recycled air: PosAval 1 picks 27 from the four-value grid,
                        // and PosAmont 3 picks 35.
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_exterieur_air_recycle:
                            ThetaAmont = new double[] { 5, 15, 25, 35, 45 };
                            ThetaAval = new double[] { 22, 27, 32, 37 };
                            point.PosAval = 1;
                            point.PosAmont = 3;
                            break;
                        // Water-table/air: both indices are 1, which gives 12.5 upstream and 27
                        // downstream.
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_air:
                            ThetaAmont = new double[] { 7.5, 12.5, 17.5, 22.5 };
                            ThetaAval = new double[] { 22, 27, 32, 37 };
                            point.PosAval = 1;
                            point.PosAmont = 1;
                            break;
                        // The two grids are swapped relative to the outdoor air case. PosAmont 1
                        // gives 27 and PosAval 3 gives 35.
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_extrait_air_neuf:
                            ThetaAmont = new double[] { 22, 27, 32, 37};
                            ThetaAval = new double[] { 5, 15, 25, 35, 45 };
                            point.PosAval = 3;
                            point.PosAmont = 1;
                            break;
                        // Water/air and loop water/air share one grid pair. PosAmont 3 gives 32.5,
                        // and PosAval 1 gives 27.
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_air_et_eau_de_boucle_air:
                            ThetaAmont = new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                            ThetaAval = new double[] { 22, 27, 32,37 };
                            point.PosAval = 1;
                            point.PosAmont = 3;
                            break;
                        // Water/water and glycol water/water: PosAmont 3 gives 32.5, and PosAval 1
                        // gives 9.5.
                        case Enums.E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_eau_et_eau_glycolee_eau:
                            ThetaAmont = new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                            ThetaAval = new double[] { 4, 9.5, 15, 20.5, 26 };
                            point.PosAval = 1;
                            point.PosAmont = 3;
                            break;
                        default:
                            // Any other cooling system type throws and points at Sys_Thermo_Fr.
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Fr.", this, nameof(Sys_Thermo_Fr));
                    }
                }
                else
                    throw new InputDataException("Impossible de retourner la position de la valeur pivot : le poste de la machine n'est spécifié. Remplir le champ Id_FouGen_Mod.", this, nameof(Id_FouGen_Mod));
                // Indices are zero-based and must lie inside the grid chosen above. When editing a
                // grid, keep its position inside the new length, or this lookup throws
                // IndexOutOfRangeException.
                point.ThetaAval = ThetaAval[point.PosAval];
                point.ThetaAmont = ThetaAmont[point.PosAmont];
                return point;
            }
        }

        #endregion

        #region Biquadratique

        /// <summary>
        /// Definition des performances de la machine en fonctionnement à charge partielle.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        [RentaRo_Group("Fonctionnement à charge réelle")]
        public Enums.RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut
        {
            // Opens the part-load group. It records whether part-load performance is declared or
            // default; this class does not branch on it.
            get { return m_Valeur_Declaree_Defaut; }
            set { m_Valeur_Declaree_Defaut = value; }
        }
        /// <summary>
        /// Type de fonctionnement du compresseur
        /// </summary> 
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur
        {
            // Compressor operating type, stored as given.
            get { return m_Fonctionnement_Compresseur; }
            set { m_Fonctionnement_Compresseur = value; }
        }
        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu.
        /// </summary> 
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public Entree.E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu
        {
            // Says whether LRcontmin and CCP_LRcontmin are certified, justified or default values.
            get { return m_Statut_Fonctionnement_Continu; }
            set { m_Statut_Fonctionnement_Continu = value; }
        }

        /// <summary>
        /// Taux minimal de charge.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public Double LRcontmin
        {
            // Minimum continuous load ratio. The attribute declares 0 to 1; values outside pass
            // through unchanged.
            get { return m_LRcontmin; }
            set { m_LRcontmin = value; }
        }

        /// <summary>
        /// Correction de performance en fonction de la charge a taux minimal.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public Double CCP_LRcontmin
        {
            // Performance correction at LRcontmin. The attribute declares 0 to 2, and the value is
            // not clamped.
            get { return m_CCP_LRcontmin; }
            set { m_CCP_LRcontmin = value; }
        }

        /// <summary>
        /// Statut du Taux (par défaut ou certifié ou justifié).
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Statut du Taux", Value = "0")]
        public Entree.E_Valeur_Certifie_Justifiee_Defaut Statut_Taux
        {
            // Status of Taux. The attribute value here is 0, while most other status attributes in
            // this class use 1.
            get { return m_Statut_Taux; }
            set { m_Statut_Taux = value; }
        }
        /// <summary>
        /// Taux de la puissance electrique des auxiliaire par Systeme.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Value = "0.02", Min = "0", Max = "0.1")]
        public Double Taux
        {
            // Share of auxiliary electrical power in total electrical power. The attribute
            // declares 0.02 with a 0 to 0.1 range, but the setter does no checking.
            get { return m_Taux; }
            set { m_Taux = value; }
        }
        /// <summary>
        /// Type emetteur terminal.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Typologies du système d'émission", Value = "1")]
        public Enums.E_Emetteur Typo_Emetteur
        {
            // Type of terminal emitter served by the generator. It is a plain stored enum.
            get { return m_Typo_Emetteur; }
            set { m_Typo_Emetteur = value; }
        }

       

        #endregion

    }
}
