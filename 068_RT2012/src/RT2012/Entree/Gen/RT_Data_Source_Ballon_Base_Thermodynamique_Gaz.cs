/*
 * Exposes the inputs of a gas thermodynamic generator for this source type to the RentaRo property
 * grid, to COM clients through the ProgId, to XML serialization, and to MEF imports of
 * IRT_Data_Source_Ballon_Base. The constructor creates the generator in the inherited m_generateur
 * field. Every property shown then reads and writes straight through M_Generateur, so the values
 * live in that generator rather than here. Matrix inputs are double[,], which are kept out of the
 * XML and carried instead by string twins that convert on each get and set.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Classe qui hérite de RT_Data_Source_Ballon_Base_Thermodynamique pour les générateurs de type ballon thermodynamique gaz.
    /// </summary>

    
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId(progId: "RT2012.Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique_Gaz")]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Gaz")]
    [System.ComponentModel.Composition.Export(typeof(RT2012.Extensions.IRT_Data_Source_Ballon_Base))]

    public class RT_Data_Source_Ballon_Base_Thermodynamique_Gaz : RT_Data_Source_Ballon_Base_Thermodynamique
    {
        /// <summary>
        /// XmlSerializer needs this parameterless constructor. The string setters it calls while
        /// reading also rely on the generator already existing before any property is touched.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_Gaz()
        {
            // m_generateur is inherited, so M_Generateur has to cast it back to this generator
            // type.
            m_generateur = new RT_Data_Generateur_Thermodynamique_Gaz_NonReversible();
        }

        /// <summary>
        /// Fouth générateur
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Gaz_NonReversible M_Generateur 
        { 
            // The as cast gives null whenever m_generateur holds an object that is not a
            // RT_Data_Generateur_Thermodynamique_Gaz_NonReversible. Each property below would then
            // throw NullReferenceException on get or on set.
            get { return m_generateur as RT_Data_Generateur_Thermodynamique_Gaz_NonReversible ; } 
        }

        #region Mode de fonctionnement
        /// <summary>
        /// Each property is a pass-through: get reads the generator's member of the same name and
        /// set writes it. This class does not check the Min, Max or Value figures given in the
        /// RentaRo attributes.
        /// </summary>
        [RentaRo_Group("Mode de fonctionnement")]
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur themodynamique", Value = "3")]
        public E_Id_FouGen_Mode7 Id_FouGen_Mod
        {
            get { return M_Generateur.Id_FouGen_Mod; }
            set { M_Generateur.Id_FouGen_Mod = value; }
        }

        /// <summary>
        /// The three priority indices carry Min 1 in their attributes. Nothing in this class stops
        /// 0 or a negative number from reaching the generator.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get { return M_Generateur.Idpriorite_Ch; }
            set { M_Generateur.Idpriorite_Ch = value; }
        }

        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            get { return M_Generateur.Idpriorite_Fr; }
            set { M_Generateur.Idpriorite_Fr = value; }
        }

        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return M_Generateur.Idpriorite_Ecs; }
            set { M_Generateur.Idpriorite_Ecs = value; }
        }


        /// <summary>
        /// The override sends reads and writes of the count of identical generators to the
        /// generator object instead of the base class member.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return M_Generateur.Rdim; }
            set { M_Generateur.Rdim = value; }
        }

        /// <summary>
        /// The three Sys_Thermo_Abso_* properties each pick one enum value per service (heating,
        /// cooling and hot water), passed to the generator unchanged.
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Chauffage Sys_Thermo_Abso_Ch
        {
            get { return M_Generateur.Sys_Thermo_Abso_Ch; }
            set { M_Generateur.Sys_Thermo_Abso_Ch = value; }
        }

        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Refroidissement Sys_Thermo_Abso_Fr
        {
            get { return M_Generateur.Sys_Thermo_Abso_Fr; }
            set { M_Generateur.Sys_Thermo_Abso_Fr = value; }
        }

        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement ECS", Value = "1")]
        public E_Systeme_Thermodynamique_Absorption_Ecs Sys_Thermo_Abso_Ecs
        {
            get { return M_Generateur.Sys_Thermo_Abso_Ecs; }
            set { M_Generateur.Sys_Thermo_Abso_Ecs = value; }
        }

        /// <summary>
        /// The integer is an identifier that RentaRo_Link ties to the
        /// projet/generation/source_amont path. This class does not check that a source with that
        /// identifier exists.
        /// </summary>
        [RentaRo_Link(Link = "projet/generation/source_amont", Title = "Identifiant de la source amont")]
        public override int Id_Source_Amont
        {
            get { return M_Generateur.Id_Source_Amont; }
            set { M_Generateur.Id_Source_Amont = value; }
        }
        #endregion

        #region Performance à pleine charge
        /// <summary>
        /// Per the titles, the matrices below hold certified or measured performance, while the
        /// Val_* pivots apply when no such data exists. This class stores both sets and chooses
        /// neither.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee
        {
            get { return M_Generateur.Statut_Donnee; }
            set { M_Generateur.Statut_Donnee = value; }
        }

        [RentaRo_Property(Title = "Types de cycle de machine", Value = "1")]
        public E_Cycle_Fr Cycle_Fr
        {
            get { return M_Generateur.Cycle_Fr; }
            set { M_Generateur.Cycle_Fr = value; }
        }

        /// <summary>
        /// Each Theta_Amont_* and Theta_Aval_* property selects by enum the upstream or downstream
        /// temperatures for one machine kind: air/water, water/water, glycol water/water, cooling
        /// tower or hot water.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air / eau", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau
        {
            get { return M_Generateur.Theta_Amont_Air_Eau; }
            set { M_Generateur.Theta_Amont_Air_Eau = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau Theta_Amont_Air_Eau_Fr
        {
            get { return M_Generateur.Theta_Amont_Air_Eau_Fr; }
            set { M_Generateur.Theta_Amont_Air_Eau_Fr = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau
        {
            get { return M_Generateur.Theta_Amont_Eau_Eau; }
            set { M_Generateur.Theta_Amont_Eau_Eau = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée / eau", Value = "1")]
        public E_Temperatures_Amont_Eau_Capteur_Geothermiques Theta_Amont_Eau_Glycolee_Eau
        {
            get { return M_Generateur.Theta_Amont_Eau_Glycolee_Eau; }
            set { M_Generateur.Theta_Amont_Eau_Glycolee_Eau = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air recyclé  en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Tour Theta_Amont_Eau_Tour
        {
            get { return M_Generateur.Theta_Amont_Eau_Tour; }
            set { M_Generateur.Theta_Amont_Eau_Tour = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau classique", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_classique Theta_Aval_Air_Eau_classique
        {
            get { return M_Generateur.Theta_Aval_Air_Eau_classique; }
            set { M_Generateur.Theta_Aval_Air_Eau_classique = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau haute température", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_haute_temperature Theta_Aval_Air_Eau_haute_temperature
        {
            get { return M_Generateur.Theta_Aval_Air_Eau_haute_temperature; }
            set { M_Generateur.Theta_Aval_Air_Eau_haute_temperature = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau classique", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_classique Theta_Aval_Eau_glycolee_Eau_classique
        {
            get { return M_Generateur.Theta_Aval_Eau_glycolee_Eau_classique; }
            set { M_Generateur.Theta_Aval_Eau_glycolee_Eau_classique = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée / eau haute température", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature Theta_Aval_Eau_glycolee_Eau_haute_temperature
        {
            get { return M_Generateur.Theta_Aval_Eau_glycolee_Eau_haute_temperature; }
            set { M_Generateur.Theta_Aval_Eau_glycolee_Eau_haute_temperature = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau
        {
            get { return M_Generateur.Theta_Aval_Eau_Eau; }
            set { M_Generateur.Theta_Aval_Eau_Eau = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau et eau / eau", Value = "1")]
        public E_Temperatures_Aval_ECS Theta_Aval_ECS
        {
            get { return M_Generateur.Theta_Aval_ECS; }
            set { M_Generateur.Theta_Aval_ECS = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Eau_Eau Theta_Aval_Air_Eau_Fr
        {
            get { return M_Generateur.Theta_Aval_Air_Eau_Fr; }
            set { M_Generateur.Theta_Aval_Air_Eau_Fr = value; }
        }

        /// <summary>
        /// XmlSerializer cannot write a multidimensional array, so the matrix itself is XmlIgnore.
        /// GUE_DTO carries it in the XML under the element name GUE.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances", Min = "0", Value = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] GUE 
        {
            get { return M_Generateur.GUE; }
            set { M_Generateur.GUE = value; }    
        }

        /// <summary>
        /// Hidden from the property grid and from the editor, this string exists only for XML. Its
        /// element name matches the matrix property, so files show GUE directly.
        /// </summary>
        [XmlElement("GUE")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string GUE_DTO
        {
            get
            {
                // The conversion runs on every get, so the text always reflects the generator's
                // current matrix. The same shared Outils_Data instance must parse it back.
                return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(GUE);
            }
            set
            {
                // The parsed array replaces the whole matrix through the GUE setter. If a file has
                // no GUE element, XmlSerializer never calls this setter and the existing matrix
                // stays as it was.
                GUE = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Pabs is in kW, whereas Pertes_40deg and Paux0 further down are in W. For example, 1.5 kW
        /// here is 1500 in those properties.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Min = "0", Value = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs
        {
            get { return M_Generateur.Pabs; }
            set { M_Generateur.Pabs = value; }
        }

        /// <summary>
        /// Same string twin as GUE_DTO, written under the element Pabs.
        /// </summary>
        [XmlElement("Pabs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_DTO
        {
            get
            {
                return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Pabs);
            }
            set
            {
                Pabs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Cells are flags, 1 for certification and 2 for justification per the title. They are
        /// stored as the doubles 1.0 and 2.0 within the attribute's 0 to 2 range.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Min = "0", Max="2", Value = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR
        {
            get { return M_Generateur.COR; }
            set { M_Generateur.COR = value; }
        }

        /// <summary>
        /// Same string twin as GUE_DTO, written under the element COR.
        /// </summary>
        [XmlElement("COR")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_DTO
        {
            get
            {
                return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(COR);
            }
            set
            {
                COR = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Auxiliary power at full load in kW, with the same XML twin pattern as the other
        /// matrices.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge", Unit = "kW", Min = "0", Value = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc
        {
            get { return M_Generateur.Paux_pc; }
            set { M_Generateur.Paux_pc = value; }
        }

        /// <summary>
        /// Same string twin as GUE_DTO, written under the element Paux_pc.
        /// </summary>
        [XmlElement("Paux_pc")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Paux_pc_DTO
        {
            get
            {
                return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Paux_pc);
            }
            set
            {
                Paux_pc = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Per the title, 1 marks the GUE pivot as declared and 2 as default. Statut_Paux_Pivot
        /// below uses the same enum for the auxiliary power pivot.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_GUE_Pivot
        {
            get { return M_Generateur.Statut_GUE_Pivot; }
            set { M_Generateur.Statut_GUE_Pivot = value; }
        }

        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot
        {
            get { return M_Generateur.Statut_Paux_Pivot; }
            set { M_Generateur.Statut_Paux_Pivot = value; }
        }

        /// <summary>
        /// Val_GUE, Val_Pabs and Val_Paux_pc are single pivot values standing in for their
        /// matrices. Val_Pabs and Val_Paux_pc are in kW, like Pabs and Paux_pc.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Value = "0")]
        public double Val_GUE
        {
            get { return M_Generateur.Val_GUE; }
            set { M_Generateur.Val_GUE = value; }
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Min = "0", Value = "0")]
        public double Val_Pabs
        {
            get { return M_Generateur.Val_Pabs; }
            set { M_Generateur.Val_Pabs = value; }
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Min = "0", Value = "0")]
        public double Val_Paux_pc
        {
            get { return M_Generateur.Val_Paux_pc; }
            set { M_Generateur.Val_Paux_pc = value; }
        }
        #endregion

        #region Températures limites de fonctionnement
        /// <summary>
        /// Lim_Theta selects whether source temperature limits stop the machine. The four limits
        /// below are stored whatever value it holds.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "0")]
        public E_Lim_T Lim_Theta
        {
            get { return M_Generateur.Lim_Theta; }
            set { M_Generateur.Lim_Theta = value; }
        }

        /// <summary>
        /// Only the two maximum limits carry Min 0. Theta_Min_Am and Theta_Min_Av have no lower
        /// bound in their attributes, so a minimum such as -15 °C can be entered.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Min = "0", Value = "0")]
        public double Theta_Max_Av
        {
            get { return M_Generateur.Theta_Max_Av; }
            set { M_Generateur.Theta_Max_Av = value; }
        }

        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Am
        {
            get { return M_Generateur.Theta_Min_Am; }
            set { M_Generateur.Theta_Min_Am = value; }
        }

        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Min = "0", Value = "0")]
        public double Theta_Max_Am
        {
            get { return M_Generateur.Theta_Max_Am; }
            set { M_Generateur.Theta_Max_Am = value; }
        }

        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Av
        {
            get { return M_Generateur.Theta_Min_Av; }
            set { M_Generateur.Theta_Min_Av = value; }
        }
        #endregion

        #region fonctionnement Bruleur
        /// <summary>
        /// Statut_Bruleur and Statut_Echangeur share the same declared-or-default enum and title.
        /// Each sits just before the burner mode or the exchanger flag it goes with.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur
        {
            get { return M_Generateur.Statut_Bruleur; }
            set { M_Generateur.Statut_Bruleur = value; }
        }

        [RentaRo_Property(Title = "Le mode de fonctionnement du brûleur", Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur
        {
            get { return M_Generateur.Fonctionnement_Bruleur; }
            set { M_Generateur.Fonctionnement_Bruleur = value; }
        }

        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Echangeur
        {
            get { return M_Generateur.Statut_Echangeur; }
            set { M_Generateur.Statut_Echangeur = value; }
        }

        /// <summary>
        /// A yes/no flag whose attribute Value is 0, unlike the Value 1 given to most enum
        /// properties in this class.
        /// </summary>
        [RentaRo_Property(Title = "Echangeur eau chauffage ou fumeés", Value = "0")]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee
        {
            get { return M_Generateur.Echangeur_Eau_Ch_Fumee; }
            set { M_Generateur.Echangeur_Eau_Ch_Fumee = value; }
        }

        [RentaRo_Property(Title = "Statut autres données", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees
        {
            get { return M_Generateur.Statut_Autres_Donnees; }
            set { M_Generateur.Statut_Autres_Donnees = value; }
        }

        /// <summary>
        /// A load ratio expressed as a fraction from 0 to 1, for example 0.3 for 30 %, not a
        /// percentage like Rdt_Comp.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Min = "0", Max="1", Value = "0")]
        public double LRcontmin
        {
            get { return M_Generateur.LRcontmin; }
            set { M_Generateur.LRcontmin = value; }
        }

        /// <summary>
        /// A correction factor taken at the LRcontmin ratio, bounded from 0 to 2 in its attribute.
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Min = "0", Max = "2", Value = "0")]
        public double CCP_LRcontmin
        {
            get { return M_Generateur.CCP_LRcontmin; }
            set { M_Generateur.CCP_LRcontmin = value; }
        }
        #endregion

        /// <summary>
        /// Unlike LRcontmin, this efficiency is a percentage on the lower heating value, for
        /// example 95 for 95 %, and the attribute allows up to 150. It sits outside any region but
        /// is still forwarded to the generator.
        /// </summary>
        [RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz (en %)", Min = "0", Max="150", Value = "0")]
        public double Rdt_Comp
        {
            get { return M_Generateur.Rdt_Comp; }
            set { M_Generateur.Rdt_Comp = value; }
        }

        /// <summary>
        /// Losses during off phases, given in W rather than the kW used by the matrices.
        /// </summary>
        [RentaRo_Property(Title = "Pertes_40deg de la machine durant les phases arrêt", Unit = "W", Min = "0", Value = "0")]
        public double Pertes_40deg
        {
            get { return M_Generateur.Pertes_40deg; }
            set { M_Generateur.Pertes_40deg = value; }
        }

        /// <summary>
        /// Auxiliary power at zero load, also in W, while Paux_pc is in kW. So 0.05 in the matrix
        /// corresponds to 50 here.
        /// </summary>
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle", Unit = "W", Min = "0", Value = "0")]
        public double Paux0
        {
            get { return M_Generateur.Paux0; }
            set { M_Generateur.Paux0 = value; }
        }

        /// <summary>
        /// The last pass-through. A new input needs both a property here and the matching member on
        /// the generator, since this class stores nothing itself.
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur
        {
            get { return M_Generateur.Typo_Emetteur; }
            set { M_Generateur.Typo_Emetteur = value; }
        }

    }
}
