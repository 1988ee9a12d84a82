using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Gen.RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible")]
    [DataContract, KnownType(typeof(RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible))]
    [System.ComponentModel.Composition.Export(typeof(IRT_Data_Source_Ballon_Base))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible")]
    public class RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible : RT_Data_Source_Ballon_Base_Thermodynamique
    {
        //Constructeur
        public RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible()
        {
            // The generator must exist before any property is touched, because every getter and
            // setter forwards to it. XmlSerializer calls this public parameterless constructor
            // before assigning elements, so the forwarding setters have a target during XML
            // loading. m_generateur is inherited and typed more loosely than this class needs.
            // Assigning anything other than the reversible gas-engine generator here breaks the
            // cast in Gen_Thermo_MG_Avec_ECS_Rev.
            m_generateur = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible();
        }

        /// <summary>
        /// Retourne le générateur thermodynamique contenu dans la source
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible Gen_Thermo_MG_Avec_ECS_Rev
        {
            // The `as` cast gives null instead of throwing when m_generateur holds another type.
            // Nearly every property of this class reads or writes through this getter. If the
            // generator were swapped for a different kind, each of them would fail with a
            // NullReferenceException rather than an invalid-cast error. It is get-only and has no
            // DataMember, so neither XmlSerializer nor the data-contract serializer writes it. The
            // generator travels through the forwarding properties instead.
            get { return m_generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible; }
        }

        /// <summary>
        /// Libellé de la source
        /// </summary>
        public override string Name
        {
            // The source has no label of its own. The displayed name is always the outer
            // generator's, so changing the generator's name directly also changes what this
            // returns.
            get { return m_generateur.Name; }
            // Renaming the source must rename the generator chain too. Reading goes only through
            // the outer generator, so the sub-generators would otherwise keep a stale label.
            set
            {
                // The outer generator gets the label first, and then its heating and cooling
                // sub-generators get the same one, so all three carry one label. Each later line
                // repeats the `as` cast. If m_generateur is not the reversible type, the cast
                // yields null and the next line throws, but the outer generator has already been
                // renamed. The two sub-generators must be non-null when this runs. A null or empty
                // value is passed on unchanged to all three.
                m_generateur.Name = value;
                (m_generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage.Name = value;
                (m_generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement.Name = value;
            }
        }
        /// <summary>
        /// Nombre de générateurs identiques (1 par défaut, min = 1)
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim { get => Gen_Thermo_MG_Avec_ECS_Rev.Rdim; set => Gen_Thermo_MG_Avec_ECS_Rev.Rdim = value; }

        /// <summary>
        /// Indice de priorité en chauffage (1 par défaut et min = 1, pas de limite max). Plus l'indice est grand, plus la source est prioritaire. La source peut bénéficier d'une surpuissance exceptionnelle du générateur. Il existe la règle suivante: ne peut pas affecter sa puissance maximale au périmètre dans une source dont l'indice de priorité est 2
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Ch = value; }

        /// <summary>
        /// Indice de priorité en refroidissement (1 par défaut et min = 1, pas de limite max). Voir définition de l'indice de priorité en chauffage
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Fr = value; }

        /// <summary>
        /// Indice de priorité en eau chaude sanitaire (1 par défaut et min = 1, pas de limite max). Voir définition de l'indice de priorité en chauffage
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get => Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Ecs; set => Gen_Thermo_MG_Avec_ECS_Rev.Idpriorite_Ecs = value; }

        /// <summary>
        /// Température de distribution nominale de production d'ECS (température en sortie de moteur)
        /// </summary>
        [XmlIgnore]
        [DataMember, RentaRo_Property(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "55,0", Min = "0")]
        public double Taval_ecs_nom { get => Gen_Thermo_MG_Avec_ECS_Rev.Taval_ecs_nom; private set { } }

        /// <summary>
        /// Température maximale pour la production d'ECS indirecte au sein de la pompe à chaleur
        /// </summary>
        [XmlIgnore]
        [DataMember, RentaRo_Property(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "75,0", Min = "0")]
        public double Tecs_max { get => Gen_Thermo_MG_Avec_ECS_Rev.Tecs_max; private set { } }

        /// <summary>
        /// Type de machine à sélectionner dans le listing des types de machine. Celui-ci est adapté suivant le type de machine. Le listing des types est présenté en annexe 1.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Type de machine", Value = "1")]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Reversible Sys_Thermo_MG { get => Gen_Thermo_MG_Avec_ECS_Rev.Sys_Thermo_MG; set => Gen_Thermo_MG_Avec_ECS_Rev.Sys_Thermo_MG = value; }

        /// <summary>
        ///  Identifiant de la source amont ( identique à l'id du ballon individuel d'où provient l'ECS), lorsque la source alimente un ballon Le premier numéro utilisé doit être égal à 1.
        /// </summary>
        [DataMember, RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont { get => Gen_Thermo_MG_Avec_ECS_Rev.Id_Source_Amont; set => Gen_Thermo_MG_Avec_ECS_Rev.Id_Source_Amont = value; }

        /// <summary>
        /// Groupe (uniquement s’il existe) fonctionnant sur boucle d'eau et où est localisée la machine thermodynamique. Dans le cas contraire Id_Groupe = 0
        /// </summary>
        [RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
        [DataMember, RentaRo_Property(Value = "0", Min = "0")]
        public int Id_Groupe { get => Gen_Thermo_MG_Avec_ECS_Rev.Id_Groupe; set => Gen_Thermo_MG_Avec_ECS_Rev.Id_Groupe = value; }

        /// <summary>
        /// Combustible gaz utilisé par le générateur. Une liste déroulante permet de sélectionner le type de combustible gaz : Naturel GN", "Propane GPL
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz { get => Gen_Thermo_MG_Avec_ECS_Rev.Combustible_Gaz; set => Gen_Thermo_MG_Avec_ECS_Rev.Combustible_Gaz = value; }

        /// <summary>
        /// Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS", Unit = "W", Value = "50,0", Min = "0"), RentaRo_Group("Production indirecte d'ECS")]
        public double Ppompe_ECS { get => Gen_Thermo_MG_Avec_ECS_Rev.Ppompe_ECS; set => Gen_Thermo_MG_Avec_ECS_Rev.Ppompe_ECS = value; }

        /// <summary>
        /// Statut de l'efficacité utilisée pour la production d'eau chaude sanitaire en chauffage : 0: non renseigné -> valeur par défaut, 1: Certifiée dans le cadre d'une certification volontaire (certification NF Services, Cecodhas, certification
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode chauffage (Eff_ECS)", Min = "0", Max = "3", Value = "0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Prod_ECS_ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Prod_ECS_ch = value; }

        /// <summary>
        /// Valeur par défaut de l‘efficacité de production d'Ecs indirecte en mode chauffage si aucune performance certifiée ou justifiée n'est disponible. La valeur par défaut est 0 ; la valeur doit être comprise enre 0 et 1. Calcul : Eff_ECS 
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode chauffage lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
        public double Eff_ECS_pivot_ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Eff_ECS_pivot_ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Eff_ECS_pivot_ch = value; }

        /// <summary>
        /// Statut de l'efficacité utilisée pour la production d'eau chaude sanitaire en refroidissement : 0: non renseigné -> valeur par défaut, 1: Certifiée dans le cadre d'une certification volontaire (certification NF Services, Cecodhas, certification Passeport Efficacité Energétique Pro), 2: La valeur du PERformance est justifiée à partir d'un rapport d'essais faisant apparaître les exigences normatives applicables ou en appliquant les règles du PERformance.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode froid (Eff_ECS)", Min = "0", Max = "3", Value = "0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Prod_ECS_fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Prod_ECS_fr = value; }

        /// <summary>
        /// Valeur par défaut de l‘efficacité de production d'Ecs indirecte en mode refroidissement si aucune performance certifiée ou justifiée n'est disponible. La valeur par défaut est 0 ; la valeur doit être comprise enre 0 et 1. Calcul : Eff_ECS  
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode refroidissement lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
        public double Eff_ECS_pivot_fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Eff_ECS_pivot_fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Eff_ECS_pivot_fr = value; }

        /// <summary>
        /// Catégorie de generation
        /// </summary>
        [XmlIgnore]
        public E_Generateur Cat_Gen => Gen_Thermo_MG_Avec_ECS_Rev.Cat_Gen;

        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage : 1: hors avis techniques, 2: avis techniques, 3: valeurs justifiées, 4: valeurs par défaut, 5: pas de valeurs
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage", Value = "0"), RentaRo_Group("Chauffage")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Donnee_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Donnee_Ch = value; }

        /// <summary>
        /// Valeurs des températures aval (sortie condenseur) pour la machine air extérieur / eau en chauffage
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Eau_Ch Theta_Aval_Air_Exterieur_Eau_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Eau_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Eau_Ch = value; }

        /// <summary>
        /// Valeurs des températures amont (entrée évaporateur) pour la machine air extérieur / eau en chauffage
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Eau_Ch Theta_Amont_Air_Exterieur_Eau_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Eau_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Eau_Ch = value; }

        /// <summary>
        /// Valeurs des températures aval (sortie condenseur) pour la machine air extérieur / air extrait en chauffage
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch Theta_Aval_Air_Exterieur_Air_Recycle_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Air_Recycle_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Air_Recycle_Ch = value; }

        /// <summary>
        /// Valeurs des températures amont (entrée évaporateur) pour la machine air extérieur / air recyclé en chauffage
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch Theta_Amont_Air_Exterieur_Air_Recycle_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Air_Recycle_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Air_Recycle_Ch = value; }

        /// <summary>
        /// Matrice des performances de la machine (GUE ou Gue) en fonction des températures aval de 35 ou 50°C  en chauffage. Celle-ci peut provenir d'une certification ou d'une justification. Dans la cas inverse la valeur par défaut est prise
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Matrice des performances en chauffage", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true), XmlIgnore]
        public double[,] GUE_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.GUE_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.GUE_Ch = value; }

        /// <summary>
        /// Get/Set permettant la serialization de la matrice des performances en chauffage sous forme de string.
        /// </summary>
        [XmlElement("GUE_Ch"), System.ComponentModel.Browsable(false), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string GUE_Ch_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(GUE_Ch); set => GUE_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2) en chauffage. Les valeurs peuvent être "1" ou "2" avec :
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2"), RentaRo_Matrix(IsColored = true), XmlIgnore]
        public double[,] Statut_COR_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_COR_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_COR_Ch = value; }

        /// <summary>
        /// Get/Set permettant la serialization de la matrice des indiateurs de certification ou de justification en chauffage sous forme de string.
        /// </summary>
        [XmlElement("Statut_COR_Ch"), System.ComponentModel.Browsable(false), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Statut_COR_Ch_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(Statut_COR_Ch); set => Statut_COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Matrice des puissances absorbées en gaz à pleine charge en chauffage en fonction des températures aval, elle est recalculée à partir des gues et des valeurs de charge partielles des câtalogues en kWPCI
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Matrice des puissances absorbées en gaz à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true), XmlIgnore]
        public double[,] Pabs_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Pabs_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Pabs_Ch = value; }

        /// <summary>
        /// Get/Set permettant la serialization de la matrice des puissances absorbées en gaz à pleine charge en chauffage en fonction des températures aval sous forme de string.
        /// </summary>
        [XmlElement("Pabs_Ch"), System.ComponentModel.Browsable(false), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_Ch_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); set => Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage issues de la performance certifiée ou mesurée en fonction du  couple (Ta, Tb)
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true), XmlIgnore]
        public double[,] Paux_uext_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Paux_uext_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Paux_uext_Ch = value; }

        /// <summary>
        /// Get/Set permettant la serialization de la matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage sous forme de string.
        /// </summary>
        [XmlElement("Paux_uext_Ch"), System.ComponentModel.Browsable(false), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Paux_uext_Ch_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(Paux_uext_Ch); set => Paux_uext_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_GUE_Pivot; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_GUE_Pivot = value; }

        /// <summary>
        /// Valeur pivot en chauffage pour le GUE (ou Gue)
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Pivot { get => Gen_Thermo_MG_Avec_ECS_Rev.Val_GUE_Pivot; set => Gen_Thermo_MG_Avec_ECS_Rev.Val_GUE_Pivot = value; }

        /// <summary>
        /// Valeur pivot en chauffage pour la puissance absorbée
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Pivot_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Val_Pabs_Pivot_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Val_Pabs_Pivot_Ch = value; }

        /// <summary>
        /// Statut de la valeur pivot de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut de la valeur pivot de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_Paux_uext_Pivot_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_Paux_uext_Pivot_Ch = value; }

        /// <summary>
        /// Valeur pivot en chauffage de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_uext_Pivot_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Val_Paux_uext_Pivot_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Val_Paux_uext_Pivot_Ch = value; }

        /// <summary>
        /// Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux_uint_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux_uint_Ch = value; }

        /// <summary>
        /// Valeur déclarée de la puissance absorbée par les unités intérieures en chauffage
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Paux_uint_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Paux_uint_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Paux_uint_Ch = value; }

        /// <summary>
        /// Arrêt de la machine dû aux limites des températures des sources en chauffage : 1: Arrêt de la machine dû aux limites des températures des sources : 1: oui, 2: non
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage", Value = "0"), RentaRo_Group("Températures limites de fonctionnement")]
        public E_Lim_T Lim_Theta_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Lim_Theta_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Lim_Theta_Ch = value; }

        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en chauffage
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Max_Av; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Max_Av = value; }

        /// <summary>
        /// Température minimale amont en chauffage en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Min_Am; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Min_Am = value; }

        /// <summary>
        /// Type de fonctionnement du moteur en chauffage : 1: compression directe, 2: par un entrainement à roue libre
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Type de fonctionnement du moteur en chauffage", Value = "1"), RentaRo_Group("Fonctionnement à charge réelle")]
        public E_Fonctionnement_Moteur Fonct_Moteur_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Fonct_Moteur_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Fonct_Moteur_Ch = value; }

        /// <summary>
        /// Valeurs utilisées pour paramétrer le fonctionnement continu en chauffage : 1: valeurs certifiées ou justifiées, 2: valeurs par défaut
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en chauffage", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_CP_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_CP_Ch = value; }

        /// <summary>
        /// Taux de charge minimal de la machine en fonctionnement continu pour la charge maximale quel que soit le régime de température du condenseur. Valeur par défaut: 0,2
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.LRcontmin_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.LRcontmin_Ch = value; }

        /// <summary>
        /// Correction de performance à appliquer en fonction de la charge à LRcontmin par rapport à la performance à pleine charge lorsque la machine fonctionne en mode continu
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.CCP_LRcontmin_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.CCP_LRcontmin_Ch = value; }

        /// <summary>
        /// Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage : 0: non nul (valeur saisie), 1: non défini -> 1% de la puissance max, 2:  nul
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage", Value = "0", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Paux0_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux0_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux0_Ch = value; }

        /// <summary>
        /// Puissances d’auxiliaires à charge nulle en chauffage (à l’arrêt)
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en chauffage", Unit = "kW", Value = "0", Min = "0")]
        public double Paux0_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Paux0_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Paux0_Ch = value; }

        /// <summary>
        /// Typologie du système d'émission de chaud : 1: sans émetteur / ventilo-convecteur, 2: radiateur, 3: plancher chauffant
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Typologie du système d'émission de chaud", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch { get => Gen_Thermo_MG_Avec_ECS_Rev.Typo_Emetteur_Ch; set => Gen_Thermo_MG_Avec_ECS_Rev.Typo_Emetteur_Ch = value; }

        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en refroidissement : 1: hors avis techniques, 2: avis techniques, 3: valeurs justifiées, 4: valeurs par défaut, 5: pas de valeurs
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en refroidissement", Value = "0"), RentaRo_Group("Refroidissement")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Donnee_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Donnee_Fr = value; }

        /// <summary>
        /// Valeurs des températures aval (sortie condenseur) pour la machine air extérieur / eau en refroidissement
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Aval_Air_Exterieur_Eau_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Eau_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Eau_Fr = value; }

        /// <summary>
        /// Valeurs des températures amont (entrée évaporateur) pour la machine air extérieur / eau en refroidissement
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en refroidissement", Value = "1")]
        public E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Amont_Air_Exterieur_Eau_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Eau_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Eau_Fr = value; }

        /// <summary>
        /// Valeurs des températures aval (sortie condenseur) pour la machine air extérieur / air extrait en refroidissement
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr Theta_Aval_Air_Exterieur_Air_Recycle_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Air_Recycle_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value; }

        /// <summary>
        /// Valeurs des températures amont (entrée évaporateur) pour la machine air extérieur / air recyclé en refroidissement
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr Theta_Amont_Air_Exterieur_Air_Recycle_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Air_Recycle_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value; }

        /// <summary>
        /// Matrice des performances de la machine en fonction des températures aval de 18°C (EER) en refroidissement. Celle-ci peut provient d'une certification ou d'une justification. Dans la cas inverse la valeur par défaut est prise
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Matrice des performances en refroidissement", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true), XmlIgnore]
        public double[,] EER { get => Gen_Thermo_MG_Avec_ECS_Rev.EER; set => Gen_Thermo_MG_Avec_ECS_Rev.EER = value; }

        /// <summary>
        /// Get/Set permettant la serialization de la matrice des performances en refroidissement sous forme de string.
        /// </summary>
        [XmlElement("EER"), System.ComponentModel.Browsable(false), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string EER_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(EER); set => EER = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2) en refroidissement. Les valeurs peuvent être "1" ou "2" avec :
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en refroidissement.", Value = "0", Min = "0", Max = "2"), RentaRo_Matrix(IsColored = true), XmlIgnore]
        public double[,] Statut_COR_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_COR_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_COR_Fr = value; }

        /// <summary>
        /// Get/Set permettant la serialization de la matrice des indiateurs de certification ou de justification en refroidissement sous forme de string.
        /// </summary>
        [XmlElement("Statut_COR_Fr"), System.ComponentModel.Browsable(false), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Statut_COR_Fr_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(Statut_COR_Fr); set => Statut_COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Matrice des puissances absorbées en gaz à pleine charge en refroidissement en fonction des températures aval, elle est recalculée à partir des gues et des valeurs de charge partielles des câtalogues en kWPCI
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Matrice des puissances absorbées en gaz à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true), XmlIgnore]
        public double[,] Pabs_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Pabs_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Pabs_Fr = value; }

        /// <summary>
        /// Get/Set permettant la serialization de la matrice des puissances absorbées en gaz à pleine charge en refroidissement en fonction des températures aval sous forme de string.
        /// </summary>
        [XmlElement("Pabs_Fr"), System.ComponentModel.Browsable(false), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_Fr_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(Pabs_Fr); set => Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en  refroidissement issues de la performance certifiée ou mesurée en fonction du  couple (Ta, Tb)
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true), XmlIgnore]
        public double[,] Paux_uext_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Paux_uext_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Paux_uext_Fr = value; }

        /// <summary>
        /// Get/Set permettant la serialization de la matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement sous forme de string.
        /// </summary>
        [XmlElement("Paux_uext_Fr"), System.ComponentModel.Browsable(false), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Paux_uext_Fr_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(Paux_uext_Fr); set => Paux_uext_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_EER_Pivot { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_EER_Pivot; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_EER_Pivot = value; }

        /// <summary>
        /// Valeur de substitution en refroidissement pour la performance
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_EER_Pivot { get => Gen_Thermo_MG_Avec_ECS_Rev.Val_EER_Pivot; set => Gen_Thermo_MG_Avec_ECS_Rev.Val_EER_Pivot = value; }

        /// <summary>
        /// Valeur pivot en refroidissement pour la puissance absorbée
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Pivot_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Val_Pabs_Pivot_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Val_Pabs_Pivot_Fr = value; }

        /// <summary>
        /// Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_Paux_uext_Pivot_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Val_Paux_uext_Pivot_Fr = value; }

        /// <summary>
        /// Valeur pivot en refroidissement de la puissance électrique d'auxiliaires des unités extérieures absorbée à pleine charge
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_uext_Pivot_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Val_Paux_uext_Pivot_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Val_Paux_uext_Pivot_Fr = value; }

        /// <summary>
        /// Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux_uint_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux_uint_Fr = value; }

        /// <summary>
        /// Valeur déclarée de la puissance absorbée par les unités intérieures en refroidissement
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Paux_uint_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Paux_uint_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Paux_uint_Fr = value; }

        /// <summary>
        /// Arrêt de la machine dû aux limites des températures des sources  en refroidissement: 1: Arrêt de la machine dû aux limites des températures des sources : 1: oui, 2: non 
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "0"), RentaRo_Group("Températures limites de fonctionnement")]
        public E_Lim_T Lim_Theta_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Lim_Theta_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Lim_Theta_Fr = value; }

        /// <summary>
        /// Température maximale amont en mode froid en °C au dessus de laquelle la machine ne peut plus fonctionner en refroidissement
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner en refroidissement", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Max_Am; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Max_Am = value; }

        /// <summary>
        /// Température minimale aval en mode froid en °C en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner refroidissement", Unit = "°C", Value = "0")]
        public double Theta_Min_Av { get => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Min_Av; set => Gen_Thermo_MG_Avec_ECS_Rev.Theta_Min_Av = value; }

        /// <summary>
        /// Type de fonctionnement du moteur en refroidissement : 1: compression directe, 2: par un entrainement à roue libre
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Type de fonctionnement du moteur en refroidissement", Value = "1"), RentaRo_Group("Fonctionnement à charge réelle")]
        public E_Fonctionnement_Moteur Fonct_Moteur_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Fonct_Moteur_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Fonct_Moteur_Fr = value; }

        /// <summary>
        /// Valeurs utilisées pour paramétrer le fonctionnement continu en refroidissement : 1: valeurs certifiées ou justifiées, 2: valeurs par défaut
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en refroidissement", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_CP_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_CP_Fr = value; }

        /// <summary>
        /// Taux de charge minimal de la machine en fonctionnement continu pour la charge maximale quel que soit le régime des températures. Valeur par défaut: 0,2
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en refroidissement", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.LRcontmin_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.LRcontmin_Fr = value; }

        /// <summary>
        ///  Correction de performance à appliquer en fonction de la charge à LRcontmin par rapport à la performance à pleine charge lorsque la machine fonctionne en mode continu
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en refroidissement", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.CCP_LRcontmin_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.CCP_LRcontmin_Fr = value; }

        /// <summary>
        /// Statut de la saisie de la puissance d’auxiliaires à charge nulle en refroidissement : 0: non nul (valeur saisie),1: non défini -> 1% de la puissance max, 2:  nul
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en refroidissement", Value = "0", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Paux0_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux0_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Statut_Paux0_Fr = value; }

        /// <summary>
        /// Puissances d’auxiliaires à charge nulle en refroidissement (à l’arrêt)
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        public double Paux0_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Paux0_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Paux0_Fr = value; }

        /// <summary>
        /// Typologie du système d'émission de Froid : 1: sans émetteur / ventilo-convecteur, 2: radiateur, 3: plancher chauffant
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Typologie du système d'émission de Froid", Value = "1")]
        public E_Emetteur Typo_Emetteur_Fr { get => Gen_Thermo_MG_Avec_ECS_Rev.Typo_Emetteur_Fr; set => Gen_Thermo_MG_Avec_ECS_Rev.Typo_Emetteur_Fr = value; }
    }
}
