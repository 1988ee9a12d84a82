/*
 * Presents one double-service heat pump, serving both space heating and domestic hot water (Ecs),
 * as a single input object backed by two non-reversible thermodynamic generator objects, one per
 * service. Nearly every public property forwards to one of the two children. Service-specific
 * values go to a single child, while shared settings are written to both and read back from the
 * heating child. The two-dimensional matrices are kept out of XML and carried instead by string
 * companions converted with Outils_Data. The constructor must create both children before any
 * forwarding property is touched, and Sys_Thermo_ds is the only setter here that rejects input.
 */
using RentaRo;
using RE2020.Entree;
using RE2020.Entree.Gen;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using System.ComponentModel;

namespace RE2020.Data_RE2020.Entree.Gen
{
    /// <summary>
    /// AutoDual has COM generate a dual class interface over the public members, so COM clients can
    /// create the object through the ProgId and reach the forwarding properties by early or late
    /// binding.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_Elec_DoubleService")]

    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec))]

    [DataContract]
    [XmlRoot("T5_Ixbetec_PAC_AirExtrait_Eau")]
    public class RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec: RT_Data_Generateur_Thermodynamique
    {
        #region Propriétés privées

        /// <summary>
        /// Receives every heating-only value and, for shared settings, is the child the getters
        /// read back from; it is created in the constructor with the extract-air plus outdoor-air
        /// to water mode.
        /// </summary>
        RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_generateur_thermodynamique_electrique_chauffage;
        /// <summary>
        /// Receives every Ecs-only value and a copy of each shared setting; it is created in the
        /// constructor with the extract-air to water mode.
        /// </summary>
        RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_generateur_thermodynamique_electrique_ecs;
        /// <summary>
        /// Held only by this object; the children receive mapped enum values from the Sys_Thermo_ds
        /// setter instead of this one.
        /// </summary>
        E_Systeme_Thermodynamique_Electrique_DoubleService m_Sys_Thermo;

        #endregion

        #region Properties

        /// <summary>
        /// Both accessors dereference the fields directly, so any forwarding property used before
        /// the constructor body has created the children throws NullReferenceException.
        /// </summary>
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermodynamique_Electrique_Chauffage => m_generateur_thermodynamique_electrique_chauffage;
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermodynamique_Electrique_Ecs => m_generateur_thermodynamique_electrique_ecs;

        /// <summary>
        /// Index of the object (used for ordering)
        /// </summary>
        public override Int32 Index
        {
            // Reads the heating child only; the setter keeps both children equal, so an index
            // assigned straight to the Ecs child through the internal accessor is not reflected
            // here.
            get => Generateur_Thermodynamique_Electrique_Chauffage.Index; 
            set
            {
                // Both halves get the same index so they stay aligned wherever the index is used
                // for ordering.
                Generateur_Thermodynamique_Electrique_Chauffage.Index = value;
                Generateur_Thermodynamique_Electrique_Ecs.Index = value;
            }
        }

        /// <summary>
        /// Same pattern as Index: the name is read from the heating child and written to both, so
        /// the two halves always share the name set through this property.
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
        public override String Name 
        { 
            get => Generateur_Thermodynamique_Electrique_Chauffage.Name;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Name = value;
                Generateur_Thermodynamique_Electrique_Ecs.Name = value;
            }
        }

        /// <summary>
        /// Forwarded to both children so the heating and Ecs models count the same number of
        /// identical units; the metadata gives a default of 1 and a minimum of 1, but the setter
        /// itself does not enforce it.
        /// </summary>
        [DataMember]
        [RentaRo_Property(
            Title = "Nombre de générateurs identiques",
            Value = "1",
            Min = "1"
        )]
        public override Int32 Rdim
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Rdim;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Rdim = value;
                Generateur_Thermodynamique_Electrique_Ecs.Rdim = value;
            }
        }
        /// <summary>
        /// Not a DataMember, so the chosen system type is not written under the data contract.
        /// </summary>
        [RentaRo_Property(
            Title = "Liste des systèmes thermodynamiques en fonctionnement double service",
            Min = "0"
            )]
        public E_Systeme_Thermodynamique_Electrique_DoubleService Sys_Thermo_ds
        {
            get => m_Sys_Thermo;
            set
            {
                m_Sys_Thermo = value;
                // Both accepted system types give the heating child Sys_Thermo_Ch and the Ecs
                // child Sys_Thermo_Ecs the extract-air to water value. For example,
                // Machine_air_extrait_air_exterieur_eau still yields Machine_air_extrait_eau on
                // both children. Any other value, including an undefined numeric cast, throws
                // InputDataException carrying this object and the property name.
                if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Machine_air_extrait_eau)
                {
                    Generateur_Thermodynamique_Electrique_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Machine_air_extrait_eau;
                    Generateur_Thermodynamique_Electrique_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Machine_air_extrait_eau;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Machine_air_extrait_air_exterieur_eau)
                {
                    Generateur_Thermodynamique_Electrique_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Machine_air_extrait_eau;
                    Generateur_Thermodynamique_Electrique_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Machine_air_extrait_eau;
                }
                else
                    throw new InputDataException($"Le type de pompe à chaleur double service ixbetec {m_Sys_Thermo.ToString()} n'est pas reconnu", this, nameof(Sys_Thermo_ds));
            }
        }

        /// <summary>
        /// Computed and fixed to electricity; XmlIgnore keeps this read-only value out of XML,
        /// since it could not be restored on reading.
        /// </summary>
        [XmlIgnore]
        public override RT_Id_Fl_Amont Id_Fl_Amont => RT_Id_Fl_Amont.Electricite;
        /// <summary>
        /// Written to the heating child only; the Ecs child's priority is set separately through
        /// Idpriorite_Ecs.
        /// </summary>
        [DataMember]
        [RentaRo_Property(
            Title = "Indice de priorité en chauffage",
            Value = "1",
            Min = "1"
        )]
        public Int32 Idpriorite_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Idpriorite_Ch;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Idpriorite_Ch = value;
            }
        }
        /// <summary>
        /// Written to the Ecs child only, independent of the heating priority.
        /// </summary>
        [DataMember]
        [RentaRo_Property(
            Title = "Indice de priorité en Ecs",
            Value = "1",
            Min = "1"
        )]
        public Int32 Idpriorite_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Idpriorite_Ecs;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Idpriorite_Ecs = value;
            }
        }

        /// <summary>
        /// Forwarded to both children so both services draw from the same upstream source; the link
        /// attribute points the editor at the source list under projet/generation/source_amont.
        /// </summary>
        [DataMember]
        [RentaRo_Link(
            Title = "Identifiant de la source amont",
            Link = "projet/generation/source_amont"
        )]
        public override Int32 Id_Source_Amont 
        { 
            get => Generateur_Thermodynamique_Electrique_Chauffage.Id_Source_Amont; 
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Id_Source_Amont=value;
                Generateur_Thermodynamique_Electrique_Ecs.Id_Source_Amont = value;
            }
        }

        /// <summary>
        /// Heating-only status of the full-load performance data; the Ecs child has its own status
        /// through Statut_Donnee_Ecs, and the 0 to 2 range is metadata only.
        /// </summary>
        [RentaRo_Group(
            "Performances à pleine charge"
            )]
        [RentaRo_Property(
            Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage",
            Value = "1",
            Min = "0",
            Max = "2"
        )]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Statut_Donnee;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Statut_Donnee = value;
            }
        }
        /// <summary>
        /// Heating-only choice of source-side temperatures for the extract-air to water
        /// configuration; its downstream counterpart follows.
        /// </summary>
        [RentaRo_Property(
            Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement chauffage",
            Value = "1",
            Min = "0"
        )]
        public E_Temperatures_Amont_Air_Extrait_Eau_Ch Theta_Amont_Air_Extrait_Eau_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Theta_Amont_Air_Extrait_Eau_Ch;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Theta_Amont_Air_Extrait_Eau_Ch = value;
            }
        }
        [RentaRo_Property(
            Title = "Valeurs des températures aval",
            Value = "1",
            Min = "0"
        )]
        public E_Temperatures_Aval_Air_Extrait_Eau_Ch Theta_Aval_Air_Extrait_Eau_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Theta_Aval_Air_Extrait_Eau_Ch;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Theta_Aval_Air_Extrait_Eau_Ch = value;
            }
        }
        /// <summary>
        /// The heating child keeps grids for both configurations at once. This class does not clear
        /// or switch between them when Sys_Thermo_ds changes.
        /// </summary>
        [RentaRo_Property(
            Title = "Valeurs des températures amont pour la machine air extrait - air exterieur / eau en fonctionnement chauffage",
            Value = "1",
            Min = "0"
        )]
        public E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ch Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch = value;
            }
        }
        [RentaRo_Property(
            Title = "Valeurs des températures amont pour la machine air extrait - air exterieur / eau en fonctionnement chauffage",
            Value = "1",
            Min = "0"
        )]
        public E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ch Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch = value;
            }
        }


        /// <summary>
        /// XmlIgnore is needed because XmlSerializer cannot serialize multidimensional arrays; the
        /// matrix is carried in XML by Performance_DTO_Ch.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(
            Title = "Matrice des performances (COP ou EER)",
            Value = "0",
            Min = "0"
        )]
        [RentaRo_Matrix(IsColored = true)]
        public Double[,] Performance_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Performance;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Performance = value;
            }
        }

        /// <summary>
        /// The element is named after the matrix property, so the XML shows Performance_Ch even
        /// though it holds text. Browsable and EditorBrowsable hide this helper from property grids
        /// and IntelliSense.
        /// </summary>
        [XmlElement(nameof(Performance_Ch))]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Performance_DTO_Ch
        {
            // A new Outils_Data is created on each access. The getter converts the current matrix
            // to text. The setter parses the text and assigns it through Performance_Ch, so the
            // result reaches the heating child.
            get => new Outils_Data().ConvertDouble2DArrayToString(Performance_Ch);
            set => Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Heating-only absorbed power at full load in kW; like the performance matrix it is
        /// excluded from XML and carried by its string companion.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(
            Title = "Matrice des puissances absorbées à pleine charge en chauffage",
            Unit = "kW",
            Value = "0",
            Min = "0"
        )]
        [RentaRo_Matrix(IsColored = true)]
        public Double[,] Pabs_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Pabs;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Pabs = value;
            }
        }

        /// <summary>
        /// Serializes Pabs_Ch under that element name through the same text conversion as the
        /// performance matrix.
        /// </summary>
        [XmlElement(nameof(Pabs_Ch))]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Pabs_DTO_Ch
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch);
            set => Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Heating-only per-cell indicators, 1 for certified and 2 for justified according to the
        /// title; the 0 to 2 range is declared as metadata, not checked here.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(
            Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.",
            Value = "0",
            Min = "0",
            Max = "2"
        )]
        [RentaRo_Matrix(IsColored = true)]
        public Double[,] COR_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.COR;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.COR = value;
            }
        }

        /// <summary>
        /// Carries COR_Ch in XML under that element name using the same conversion pair.
        /// </summary>
        [XmlElement(nameof(COR_Ch))]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String COR_DTO_Ch
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(COR_Ch);
            set => COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
        }
        /// <summary>
        /// Heating-only pivot status; the Ecs child keeps its own status through
        /// Statut_Val_Pivot_Ecs.
        /// </summary>
        [RentaRo_Property(
            Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut",
            Value = "1"
        )]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Statut_Val_Pivot;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Statut_Val_Pivot = value;
            }
        }
        /// <summary>
        /// Heating-only declared pivot performance, forwarded unchanged to the heating child.
        /// </summary>
        [RentaRo_Property(
            Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée",
            Value = "0",
            Min = "0"
        )]
        public Double Val_Cop_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Val_Cop;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Val_Cop = value;
            }
        }
        /// <summary>
        /// Heating-only declared pivot absorbed power in kW, forwarded unchanged.
        /// </summary>
        [RentaRo_Property(
            Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée",
            Unit = "kW",
            Value = "0",
            Min = "0"
        )]
        public Double Val_Pabs_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Val_Pabs;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Val_Pabs = value;
            }
        }

        /// <summary>
        /// Heating-only limit mode; the Ecs child has a separate one through Lim_Theta_Ecs.
        /// </summary>
        [RentaRo_Group(
            "Températures limites de fonctionnement"
            )]
        [RentaRo_Property(
            Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage",
            Value = "1"
        )]
        public E_Lim_T Lim_Theta_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Lim_Theta;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Lim_Theta = value;
            }
        }
        /// <summary>
        /// The metadata sets a floor of 0 °C on the downstream maximum; the setter forwards any
        /// value.
        /// </summary>
        [RentaRo_Property(
            Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage",
            Unit = "°C",
            Value = "0",
            Min = "0"
        )]
        public Double Theta_Max_Av_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Theta_Max_Av;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Theta_Max_Av = value;
            }
        }
        /// <summary>
        /// Unlike the downstream limit, no minimum is declared, so the editor metadata allows a
        /// negative upstream cut-off temperature.
        /// </summary>
        [RentaRo_Property(
            Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage",
            Unit = "°C",
            Value = "0"
        )]
        public Double Theta_Min_Am_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Theta_Min_Am;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Theta_Min_Am = value;
            }
        }

        /// <summary>
        /// From here the full-load, limit and matrix properties mirror the heating block, but each
        /// writes only the Ecs child.
        /// </summary>
        [RentaRo_Group(
            "Performances à pleine charge"
            )]
        [RentaRo_Property(
            Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs",
            Value = "1",
            Min = "0",
            Max = "2"
        )]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Statut_Donnee;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Statut_Donnee = value;
            }
        }
        /// <summary>
        /// Ecs-only source-side temperatures for the extract-air to water configuration.
        /// </summary>
        [RentaRo_Property(
            Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement d'Ecs",
            Value = "1",
            Min = "0"
        )]
        public E_Temperatures_Amont_Air_Extrait_Eau_Ecs Theta_Amont_Air_Extrait_Eau_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Theta_Amont_Air_Extrait_Eau_Ecs;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Theta_Amont_Air_Extrait_Eau_Ecs = value;
            }
        }
        [RentaRo_Property(
            Title = "Valeurs des températures aval pour la machine air extrait / eau en fonctionnement d'Ecs",
            Value = "1",
            Min = "0"
        )]
        public E_Temperatures_Aval_Air_Extrait_Eau_Ecs Theta_Aval_Air_Extrait_Eau_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Theta_Aval_Air_Extrait_Eau_Ecs;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Theta_Aval_Air_Extrait_Eau_Ecs = value;
            }
        }

        /// <summary>
        /// Ecs-only grids for the extract-air plus outdoor-air configuration, kept alongside the
        /// extract-air ones regardless of the chosen system type.
        /// </summary>
        [RentaRo_Property(
            Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement d'Ecs",
            Value = "1",
            Min = "0"
        )]
        public E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs = value;
            }
        }
        [RentaRo_Property(
            Title = "Valeurs des températures aval pour la machine air extrait / eau en fonctionnement d'Ecs",
            Value = "1",
            Min = "0"
        )]
        public E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs = value;
            }
        }

        /// <summary>
        /// Excluded from XML for the same multidimensional-array reason; Performance_DTO_Ecs
        /// carries it.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(
            Title = "Matrice des performances (COP ou EER) en ECS",
            Value = "0",
            Min = "0"
        )]
        [RentaRo_Matrix(IsColored = true)]
        public Double[,] Performance_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Performance;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Performance = value;
            }
        }

        /// <summary>
        /// The getter converts the Ecs performance matrix to text, and the setter parses text back
        /// into the Ecs child through Performance_Ecs.
        /// </summary>
        [XmlElement(nameof(Performance_Ecs))]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Performance_DTO_Ecs
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(Performance_Ecs);
            set => Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Ecs-only absorbed power at full load in kW, carried in XML by Pabs_DTO_Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(
            Title = "Matrice des puissances absorbées à pleine charge en Ecs",
            Unit = "kW",
            Value = "0",
            Min = "0"
        )]
        [RentaRo_Matrix(IsColored = true)]
        public Double[,] Pabs_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Pabs;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Pabs = value;
            }
        }

        /// <summary>
        /// Round-trips Pabs_Ecs through a fresh Outils_Data on each access.
        /// </summary>
        [XmlElement(nameof(Pabs_Ecs))]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String Pabs_DTO_Ecs
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ecs);
            set => Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
        }

        /// <summary>
        /// Ecs-only certification and justification indicators, carried in XML by COR_DTO_Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(
            Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.",
            Value = "0",
            Min = "0",
            Max = "2"
        )]
        [RentaRo_Matrix(IsColored = true)]
        public Double[,] COR_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.COR;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.COR = value;
            }
        }

        /// <summary>
        /// Serializes COR_Ecs under that element name through the same conversion pair.
        /// </summary>
        [XmlElement(nameof(COR_Ecs))]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public String COR_DTO_Ecs
        {
            get => new Outils_Data().ConvertDouble2DArrayToString(COR_Ecs);
            set => COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
        }
        /// <summary>
        /// Ecs-only pivot status, independent of the heating one.
        /// </summary>
        [RentaRo_Property(
            Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut",
            Value = "1"
        )]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Statut_Val_Pivot;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Statut_Val_Pivot = value;
            }
        }
        /// <summary>
        /// Ecs-only declared pivot performance, forwarded unchanged to the Ecs child.
        /// </summary>
        [RentaRo_Property(
            Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée",
            Value = "0",
            Min = "0"
        )]
        public Double Val_Cop_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Val_Cop;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Val_Cop = value;
            }
        }
        /// <summary>
        /// Ecs-only declared pivot absorbed power in kW, forwarded unchanged.
        /// </summary>
        [RentaRo_Property(
            Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée",
            Unit = "kW",
            Value = "0",
            Min = "0"
        )]
        public Double Val_Pabs_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Val_Pabs;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Val_Pabs = value;
            }
        }
        /// <summary>
        /// Ecs-only operating-limit block, written to the Ecs child alone.
        /// </summary>
        [RentaRo_Group(
            "Températures limites de fonctionnement"
            )]
        [RentaRo_Property(
            Title = "Arrêt de la machine dû aux limites des températures des sources en ecs",
            Value = "1"
        )]
        public E_Lim_T Lim_Theta_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Lim_Theta;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Lim_Theta = value;
            }
        }
        /// <summary>
        /// As for heating, a 0 °C floor is declared only as metadata.
        /// </summary>
        [RentaRo_Property(
            Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs",
            Unit = "°C",
            Value = "0",
            Min = "0"
        )]
        public Double Theta_Max_Av_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Theta_Max_Av;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Theta_Max_Av = value;
            }
        }
        /// <summary>
        /// No minimum is declared, so a negative upstream cut-off is accepted by the metadata.
        /// </summary>
        [RentaRo_Property(
            Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs",
            Unit = "°C",
            Value = "0"
        )]
        public Double Theta_Min_Am_Ecs
        {
            get => Generateur_Thermodynamique_Electrique_Ecs.Theta_Min_Am;
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Theta_Min_Am = value;
            }
        }
        /// <summary>
        /// Despite the _Ch suffix, this and the part-load properties up to Taux_Ch are shared. Each
        /// setter writes both children, while the getter reads only the heating child.
        /// </summary>
        [RentaRo_Group(
            "Fonctionnement à charge réelle"
            )]
        [RentaRo_Property(
            Title = "Statut de la définition des performances à charge partielle",
            Value = "1",
            Min = "0",
            Max = "2"
        )]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Valeur_Declaree_Defaut;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Valeur_Declaree_Defaut = value;
                Generateur_Thermodynamique_Electrique_Ecs.Valeur_Declaree_Defaut = value;
            }
        }
        /// <summary>
        /// One compressor mode for both services, since the setter writes both children.
        /// </summary>
        [RentaRo_Property(
            Title = "Type de fonctionnement du compresseur",
            Value = "1",
            Min = "0",
            Max = "2"
        )]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Fonctionnement_Compresseur;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Fonctionnement_Compresseur = value;
                Generateur_Thermodynamique_Electrique_Ecs.Fonctionnement_Compresseur = value;
            }
        }
        /// <summary>
        /// Shared status for continuous-operation values, written to both children.
        /// </summary>
        [RentaRo_Property(
            Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu",
            Value = "1",
            Min = "0",
            Max = "2"
        )]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Statut_Fonctionnement_Continu;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Statut_Fonctionnement_Continu = value;
                Generateur_Thermodynamique_Electrique_Ecs.Statut_Fonctionnement_Continu = value;
            }
        }
        /// <summary>
        /// Shared minimum load ratio; the metadata bounds it to 0 to 1, for example 0.3 for thirty
        /// percent load, but the setter does not enforce this.
        /// </summary>
        [RentaRo_Property(
            Title = "Taux minimal de charge en fonctionnement continu",
            Value = "0",
            Min = "0",
            Max = "1"
        )]
        public Double LRcontmin_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.LRcontmin;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.LRcontmin = value;
                Generateur_Thermodynamique_Electrique_Ecs.LRcontmin = value;
            }
        }
        /// <summary>
        /// Shared performance correction at LRcontmin, written to both children so both services
        /// apply the same part-load correction.
        /// </summary>
        [RentaRo_Property(
            Title = "Correction performance en fonction de la charge à LRcontmin",
            Value = "0",
            Min = "0",
            Max = "2"
        )]
        public Double CCP_LRcontmin_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.CCP_LRcontmin;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.CCP_LRcontmin = value;
                Generateur_Thermodynamique_Electrique_Ecs.CCP_LRcontmin = value;
            }
        }
        /// <summary>
        /// Shared status of the auxiliary share below, copied to both children.
        /// </summary>
        [RentaRo_Property(
            Title = "Statut du Taux en Chauffage",
            Value = "0",
            Min = "0",
            Max = "2"
        )]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Statut_Taux;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Statut_Taux = value;
                Generateur_Thermodynamique_Electrique_Ecs.Statut_Taux = value;
            }
        }
        /// <summary>
        /// Shared fraction of total electric power taken by auxiliaries. For example, 0.1 means a
        /// tenth of the machine's electric power goes to auxiliaries in both service models.
        /// </summary>
        [RentaRo_Property(
            Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage",
            Value = "0",
            Min = "0",
            Max = "1"
        )]
        public Double Taux_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Taux;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Taux = value;
                Generateur_Thermodynamique_Electrique_Ecs.Taux = value;
            }
        }
        /// <summary>
        /// Heating-only emitter type; the Ecs child keeps whatever emitter type it was constructed
        /// with.
        /// </summary>
        [RentaRo_Property(
            Title = "Typologies du système d'émission pour le chaffage",
            Value = "1",
            Min = "0",
            Max = "4"
        )]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get => Generateur_Thermodynamique_Electrique_Chauffage.Typo_Emetteur;
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Typo_Emetteur = value;
            }
        }

        #endregion

        #region Constructeurs/Destructeurs

        /// <summary>
        /// Constructeur de l'objet
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec() : base()
        {
            // The children are created only after the base constructor has run, so the base
            // constructor must not use the overridden forwarding properties.
            m_generateur_thermodynamique_electrique_chauffage = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            // This must follow the line above because Name resolves to the override, which reads
            // the heating child. The assignment therefore gives the heating child its own current
            // name.
            Generateur_Thermodynamique_Electrique_Chauffage.Name = Name;
            // The heating child's mode is the extract-air plus outdoor-air to water machine, while
            // the Ecs child below gets extract-air to water. The Sys_Thermo_ds setter changes
            // Sys_Thermo_Ch and Sys_Thermo_Ecs but never these modes.
            Generateur_Thermodynamique_Electrique_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode7.Machine_air_extrait_air_exterieur_eau;
            m_generateur_thermodynamique_electrique_ecs = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            // Because Name reads the heating child, this copies the heating child's default name
            // into the Ecs child, so both start with the same name.
            Generateur_Thermodynamique_Electrique_Ecs.Name=Name;
            Generateur_Thermodynamique_Electrique_Ecs.Id_FouGen_Mod = E_Id_FouGen_Mode7.Machine_air_extrait_eau;
            
        }

        /// <summary>
        /// Destructeur de l'objet
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec()
        {
            // Drops the references to both children when the object is finalized; no other cleanup
            // is done here.
            m_generateur_thermodynamique_electrique_chauffage = null;
            m_generateur_thermodynamique_electrique_ecs = null;
        }

        #endregion
    }
}
