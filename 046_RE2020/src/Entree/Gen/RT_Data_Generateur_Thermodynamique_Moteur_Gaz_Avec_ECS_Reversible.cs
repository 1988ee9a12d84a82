using System;
using RentaRo;
using RE2020.Manager_Validation_Input_Data;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Base de données d'entrée pour la machine thermodynamique réversible
    /// </summary>
    [DataContract()]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible")]
    [XmlRoot("Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible")] 
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible))]
    public class RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible : RT_Data_Generateur_Thermodynamique
    {
        /// <summary>
        /// Type de machine
        /// </summary>
        protected E_Systeme_Thermodynamique_Moteur_Gaz_Reversible m_Sys_Thermo_MG_Avec_ECS;

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        protected int m_Rdim;

        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        private int m_Id_Source_Amont;

        /// <summary>
        /// Indice de priorité en chauffage
        /// </summary>
        private int m_Idpriorite_Ch;

        /// <summary>
        /// Indice de priorité en refroidissement
        /// </summary>
        private int m_Idpriorite_Fr;
        
        /// <summary>
        /// Indice de priorité en préparation ECS
        /// </summary>
        private int m_Idpriorite_Ecs;

        /// <summary>
        /// Type de combustible gaz
        /// </summary>
        private E_Combustible_Gaz m_Combustible_Gaz;

        /// <summary>
        /// Température d'eau chaude sanitaire à la température de puisage 
        /// </summary>
        private double m_Taval_ecs_nom;

        /// <summary>
        ///Température de l'ECS en entrée de moteur après post-traitement
        /// </summary>
        private double m_Tecs_max;

        /// <summary>
        /// Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS	
        /// </summary>
        private double m_Ppompe_ECS;

        /// <summary>
        /// Groupe où est localisée le générateur thermodynamique
        /// </summary>
        private int m_Id_Groupe;

        /// <summary>
        /// Identifiant de la valeur pivot
        /// </summary>
        protected E_Id_FouGen_Mode12 m_Id_FouGen_Mod;

        /// <summary>
        /// Machine thermodynamique moteur gaz en mode chauffage avec production ECS en parallèle
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible m_Generateur_Thermo_MG_Avec_ECS_Chauffage;

        /// <summary>
        /// Machine thermodynamique moteur gaz en mode refroidissement avec production ECS en parallèle
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible m_Generateur_Thermo_MG_Avec_ECS_Refroidissement;


        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // The setter stores any value. The attribute's Min of 1 is not checked here, so zero
            // or a negative count is kept as given.
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }        
        
        /// <summary>
        /// Indice de priorité en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            // The priority index is stored as given. The attribute's Min of 1 is not checked here.
            get { return m_Idpriorite_Ch; }
            set { m_Idpriorite_Ch = value; }
        }

        /// <summary>
        /// Indice de priorité en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            // The priority index is stored as given. The attribute's Min of 1 is not checked here.
            get { return m_Idpriorite_Fr; }
            set { m_Idpriorite_Fr = value; }
        }

        /// <summary>
        /// Indice de priorité en préparation ECS
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            // The priority index is stored as given. The attribute's Min of 1 is not checked here.
            get { return m_Idpriorite_Ecs; }
            set { m_Idpriorite_Ecs = value; }
        }
        
        /// <summary>
        /// Type de combustible gaz
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz
        {
            // The fuel type is kept on the wrapper only. Neither inner machine receives it from
            // here.
            get { return m_Combustible_Gaz; }
            set { m_Combustible_Gaz = value; }
        }

        /// <summary>
        /// Température d'eau chaude sanitaire à la température de puisage 
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_Property(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "55,0", Min = "0")]
        public double Taval_ecs_nom
        {
            // This is get-only and fixed at 55.0, so no input can change it. XmlIgnore keeps it
            // out of the XML file, and with no setter, loading a file never alters it.
            get { return 55.0; }
        }

        /// <summary>
        ///Température de l'ECS en entrée de moteur après post-traitement
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_Property(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "75,0", Min = "0")]
        public double Tecs_max
        {
            // This is get-only and fixed at 75.0, 20 degrees above Taval_ecs_nom. XmlIgnore keeps
            // it out of the XML file.
            get { return 75.0; }
        }
        
        /// <summary>
        /// Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS
        /// </summary>
        [RentaRo_Group("Production indirecte d'ECS")]
        [DataMember()]
        [RentaRo_Property(Title = "Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS", Unit = "W", Value = "50,0", Min = "0")]
        public double Ppompe_ECS
        {            
            // This value is kept on the wrapper only and is not passed to either inner machine.
            // Its unit is W, while the other powers in this class are in kW. For example, the
            // default of 50 W equals 0.05 kW.
            get { return m_Ppompe_ECS; }
            set { m_Ppompe_ECS = value; }
        }
        
        /// <summary>
        /// Statut relatif à l'efficacité de production ECS indirecte en mode chauffage (Eff_ECS_ch): 
        /// 0: Etat de donnée valeur par défaut
        /// 1: Valeur certifiée
        /// 2: Saisie de la valeur pivot d'efficacité
        /// 3: Justifié en V2.0 (hors VT 2019-14 V5.5)
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode chauffage (Eff_ECS)",Min="0",Max="3",Value="0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_ch
        {
            // Each inner machine carries both ECS status fields. This class reads the heating one
            // from the heating machine and the cooling one from the cooling machine, so the other
            // two fields are never set from here.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Prod_ECS_ch; }
            set  { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Prod_ECS_ch = value; }
        }
        
        /// <summary>
        /// Valeur pivot d'efficacité de production d'ECS indirecte en mode chauffage lorsqu'il n'y a pas de performance certifiée ou justifiée, par défaut 50% pour la part des consommations d'ECS réalisé par électricité spécifique
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode chauffage lorsqu'il n'y a pas de performance certifiée ou justifiée",Value="0",Min="0",Max="1")]
        public double Eff_ECS_pivot_ch
        {
            // The attribute range is 0 to 1, a fraction, so 0.5 stands for 50 %. The setter passes
            // the value to the heating machine without checking it.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Eff_ECS_pivot_ch; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Eff_ECS_pivot_ch = value; }
        }

        /// <summary>
        /// Statut relatif à l'efficacité de production ECS indirecte en mode froid (Eff_ECS_fr): 
        /// 0: Etat de donnée valeur par défaut
        /// 1: Valeur certifiée
        /// 2: Saisie de la valeur pivot d'efficacité
        /// 3: Justifié en V2.0 (hors VT 2019-14 V5.5)
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode froid (Eff_ECS)", Min = "0", Max = "3", Value = "0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_fr
        {
            // This is the cooling counterpart of Statut_Prod_ECS_ch. It is read from the cooling
            // machine only.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Prod_ECS_fr; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Prod_ECS_fr = value; }
        }

        /// <summary>
        /// Valeur pivot d'efficacité de production d'ECS indirecte en mode refroidissement lorsqu'il n'y a pas de performance certifiée ou justifiée, par défaut 50% pour la part des consommations d'ECS réalisé par électricité spécifique
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode refroidissement lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
        public double Eff_ECS_pivot_fr
        {
            // Same range as Eff_ECS_pivot_ch, 0 to 1, but stored on the cooling machine. The
            // setter passes the value on without checking it.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Eff_ECS_pivot_fr; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Eff_ECS_pivot_fr = value; }
        }

        /// <summary>
        /// Catégorie du générateur
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_Property(Title = "Catégorie du générateur", Value="507")]
        public new E_Generateur Cat_Gen
        {
            // The reversible generator has no category of its own. It reports the category shared
            // by its two inner machines and throws InputDataException if they differ, so reading
            // Cat_Gen can fail. The property is declared new rather than override, so code holding
            // the base type reads the base Cat_Gen and never reaches this check.
            get
            {
                // vérifie que les deux machines composant le générateur thermodynamique réversible ont la même valeur de Cat_Gen
                if (m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Cat_Gen != m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Cat_Gen)
                    throw new InputDataException("Les deux générateurs composant le générateurs thermodynamique reversible n'ont pas la même valeur de Cat_Gen", this);
                // Either machine would do here, because the check above makes sure both hold the
                // same value.
                return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Cat_Gen;
            }
        }
        
        /// <summary>
        /// Identifiant de la valeur pivot
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        internal E_Id_FouGen_Mode12 Id_FouGen_Mod
        {
            // This is a constant for the reversible wrapper. The two inner machines carry their
            // own identifiers from E_Id_FouGen_Mode14, set in the constructor, which differ from
            // this one and from each other.
            get { return E_Id_FouGen_Mode12.Gen_Therm_Moteur_Gaz_Y; }
        }

        /// <summary>
        /// Identifiant du type de fonctionnement
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        public new RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // This is a constant with no setter. It is declared new, so only callers typed on this
            // class see this value; callers using the base type get the base member.
            get { return RT_Types_Fonctionnements_Generateur.VALEUR_PIVOT_AEE_ELEC; }
        }
        
        /// <summary>
        /// Type de machine
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Type de machine", Value = "1")]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Reversible Sys_Thermo_MG
        { 
            get { return m_Sys_Thermo_MG_Avec_ECS; }
            set 
            { 
                // This setter is the only place that gives the two inner machines their type.
                // AIR_Eau_REV sets AEE on both, and AIR_AIR_REV sets AA on both, each from its own
                // mode enum. Any other value raises InputDataException tagged "Sys_Thermo". A new
                // reversible type needs a branch here that sets both machines.
                m_Sys_Thermo_MG_Avec_ECS = value;
                
                // Sélectionne la machine en mode chauffage - attention inversion
                if (m_Sys_Thermo_MG_Avec_ECS == E_Systeme_Thermodynamique_Moteur_Gaz_Reversible.AIR_Eau_REV)
                {
                    m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Sys_Thermo_MG_Ch = E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.AEE;
                    m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Sys_Thermo_MG_Fr = E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.AEE;
                }
                else if (m_Sys_Thermo_MG_Avec_ECS == E_Systeme_Thermodynamique_Moteur_Gaz_Reversible.AIR_AIR_REV)
                {
                    m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Sys_Thermo_MG_Ch = E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.AA;
                    m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Sys_Thermo_MG_Fr = E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.AA;
                }
                   
                else
                    throw new InputDataException("Le type de machine thermodynamique reversible" + 
                        m_Sys_Thermo_MG_Avec_ECS.ToString() + "n'est pas reconnu", this, "Sys_Thermo");
            }
        }

        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        [DataMember()]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont
        {
            // The getter reads the heating machine only. The setter writes both machines so they
            // keep the same upstream source. A value set on one inner machine through the internal
            // accessors would not show up here unless it was set on the heating machine.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_Source_Amont; }
            set 
            { 
                m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_Source_Amont = value;
                m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Id_Source_Amont = value; 
            }
        }
        
        /// <summary>
        /// Groupe où est localisée le générateur thermodynamique.
        /// -1: non asservie sur boucle d'eau
        /// positive ou nul: numéro du groupe boucle d'eau où est localiée la machine
        /// </summary>
        [RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
        [DataMember()]
        [RentaRo_Property(Value="0",Min="0")]
        public int Id_Groupe
        {
            // The group is kept on the wrapper only and is not passed to either inner machine.
            get { return m_Id_Groupe; }
            set { m_Id_Groupe = value; }
        }

        #region Paramètres mode Chauffage
                
        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage
        /// </summary>
        [RentaRo_Group("Chauffage")]
        [DataMember()]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage", Value = "0")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            // This maps to Statut_Donnee_PC on the heating machine. The cooling machine has its
            // own status, read through Statut_Donnee_Fr.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Donnee_PC; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Donnee_PC = value; }
        }
        
        /// <summary>
        /// Valeurs des températures aval pour la machine air extérieur / eau en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Eau_Ch Theta_Aval_Air_Exterieur_Eau_Ch
        {
            // The air/water and air/recycled-air temperature sets are all kept on the heating
            // machine, whatever Sys_Thermo_MG says. This class does not clear the pair that does
            // not apply.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Aval_Air_Exterieur_Eau_Ch; }
            set  { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Aval_Air_Exterieur_Eau_Ch = value; }
        }
                
        /// <summary>
        /// Valeurs des températures amont pour la machine air extérieur / eau en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Eau_Ch Theta_Amont_Air_Exterieur_Eau_Ch
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Amont_Air_Exterieur_Eau_Ch; }
            set  { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Amont_Air_Exterieur_Eau_Ch = value; }
        }
        
        /// <summary>
        /// Valeurs des températures aval pour la machine air extérieur / air recyclé en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch Theta_Aval_Air_Exterieur_Air_Recycle_Ch
        {
            // This is the air/recycled-air downstream set. It is stored alongside the air/water
            // sets, not instead of them.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle_Ch; }
            set  { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle_Ch = value; }
        }
                
        /// <summary>
        /// Valeurs des températures amont pour la machine air extérieur / air recyclé en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch Theta_Amont_Air_Exterieur_Air_Recycle_Ch
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle_Ch; }
            set  { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle_Ch = value; }
        }

        /// <summary>
        /// Matrice des performances en chauffage
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_Property(Title = "Matrice des performances en chauffage", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] GUE_Ch
        {
            // Heating performance (GUE) is kept in the heating machine's Performance slot. This
            // class holds no matrix of its own, so anything written through the internal accessor
            // is what GUE_Ch returns.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Performance; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Performance = value; }
        }

        /// <summary>
        /// DTO des matrices des perfromances en chauffage
        /// </summary>
        [XmlElement("GUE_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string GUE_Ch_DTO
        {
            // XmlSerializer cannot write a double[,], so GUE_Ch is XmlIgnore and the matrix
            // travels in the XML file as a string under the element name GUE_Ch. This property has
            // no DataMember, so DataContract serialization skips it and uses GUE_Ch instead.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.GUE_Ch); }
            // On XML load the parsed matrix goes through GUE_Ch into the heating machine, so that
            // machine must exist first. XmlSerializer calls the default constructor, which creates
            // it.
            set { this.GUE_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
                
        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2) en chauffage. 
        /// 0 par défault. Il est indispensable que si la valeur est non 0 on trouve une valeur saisie non nulle dans les 4 variables 
        /// Pabs_pc, Paux_ext_pc, Pp_prim_pc et P_aux_int_pc. Si la saisie des valeurs n' est pas cohérence avec cet indicateur on impose la valeur par défaut.
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Statut_COR_Ch
        {
            // The status codes 0, 1 or 2 are stored as doubles in a matrix shaped like GUE_Ch. The
            // 0 to 2 range comes from the attribute and is not checked here.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_COR; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_COR = value; }
        }

        /// <summary>
        /// DTO de la matrice des statuts de certification ou de justification en chauffage
        /// </summary>
        [XmlElement("Statut_COR_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Statut_COR_Ch_DTO
        {
            // This is the same string round trip as GUE_Ch_DTO, under the element name
            // Statut_COR_Ch, into the heating machine's Statut_COR.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Statut_COR_Ch); }
            set { this.Statut_COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des puissances absorbées en gaz à pleine charge en chauffage
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_Property(Title = "Matrice des puissances absorbées en gaz à pleine charge en chauffage",Unit="kW",Value="0",Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        {
            // Full-load gas input is in kW, stored in the heating machine's Pabs matrix.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Pabs; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Pabs = value; }
        }

        /// <summary>
        /// DTO des puissances absorbées à pleine charges en chauffage
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_Ch_DTO
        {
            // This is the same string round trip as GUE_Ch_DTO, under the element name Pabs_Ch.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Ch); }
            set { this.Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        
        /// <summary>
        /// Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage",Unit="kW",Value="0",Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_uext_Ch
        {
            // Outdoor-unit auxiliary power is in kW, stored in the heating machine's Paux_uext
            // matrix.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux_uext; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux_uext = value; }
        }

        /// <summary>
        /// DTO des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage
        /// </summary>
        [XmlElement("Paux_uext_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Paux_uext_Ch_DTO
        {
            // This is the same string round trip as GUE_Ch_DTO, under the element name
            // Paux_uext_Ch.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Paux_uext_Ch); }
            set { this.Paux_uext_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        
        /// <summary>
        /// Statut de la valeur pivot déclarée de la perfromance en chauffage. 1: donnée déclarée, 2: valeur par défaut
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot
        {
            // This status tells whether Val_GUE_Pivot is a declared value or the default. Both
            // live on the heating machine.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Val_GUE_Pivot; }
            set  { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Val_GUE_Pivot = value; }
        }
                
        /// <summary>
        /// Valeur pivot déclarée de la perfromance des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée",Value="0",Min="0")]
        public double Val_GUE_Pivot
        {
            // This pivot value is used when no certified or justified matrix value exists. The
            // attribute sets Min 0, with no upper bound.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_GUE_Pivot;  }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_GUE_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée en gaz en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Pivot_Ch
        {
            // This pivot gas input is in kW, on the heating machine.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_Pabs_Pivot; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_Pabs_Pivot = value; }
        }
        
        /// <summary>
        /// Statut de la valeur pivot déclarée de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage. 1: donnée déclarée, 2: valeur par défaut
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la valeur pivot de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage, 1: valeur déclarée, 2: valeur par défaut",Value = "1")]        
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Ch
        {
            // The status and its value, Val_Paux_uext_Pivot_Ch, are both held by the heating
            // machine.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Val_Paux_uext_Pivot; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Val_Paux_uext_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée.",Unit="kW",Value="0",Min = "0")]        
        public double Val_Paux_uext_Pivot_Ch
        {
            // This pivot auxiliary power is in kW.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_Paux_uext_Pivot; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_Paux_uext_Pivot = value; }
        }

        /// <summary>
        /// Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Ch
        {
            // This status goes with Paux_uint_Ch, and both are held by the heating machine.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Paux_uint; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Paux_uint = value; }
        }
        
        /// <summary>
        /// Valeur de la puissance absorbée par les unités intérieures en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée",Unit="kW",Value="0",Min = "0")]
        public double Paux_uint_Ch
        {
            // Indoor-unit power is in kW.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux_uint; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux_uint = value; }
        }
        
        /// <summary>
        /// L'arrêt de la machine est dû aux limites des températures des sources en chauffage
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember()]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage", Value = "0")]
        public E_Lim_T Lim_Theta_Ch
        {
            // This is the heating stop-limit flag. It works together with Theta_Max_Av and
            // Theta_Min_Am on the same machine.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Lim_Theta; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Lim_Theta = value; }
        }

        /// <summary>
        /// Température maximale aval en mode chaud au dessus de laquelle la machine ne peut plus fonctionner en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en chauffage",Unit="°C",Value="0",Min = "0")]
        public double Theta_Max_Av
        {
            // Heating limits use the downstream maximum and the upstream minimum. The cooling side
            // uses the opposite pair, Theta_Max_Am and Theta_Min_Av, which are held by the cooling
            // machine. Renaming either side must keep this pairing.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Max_Av; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Max_Av = value; }
        }
        
        /// <summary>
        /// Température minimale amont en mode chaud en-dessous de laquelle la machine ne peut plus fonctionner en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage",Value="0",Unit="°C")]
        public double Theta_Min_Am
        {
            // Unlike the other limits and powers, this one has no Min in its attribute, so
            // temperatures below zero are accepted as input.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Min_Am; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Min_Am = value; }
        }
        
        /// <summary>
        /// Type de la source amont
        /// </summary>
        [XmlIgnore()]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            // This is always INTERNE. It is an override with no setter, so the upstream fluid type
            // of this generator cannot be changed from input.
            get { return RT_Id_Fl_Amont.INTERNE; }
        }

        #region Paramètres de calcul chauffage
        
        /// <summary>
        /// Type de fonctionnement du moteur en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Type de fonctionnement du moteur en chauffage", Value = "1")]
        public E_Fonctionnement_Moteur Fonct_Moteur_Ch
        {
            // The engine operating mode in heating. Cooling has its own setting, Fonct_Moteur_Fr,
            // on the other machine.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Fonct_Moteur; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Fonct_Moteur = value; }
        }

        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en chauffage", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Ch
        {
            // This is the status of LRcontmin_Ch and CCP_LRcontmin_Ch below.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_CP; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_CP = value; }
        }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage",Value="0",Min="0",Max="1")]
        public double LRcontmin_Ch
        {
            // This is a load ratio from 0 to 1. For example, 0.25 is a quarter of full load. It is
            // passed on without checking.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.LRcontmin; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.LRcontmin = value; }
        }

        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            // The correction factor has the attribute range 0 to 2. It is passed on without
            // checking.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.CCP_LRcontmin; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.CCP_LRcontmin = value; }
        }

        /// <summary>
        /// Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage", Value = "0", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Paux0_Ch
        {
            // The attribute range is 0 to 2. This status goes with Paux0_Ch.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Paux0; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Paux0 = value; }
        }

        /// <summary>
        /// Puissances d’auxiliaires à charge nulle en chauffage
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en chauffage", Unit = "kW", Value = "0", Min = "0")]
        public double Paux0_Ch
        {
            // Zero-load auxiliary power is in kW.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux0; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux0 = value; }
        }

        /// <summary>
        /// Typologie du système d'émission de chaud (chauffage)
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Typologie du système d'émission de chaud", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch
        {
            // The heating emitter type is stored on the heating machine. Cooling keeps its own
            // value in Typo_Emetteur_Fr.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Typo_Emetteur; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Typo_Emetteur = value; }
        }

        #endregion // Paramètres de calcul chauffage

        #endregion // Paramètres mode chauffage

        #region Paramètres mode froid

        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en refroidissement
        /// </summary>
        [RentaRo_Group("Refroidissement")]
        [DataMember()]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en refroidissement", Value = "0")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
        {
            // This maps to Statut_Donnee_PC on the cooling machine. It is independent of
            // Statut_Donnee_Ch.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Donnee_PC; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Donnee_PC = value; }
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine air extérieur / eau en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Aval_Air_Exterieur_Eau_Fr
        {
            // As on the heating side, the air/water and air/recycled-air sets are all kept on the
            // cooling machine, and none is cleared.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Aval_Air_Exterieur_Eau_Fr; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Aval_Air_Exterieur_Eau_Fr = value; }
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine air extérieur / eau en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en refroidissement", Value = "1")]
        public E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Amont_Air_Exterieur_Eau_Fr
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Amont_Air_Exterieur_Eau_Fr; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Amont_Air_Exterieur_Eau_Fr = value; }
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine air extérieur / air recyclé en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value; }
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine air extérieur / air recyclé en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value; }
        }
        
        /// <summary>
        /// Matrice des performances en refroidissement
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_Property(Title = "Matrice des performances en refroidissement", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] EER
        {
            // Cooling performance (EER) goes into the cooling machine's Performance slot, the same
            // slot that holds GUE on the heating machine.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Performance; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Performance = value; }
        }

        /// <summary>
        /// DTO des matrices des perfromances en Rafroidissement
        /// </summary>
        [XmlElement("EER")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string EER_DTO
        {
            // This is the same string round trip as GUE_Ch_DTO, under the element name EER, into
            // the cooling machine's Performance.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.EER); }
            set { this.EER = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2) en refroidissement. 
        /// 0 par défault. Il est indispensable que si la valeur est non 0 on trouve une valeur saisie non nulle dans les 4 variables 
        /// Pabs_pc, Paux_ext_pc, Pp_prim_pc et P_aux_int_pc. Si la saisie des valeurs n' est pas cohérence avec cet indicateur on impose la valeur par défaut.
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en refroidissement.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Statut_COR_Fr
        {
            // The status codes 0, 1 or 2 are stored as doubles for the cooling matrix. They are
            // not checked here.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_COR; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_COR = value; }
        }

        /// <summary>
        /// DTO de la matrice des statuts de certification ou de justification en refroidissement
        /// </summary>
        [XmlElement("Statut_COR_Fr")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Statut_COR_Fr_DTO
        {
            // This is the same string round trip as GUE_Ch_DTO, under the element name
            // Statut_COR_Fr.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Statut_COR_Fr); }
            set { this.Statut_COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
                
        /// <summary>
        /// Matrice des puissances absorbées en gaz à pleine charge en refroidissement
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_Property(Title = "Matrice des puissances absorbées en gaz à pleine charge en refroidissement",Unit="kW",Value="0",Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Fr
        {
            // Full-load gas input in cooling is in kW.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Pabs; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Pabs = value; }
        }

        /// <summary>
        /// DTO des puissances absorbées à pleine charges en refroidissement
        /// </summary>
        [XmlElement("Pabs_Fr")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_Fr_DTO
        {
            // This is the same string round trip as GUE_Ch_DTO, under the element name Pabs_Fr.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Fr); }
            set { this.Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
                
        /// <summary>
        /// Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement
        /// </summary>
        [XmlIgnore()]
        [DataMember()]
        [RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement",Unit="kW",Value="0",Min="0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_uext_Fr
        {
            // Outdoor-unit auxiliary power in cooling is in kW.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux_uext; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux_uext = value; }
        }

        /// <summary>
        /// DTO des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement
        /// </summary>
        [XmlElement("Paux_uext_Fr")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Paux_uext_Fr_DTO
        {
            // This is the same string round trip as GUE_Ch_DTO, under the element name
            // Paux_uext_Fr.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Paux_uext_Fr); }
            set { this.Paux_uext_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }
        
        /// <summary>
        /// Statut de la valeur pivot déclarée de la perfromance en refroidissement. 1: donnée déclarée, 2: valeur par défaut
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_EER_Pivot
        {
            // The cooling machine keeps its pivot status and pivot value in the slots named GUE.
            // Statut_Val_EER_Pivot and Val_EER_Pivot are the cooling-side names for those same
            // slots, not separate storage.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Val_GUE_Pivot; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Val_GUE_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot déclarée de la perfromance des machines en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_EER_Pivot
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_GUE_Pivot; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_GUE_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée en gaz en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Pivot_Fr
        {
            // This pivot gas input in cooling is in kW.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_Pabs_Pivot; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_Pabs_Pivot = value; }
        }

        /// <summary>
        /// Statut de la valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement. 1: donnée déclarée, 2: valeur par défaut
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Fr
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Val_Paux_uext_Pivot; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Val_Paux_uext_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_uext_Pivot_Fr
        {
            // This pivot auxiliary power in cooling is in kW.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_Paux_uext_Pivot; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_Paux_uext_Pivot = value; }
        }

        /// <summary>
        /// Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Fr
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Paux_uint; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Paux_uint = value; }
        }

        /// <summary>
        /// Valeur de la puissance absorbée par les unités intérieures en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Paux_uint_Fr
        {
            // Indoor-unit power in cooling is in kW.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux_uint; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux_uint = value; }
        }

        /// <summary>
        /// L'arrêt de la machine est dû aux limites des températures des sources en refroidissement
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember()]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "0")]
        public E_Lim_T Lim_Theta_Fr
        {
            // This is the cooling stop-limit flag. It works with Theta_Max_Am and Theta_Min_Av on
            // the cooling machine.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Lim_Theta; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Lim_Theta = value; }
        }

        /// <summary>
        /// Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner en refroidissement", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am
        {
            // Cooling limits use the upstream maximum and the downstream minimum, the mirror of
            // Theta_Max_Av and Theta_Min_Am on the heating machine.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Max_Am; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Max_Am = value; }
        }

        /// <summary>
        /// Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner refroidissement", Unit = "°C", Value = "0")]
        public double Theta_Min_Av
        {
            // Unlike Theta_Max_Am, this one has no Min in its attribute, so temperatures below
            // zero are accepted as input.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Min_Av; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Min_Av = value; }
        }

        /// <summary>
        /// Type de fonctionnement du moteur en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Type de fonctionnement du moteur en refroidissement", Value = "1")]
        public E_Fonctionnement_Moteur Fonct_Moteur_Fr
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Fonct_Moteur; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Fonct_Moteur = value; }
        }

        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en refroidissement", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Fr
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_CP; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_CP = value; }
        }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en refroidissement", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Fr
        {
            // This is a load ratio from 0 to 1 for cooling. It is passed on without checking.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.LRcontmin; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.LRcontmin = value; }
        }

        /// <summary>
        /// Correction performance en fonction de la charge à LRcontmin en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en refroidissement", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Fr
        {
            // The correction factor has the attribute range 0 to 2. It is passed on without
            // checking.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.CCP_LRcontmin; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.CCP_LRcontmin = value; }
        }

        /// <summary>
        /// Statut de la saisie de la puissance d’auxiliaires à charge nulle en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en refroidissement", Value = "0", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Paux0_Fr
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Paux0; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Paux0 = value; }
        }

        /// <summary>
        /// Puissances d’auxiliaires à charge nulle en refroidissement
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        public double Paux0_Fr
        {
            // Zero-load auxiliary power in cooling is in kW.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux0; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux0 = value; }
        }

        /// <summary>
        /// Typologie du système d'émission de Froid (refroidissement)
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Typologie du système d'émission de Froid", Value = "1")]
        public E_Emetteur Typo_Emetteur_Fr
        {
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Typo_Emetteur; }
            set { m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Typo_Emetteur = value; }
        }

        #endregion // Paramètres mode froid

        /// <summary>
        /// Machine thermodynamique moteur gaz en mode chauffage avec production ECS en parallèle
        /// </summary>
        [XmlIgnore()]
        internal RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible Generateur_Thermo_MG_Avec_ECS_Chauffage
        {
            // This returns the inner heating machine itself, not a copy. Changes made through it
            // show up in every heating property of this class.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage; }
        }

        /// <summary>
        /// Machine thermodynamique moteur gaz en mode refroidissement avec production ECS en parallèle
        /// </summary>
        [XmlIgnore()]
        internal RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible Generateur_Thermo_MG_Avec_ECS_Refroidissement
        {
            // This returns the inner cooling machine itself, not a copy. Changes made through it
            // show up in every cooling property of this class.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement; }
        }

        /// <summary>
        /// Position de la valeur pivot en chauffage
        /// </summary>
        [XmlIgnore()]
        public PointPivot PositionValeurPivotCh
        {
            // This is read-only and comes from the heating machine. This class never sets it.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.PositionValeurPivot; } 
        }

        /// <summary>
        /// Position de la valeur pivot en refroidissement
        /// </summary>
        [XmlIgnore()]
        public PointPivot PositionValeurPivotFr
        {
            // This is read-only and comes from the cooling machine. This class never sets it.
            get { return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.PositionValeurPivot; }
        }

        #region Constructeur et Destructeur

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible()
        {
            // **********************************************************
            // Consupérateur instances objets internes machines HPVM MG en mode chauffge 
            // **********************************************************

            // Consupérateur instances objets
            m_Generateur_Thermo_MG_Avec_ECS_Chauffage = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible();
            // Initialise l'identifiant de la fonction gérée par le DTO
            m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode14.Gen_Thermo_Moteur_Gaz_Ch_Avec_ECS_Y;

            // **********************************************************
            // Consupérateur instances objets internes machines HPVM MG en mode froid 
            // **********************************************************

            // Consupérateur instances objets
            m_Generateur_Thermo_MG_Avec_ECS_Refroidissement = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible();
            // Initialise l'identifiant de la fonction gérée par le DTO
            m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Id_FouGen_Mod = E_Id_FouGen_Mode14.Gen_Therm_Moteur_Gaz_Avec_ECS_Y;

        }
                
        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible()
        {
            // The finalizer clears both inner machine references. Every delegating accessor above
            // dereferences these fields, so none of them can run after this.
            m_Generateur_Thermo_MG_Avec_ECS_Chauffage = null;
            m_Generateur_Thermo_MG_Avec_ECS_Refroidissement = null;

        }
        #endregion // Constructeur et Destructeur


    } // RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible
}
