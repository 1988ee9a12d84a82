using System;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// A reversible gas-engine unit built from two non-reversible generator objects, one per mode.
    /// Apart from Rdim, the two priority indices, Id_Groupe, Combustible_Gaz and the reversible
    /// machine type, every public value lives in one of the two inner units and the properties here
    /// only forward to it. Both inner units are created by the constructor and no public member
    /// replaces them, so the forwarding members rely on that constructor having run.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible")]

    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible))]

    [XmlRoot("Generateur_Thermodynamique_Moteur_Gaz_Reversible")]
    public class RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible : RT_Data_Generateur, IRT_Data_Generateur_Instantane, IRT_Data_Generateur
    {
        protected int m_Rdim; // Duplication de la variable car set virtual dans generateu parent non supporte

        /// <summary>
        /// Rdim is stored in this class only; unlike Id_Source_Amont, it is not copied to either
        /// inner unit.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return m_Rdim; }
            // The Min = 1 bound is declared in the attribute only; the setter stores the value as
            // given.
            set { m_Rdim = value; }
        }


        private int m_Id_Source_Amont;

        /// <summary>
        /// The two cascade priorities are kept on this object rather than on the inner units, so
        /// heating and cooling can each rank the machine differently. Both count from 1 per their
        /// attributes.
        /// </summary>
        private int m_Idpriorite_Ch;
        private int m_Idpriorite_Fr;

        private int m_Id_Groupe;

        private RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible m_Generateur_Thermo_MG_Chauffage;
        private RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible m_Generateur_Thermo_MG_Refroidissement;

        /// <summary>
        /// Holds the reversible type as last set. The inner units hold their own heating or cooling
        /// type, which only the Sys_Thermo_MG setter keeps in step with this one.
        /// </summary>
        private E_Systeme_Thermodynamique_Moteur_Gaz_Reversible m_Sys_Thermo_MG;

        /// <summary>
        /// Stored only here; the gas type is not passed to either inner unit.
        /// </summary>
        private E_Combustible_Gaz m_Combustible_Gaz;



        /// <summary>
        /// Catégorie de producteur (<see cref="E_Generateur"/>)
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Catégorie du générateur", Value = "506")]
        public E_Generateur Cat_Gen
        {
            get
            {
                // Cat_Gen has no setter and no field in this class; it is read from the two inner
                // units, which must agree. A mismatch is treated as bad input and throws rather
                // than picking one side.
                if (m_Generateur_Thermo_MG_Chauffage.Cat_Gen != m_Generateur_Thermo_MG_Refroidissement.Cat_Gen)
                    throw new InputDataException("Les deux générateurs composant le générateurs thermodynamique reversible n'ont pas la même valeur de Cat_Gen", this);
                
                return m_Generateur_Thermo_MG_Refroidissement.Cat_Gen; // Chauffage et refroidissement renvoient la même valeur normalement donc on retourne celle de refroidissement
            }
        }

        /// <summary>
        /// Fixed identifier for the reversible machine as a whole. It uses E_Id_FouGen_Mode8, a
        /// different enum from the E_Id_FouGen_Mod6 values given to the inner units in the
        /// constructor.
        /// </summary>
        internal E_Id_FouGen_Mode8 Id_FouGen_Mod { get { return E_Id_FouGen_Mode8.ReversibleGazThermodynamique; } }


        /// <summary>
        /// Indice de priorité de cascadage en chauffage, à partir de 1 (<see cref="int"/>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            // Stored as given; the lower bound of 1 exists only as attribute metadata.
            get { return m_Idpriorite_Ch; }
            set { m_Idpriorite_Ch = value; }
        }

        /// <summary>
        /// Indice de priorité de cascadage en refroidissement, à partir de 1 (<see cref="int"/>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            get { return m_Idpriorite_Fr; }
            set { m_Idpriorite_Fr = value; }
        }
        /// <summary>
        /// Type de source thermodynamique (<see cref="E_Systeme_Thermodynamique_Moteur_Gaz_Reversible"/>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de machine", Value = "1")]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Reversible Sys_Thermo_MG
        {
            get { return m_Sys_Thermo_MG; }
            set
            {
                // The field is written before the type is checked. When the else branch throws,
                // this field already holds the rejected value, while the two inner units keep the
                // machine types they had before.
                m_Sys_Thermo_MG = value;
                // Each reversible machine type is translated into the matching heating type on the
                // heating unit and the matching cooling type on the cooling unit. A new member of
                // the reversible enum needs its own branch here, since any value not listed falls
                // through to the throw.
                if (m_Sys_Thermo_MG == E_Systeme_Thermodynamique_Moteur_Gaz_Reversible.AirExterieur_EauRefroidi_MoteurGaz)
                {
                    m_Generateur_Thermo_MG_Chauffage.Sys_Thermo_MG_Ch = E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.AirExterieur_EauRefroidi_MoteurGaz;
                    m_Generateur_Thermo_MG_Refroidissement.Sys_Thermo_MG_Fr = E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.AirExterieur_EauRefroidi_MoteurGaz;
                }
                else if (m_Sys_Thermo_MG == E_Systeme_Thermodynamique_Moteur_Gaz_Reversible.AirExterieur_AirRecyc_MoteurGaz)
                {
                    m_Generateur_Thermo_MG_Chauffage.Sys_Thermo_MG_Ch = E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.AirExterieur_AirRecyc_MoteurGaz;
                    m_Generateur_Thermo_MG_Refroidissement.Sys_Thermo_MG_Fr = E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.AirExterieur_AirRecyc_MoteurGaz;
                }
                else throw new InputDataException("Le type de machine thermodynamique reversible" + m_Sys_Thermo_MG.ToString() + "n'est pas reconnu", this, "Sys_Thermo");

            }
        }

        /// <summary>
        /// Source amont de la machine (<see cref="int"/>)
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont
        {
            // Only the heating unit is read. The setter writes both units so they stay equal; if
            // one were changed through the internal accessors, this getter would still report the
            // heating value.
            get { return m_Generateur_Thermo_MG_Chauffage.Id_Source_Amont; }
            set { m_Generateur_Thermo_MG_Chauffage.Id_Source_Amont = value;
                  m_Generateur_Thermo_MG_Refroidissement.Id_Source_Amont = value; }
        }

        /// <summary>
        /// Id du groupe sur lequel est le générateur dans une boucle fluide (<see cref="int"/>)
        /// </summary>
        [RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau",Link = "projet/batiment/zone/groupe")]
        [DataMember]
        [RentaRo_Property(Value = "0", Min = "0")]
        public int Id_Groupe
        {
            // 0 is both the default and the minimum.
            get { return m_Id_Groupe; }
            set { m_Id_Groupe = value; }
        }



        /// <summary>
        /// Type de combustible gaz (<see cref="E_Combustible_Gaz"/>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz
        {
            // Stored as given, with no check against the enum's defined members.
            get { return m_Combustible_Gaz; }
            set { m_Combustible_Gaz = value; }
        }




        #region -------- Methodes chauffage --------


        /// <summary>
        /// Statut des données rentrées pour le mode chauffage (<see cref="E_Existe_Valeur_Certifiee"></see>)
        /// </summary>
        [RentaRo_Group("Chauffage")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage", Value = "0")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            // Every property in this region forwards to the heating unit and keeps no copy in this
            // class.
            get { return m_Generateur_Thermo_MG_Chauffage.Statut_Donnee_PC; }
            set
            {
                this.m_Generateur_Thermo_MG_Chauffage.Statut_Donnee_PC = value;
            }
        }

  
        /// <summary>
        /// Position de la température aval de la machine thermodynamique en mode chauffage <see cref="E_Temperatures_Aval_Air_Exterieur_Eau_Ch"></see>
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Eau_Ch Theta_Aval_Air_Exterieur_Eau_Ch
        {
            // The air/water and air/recycled-air temperature positions are both stored on the
            // heating unit, whatever Sys_Thermo_MG holds; this class does not choose which pair
            // applies.
            get { return m_Generateur_Thermo_MG_Chauffage.Theta_Aval_Air_Exterieur_Eau_Ch; }
            set
            {
                m_Generateur_Thermo_MG_Chauffage.Theta_Aval_Air_Exterieur_Eau_Ch = value;
            }
        }

        /// <summary>
        /// Position de la température amont de la machine thermodynamique en mode chauffage <see cref="E_Temperatures_Amont_Air_Exterieur_Eau_Ch"></see>
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Eau_Ch Theta_Amont_Air_Exterieur_Eau_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Theta_Amont_Air_Exterieur_Eau_Ch; }
            set
            {
                m_Generateur_Thermo_MG_Chauffage.Theta_Amont_Air_Exterieur_Eau_Ch = value;
            }
        }

        /// <summary>
        /// Position de la température aval de la machine thermodynamique en mode chauffage <see cref="E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch"></see>
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch Theta_Aval_Air_Exterieur_Air_Recycle_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle_Ch; }
            set
            {
                m_Generateur_Thermo_MG_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle_Ch = value;
            }
        }

        /// <summary>
        /// Position de la température amont de la machine thermodynamique en mode chauffage <see cref="E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch"></see>
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch Theta_Amont_Air_Exterieur_Air_Recycle_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle_Ch; }
            set
            {
                m_Generateur_Thermo_MG_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle_Ch = value;
            }
        }


        /// <summary>
        /// Matrice GUE pour le mode Chauffage (<see cref="double[,]"></see>)
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances en chauffage", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] GUE_Ch
        {
            // Forwards to Performance on the heating unit. The cooling unit's member of the same
            // name holds the EER matrix, so the two modes are told apart only by which unit is
            // used.
            get { return m_Generateur_Thermo_MG_Chauffage.Performance; }
            set
            {
                m_Generateur_Thermo_MG_Chauffage.Performance = value;
            }
        }

        /// <summary>
        /// XmlSerializer cannot write a double[,], so the matrix property is XmlIgnore and this
        /// string property carries it in the XML under the element name GUE_Ch. It is hidden from
        /// designers and editor completion because it only serves serialization.
        /// </summary>
        [XmlElement("GUE_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GUE_Ch_DTO
        {
            // A new Outils_Data is created on every get and set; the conversion reads and writes
            // the heating unit's matrix through GUE_Ch.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.GUE_Ch); }
            // Assigning the string replaces the whole performance matrix of the heating unit.
            set { this.GUE_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des Statuts de certifications ou preuves pour le mode Chauffage (<see cref="double[,]"></see>)
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Statut_COR_Ch
        {
            // Each entry is limited by the attribute to 0, 1 or 2, where 1 marks a certified cell
            // and 2 a justified one.
            get { return m_Generateur_Thermo_MG_Chauffage.Statut_COR; }
            set
            {
                m_Generateur_Thermo_MG_Chauffage.Statut_COR = value;
            }
        }

        [XmlElement("Statut_COR_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Statut_COR_Ch_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Statut_COR_Ch); }
            set { this.Statut_COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Puissance(s) absorbée(s) en gaz à pleine charge en chauffage (<see cref="double[,]"></see>)
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées en gaz à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Pabs; }
            set
            {
                m_Generateur_Thermo_MG_Chauffage.Pabs = value;
            }
        }

        [XmlElement("Pabs_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_Ch_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Ch); }
            set { this.Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Puissance(s) électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage (<see cref="double[,]"></see>)
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_uext_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Paux_uext; }
            set
            {
                m_Generateur_Thermo_MG_Chauffage.Paux_uext = value;
            }
        }

        [XmlElement("Paux_uext_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Paux_uext_Ch_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Paux_uext_Ch); }
            set { this.Paux_uext_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Statut de la valeur pivot pour le mode chauffage (<see cref="RT_Valeur_Declaree_Defaut"/>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Statut_Val_GUE_Pivot; }
            set { m_Generateur_Thermo_MG_Chauffage.Statut_Val_GUE_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot GUE (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Pivot
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Val_GUE_Pivot; }
            set { m_Generateur_Thermo_MG_Chauffage.Val_GUE_Pivot = value; }
        }


        /// <summary>
        /// Valeur pivot de la puissance absorbée en gaz à pleine charge en chauffage (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Pivot_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Val_Pabs_Pivot; }
            set { m_Generateur_Thermo_MG_Chauffage.Val_Pabs_Pivot = value; }
        }

        /// <summary>
        /// Statut de la valeur pivot de Paux en chauffage (<see cref="RT_Valeur_Declaree_Defaut"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Statut_Val_Paux_uext_Pivot; }
            set { m_Generateur_Thermo_MG_Chauffage.Statut_Val_Paux_uext_Pivot = value; }
        }


        /// <summary>
        /// Valeur pivot de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_uext_Pivot_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Val_Paux_uext_Pivot; }
            set { m_Generateur_Thermo_MG_Chauffage.Val_Paux_uext_Pivot = value; }
        }
        /// <summary>
        /// Statut de la saisie de la puissance absorbée par les unités intérieures en chauffage (<see cref="RT_Valeur_Declaree_Defaut"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Statut_Paux_uint; }
            set { m_Generateur_Thermo_MG_Chauffage.Statut_Paux_uint = value; }
        }
        /// <summary>
        /// Valeur de la puissance absorbée par les unités intérieures en chauffage (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Paux_uint_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Paux_uint; }
            set { m_Generateur_Thermo_MG_Chauffage.Paux_uint = value; }
        }

        /// <summary>
        /// Limites de fonctionnement du chauffage (<see cref="E_Lim_T"/>)
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage", Value = "0")]
        public E_Lim_T Lim_Theta_Ch
        {
            // Each mode keeps its own temperature-limit behaviour, so heating and cooling can stop
            // under different rules.
            get { return m_Generateur_Thermo_MG_Chauffage.Lim_Theta; }
            set { m_Generateur_Thermo_MG_Chauffage.Lim_Theta = value; }
        }

        /// <summary>
        /// Température maximale en sortie en chauffage (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av
        {
            // This is a heating limit only. The name has no _Ch suffix; the mode comes from the
            // heating unit it forwards to. The matching cooling limits are Theta_Max_Am and
            // Theta_Min_Av.
            get { return m_Generateur_Thermo_MG_Chauffage.Theta_Max_Av; }
            set { m_Generateur_Thermo_MG_Chauffage.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Température minimale en entrée en chauffage (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am
        {
            // Unlike Theta_Max_Av, this has no Min declared, so a negative temperature is
            // accepted.
            get { return m_Generateur_Thermo_MG_Chauffage.Theta_Min_Am; }
            set { m_Generateur_Thermo_MG_Chauffage.Theta_Min_Am = value; }
        }

        /// <summary>
        /// Type de fluide aval du générateur (<see cref="RT_Id_Fl_Amont"/>)
        /// </summary>
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Constant: the upstream fluid type is always Eau. It has no setter and no DataMember,
            // so it is never read from input.
            get { return RT_Id_Fl_Amont.Eau; }
        }

        /// <summary>
        /// Type de fonctionnement du moteur en chauffage (<see cref="E_Fonctionnement_Moteur"/>)
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property(Title = "Type de fonctionnement du moteur en chauffage", Value = "1")]
        public E_Fonctionnement_Moteur Fonct_Moteur_Ch
        {
            // The engine operating type is set per mode; heating and cooling may differ.
            get { return m_Generateur_Thermo_MG_Chauffage.Fonct_Moteur; }
            set { m_Generateur_Thermo_MG_Chauffage.Fonct_Moteur = value; }
        }

        /// <summary>
        /// Statut des données du fonctionnement continu en chauffage (<see cref="E_Valeur_Certifie_Justifiee_Defaut"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en chauffage", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Statut_CP; }
            set { m_Generateur_Thermo_MG_Chauffage.Statut_CP = value; }
        }

        /// <summary>
        /// Taux de charge minimal de fonctionnement en continu à pleine charge en chauffage(<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            // A load ratio between 0 and 1. For example, 0.3 places the continuous-operation limit
            // at 30% of full load.
            get { return m_Generateur_Thermo_MG_Chauffage.LRcontmin; }
            set { m_Generateur_Thermo_MG_Chauffage.LRcontmin = value; }
        }

        /// <summary>
        /// Facteur de correction de la performance en fonction de la charge en chauffage à LRcontmin (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            // A correction factor bounded between 0 and 2 by the attribute; it applies at the load
            // ratio LRcontmin_Ch.
            get { return m_Generateur_Thermo_MG_Chauffage.CCP_LRcontmin; }
            set { m_Generateur_Thermo_MG_Chauffage.CCP_LRcontmin = value; }
        }

        /// <summary>
        /// Statut de la saisie de Paux0 en chauffage (<see cref="RT_Valeur_Declaree_Defaut"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage", Value = "0", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Paux0_Ch
        {
            // Unlike the other declared/default statuses, which default to 1, this one defaults to
            // 0 with a range of 0 to 2.
            get { return m_Generateur_Thermo_MG_Chauffage.Statut_Paux0; }
            set { m_Generateur_Thermo_MG_Chauffage.Statut_Paux0 = value; }
        }

        /// <summary>
        /// Puissance des auxiliaires à charge nulle en chauffage(<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en chauffage", Unit = "kW", Value = "0", Min = "0")]
        public double Paux0_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Paux0; }
            set { m_Generateur_Thermo_MG_Chauffage.Paux0 = value; }
        }

        /// <summary>
        /// Typologie des émetteurs en chauffage (<see cref="E_Emetteur"/>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Typologie du système d'émission de chaud", Value = "1")]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get { return m_Generateur_Thermo_MG_Chauffage.Typo_Emetteur; }
            set { m_Generateur_Thermo_MG_Chauffage.Typo_Emetteur = value; }
        }




        #endregion

        #region -------- Methodes refroidissement --------

        /// <summary>
        /// Etat des données rentrées pour le mode refroidissement (<see cref="E_Existe_Valeur_Certifiee"></see>)
        /// </summary>
        [RentaRo_Group("Refroidissement")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en refroidissement", Value = "0")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
        {
            // Every property in this region forwards to the cooling unit and keeps no copy in this
            // class.
            get { return m_Generateur_Thermo_MG_Refroidissement.Statut_Donnee_PC; }
            set
            {
                m_Generateur_Thermo_MG_Refroidissement.Statut_Donnee_PC = value;
            }
        }

        /// <summary>
        /// Position de la température aval de la machine thermodynamique en mode refroidissement <see cref="E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr"></see>
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Aval_Air_Exterieur_Eau_Fr
        {
            // As in heating, both the air/water and the air/recycled-air positions are stored on
            // the cooling unit regardless of the machine type.
            get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Aval_Air_Exterieur_Eau_Fr; }
            set
            {
                m_Generateur_Thermo_MG_Refroidissement.Theta_Aval_Air_Exterieur_Eau_Fr = value;
            }
        }

        /// <summary>
        /// Position de la température amont de la machine thermodynamique en mode refroidissement <see cref="E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr"></see>
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en refroidissement", Value = "1")]
        public E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Amont_Air_Exterieur_Eau_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Amont_Air_Exterieur_Eau_Fr; }
            set
            {
                m_Generateur_Thermo_MG_Refroidissement.Theta_Amont_Air_Exterieur_Eau_Fr = value;
            }
        }

        /// <summary>
        /// Position de la température aval de la machine thermodynamique en mode refroidissement <see cref="E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr"></see>
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en refroidissement", Value = "1")]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr; }
            set
            {
                m_Generateur_Thermo_MG_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value;
            }
        }


        /// <summary>
        /// Position de la température amont de la machine thermodynamique en mode refroidissement <see cref="E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr"></see>
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr; }
            set
            {
                m_Generateur_Thermo_MG_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value;
            }
        }

        /// <summary>
        /// Matrice EER pour le mode Refroidissement (<see cref="double[,]"></see>)
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances en refroidissement", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] EER
        {
            // Forwards to Performance on the cooling unit; the heating GUE matrix is the same
            // member on the other unit.
            get { return m_Generateur_Thermo_MG_Refroidissement.Performance; }
            set
            {
                m_Generateur_Thermo_MG_Refroidissement.Performance = value;
            }
        }

        /// <summary>
        /// Same string round trip as GUE_Ch_DTO, written under the element name EER and applied to
        /// the cooling unit.
        /// </summary>
        [XmlElement("EER")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string EER_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.EER); }
            set { this.EER = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des Statuts de certifications ou preuves pour le mode Refroidissement (<see cref="double[,]"></see>)
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en refroidissement.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Statut_COR_Fr
        {
            // Same 0, 1 or 2 coding as Statut_COR_Ch, stored on the cooling unit.
            get { return m_Generateur_Thermo_MG_Refroidissement.Statut_COR; }
            set { m_Generateur_Thermo_MG_Refroidissement.Statut_COR = value; }
        }

        [XmlElement("Statut_COR_Fr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Statut_COR_Fr_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Statut_COR_Fr); }
            set { this.Statut_COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Puissance(s) absorbée(s) en gaz à pleine charge en refroidissement (<see cref="double[,]"></see>)
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées en gaz à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Pabs; }
            set { m_Generateur_Thermo_MG_Refroidissement.Pabs = value; }
        }

        [XmlElement("Pabs_Fr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_Fr_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs_Fr); }
            set { this.Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Puissance(s) électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement (<see cref="double[,]"></see>)
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_uext_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Paux_uext; }
            set { m_Generateur_Thermo_MG_Refroidissement.Paux_uext = value; }
        }

        [XmlElement("Paux_uext_Fr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Paux_uext_Fr_DTO
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Paux_uext_Fr); }
            set { this.Paux_uext_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Statut de la valeur pivot pour le mode Refroidissement (<see cref="RT_Valeur_Declaree_Defaut"/>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_EER_Pivot
        {
            // The inner class names this member after GUE in both modes; on the cooling unit it
            // holds the EER pivot status.
            get { return m_Generateur_Thermo_MG_Refroidissement.Statut_Val_GUE_Pivot; }
            set { m_Generateur_Thermo_MG_Refroidissement.Statut_Val_GUE_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot EER (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_EER_Pivot
        {
            // As with the status above, the cooling unit's Val_GUE_Pivot holds the EER pivot
            // value.
            get { return m_Generateur_Thermo_MG_Refroidissement.Val_GUE_Pivot; }
            set { m_Generateur_Thermo_MG_Refroidissement.Val_GUE_Pivot = value; }
        }


        /// <summary>
        /// Valeur pivot de la puissance absorbée en gaz à pleine charge en refroidissement (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Pivot_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Val_Pabs_Pivot; }
            set { m_Generateur_Thermo_MG_Refroidissement.Val_Pabs_Pivot = value; }
        }

        /// <summary>
        /// Statut de la valeur pivot de Paux en refroidissement (<see cref="RT_Valeur_Declaree_Defaut"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Statut_Val_Paux_uext_Pivot; }
            set { m_Generateur_Thermo_MG_Refroidissement.Statut_Val_Paux_uext_Pivot = value; }
        }


        /// <summary>
        /// Valeur pivot de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en refroidissement (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_uext_Pivot_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Val_Paux_uext_Pivot; }
            set { m_Generateur_Thermo_MG_Refroidissement.Val_Paux_uext_Pivot = value; }
        }


        /// <summary>
        /// Statut de la saisie de la puissance absorbée par les unités intérieures en refroidissement (<see cref="RT_Valeur_Declaree_Defaut"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Statut_Paux_uint; }
            set { m_Generateur_Thermo_MG_Refroidissement.Statut_Paux_uint = value; }
        }

        /// <summary>
        /// Valeur de la puissance absorbée par les unités intérieures en refroidissement (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Paux_uint_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Paux_uint; }
            set { m_Generateur_Thermo_MG_Refroidissement.Paux_uint = value; }
        }

        /// <summary>
        /// Limites de fonctionnement du refroidissement (<see cref="E_Lim_T"/>)
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "0")]
        public E_Lim_T Lim_Theta_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Lim_Theta; }
            set { m_Generateur_Thermo_MG_Refroidissement.Lim_Theta = value; }
        }

        /// <summary>
        /// Température maximale en entrée en refroidissement (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner en refroidissement", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am
        {
            // This is a cooling limit only. It forwards to the cooling unit despite the missing
            // _Fr suffix.
            get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Max_Am; }
            set { m_Generateur_Thermo_MG_Refroidissement.Theta_Max_Am = value; }
        }

        /// <summary>
        /// Température minimale en sortie en refroidissement (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner refroidissement", Unit = "°C", Value = "0")]
        public double Theta_Min_Av
        {
            // No Min is declared here either, so negative outlet temperatures pass through
            // unchanged.
            get { return m_Generateur_Thermo_MG_Refroidissement.Theta_Min_Av; }
            set { m_Generateur_Thermo_MG_Refroidissement.Theta_Min_Av = value; }
        }

        /// <summary>
        /// Type de fonctionnement du moteur en refroidissement (<see cref="E_Fonctionnement_Moteur"/>)
        /// </summary>
        [DataMember]
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Type de fonctionnement du moteur en refroidissement", Value = "1")]
        public E_Fonctionnement_Moteur Fonct_Moteur_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Fonct_Moteur; }
            set { m_Generateur_Thermo_MG_Refroidissement.Fonct_Moteur = value; }
        }

        /// <summary>
        /// Statut des données du fonctionnement continu en refroidissement (<see cref="E_Valeur_Certifie_Justifiee_Defaut"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en refroidissement", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Statut_CP; }
            set { m_Generateur_Thermo_MG_Refroidissement.Statut_CP = value; }
        }

        /// <summary>
        /// Taux de charge minimal de fonctionnement en continu à pleine charge en refroidissement(<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en refroidissement", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.LRcontmin; }
            set { m_Generateur_Thermo_MG_Refroidissement.LRcontmin = value; }
        }

        /// <summary>
        /// Facteur de correction de la performance en fonction de la charge en refroidissement à LRcontmin (<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en refroidissement", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.CCP_LRcontmin; }
            set { m_Generateur_Thermo_MG_Refroidissement.CCP_LRcontmin = value; }
        }

        /// <summary>
        /// Statut de la saisie de Paux0 en refroidissement (<see cref="RT_Valeur_Declaree_Defaut"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en refroidissement", Value = "0", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Paux0_Fr
        {
            // Same 0 default and range of 0 to 2 as Statut_Paux0_Ch, on the cooling unit.
            get { return m_Generateur_Thermo_MG_Refroidissement.Statut_Paux0; }
            set { m_Generateur_Thermo_MG_Refroidissement.Statut_Paux0 = value; }
        }

        /// <summary>
        /// Puissance des auxiliaires à charge nulle en refroidissement(<see cref="double"></see>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        public double Paux0_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Paux0; }
            set { m_Generateur_Thermo_MG_Refroidissement.Paux0 = value; }
        }
        /// <summary>
        /// Typologie des émetteurs en refroidissement (<see cref="E_Emetteur"/>)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Typologie du système d'émission de Froid", Value = "1")]
        public E_Emetteur Typo_Emetteur_Fr
        {
            get { return m_Generateur_Thermo_MG_Refroidissement.Typo_Emetteur; }
            set { m_Generateur_Thermo_MG_Refroidissement.Typo_Emetteur = value; }
        }



        #endregion

        // For internal use

        [XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible Generateur_Thermo_MG_Chauffage
        {
            // The calculation reaches the inner units through these accessors. Changes made on the
            // units directly skip the Sys_Thermo_MG mapping, and a Cat_Gen mismatch only shows up
            // when Cat_Gen is read.
            get { return m_Generateur_Thermo_MG_Chauffage; }
        }

        [XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible Generateur_Thermo_MG_Refroidissement
        {
            get { return m_Generateur_Thermo_MG_Refroidissement; }
        }

        /// <summary>
        /// Coordonnées du point pivot en chauffage
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivotCh
        {
            // Read-only, XmlIgnore and without DataMember, so the pivot position is never
            // serialized from this class; it always comes from the heating unit.
            get { return m_Generateur_Thermo_MG_Chauffage.PositionValeurPivot; }
        }

        /// <summary>
        /// Coordonnées du point pivot en refroidissement
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivotFr
        {
            // Same as PositionValeurPivotCh, but read from the cooling unit.
            get { return m_Generateur_Thermo_MG_Refroidissement.PositionValeurPivot; }
        }

        /// <summary>
        /// Constructeur (ne pas appeler)
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible()
        {
            // Both inner units must exist before any forwarding property is used, since none of
            // the getters or setters checks for null.
            m_Generateur_Thermo_MG_Chauffage = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible();
            // Each inner unit gets its own Id_FouGen_Mod: this value for heating and PAC for
            // cooling. No public property here changes them afterwards.
            m_Generateur_Thermo_MG_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mod6.ChaudiereGazMixteCond;

            m_Generateur_Thermo_MG_Refroidissement = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible();
            m_Generateur_Thermo_MG_Refroidissement.Id_FouGen_Mod = E_Id_FouGen_Mod6.PAC;
        }
        ~RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible()
        {
            this.m_Generateur_Thermo_MG_Chauffage = null;
            this.m_Generateur_Thermo_MG_Refroidissement = null;
        }
    }
}
