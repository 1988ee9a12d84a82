/*
 * Holds the input data for two generators: T5_pelviLin_Data, a Refroidissement (cooling)
 * thermodynamic machine with editable settings, performance matrices and temperature limits, and
 * T5_Teldatia_Data, an ECS-service record whose fluid, service and sizing properties return fixed
 * constants. Both classes only store data. Editor metadata comes from RentaRo attributes, the XML
 * shape comes from XmlRoot, XmlElement and XmlIgnore, and no setter checks the value it receives.
 * The two-dimensional matrices reach XML only through string DTO properties that Outils_Data
 * converts. The only member with branching logic is PositionValeurPivot, which needs Id_FouGen_Mod
 * and Sys_Thermo_Fr to be set before it is read and throws InputDataException otherwise.
 */
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using RE2020.TitreVEnums;

namespace RE2020
{
    /// <summary>
    /// XmlRoot gives the element name used when an instance is the root of an XmlSerializer
    /// document. Members exposed through the listed interfaces are plain properties here, so
    /// callers reading through an interface get the same stored or constant values.
    /// </summary>
    [XmlRoot("T5_Generateur_pelviLinplus")]
    public class T5_pelviLin_Data : RT_Data_Generateur, IData_Generateur_Thermodynamique, IRT_Data_Generateur, IData_Generateur_Instantane_Extension, NORBEMEX_Data_Generateur, IRT_Data_Generateur_Instantane, IData_Extension, IData_Service_Refroidissement
    {
        internal RT_Data_Generation generationParentData;

        private int _index;

        private string _name;

        private E_Valeur_Modele_Pelvilin _modelePelvilin;

        private E_Valeur_Regime_Eau_Glacee_Pelvilin _regimeEauGlacee;

        private RT_Id_Fl_Amont _sourceAmont;

        internal E_Generateur m_Cat_Gen;

        private int m_Id_Groupe;

        protected E_Id_FouGen_Mode7 m_Id_FouGen_Mod;

        private E_Systeme_Thermodynamique_Refroidissement m_Sys_Thermo_Fr;

        private E_Temperatures_Aval_Air_Eau_Fr m_Theta_Aval_Air_Eau_Fr;

        private E_Temperatures_Amont_Air_Eau_Fr m_Theta_Amont_Air_Eau_Fr;

        /// <summary>
        /// Backing store for Performance. Its shape is not checked against the temperature grids in
        /// PositionValeurPivot, so whatever array is assigned is kept as is.
        /// </summary>
        private double[,] m_Performance;

        private double[,] m_Pabs;

        private E_Lim_T m_Lim_Theta;

        private E_Fonctionnement_Compresseur m_Fonctionnement_Compresseur;

        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Fonctionnement_Continu;

        private double m_Theta_Max_Av;

        private double m_Theta_Min_Am;

        private double m_Theta_Max_Am;

        private double m_Theta_Min_Av;

        private int m_Id_Source_Amont;

        private double m_LRcontmin;

        private double m_CCP_LRcontmin;

        private RT_Valeur_Declaree_Defaut m_Valeur_Declaree_Defaut;

        private E_Emetteur m_Typo_Emetteur;

        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Taux;

        private double m_Taux;

        private int m_Idpriorite_Fr;

        private double[,] m_COR;

        private E_Existe_Valeur_Certifiee m_Statut_Donnee;

        private RT_Valeur_Declaree_Defaut m_Statut_Val_Pivot;

        private double m_Val_Cop;

        private double m_Val_Pabs;

        internal E_Type_Raccord_Gene Idraccord_Gnr;

        /// <summary>
        /// The body is empty, but declaring a finalizer still makes the runtime track each instance
        /// for finalization before it is collected.
        /// </summary>
        ~T5_pelviLin_Data()
        {
        }

