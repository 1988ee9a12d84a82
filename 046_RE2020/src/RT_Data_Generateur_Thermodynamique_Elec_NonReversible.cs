/*
 * Holds the input data of an electric thermodynamic generator as get/set properties that store
 * each value exactly as given. Attributes on the properties carry titles, default values and
 * ranges, and decide what DataContractSerializer and XmlSerializer write. Id_FouGen_Mod decides
 * which of Sys_Thermo_Ch, Sys_Thermo_Ecs or Sys_Thermo_Fr matters, and the two computed
 * properties, Id_Fl_Amont and PositionValeurPivot, test that mode first and then the matching
 * system. Id_Fl_Amont classifies the upstream fluid and falls back to Sans_objet.
 * PositionValeurPivot instead picks fixed temperature grids, returns one cell of them, and throws
 * InputDataException for an unknown mode or system. The matrices Performance, Pabs and COR reach
 * XML as strings through their _DTO companions, and no setter triggers any recomputation.
 */
using RE2020.GARTARADecoration;
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RE2020
{
    #region CLASSES

    /// <summary>Entité permettant de déclarer un appareil de production d'énergie thermodynamique</summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_Elec_NonReversible))]
    [XmlRoot("Generateur_Thermodynamique_Elec_NonReversible")]
    public class RT_Data_Generateur_Thermodynamique_Elec_NonReversible : RT_Data_Generateur_Thermodynamique
    {
        #region GARTARA_PRIVATE_VARIABLES_PROPERTIES

        /// <summary>Global : nombre de générateurs identiques</summary>
        protected int m_Rdim;

        /// <summary>Categorie du générateur</summary>
        private E_Generateur m_Cat_Gen;
        /// <summary>Id du groupe où se situe le générateur</summary>
        private int m_Id_Groupe;
        /// <summary>Liste des services</summary>
        protected E_Id_FouGen_Mode7 m_Id_FouGen_Mod;
        /// <summary>Liste des systèmes thermodynamiques en mode chauffage</summary>
        private E_Systeme_Thermodynamique_Chauffage m_Sys_Thermo_Ch;
        /// <summary>Liste des systèmes thermodynamiques en mode Refroidissement</summary>
        private E_Systeme_Thermodynamique_Refroidissement m_Sys_Thermo_Fr;
        /// <summary>Liste des systèmes thermodynamiques en mode Ecs</summary>
        private E_Systeme_Thermodynamique_Ecs m_Sys_Thermo_Ecs;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Eau_Ch m_Theta_Aval_Air_Eau_Ch;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Eau_Ch m_Theta_Amont_Air_Eau_Ch;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Eau_Glycolee_Eau m_Theta_Amont_Eau_Glycolee_Eau;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Eau_Glycolee_Eau m_Theta_Aval_Eau_Glycolee_Eau;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Eau_De_Nappe_Eau m_Theta_Aval_Eau_De_Nappe_Eau;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Eau_De_Nappe_Eau m_Theta_Amont_Eau_De_Nappe_Eau;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Eau_De_Nappe_Air m_Theta_Aval_Eau_De_Nappe_Air;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Eau_De_Nappe_Air m_Theta_Amont_Eau_De_Nappe_Air;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Eau_De_Boucle_Air m_Theta_Aval_Eau_De_Boucle_Air;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Eau_De_Boucle_Air m_Theta_Amont_Eau_De_Boucle_Air;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Extrait_Air_Recycle m_Theta_Aval_Air_Exterieur_Air_Recycle;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Extrait_Air_Neuf m_Theta_Amont_Air_Extrait_Air_Neuf;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Extrait_Air_Neuf m_Theta_Aval_Air_Extrait_Air_Neuf;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Extrait_Air_Recycle m_Theta_Amont_Air_Exterieur_Air_Recycle;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Eau_Ecs m_Theta_Aval_Air_Eau_Ecs;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Eau_Ecs m_Theta_Amont_Air_Eau_Ecs;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Extrait_Eau_Ecs m_Theta_Aval_Air_Extrait_Eau_Ecs;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Extrait_Eau_Ecs m_Theta_Amont_Air_Extrait_Eau_Ecs;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs m_Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs m_Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Ambiant_Eau_Ecs m_Theta_Aval_Air_Ambiant_Eau_Ecs;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Ambiant_Eau_Ecs m_Theta_Amont_Air_Ambiant_Eau_Ecs;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs m_Theta_Aval_Eau_De_Nappe_Eau_Ecs;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs m_Theta_Amont_Eau_De_Nappe_Eau_Ecs;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs m_Theta_Aval_Eau_Glycolee_Eau_Ecs;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs m_Theta_Amont_Eau_Glycolee_Eau_Ecs;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Eau_Fr m_Theta_Aval_Air_Eau_Fr;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Eau_Fr m_Theta_Amont_Air_Eau_Fr;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr m_Theta_Aval_Air_Exterieur_Air_Recycle_Fr;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr m_Theta_Amont_Air_Exterieur_Air_Recycle_Fr;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Eau_De_Nappe_Air_Fr m_Theta_Aval_Eau_De_Nappe_Air_Fr;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Eau_De_Nappe_Air_Fr m_Theta_Amont_Eau_De_Nappe_Air_Fr;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Eau_De_Nappe_Eau_Fr m_Theta_Aval_Eau_De_Nappe_Eau_Fr;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Eau_De_Nappe_Eau_Fr m_Theta_Amont_Eau_De_Nappe_Eau_Fr;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Eau_Air_Fr m_Theta_Aval_Eau_Air_Fr;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Eau_Air_Fr m_Theta_Amont_Eau_Air_Fr;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr m_Theta_Aval_Air_Extrait_Air_Neuf_Fr;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr m_Theta_Amont_Air_Extrait_Air_Neuf_Fr;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Eau_Eau_Fr m_Theta_Aval_Eau_Eau_Fr;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Eau_Eau_Fr m_Theta_Amont_Eau_Eau_Fr;

        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Extrait_Eau_Ch m_Theta_Aval_Air_Extrait_Eau_Ch;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Extrait_Eau_Ch m_Theta_Amont_Air_Extrait_Eau_Ch;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ch m_Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ch m_Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch;

        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Sol_Eau_Ch m_Theta_Aval_Sol_Eau_Ch;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Sol_Eau_Ch m_Theta_Amont_Sol_Eau_Ch;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Sol_Sol_Ch m_Theta_Aval_Sol_Sol_Ch;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Sol_Sol_Ch m_Theta_Amont_Sol_Sol_Ch;
        /// <summary>Valeurs des températures aval</summary>
        private E_Temperatures_Aval_Sol_Eau_Ecs m_Theta_Aval_Sol_Eau_Ecs;
        /// <summary>Valeurs des températures amont</summary>
        private E_Temperatures_Amont_Sol_Eau_Ecs m_Theta_Amont_Sol_Eau_Ecs;
        
        /// <summary>Saison de fonctionnement Ecs</summary>
        [DataMember]
        [RentaRo_Property(Title = "Saison de fonctionnement du générateur pour l'ECS", Value = "1")]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        /// <summary>Matrice des performances (COP ou EER)</summary>
        private Double[,] m_Performance;
        /// <summary>Matrice des puissances absorbées à pleine charge</summary>
        private Double[,] m_Pabs;
        /// <summary>Type d'arrêt des machines dû aux limites des températures</summary>
        private E_Lim_T m_Lim_Theta;
        /// <summary>Type de fonctionnement du Compresseur, précision longue ou durée minimum de fonct</summary>
        private E_Fonctionnement_Compresseur m_Fonctionnement_Compresseur;
        /// <summary>Statut fonctionnement continu</summary>
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Fonctionnement_Continu;

        /// <summary>Valeurs des températures aval maximales</summary>
        private Double m_Theta_Max_Av;
        /// <summary>Valeurs des températures amont minimales au-dessous desquelles les pompes à chaleur ne peuvent plus fonctionner.</summary>
        private Double m_Theta_Min_Am;
        /// <summary>Valeurs des températures amont maximale en mode froid au-dessus desquelles les pompes à chaleur ne peuvent plus fonctionner.</summary>
        private Double m_Theta_Max_Am;
        /// <summary>Valeurs des températures aval minimale en mode froid en-dessous desquelles les pompes à chaleur ne peuvent plus fonctionner.</summary>
        private Double m_Theta_Min_Av;
        /// <summary>Identifiant de la source amont</summary>
        private int m_Id_Source_Amont;
        /// <summary>Taux minimal de charge en fonctionnement continu</summary>
        private Double m_LRcontmin;
        /// <summary>Correction performance en fonction de la charge à LRcontmin</summary>
        private Double m_CCP_LRcontmin;
        /// <summary>Statut valeurs</summary>
        private RT_Valeur_Declaree_Defaut m_Valeur_Declaree_Defaut;

        /// <summary>Typologie du système d'émission</summary>
        private E_Emetteur m_Typo_Emetteur;
        /// <summary>Statut du Taux</summary>
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Taux;
        /// <summary>Taux (part de la puissance électrique des auxiliaires dans la puissance électrique dédiée au service)</summary>
        private Double m_Taux;

        /// <summary>Indice de priorité en chauffage</summary>
        private int m_Idpriorite_Ch;
        /// <summary>Indice de priorité en refroidisement</summary>
        private int m_Idpriorite_Fr;
        /// <summary>Indice de priorité en ECS</summary>
        private int m_Idpriorite_Ecs;

        /// <summary>Matrices des COR</summary>
        private Double[,] m_COR;
        /// <summary>Statut de la donnée</summary>
        private E_Existe_Valeur_Certifiee m_Statut_Donnee;
        /// <summary>Statut de la valeur pivot</summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Val_Pivot;
        /// <summary>Valeur pivot déclarée du COP</summary>
        private Double m_Val_Cop;
        /// <summary>Valeur pivot déclarée de la Pabs</summary>
        private Double m_Val_Pabs;
        #endregion

        #region CREATORS

        /// <summary>Default constructor.</summary>
        public RT_Data_Generateur_Thermodynamique_Elec_NonReversible()
        {}

        /// <summary> Default destructor.</summary>
        ~RT_Data_Generateur_Thermodynamique_Elec_NonReversible()
        {}
        #endregion

        #region GARTARA_PUBLIC_FUNCTIONS_PROPERTIES

        #region Paramètres globaux

        /// <summary>Global : nombre de générateurs identiques</summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1" , Min = "1")]
        public override int Rdim
        {
            // Override of the base count of identical generators. Any call to Rdim, even through a
            // base-class reference, reads and writes only the local field m_Rdim.
            get { return m_Rdim; }
            set
            {
                // The value is not checked against the Min = 1 declared in the attribute, so 0 or
                // a negative count is stored as given. The field reads 0 after construction until
                // something assigns it.
                m_Rdim = value;
            }
        }

        #endregion

        #region Mode de fonctionnement

        /// <summary>Liste des services</summary>
        [RentaRo_Group("Mode de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur thermodynamique", Value = "1")]
        public E_Id_FouGen_Mode7 Id_FouGen_Mod
        {
            // Service mode of the generator, read first by both computed properties. Chauffage
            // routes them to Sys_Thermo_Ch, ECS to Sys_Thermo_Ecs and Refroidissement to
            // Sys_Thermo_Fr. Any other value makes Id_Fl_Amont return Sans_objet and
            // PositionValeurPivot throw.
            get { return m_Id_FouGen_Mod; }
            set
            {
                // Changing the mode leaves the system fields of the other modes untouched. They
                // keep their values and are ignored until their mode is selected again.
                m_Id_FouGen_Mod = value;
            }
        }

        /// <summary>Identifiant de priorité de la classe en chauffage</summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            // Heating priority index. The attribute declares Value = 1 and Min = 1, but nothing in
            // this class applies either, so the field reads 0 after construction until set.
            get { return m_Idpriorite_Ch; }
            set
            {
                // Stored without a range check, so equal or zero indices are accepted here.
                m_Idpriorite_Ch = value;
            }
        }

        /// <summary>Identifiant de priorité de la classe en refroidissement</summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            // Cooling priority index, with the same storage rule as the heating index and no check
            // on the setter.
            get { return m_Idpriorite_Fr; }
            set
            {
                // Kept even when the mode is not Refroidissement, because the three priority
                // indices do not depend on Id_FouGen_Mod.
                m_Idpriorite_Fr = value;
            }
        }

        /// <summary>Identifiant de priorité de la classe en ECS</summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            // Hot water priority index. Like the other two, it is written by both serializers
            // whatever service is active.
            get { return m_Idpriorite_Ecs; }
            set
            {
                // Stored as given; the Min = 1 in the attribute is not enforced here.
                m_Idpriorite_Ecs = value;
            }
        }

        /// <summary>Categorie du générateur</summary>
        [XmlIgnore]
        public E_Generateur Cat_Gen
        {
            // Category of the generator. XmlIgnore and the missing DataMember keep it out of both
            // serializers. The internal setter limits assignment to code in the same assembly, so
            // after deserialization it holds its default until that code sets it again.
            get { return m_Cat_Gen; }
            internal set
            {
                // Plain assignment; no other member of this class reads m_Cat_Gen.
                m_Cat_Gen = value;
            }
        }


        /// <summary>Liste des systèmes thermodynamiques en mode chauffage</summary>
        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        public E_Systeme_Thermodynamique_Chauffage Sys_Thermo_Ch
        {
            // Heating system type, read by the computed properties only when Id_FouGen_Mod is
            // Chauffage. Both handle the same ten values. Any other value gives Sans_objet in
            // Id_Fl_Amont and an InputDataException naming Sys_Thermo_Ch in PositionValeurPivot.
            get { return m_Sys_Thermo_Ch; }
            set
            {
                // Setting it does not update or clear the heating temperature pairs below, which
                // stay independent values.
                m_Sys_Thermo_Ch = value;

            }
        }

        /// <summary>Liste des systèmes thermodynamiques en mode Refroidissement</summary>
        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public E_Systeme_Thermodynamique_Refroidissement Sys_Thermo_Fr
        {
            // Cooling system type, read only when Id_FouGen_Mod is Refroidissement. The seven
            // values that PositionValeurPivot recognizes are each mapped to Air or Eau by
            // Id_Fl_Amont; none of them maps to Sol.
            get { return m_Sys_Thermo_Fr; }
            set
            {
                // Stored as given, with no cross-check against the mode.
                m_Sys_Thermo_Fr = value;

            }
        }
        /// <summary>Liste des systèmes thermodynamiques en mode Ecs</summary>
        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement ECS", Value = "1")]
        public E_Systeme_Thermodynamique_Ecs Sys_Thermo_Ecs
        {
            // Hot water system type, read only when Id_FouGen_Mod is ECS. Both computed properties
            // handle the same six values, and Pac_sol_eau is the only one classified as Sol.
            get { return m_Sys_Thermo_Ecs; }
            set
            {
                // Stored as given; the ECS season Id_Saisonnier_ECS is a separate auto-property
                // with its own initializer, Annuel.
                m_Sys_Thermo_Ecs = value;

            }
        }
      
        /// <summary>Id du groupe où se situe le générateur</summary>
        [RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
        public int Id_Groupe
        {
            // Integer id of the group that holds the machine, matching the link path in its
            // attribute. Without DataMember the data-contract serializer omits it, while
            // XmlSerializer still writes it because it is a public read/write property.
            get { return m_Id_Groupe; }
            set
            {
                // Any integer is accepted, including an id that matches no group.
                m_Id_Groupe = value;
            }
        }

        /// <summary>Identifiant de la source amont</summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            // Override of the base upstream-source id, held as an integer reference like Id_Groupe
            // and likewise without DataMember.
            get { return m_Id_Source_Amont; }
            set
            {
                // No lookup is made, so an id pointing to no upstream source is stored without
                // complaint.
                m_Id_Source_Amont = value;
            }
        }

        #endregion

        #region Température de fonctionnement à pleine charge
        /// <summary>Statut de la donnée</summary>
        [RentaRo_Group("Performances à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee
        {
            // Status saying whether certified or measured performance values exist. No other
            // member of this class reads it.
            get { return m_Statut_Donnee; }
            set
            {
                m_Statut_Donnee = value;

            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        {
            // Downstream temperature set for the air/water heating machine. Like every
            // Theta_Aval_/Theta_Amont_ pair below, it is an independent enum value. Choosing
            // Sys_Thermo_Ch neither selects nor resets any of them, and none of them feeds the
            // fixed grids in PositionValeurPivot.
            get { return m_Theta_Aval_Air_Eau_Ch; }
            set
            {
                m_Theta_Aval_Air_Eau_Ch = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        {
            // Upstream counterpart of Theta_Aval_Air_Eau_Ch. The two are meant to be read
            // together, yet nothing here requires both to be set.
            get { return m_Theta_Amont_Air_Eau_Ch; }
            set
            {
                m_Theta_Amont_Air_Eau_Ch = value;

            }
        }
        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait /air recyclé en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Exterieur_Air_Recycle
        {
            // Downstream set whose title refers to the extracted-air / recycled-air machine in
            // heating; stored without validation.
            get { return m_Theta_Aval_Air_Exterieur_Air_Recycle; }
            set
            {
                m_Theta_Aval_Air_Exterieur_Air_Recycle = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air recyclé  en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Exterieur_Air_Recycle
        {
            // Upstream set for the same machine. Setting one side of the pair does not touch the
            // other.
            get { return m_Theta_Amont_Air_Exterieur_Air_Recycle; }
            set
            {
                m_Theta_Amont_Air_Exterieur_Air_Recycle = value;

            }
        }


        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait /air neuf en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Neuf Theta_Aval_Air_Extrait_Air_Neuf
        {
            // Downstream set for the extracted-air / fresh-air heating machine. For the system of
            // the same name, PositionValeurPivot uses the 5..25 grid upstream and the -15..20 grid
            // downstream.
            get { return m_Theta_Aval_Air_Extrait_Air_Neuf; }
            set
            {
                m_Theta_Aval_Air_Extrait_Air_Neuf = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air neuf  en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Neuf Theta_Amont_Air_Extrait_Air_Neuf
        {
            // Upstream set for the extracted-air / fresh-air heating machine, stored as given.
            get { return m_Theta_Amont_Air_Extrait_Air_Neuf; }
            set
            {
                m_Theta_Amont_Air_Extrait_Air_Neuf = value;

            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau
        {
            // Downstream set for the groundwater / water heating machine. The system of the same
            // name counts as Eau in Id_Fl_Amont.
            get { return m_Theta_Aval_Eau_De_Nappe_Eau; }
            set
            {
                m_Theta_Aval_Eau_De_Nappe_Eau = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau
        {
            // Upstream set for the groundwater / water heating machine. Its pivot in
            // PositionValeurPivot uses a four-value upstream grid.
            get { return m_Theta_Amont_Eau_De_Nappe_Eau; }
            set
            {
                m_Theta_Amont_Eau_De_Nappe_Eau = value;

            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau
        {
            // Downstream set for the glycol-water / water heating machine. Its system,
            // Pac_eau_glycolee_eau, is classified as Eau rather than Sol.
            get { return m_Theta_Aval_Eau_Glycolee_Eau; }
            set
            {
                m_Theta_Aval_Eau_Glycolee_Eau = value;

            }
        }
        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau
        {
            // Upstream set for the glycol-water / water heating machine, stored without
            // validation.
            get { return m_Theta_Amont_Eau_Glycolee_Eau; }
            set
            {
                m_Theta_Amont_Eau_Glycolee_Eau = value;

            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /air en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Air Theta_Aval_Eau_De_Nappe_Air
        {
            // Downstream set for the groundwater / air heating machine.
            get { return m_Theta_Aval_Eau_De_Nappe_Air; }
            set
            {
                m_Theta_Aval_Eau_De_Nappe_Air = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /air en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Air Theta_Amont_Eau_De_Nappe_Air
        {
            // Upstream set for the groundwater / air heating machine. Its pivot upstream is index
            // 1 of a four-value grid, which is 8.5.
            get { return m_Theta_Amont_Eau_De_Nappe_Air; }
            set
            {
                m_Theta_Amont_Eau_De_Nappe_Air = value;

            }
        }


        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de boucle /air en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Boucle_Air Theta_Aval_Eau_De_Boucle_Air
        {
            // Downstream set for the water-loop / air heating machine. Pac_eau_de_boucle_air takes
            // its pivot at 18.5 upstream and 20 downstream.
            get { return m_Theta_Aval_Eau_De_Boucle_Air; }
            set
            {
                m_Theta_Aval_Eau_De_Boucle_Air = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de boucle /air en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Boucle_Air Theta_Amont_Eau_De_Boucle_Air
        {
            // Upstream set for the water-loop / air heating machine, stored as given.
            get { return m_Theta_Amont_Eau_De_Boucle_Air; }
            set
            {
                m_Theta_Amont_Eau_De_Boucle_Air = value;

            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            // Downstream set for the air/water machine in hot water mode. Every ECS pivot in
            // PositionValeurPivot uses the downstream value 45, whatever enum is stored here.
            get { return m_Theta_Aval_Air_Eau_Ecs; }
            set
            {
                m_Theta_Aval_Air_Eau_Ecs = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")] 
        public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            // Upstream set for the air/water hot water machine, independent of its downstream
            // partner.
            get { return m_Theta_Amont_Air_Eau_Ecs; }
            set
            {
                m_Theta_Amont_Air_Eau_Ecs = value;
            }
        }


        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Eau_Ecs Theta_Aval_Air_Extrait_Eau_Ecs
        {
            // Downstream set for the extracted-air / water hot water machine.
            get { return m_Theta_Aval_Air_Extrait_Eau_Ecs; }
            set
            {
                m_Theta_Aval_Air_Extrait_Eau_Ecs = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Eau_Ecs Theta_Amont_Air_Extrait_Eau_Ecs
        {
            // Upstream set for the extracted-air / water hot water machine. Its ECS pivot upstream
            // is index 3 of a six-value grid, which is 20.
            get { return m_Theta_Amont_Air_Extrait_Eau_Ecs; }
            set
            {
                m_Theta_Amont_Air_Extrait_Eau_Ecs = value;
            }
        }


        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait - air exterieur / eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs
        {
            // Downstream set for the extracted-air plus outdoor-air / water machine in hot water
            // mode.
            get { return m_Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs; }
            set
            {
                m_Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs = value;
            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait - air exterieur / eau  en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs
        {
            // Upstream set for that combined-air hot water machine, stored as given.
            get { return m_Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs; }
            set
            {
                m_Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs = value;

            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air ambiant/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Ambiant_Eau_Ecs Theta_Aval_Air_Ambiant_Eau_Ecs
        {
            // Downstream set for the ambient-air / water hot water machine.
            get { return m_Theta_Aval_Air_Ambiant_Eau_Ecs; }
            set
            {
                m_Theta_Aval_Air_Ambiant_Eau_Ecs = value;
            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air ambiant/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Ambiant_Eau_Ecs Theta_Amont_Air_Ambiant_Eau_Ecs
        {
            // Upstream set for the ambient-air / water hot water machine. Its pivot upstream is
            // index 2 of {5, 10, 15, 20, 25, 30}, which is 15.
            get { return m_Theta_Amont_Air_Ambiant_Eau_Ecs; }
            set
            {
                m_Theta_Amont_Air_Ambiant_Eau_Ecs = value;

            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs
        {
            // Downstream set for the groundwater / water machine in hot water mode.
            get { return m_Theta_Aval_Eau_De_Nappe_Eau_Ecs; }
            set
            {
                m_Theta_Aval_Eau_De_Nappe_Eau_Ecs = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs
        {
            // Upstream set for the groundwater / water hot water machine; its pivot upstream is
            // 8.5.
            get { return m_Theta_Amont_Eau_De_Nappe_Eau_Ecs; }
            set
            {
                m_Theta_Amont_Eau_De_Nappe_Eau_Ecs = value;

            }
        }


        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eauu  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs
        {
            // Downstream set for the glycol-water / water machine in hot water mode.
            get { return m_Theta_Aval_Eau_Glycolee_Eau_Ecs; }
            set
            {
                m_Theta_Aval_Eau_Glycolee_Eau_Ecs = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs
        {
            // Upstream set for the glycol-water / water hot water machine; its pivot upstream is
            // -1.5.
            get { return m_Theta_Amont_Eau_Glycolee_Eau_Ecs; }
            set
            {
                m_Theta_Amont_Eau_Glycolee_Eau_Ecs = value;

            }
        }


        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air /eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
        {
            // Downstream set for the air / water machine in cooling. For Refroidisseurs_air_eau
            // the pivot downstream is 9.5.
            get { return m_Theta_Aval_Air_Eau_Fr; }
            set
            {
                m_Theta_Aval_Air_Eau_Fr = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
        {
            // Upstream set for the air / water cooling machine; its pivot upstream is 35.
            get { return m_Theta_Amont_Air_Eau_Fr; }
            set
            {
                m_Theta_Amont_Air_Eau_Fr = value;

            }
        }
        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air exterieur/air recycle  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            // Downstream set for the outdoor-air / recycled-air machine in cooling.
            get { return m_Theta_Aval_Air_Exterieur_Air_Recycle_Fr; }
            set
            {
                m_Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air exterieur/air recycle  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            // Upstream set for the outdoor-air / recycled-air cooling machine, stored as given.
            get { return m_Theta_Amont_Air_Exterieur_Air_Recycle_Fr; }
            set
            {
                m_Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value;

            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / air  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Air_Fr Theta_Aval_Eau_De_Nappe_Air_Fr
        {
            // Downstream set for the groundwater / air machine in cooling.
            get { return m_Theta_Aval_Eau_De_Nappe_Air_Fr; }
            set
            {
                m_Theta_Aval_Eau_De_Nappe_Air_Fr = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / air  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Air_Fr Theta_Amont_Eau_De_Nappe_Air_Fr
        {
            // Upstream set for the groundwater / air cooling machine. Its pivot is index 1 in both
            // four-value grids.
            get { return m_Theta_Amont_Eau_De_Nappe_Air_Fr; }
            set
            {
                m_Theta_Amont_Eau_De_Nappe_Air_Fr = value;
            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Fr Theta_Aval_Eau_De_Nappe_Eau_Fr
        {
            // Downstream set for the groundwater / water machine in cooling.
            get { return m_Theta_Aval_Eau_De_Nappe_Eau_Fr; }
            set
            {
                m_Theta_Aval_Eau_De_Nappe_Eau_Fr = value;
            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Fr Theta_Amont_Eau_De_Nappe_Eau_Fr
        {
            // Upstream set for the groundwater / water cooling machine; its pivot is 12.5 upstream
            // and 9.5 downstream.
            get { return m_Theta_Amont_Eau_De_Nappe_Eau_Fr; }
            set
            {
                m_Theta_Amont_Eau_De_Nappe_Eau_Fr = value;

            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait / air neuf  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr Theta_Aval_Air_Extrait_Air_Neuf_Fr
        {
            // Downstream set for the extracted-air / fresh-air machine in cooling.
            get { return m_Theta_Aval_Air_Extrait_Air_Neuf_Fr; }
            set
            {
                m_Theta_Aval_Air_Extrait_Air_Neuf_Fr = value;
            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / air neuf  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr Theta_Amont_Air_Extrait_Air_Neuf_Fr
        {
            // Upstream set for the extracted-air / fresh-air cooling machine. In
            // PositionValeurPivot that system takes the 22..37 grid upstream.
            get { return m_Theta_Amont_Air_Extrait_Air_Neuf_Fr; }
            set
            {
                m_Theta_Amont_Air_Extrait_Air_Neuf_Fr = value;
            }
        }


        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machineeau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau_Fr Theta_Aval_Eau_Eau_Fr
        {
            // Downstream set shared by the water / water and glycol-water / water cooling
            // machines, which also share one system value.
            get { return m_Theta_Aval_Eau_Eau_Fr; }
            set
            {
                m_Theta_Aval_Eau_Eau_Fr = value;
            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machineeau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau_Fr Theta_Amont_Eau_Eau_Fr
        {
            // Upstream set shared by those two water-source cooling machines.
            get { return m_Theta_Amont_Eau_Eau_Fr; }
            set
            {
                m_Theta_Amont_Eau_Eau_Fr = value;

            }
        }


        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine  eau / air et eau de boucle / air  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Eau_Air_Fr Theta_Aval_Eau_Air_Fr
        {
            // Downstream set shared by the water / air and water-loop / air cooling machines,
            // which are one system value in Sys_Thermo_Fr.
            get { return m_Theta_Aval_Eau_Air_Fr; }
            set
            {
                m_Theta_Aval_Eau_Air_Fr = value;

            }
        }


        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine  eau / air et eau de boucle / air  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Air_Fr Theta_Amont_Eau_Air_Fr
        {
            // Upstream set for those two cooling machines, stored as given.
            get { return m_Theta_Amont_Eau_Air_Fr; }
            set
            {
                m_Theta_Amont_Eau_Air_Fr = value;

            }
        }



        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Eau_Ch Theta_Aval_Air_Extrait_Eau_Ch
        {
            // Downstream set for the extracted-air / water heating machine, a separate field from
            // its hot water counterpart.
            get { return m_Theta_Aval_Air_Extrait_Eau_Ch; }
            set
            {
                m_Theta_Aval_Air_Extrait_Eau_Ch = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Eau_Ch Theta_Amont_Air_Extrait_Eau_Ch
        {
            // Upstream set for the extracted-air / water heating machine. Its system,
            // Pac_air_extrait_eau, is classified as Air.
            get { return m_Theta_Amont_Air_Extrait_Eau_Ch; }
            set
            {
                m_Theta_Amont_Air_Extrait_Eau_Ch = value;

            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait - air exterieur / eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ch Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch
        {
            // Downstream set for the extracted-air plus outdoor-air / water machine in heating.
            get { return m_Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch; }
            set
            {
                m_Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch = value;

            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait - air exterieur / eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ch Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch
        {
            // Upstream set for that combined-air heating machine, stored without validation.
            get { return m_Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch; }
            set
            {
                m_Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch = value;

            }
        }


        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch
        {
            // Downstream set for the ground / water heating machine. Its pivot downstream is 32.5.
            get { return m_Theta_Aval_Sol_Eau_Ch; }
            set
            {
                m_Theta_Aval_Sol_Eau_Ch = value;
            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch
        {
            // Upstream set for the ground / water heating machine; its pivot upstream is 4.
            get { return m_Theta_Amont_Sol_Eau_Ch; }
            set
            {
                m_Theta_Amont_Sol_Eau_Ch = value;

            }
        }


        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Sol_Ch Theta_Aval_Sol_Sol_Ch
        {
            // Downstream set for the ground / ground heating machine. Its fixed grid in
            // PositionValeurPivot has the single value 35.
            get { return m_Theta_Aval_Sol_Sol_Ch; }
            set
            {
                m_Theta_Aval_Sol_Sol_Ch = value;
            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Sol_Ch Theta_Amont_Sol_Sol_Ch
        {
            // Upstream set for the ground / ground heating machine, stored as given.
            get { return m_Theta_Amont_Sol_Sol_Ch; }
            set
            {
                m_Theta_Amont_Sol_Sol_Ch = value;

            }
        }

        /// <summary>Valeurs des températures aval</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs
        {
            // Downstream set for the ground / water machine in hot water mode.
            get { return m_Theta_Aval_Sol_Eau_Ecs; }
            set
            {
                m_Theta_Aval_Sol_Eau_Ecs = value;
            }
        }

        /// <summary>Valeurs des températures amont</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs
        {
            // Upstream set for the ground / water hot water machine, the only ECS system that
            // Id_Fl_Amont classifies as Sol.
            get { return m_Theta_Amont_Sol_Eau_Ecs; }
            set
            {
                m_Theta_Amont_Sol_Eau_Ecs = value;

            }
        }
        #endregion

        #region Performances à pleine charge

        /// <summary>Matrice des performances (COP ou EER)</summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public Double[,] Performance
        {
            // Full-load performance matrix. The getter returns, and the setter keeps, the very
            // array passed in, so later edits to the caller's array change this generator's data.
            // Its dimensions are not checked against any temperature grid.
            get { return m_Performance; }
            set
            {
                // No copy and no size or Min = 0 check is made; the whole reference is replaced.
                m_Performance = value;
            }
        }

        /// <summary> XMl Matrice des performances (COP ou EER)</summary>
        [XmlElement("Performance")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Performance_DTO
        {
            // XML form of Performance. XmlSerializer cannot write a multidimensional array, so
            // Performance carries XmlIgnore and this string property is written instead under the
            // element name Performance. Browsable and EditorBrowsable hide it from property grids
            // and code completion.
            get
            {
                // A new Outils_Data is created on each read, and its conversion builds the string
                // from the current matrix.
                return new Outils_Data().ConvertDouble2DArrayToString(this.Performance);
            }
            set
            {
                // On XML read, the parsed matrix goes through the Performance setter and replaces
                // the previous array entirely; nothing is merged.
                this.Performance = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>Matrice des puissances absorbées à pleine charge</summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public Double[,] Pabs
        {
            // Full-load absorbed power matrix in kW, with the same reference semantics as
            // Performance.
            get { return m_Pabs; }
            set
            {
                // Stores the caller's array reference unchanged, without checking its size or
                // sign.
                m_Pabs = value;
            }
        }

        /// <summary> XMl Matrice des puissances absorbées à pleine charge</summary>
        [XmlElement("Pabs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_DTO
        {
            // String form of Pabs under the XML element Pabs, hidden from editors like
            // Performance_DTO.
            get
            {
                // Built by a fresh Outils_Data from whatever matrix Pabs holds at the time of
                // reading.
                return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs);
            }
            set
            {
                // Parsing replaces m_Pabs completely through the Pabs setter.
                this.Pabs = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }


        /// <summary>Matrice des indiateurs de certification (1) ou de justification (2).</summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public Double[,] COR
        {
            // Matrix of indicators stored as doubles, with 1 for certified and 2 for justified.
            // The setter does not enforce the Max = 2 in the attribute, so any double can be
            // stored.
            get { return m_COR; }
            set
            {
                // Reference assignment, as for the other matrices.
                m_COR = value;
            }
        }
        /// <summary> XMl Matrice des indicateurs de certification</summary>
        [XmlElement("COR")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO
        {
            // XML string form of COR, using the same Outils_Data round trip as the other two
            // matrices.
            get
            {
                // Converts the current COR matrix on every read, so repeated serializations
                // re-read the live array.
                return new Outils_Data().ConvertDouble2DArrayToString(this.COR);
            }
            set
            {
                // The parsed result replaces COR as a whole.
                this.COR = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut</summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot
        {
            // Says whether the pivot values Val_Cop and Val_Pabs are declared or default; its
            // title gives 1 for declared and 2 for default. Nothing here switches between them.
            get { return m_Statut_Val_Pivot; }
            set
            {
                // Stored as given and not read by any other member of this class.
                m_Statut_Val_Pivot = value;

            }
        }

        /// <summary>Valeur pivot déclarée du cop</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER)  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public Double Val_Cop
        {
            // Declared pivot performance, per its title used when no certified or justified
            // performance exists. It is one number; its position in the grid comes from
            // PositionValeurPivot, which this property does not call.
            get { return m_Val_Cop; }
            set
            {
                // Stored without checking the Min = 0 of the attribute.
                m_Val_Cop = value;

            }
        }

        /// <summary>Valeur pivot déclarée de la pabs</summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public Double Val_Pabs
        {
            // Declared pivot absorbed power in kW, the companion of Val_Cop for the same pivot
            // point.
            get { return m_Val_Pabs; }
            set
            {
                // Stored unchanged; a zero value is accepted.
                m_Val_Pabs = value;

            }
        }
        #endregion

        #region Températures limites de fonctionnement

        /// <summary>Arrêt de la machine dû aux limites des températures des sources</summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "1")]
        public E_Lim_T Lim_Theta
        {
            // Kind of shutdown caused by source temperature limits. It is stored as given and not
            // read by the four threshold properties that follow.
            get { return m_Lim_Theta; }
            set
            {
                m_Lim_Theta = value;

            }
        }

        /// <summary>Valeurs des températures aval maximales</summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public Double Theta_Max_Av
        {
            // Downstream upper limit in °C. Its attribute declares Min = 0, while Theta_Min_Am and
            // Theta_Min_Av declare no minimum and so may be negative.
            get { return m_Theta_Max_Av; }
            set
            {
                m_Theta_Max_Av = value;

            }
        }

        /// <summary>Valeurs des températures amont minimales</summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public Double Theta_Min_Am
        {
            // Upstream lower limit in °C, for example -20 for a machine that must stop below that
            // outdoor temperature; no ordering against the other limits is checked.
            get { return m_Theta_Min_Am; }
            set
            {
                m_Theta_Min_Am = value;

            }
        }

        /// <summary>Valeurs des températures amont maximales en mode froid</summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public Double Theta_Max_Am
        {
            // Upstream upper limit in cooling, in °C, with Min = 0 in its attribute.
            get { return m_Theta_Max_Am; }
            set
            {
                m_Theta_Max_Am = value;
            }
        }

        /// <summary>Valeurs des températures aval minimales en mode froid</summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public Double Theta_Min_Av
        {
            // Downstream lower limit in cooling, in °C, with no declared minimum.
            get { return m_Theta_Min_Av; }
            set
            {
                m_Theta_Min_Av = value;

            }
        }
        #endregion

        #region Read Only Properties

        /// <summary>Identifiant du fluide amont (Air, Eau, Sol, Sans_objet)</summary>
        [XmlIgnore]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Computed on each read from Id_FouGen_Mod and the matching system field; nothing is
            // cached. Having no setter and no DataMember, it is written by neither serializer.
            get
            {
                // Only the system field of the selected mode is examined. With Chauffage, for
                // example, Sys_Thermo_Ecs = Pac_sol_eau has no effect and only Sys_Thermo_Ch
                // counts.
                if (m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    // Pac_air_extrait_eau maps to Air in heating, and PositionValeurPivot also
                    // returns a pivot for that type.
                    switch (m_Sys_Thermo_Ch)
                    {
                        // Air-source heating machines, including both extracted-air variants, map
                        // to Air.
                        case E_Systeme_Thermodynamique_Chauffage.Pac_air_eau:
                        case E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_eau:
                        case E_Systeme_Thermodynamique_Chauffage.Pac_air_exterieur_air_recycle:
                        case E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_air_neuf:
                            return RT_Id_Fl_Amont.Air;

                        // Water-loop, groundwater and glycol-water sources all map to Eau.
                        case E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_boucle_air:
                        case E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_air:
                        case E_Systeme_Thermodynamique_Chauffage.Pac_eau_glycolee_eau:
                        case E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_eau:
                            return RT_Id_Fl_Amont.Eau;

                        // Ground-source heating maps to Sol. A heating value outside these ten
                        // cases leaves the switch and reaches Sans_objet.
                        case E_Systeme_Thermodynamique_Chauffage.Pac_sol_eau:
                        case E_Systeme_Thermodynamique_Chauffage.Pac_sol_sol:
                            return RT_Id_Fl_Amont.Sol;
                    }
                }
                else if (m_Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    // Hot water systems, covering the same six values that PositionValeurPivot
                    // handles for ECS.
                    switch (m_Sys_Thermo_Ecs)
                    {
                        // Outdoor, ambient and extracted air all count as Air for hot water.
                        case E_Systeme_Thermodynamique_Ecs.Pac_air_exterieur_eau:
                        case E_Systeme_Thermodynamique_Ecs.Pac_air_ambiant_eau:
                        case E_Systeme_Thermodynamique_Ecs.Pac_air_extrait_eau:
                            return RT_Id_Fl_Amont.Air;

                        // Groundwater and glycol water both map to Eau.
                        case E_Systeme_Thermodynamique_Ecs.Pac_eau_de_nappe_eau:
                        case E_Systeme_Thermodynamique_Ecs.Pac_eau_glycolee_eau:
                            return RT_Id_Fl_Amont.Eau;

                        // The only Sol case among the hot water systems.
                        case E_Systeme_Thermodynamique_Ecs.Pac_sol_eau:
                            return RT_Id_Fl_Amont.Sol;
                    }
                }
                else if (m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // Cooling has no Sol case, so a cooling machine yields Air, Eau or Sans_objet.
                    switch (m_Sys_Thermo_Fr)
                    {
                        // The three air-source chillers, including extracted-air / fresh-air, map
                        // to Air.
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_eau:
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_exterieur_air_recycle:
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_extrait_air_neuf:
                            return RT_Id_Fl_Amont.Air;

                        // The four water-source chillers map to Eau.
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_air:
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_air_et_eau_de_boucle_air:
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_eau_et_eau_glycolee_eau:
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_eau:
                            return RT_Id_Fl_Amont.Eau;
                    }
                }
                // Fallback for an unknown mode or an unlisted system. Unlike PositionValeurPivot
                // this getter never throws, so callers have to test for Sans_objet themselves.
                return RT_Id_Fl_Amont.Sans_objet;
            }
        }

        /// <summary>Calcule la position de la valeur pivot par rapport aux jeux de températures précis</summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivot
        {
            // Builds the pivot point on each read: it picks fixed upstream and downstream grids by
            // mode and system, sets zero-based positions into them, and copies the two
            // temperatures found there. For example, Chauffage with Pac_air_eau gives PosAval 1,
            // which selects 32.5 from {23.5, 32.5, 42.5, 51, 60}, and PosAmont 3, which selects 7
            // from {-15, -7, 2, 7, 20}.
            get
            {
                // A new object on each read, so a caller may modify the returned point without
                // affecting later reads.
                PointPivot pointPivot = new PointPivot();
                // Both grids start null. Every branch that does not throw assigns both before the
                // final lookups, so those lookups never see null.
                double[] newtheta_amont = null;
                double[] newtheta_aval = null;
                //Pac air-eau:
                if(m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    switch (m_Sys_Thermo_Ch)
                    {
                        // Air / water heating, giving the pivot of 7 upstream and 32.5 downstream
                        // traced above.
                        case E_Systeme_Thermodynamique_Chauffage.Pac_air_eau:
                            {
                                newtheta_amont = new double[] { -15, -7, 2, 7, 20 };
                                newtheta_aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
                                pointPivot.PosAval = 1;
                                pointPivot.PosAmont = 3;
                                break;
                            }
                        //Tableau3 air-air
                        case E_Systeme_Thermodynamique_Chauffage.Pac_air_exterieur_air_recycle:
                            {
                                // Outdoor-air / recycled-air heating: position 3 in both grids
                                // gives 7 upstream and 20 downstream.
                                newtheta_amont = new double[] { -15, -7, 2, 7, 20 };
                                newtheta_aval = new double[] { 5, 10, 15, 20, 25 };
                                pointPivot.PosAval = 3;
                                pointPivot.PosAmont = 3;
                                break;
                            }
                        //Tableau5 air-air
                        case E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_air_neuf:
                            {
                                // The two air grids change places here, with the 5..25 list
                                // upstream and the -15..20 list downstream. Position 3 in each
                                // gives 20 upstream and 7 downstream.
                                newtheta_amont = new double[] { 5, 10, 15, 20, 25 };
                                newtheta_aval = new double[] { -15, -7, 2, 7, 20 };

                                pointPivot.PosAval = 3;
                                pointPivot.PosAmont = 3;
                                break;
                            }
                        //Tableau2 eau/air
                        case E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_boucle_air:
                            {

                                // Water-loop / air: upstream index 2 gives 18.5 and downstream
                                // index 3 gives 20.
                                newtheta_amont = new double[] { 8.5, 13.5, 18.5, 23.5, 28.5 };
                                newtheta_aval = new double[] { 5, 10, 15, 20, 25 };

                                pointPivot.PosAval = 3;
                                pointPivot.PosAmont = 2;
                                break;
                            }
                        //Tableau1 eau/air
                        case E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_air:
                            {
                                // Groundwater / air uses a four-value upstream grid. Index 1 gives
                                // 8.5 and downstream index 3 gives 20.
                                newtheta_amont = new double[] { 3.5, 8.5, 13.5, 18.5 };
                                newtheta_aval = new double[] { 5, 10, 15, 20, 25 };

                                pointPivot.PosAval = 3;
                                pointPivot.PosAmont = 1;
                                break;
                            }
                        //Tableau1 eau/eau
                        case E_Systeme_Thermodynamique_Chauffage.Pac_eau_glycolee_eau:
                            {
                                // Glycol water / water: index 1 in both grids gives -1.5 upstream
                                // and 32.5 downstream.
                                newtheta_amont = new double[] { -6.5, -1.5, 3.5, 8.5, 13.5 };
                                newtheta_aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };
                                pointPivot.PosAval = 1;
                                pointPivot.PosAmont = 1;
                                break;
                            }
                        //Tableau1 eau/eau
                        case E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_eau:
                            {
                                // Groundwater / water: index 1 in both grids gives 8.5 upstream
                                // and 32.5 downstream.
                                newtheta_amont = new double[] { 3.5, 8.5, 13.5, 18.5 };
                                newtheta_aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };

                                pointPivot.PosAval = 1;
                                pointPivot.PosAmont = 1;
                                break;
                            }
                        //Tableau1 eau/eau
                        case E_Systeme_Thermodynamique_Chauffage.Pac_sol_eau:
                            {
                                // Ground / water: upstream index 2 of {-4, 1.5, 4, 6.5} gives 4,
                                // and downstream index 1 gives 32.5.
                                newtheta_amont = new double[] { -4, 1.5, 4, 6.5 };
                                newtheta_aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };

                                pointPivot.PosAval = 1;
                                pointPivot.PosAmont = 2;
                                break;
                            }
                        //Tableau2 eau/eau
                        case E_Systeme_Thermodynamique_Chauffage.Pac_sol_sol:
                            {
                                // Ground / ground has a one-element downstream grid, so PosAval
                                // must stay 0. The pivot is 4 upstream and 35 downstream.
                                newtheta_amont = new double[] { -4, 1.5, 4, 6.5 };
                                newtheta_aval = new double[] { 35 };

                                pointPivot.PosAval = 0;
                                pointPivot.PosAmont = 2;
                                break;
                            }
                        //Pac air extrait – eau
                        //Tableau6 paragraphe 4.1 de la norme
                        case E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_eau:
                            {
                                // Extracted air / water heating: upstream index 3 gives 20 and
                                // downstream index 1 gives 32.5.
                                newtheta_amont = new double[] { 5, 10, 15, 20, 25 };
                                newtheta_aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };

                                pointPivot.PosAval = 1;
                                pointPivot.PosAmont = 3;
                                break;
                            }
                        // Any other heating system value raises InputDataException naming
                        // Sys_Thermo_Ch, rather than returning a partly filled point.
                        default:
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Ch.", this, "Sys_Thermo_Ch");
                    }
                }
                else if(m_Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    // Every hot water case uses the same seven-value downstream grid with PosAval
                    // 4, so the downstream pivot is always 45; only the upstream grid and index
                    // change.
                    switch (m_Sys_Thermo_Ecs)
                    {
                        case E_Systeme_Thermodynamique_Ecs.Pac_air_exterieur_eau:
                            {
                                // Outdoor air / water: upstream index 2 of {-7, 2, 7, 20, 35}
                                // gives 7.
                                newtheta_amont = new double[] { -7, 2, 7, 20, 35 };
                                newtheta_aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                                pointPivot.PosAval = 4;
                                pointPivot.PosAmont = 2;
                                break;
                            }
                        case E_Systeme_Thermodynamique_Ecs.Pac_air_ambiant_eau:
                            {
                                // Ambient air / water: upstream index 2 of a six-value grid gives
                                // 15.
                                newtheta_amont = new double[] { 5, 10, 15, 20, 25, 30 };
                                newtheta_aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                                pointPivot.PosAval = 4;
                                pointPivot.PosAmont = 2;
                                break;
                            }
                        case E_Systeme_Thermodynamique_Ecs.Pac_air_extrait_eau:
                            {
                                // Extracted air / water uses the same grid as ambient air but
                                // index 3, so the upstream value is 20.
                                newtheta_amont = new double[] { 5, 10, 15, 20, 25, 30 };
                                newtheta_aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                                pointPivot.PosAval = 4;
                                pointPivot.PosAmont = 3;
                                break;
                            }
                        case E_Systeme_Thermodynamique_Ecs.Pac_eau_de_nappe_eau:
                            {
                                // Groundwater / water for hot water: upstream index 1 gives 8.5.
                                newtheta_amont = new double[] { 3.5, 8.5, 13.5, 18.5 };
                                newtheta_aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                                pointPivot.PosAval = 4;
                                pointPivot.PosAmont = 1;
                                break;
                            }
                        case E_Systeme_Thermodynamique_Ecs.Pac_sol_eau:
                            {
                                // Ground / water for hot water: upstream index 2 gives 4.
                                newtheta_amont = new double[] { -4, 1.5, 4, 6.5 };
                                newtheta_aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                                pointPivot.PosAval = 4;
                                pointPivot.PosAmont = 2;
                                break;
                            }
                        case E_Systeme_Thermodynamique_Ecs.Pac_eau_glycolee_eau:
                            {
                                // Glycol water / water for hot water: upstream index 1 gives -1.5.
                                newtheta_amont = new double[] { -6.5, -1.5, 3.5, 8.5, 13.5 };
                                newtheta_aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                                pointPivot.PosAval = 4;
                                pointPivot.PosAmont = 1;
                                break;
                            }
                        // Any other hot water system value throws, naming Sys_Thermo_Ecs.
                        default:
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Ecs.", this, "Sys_Thermo_Ecs");
                    }
                }
                else if (m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // Cooling branch. Each case below sets its own pair of grids and positions,
                    // and there is no Sol case.
                    switch (m_Sys_Thermo_Fr)
                    {
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_eau:
                            {
                                // Air / water chiller: upstream index 3 gives 35, and downstream
                                // index 1 of {4, 9.5, 15, 20.5, 26} gives 9.5.
                                newtheta_amont = new double[] { 5, 15, 25, 35, 45 };
                                newtheta_aval = new double[] { 4, 9.5, 15, 20.5, 26 };
                                pointPivot.PosAval = 1;
                                pointPivot.PosAmont = 3;
                                break;
                            }
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_exterieur_air_recycle:
                            {
                                // Outdoor air / recycled air: upstream 35, and downstream index 1
                                // of {22, 27, 32, 37} gives 27.
                                newtheta_amont = new double[] { 5, 15, 25, 35, 45 };
                                newtheta_aval = new double[] { 22, 27, 32, 37 };
                                pointPivot.PosAval = 1;
                                pointPivot.PosAmont = 3;
                                break;
                            }
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_air:
                            {
                                // Groundwater / air: index 1 in both four-value grids gives 12.5
                                // upstream and 27 downstream.
                                newtheta_amont = new double[] { 7.5, 12.5, 17.5, 22.5 };
                                newtheta_aval = new double[] { 22, 27, 32, 37 };
                                pointPivot.PosAval = 1;
                                pointPivot.PosAmont = 1;
                                break;
                            }
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_extrait_air_neuf:
                            {
                                // Extracted air / fresh air uses the 22..37 list upstream and the
                                // 5..45 list downstream, giving 27 upstream and 35 downstream.
                                newtheta_amont = new double[] { 22, 27, 32, 37 };
                                newtheta_aval = new double[] { 5, 15, 25, 35, 45 };
                                pointPivot.PosAval = 3;
                                pointPivot.PosAmont = 1;
                                break;
                            }
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_air_et_eau_de_boucle_air:
                            {
                                // One entry covers water / air and water-loop / air: upstream
                                // index 3 gives 32.5 and downstream index 1 gives 27.
                                newtheta_amont = new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                                newtheta_aval = new double[] { 22, 27, 32, 37 };
                                pointPivot.PosAval = 1;
                                pointPivot.PosAmont = 3;
                                break;
                            }
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_eau_et_eau_glycolee_eau:
                            {
                                // One entry covers water / water and glycol water / water: 32.5
                                // upstream and 9.5 downstream.
                                newtheta_amont = new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                                newtheta_aval = new double[] { 4, 9.5, 15, 20.5, 26 };
                                pointPivot.PosAval = 1;
                                pointPivot.PosAmont = 3;
                                break;
                            }
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_eau:
                            {
                                // Groundwater / water chiller: 12.5 upstream and 9.5 downstream.
                                newtheta_amont = new double[] { 7.5, 12.5, 17.5, 22.5 };
                                newtheta_aval = new double[] { 4, 9.5, 15, 20.5, 26 };
                                pointPivot.PosAval = 1;
                                pointPivot.PosAmont = 1;
                                break;
                            }
                        // Any other cooling system value throws, naming Sys_Thermo_Fr.
                        default:
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Fr.", this, "Sys_Thermo_Fr");
                    }

                }
                else
                {
                    // Reached when Id_FouGen_Mod is none of Chauffage, ECS or Refroidissement. The
                    // exception names that field.
                    throw new InputDataException("Impossible de retourner la position de la valeur pivot : le poste de la machine n'est spécifié. Remplir le champ Id_FouGen_Mod.", this, "Id_FouGen_Mod");

                }
                // The positions are read back after the switch, so each branch must keep PosAval
                // and PosAmont within its own grids, or the array access here would throw
                // IndexOutOfRangeException. Every branch above stays within bounds.
                pointPivot.ThetaAval = newtheta_aval[pointPivot.PosAval];
                pointPivot.ThetaAmont = newtheta_amont[pointPivot.PosAmont];
                // The returned point carries both indices and both temperatures.
                return pointPivot;
            }
        }
        #endregion


        #region Fonctionnement à température réelle

        /// <summary>Statut de la définition des performances à charge partielle</summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        public RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut
        {
            // Status of the part-load performance definition, declared or default. It is stored as
            // given and not read by any other member here.
            get { return m_Valeur_Declaree_Defaut; }
            set
            {
                m_Valeur_Declaree_Defaut = value;

            }
        }
        
        /// <summary>Type de fonctionnement du Compresseur</summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur
        {
            // Compressor operating type, stored without being checked against LRcontmin or
            // CCP_LRcontmin.
            get { return m_Fonctionnement_Compresseur; }
            set
            {
                m_Fonctionnement_Compresseur = value;

            }
        }

        /// <summary> Statut fonctionnement continu</summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu
        {
            // Status of the values that set continuous operation. This class does not link it to
            // the two values that follow.
            get { return m_Statut_Fonctionnement_Continu; }
            set
            {
                m_Statut_Fonctionnement_Continu = value;

            }
        }

        /// <summary>Taux minimal de charge en fonctionnement continu</summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public Double LRcontmin
        {
            // Minimum load ratio in continuous operation, declared in the attribute as 0 to 1, so
            // 0.3 means 30 % load. The setter stores any double.
            get { return m_LRcontmin; }
            set
            {
                m_LRcontmin = value;
            }
        }

        /// <summary>Correction performance en fonction de la charge à LRcontmin</summary>
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public Double CCP_LRcontmin
        {
            // Performance correction at LRcontmin, declared as 0 to 2. It is stored unchanged even
            // outside that range.
            get { return m_CCP_LRcontmin; }
            set
            {
                m_CCP_LRcontmin = value;
            }
        }

        /// <summary>Statut du Taux</summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut du Taux", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux
        {
            // Status of Taux. Its declared default is 0, while the other status properties declare
            // 1.
            get { return m_Statut_Taux; }
            set
            {
                m_Statut_Taux = value;
            }
        }

        /// <summary>Taux (part de la puissance électrique des auxiliaires dans la puissance électrique dédiée au service)</summary>
        [DataMember]
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Value = "0.02", Min = "0", Max = "0.1")]
        public Double Taux
        {
            // Share of auxiliary electrical power in the total, declared with default 0.02 in the
            // range 0 to 0.1, so 0.02 means 2 %. The field still reads 0 after construction,
            // because nothing here applies that default.
            get { return m_Taux; }
            set
            {
                m_Taux = value;
            }
        }

        /// <summary>Typologie du système d'émission</summary>
        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur
        {
            // Emission system typology, stored as given. No member of this class reads it.
            get { return m_Typo_Emetteur; }
            set
            {
                m_Typo_Emetteur = value;

            }
        }
        #endregion

        #endregion
    }
    #endregion
}