        [RentaRo_Group("Aquarévia")]
        [DataMember]
        [RentaRo_Property(Title = "Index")]
        public override int Index
        {
            get
            {
                return _index;
            }
            set
            {
                _index = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Nom")]
        public override string Name
        {
            get
            {
                return _name;
            }
            set
            {
                _name = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Modele de la pompe à chaleur", Value = "1")]
        public E_Valeur_Modele_Pelvilin Modele
        {
            get
            {
                return _modelePelvilin;
            }
            set
            {
                _modelePelvilin = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Régime d'eau glacée de la pompe à chaleur", Value = "1")]
        public E_Valeur_Regime_Eau_Glacee_Pelvilin Regime_Eau_Glacee
        {
            get
            {
                return _regimeEauGlacee;
            }
            set
            {
                _regimeEauGlacee = value;
            }
        }

        [XmlIgnore]
        [RentaRo_Property(Title = "Type de fluide amont")]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get
            {
                return RT_Id_Fl_Amont.Air;
            }
        }

        /// <summary>
        /// Min = "1" is only editor metadata: the auto-property stores any integer, including 0 or
        /// negatives. Unlike most properties here it carries no DataMember.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateur identique", Value = "1", Min = "1")]
        public override int Rdim { get; set; }

        /// <summary>
        /// The auto-property keeps its own value, so m_Idpriorite_Fr is neither read nor written
        /// through it.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr { get; set; }

        /// <summary>
        /// Holds only the integer identifier of a component found through the editor link path.
        /// Resolving that identifier into the component happens outside this class.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont
        {
            get
            {
                return m_Id_Source_Amont;
            }
            set
            {
                m_Id_Source_Amont = value;
            }
        }

        [RentaRo_Group("Mode de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur thermodynamique", Value = "1")]
        public E_Id_FouGen_Mode7 Id_FouGen_Mod
        {
            get
            {
                return m_Id_FouGen_Mod;
            }
            set
            {
                m_Id_FouGen_Mod = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public E_Systeme_Thermodynamique_Refroidissement Sys_Thermo_Fr
        {
            get
            {
                return m_Sys_Thermo_Fr;
            }
            set
            {
                m_Sys_Thermo_Fr = value;
            }
        }

        [RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
        public int Id_Groupe
        {
            get
            {
                return m_Id_Groupe;
            }
            set
            {
                m_Id_Groupe = value;
            }
        }

        [RentaRo_Group("Performances à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee
        {
            get
            {
                return m_Statut_Donnee;
            }
            set
            {
                m_Statut_Donnee = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air /eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
        {
            get
            {
                return m_Theta_Aval_Air_Eau_Fr;
            }
            set
            {
                m_Theta_Aval_Air_Eau_Fr = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau  en mode Refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
        {
            get
            {
                return m_Theta_Amont_Air_Eau_Fr;
            }
            set
            {
                m_Theta_Amont_Air_Eau_Fr = value;
            }
        }

        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance
        {
            get
            {
                return m_Performance;
            }
            set
            {
                m_Performance = value;
            }
        }

        [XmlElement("Performance")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(Performance);
            }
            set
            {
                // Replaces the matrix with a new array parsed from the string, so references to
                // the old array held elsewhere keep the old values.
                Performance = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs
        {
            get
            {
                return m_Pabs;
            }
            set
            {
                m_Pabs = value;
            }
        }

        [XmlElement("Pabs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(Pabs);
            }
            set
            {
                Pabs = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR
        {
            get
            {
                return m_COR;
            }
            set
            {
                m_COR = value;
            }
        }

        [XmlElement("COR")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO
        {
            get
            {
                return new Outils_Data().ConvertDouble2DArrayToString(COR);
            }
            set
            {
                COR = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot
        {
            get
            {
                return m_Statut_Val_Pivot;
            }
            set
            {
                m_Statut_Val_Pivot = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER)  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop
        {
            get
            {
                return m_Val_Cop;
            }
            set
            {
                m_Val_Cop = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs
        {
            get
            {
                return m_Val_Pabs;
            }
            set
            {
                m_Val_Pabs = value;
            }
        }

        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "1")]
        public E_Lim_T Lim_Theta
        {
            get
            {
                return m_Lim_Theta;
            }
            set
            {
                m_Lim_Theta = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av
        {
            get
            {
                return m_Theta_Max_Av;
            }
            set
            {
                m_Theta_Max_Av = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Am
        {
            get
            {
                return m_Theta_Min_Am;
            }
            set
            {
                m_Theta_Min_Am = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am
        {
            get
            {
                return m_Theta_Max_Am;
            }
            set
            {
                m_Theta_Max_Am = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Av
        {
            get
            {
                return m_Theta_Min_Av;
            }
            set
            {
                m_Theta_Min_Av = value;
            }
        }

        [XmlIgnore]
        public PointPivot PositionValeurPivot
        {
            get
            {
                PointPivot pointPivot = new PointPivot();
                // The mode is checked before the system. With the wrong mode, the exception names
                // Id_FouGen_Mod even when Sys_Thermo_Fr is also unset.
                if (m_Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // Each handled case assigns both arrays before the break. The default case
                    // throws, so the indexing after the switch never sees null.
                    double[] Temps_Amont = null;
                    double[] Temps_Aval = null;
                    switch (m_Sys_Thermo_Fr)
                    {
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_eau:
                            // In every branch, Temps_Amont holds the upstream temperatures (read with
                            // PosAmont) and Temps_Aval holds the downstream temperatures (read with
                            // PosAval). Swapping them changes every result.
                            Temps_Amont = new double[5] { 5.0, 15.0, 25.0, 35.0, 45.0 };
                            Temps_Aval = new double[5] { 4.0, 9.5, 15.0, 20.5, 26.0 };
                            // Worked example for air/water chillers: Temps_Aval[1] = 9.5 downstream
                            // and Temps_Amont[3] = 35.0 upstream. So ThetaAval = 9.5 and ThetaAmont =
                            // 35.0.
                            pointPivot.PosAval = 1;
                            pointPivot.PosAmont = 3;
                            break;
                        // Same upstream grid and indices as the air/water case, but with a
                        // four-entry downstream list: Temps_Aval[1] = 27.0 and Temps_Amont[3] =
                        // 35.0.
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_exterieur_air_recycle:
                            Temps_Amont = new double[5] { 5.0, 15.0, 25.0, 35.0, 45.0 };
                            Temps_Aval = new double[4] { 22.0, 27.0, 32.0, 37.0 };
                            pointPivot.PosAval = 1;
                            pointPivot.PosAmont = 3;
                            break;
                        // The only case where both indices are 1 and both lists have four entries:
                        // Temps_Amont[1] = 12.5 upstream and Temps_Aval[1] = 27.0 downstream.
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_air:
                            Temps_Amont = new double[4] { 7.5, 12.5, 17.5, 22.5 };
                            Temps_Aval = new double[4] { 22.0, 27.0, 32.0, 37.0 };
                            pointPivot.PosAval = 1;
                            pointPivot.PosAmont = 1;
                            break;
                        // Here the list lengths are reversed, with four upstream and five
                        // downstream entries. PosAval = 3 gives Temps_Aval[3] = 35.0 and PosAmont = 1
                        // gives Temps_Amont[1] = 27.0.
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_extrait_air_neuf:
                            Temps_Amont = new double[4] { 22.0, 27.0, 32.0, 37.0 };
                            Temps_Aval = new double[5] { 5.0, 15.0, 25.0, 35.0, 45.0 };
                            pointPivot.PosAval = 3;
                            pointPivot.PosAmont = 1;
                            break;
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_air_et_eau_de_boucle_air:
                            // The upstream list is shifted by 2.5 from the air grid, so Temps_Amont[3] =
                            // 32.5. Paired with the four-entry downstream list, index 1 gives
                            // ThetaAval = 27.0.
                            Temps_Amont = new double[5] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                            Temps_Aval = new double[4] { 22.0, 27.0, 32.0, 37.0 };
                            pointPivot.PosAval = 1;
                            pointPivot.PosAmont = 3;
                            break;
                        // Upstream grid shifted like the case above, with the five-entry
                        // downstream list: Temps_Amont[3] = 32.5 and Temps_Aval[1] = 9.5.
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_eau_et_eau_glycolee_eau:
                            Temps_Amont = new double[5] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                            Temps_Aval = new double[5] { 4.0, 9.5, 15.0, 20.5, 26.0 };
                            pointPivot.PosAval = 1;
                            pointPivot.PosAmont = 3;
                            break;
                        case E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_eau:
                            // Groundwater to water: Temps_Amont[1] = 12.5 upstream and Temps_Aval[1] = 9.5
                            // downstream.
                            Temps_Amont = new double[4] { 7.5, 12.5, 17.5, 22.5 };
                            Temps_Aval = new double[5] { 4.0, 9.5, 15.0, 20.5, 26.0 };
                            pointPivot.PosAval = 1;
                            pointPivot.PosAmont = 1;
                            break;
                        // Reached by any enum value without its own case, including an unset
                        // field. The message points the user at Sys_Thermo_Fr.
                        default:
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Fr.", this, "Sys_Thermo_Fr");
                    }
                    // In every handled case, PosAval and PosAmont index within the lengths of
                    // their own arrays. A new case needs indices that fit its arrays, or
                    // IndexOutOfRangeException is thrown here.
                    pointPivot.ThetaAval = Temps_Aval[pointPivot.PosAval];
                    pointPivot.ThetaAmont = Temps_Amont[pointPivot.PosAmont];
                    return pointPivot;
                }
                throw new InputDataException("Impossible de retourner la position de la valeur pivot : le poste de la machine n'est spécifié. Remplir le champ Id_FouGen_Mod.", this, "Id_FouGen_Mod");
            }
        }

        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        public RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut
        {
            get
            {
                return m_Valeur_Declaree_Defaut;
            }
            set
            {
                m_Valeur_Declaree_Defaut = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur
        {
            get
            {
                return m_Fonctionnement_Compresseur;
            }
            set
            {
                m_Fonctionnement_Compresseur = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu
        {
            get
            {
                return m_Statut_Fonctionnement_Continu;
            }
            set
            {
                m_Statut_Fonctionnement_Continu = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin
        {
            get
            {
                return m_LRcontmin;
            }
            set
            {
                m_LRcontmin = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin
        {
            get
            {
                return m_CCP_LRcontmin;
            }
            set
            {
                m_CCP_LRcontmin = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut du Taux", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux
        {
            get
            {
                return m_Statut_Taux;
            }
            set
            {
                m_Statut_Taux = value;
            }
        }

        /// <summary>
        /// Editor default 0.02, bounded to 0–0.1. The Teldatia record allows 0–1 with a default of 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Value = "0.02", Min = "0", Max = "0.1")]
        public double Taux
        {
            get
            {
                return m_Taux;
            }
            set
            {
                m_Taux = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur
        {
            get
            {
                return m_Typo_Emetteur;
            }
            set
            {
                m_Typo_Emetteur = value;
            }
        }

        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// Fixed at E_Id_Fluide.Eau, with no setter and no XML attribute. XmlSerializer skips it
        /// anyway because it cannot be written.
        /// </summary>
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                return E_Id_Fluide.Eau;
            }
        }

        /// <summary>
        /// Always reports Refroidissement, independent of Id_FouGen_Mod. PositionValeurPivot reads
        /// Id_FouGen_Mod instead, so the two can disagree.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.Refroidissement;
            }
        }

        /// <summary>
        /// Constant getter. No field or setter backs it, so this value cannot be changed per
        /// instance.
        /// </summary>
        public double Theta_min_av_IGen
        {
            get
            {
                return -99.0;
            }
        }
    }

    [XmlRoot("T5_TELDATIA_CET_Edel_Eau")]
    public class T5_Teldatia_Data : IData_Source_Ballon_Base_Extension, NORBEMEX_Data_Generateur, IRT_Data_Source_Ballon_Base, IRT_Data_Generateur, IData_Extension, IData_Generateur_Thermodynamique, IData_Service_ECS, IData_Service_Chauffage
    {
        /// <summary>
        /// These fields are written only by the private setters below. The matching getters return
        /// constants, so a value stored in them is never read back through the properties.
        /// </summary>
        private E_Id_Fluide _Id_Fl_Aval;

        private RT_Types_Fonctionnements_Generateur _Id_Fou_Gen;

        private double _Theta_max_av_IGen;

        private RT_Id_Fl_Amont _Id_Fl_Amont;

        private int _Rdim;

        private int _Id_Source_Amont;

        /// <summary>
        /// Empty finalizer, as in the first class, so instances are still queued for finalization.
        /// </summary>
        ~T5_Teldatia_Data()
        {
        }

        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                return E_Id_Fluide.Eau;
            }
            private set
            {
                _Id_Fl_Aval = value;
            }
        }

        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Always reports the ECS service, although the class also implements
                // IData_Service_Chauffage and carries Idpriorite_Ch and Gest_2nd_Ch.
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
            private set
            {
                _Id_Fou_Gen = value;
            }
        }

        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            get
            {
                // Constant 100.0 returned to any caller through the interface. The private setter
                // cannot change it.
                return 100.0;
            }
            private set
            {
                _Theta_max_av_IGen = value;
            }
        }

        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get
            {
                return RT_Id_Fl_Amont.Eau;
            }
            private set
            {
                _Id_Fl_Amont = value;
            }
        }

        [XmlIgnore]
        public int Rdim
        {
            get
            {
                return 1;
            }
            set
            {
                _Rdim = value;
            }
        }

        [XmlIgnore]
        public int Id_Source_Amont
        {
            // Always 0, so this record is never linked to an upstream source through this
            // property.
            get
            {
                return 0;
            }
            private set
            {
                _Id_Source_Amont = value;
            }
        }

        [XmlIgnore]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS
        {
            get
            {
                return E_Id_Saisonnier_ECS.Annuel;
            }
            private set
            {
                Id_Saisonnier_ECS = value;
            }
        }

        [RentaRo_Property(Title = "Identifiant unique d'un composant")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom du composant")]
        public string Name { get; set; }

        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        public int Idpriorite_Ch { get; set; }

        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        public int Idpriorite_Ecs { get; set; }

        [RentaRo_Property(Title = "Température maximale annuelle de la source amont", Unit = "°C", Min = "20", Max = "35")]
        public double theta_max_source { get; set; }

        [RentaRo_Property(Title = "Mode de régulation de la température du réseau de chauffage du groupe", Unit = "-", Value = "3", Min = "1", Max = "3")]
        public E_Gest_2nd_Ch Gest_2nd_Ch { get; set; }

        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur certifiée, 2: valeur justifiée, 3: valeur déclarée, 4: valeur par défaut", Value = "1", Min = "1", Max = "4")]
        public E_Valeur_Certifiee_Justifiee_Declaree_Defaut_Teldatia Statut_Val_Pivot_Ecs { get; set; }

        [RentaRo_Property(Title = "Valeur pivot de la performance (COP ou EER) en ECS", Value = "0", Min = "0")]
        public double Val_Cop_Ecs { get; set; }

        [RentaRo_Property(Title = "Valeur pivot de la puissance absorbée des machines en ECS", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs { get; set; }

        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur_Teldatia Fonctionnement_Compresseur { get; set; }

        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }

        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin { get; set; }

        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin { get; set; }

        [RentaRo_Property(Title = "Statut du Taux", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }

        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Value = "0", Min = "0", Max = "1")]
        public double Taux { get; set; }

        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs { get; set; }

        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs { get; set; }

        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs { get; set; }

        /// <summary>
        /// Excluded from XML like its counterpart in the first class. Other code assigns it.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }
    }
}
