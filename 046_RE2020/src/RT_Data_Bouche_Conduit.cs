/*
 * Holds the input data for one mechanical-ventilation terminal and duct. It groups the duct
 * surfaces, the leakage class and Cdep choice, the thermal resistances of the duct parts outside
 * the heated volume, and the specific extract (rep) and supply (souf) airflows for each operating
 * case. The class is a DataContract, so DataContractSerializer writes only the [DataMember]
 * properties; Id_Systeme_Mecanique and Emetteur_Collection carry none. Emetteur_Collection is
 * instead described by XmlArray attributes. No code here reads, combines or checks the values; the
 * RentaRo attributes carry titles, units, bounds and groups as text.
 */
using System;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;



namespace RE2020
{
	/// <summary>
	/// Description d'une bouche-conduit de ventilation mécanique.
	/// </summary>
	[DataContract]
    [KnownType(typeof(RT_Data_Bouche_Conduit))]
	public class RT_Data_Bouche_Conduit : RT_Data_Objet_Base
	{
        #region membres
        /// <summary>
        /// Backing store for Emetteur_Collection. The constructor fills it with an empty collection
        /// and the finalizer clears it. The setter can replace it with any instance, including
        /// null.
        /// </summary>
        private RT_Data_Emetteur_Collection m_Emetteur_Collection ;
        #endregion

        #region property
        /// <summary>
        /// Value on RentaRo_Property holds the screen default as text. The auto-properties
        /// here are not initialised from it, so a new instance starts every number at 0 and every
        /// enum at its zero member.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de bouche", Value = "0")]
        public E_Type_Bouche Type_Bouche_Conduit
        {
            get; 
            set ;
        }

        /// <summary>
        /// Cdep is the enum choice of the coefficient. Cdep_Value further down holds a numeric
        /// coefficient, which its Title says comes from an ATec or an equivalent document.
        /// </summary>
        [RentaRo_Group("Caractéristiques du conduit")]
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de dépassement associé aux bouches de ventilation", Value = "1")]
        public E_Ventil_Deperdition Cdep
        {
            get;
            set;
        }
        /// <summary>
        /// Each duct side has a pair of values: an enum choosing how the surface value is given
        /// (valeur_surface_conduit_rep or _souf) and the surface itself in m2 (A_cond_rep or
        /// A_cond_souf). rep is the reprise side and souf the soufflage side, as the Titles state.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Choix de valeur de surface de conduit de reprise", Value = "0")]
        public E_type_valeur_surface_conduit valeur_surface_conduit_rep
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Choix de valeur de surface de conduit de soufflage", Value = "0")]
        public E_type_valeur_surface_conduit valeur_surface_conduit_souf
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Surface des conduits de reprise", Value = "0", Unit = "m2", Min = "+infini")]
        public double A_cond_rep
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Surface des conduits de soufflage", Value = "0", Unit = "m2", Min = "+infini")]
        public double A_cond_souf
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Valeur du Cdep issu de l'ATec ou équivalent", Value = "0", Min = "0")]
        public double Cdep_Value
        {
            get;
            set;
        }
        /// <summary>
        /// The Title lists the network classes A, B, C and D, but the value is stored as the
        /// E_Classe_Etancheite enum and not as text.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Classe d'étancheite du réseau (A,B,C,D)", Value = "0")]
        public E_Classe_Etancheite Classe_Etancheite
        {
            get;
            set;
        }
        /// <summary>
        /// Ratfuitevc has a lower bound of 0 in its attribute and no upper bound, although its
        /// Title calls it a ratio.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Ratio des fuites en volume chauffé", Value = "0", Min = "0")]
        public double Ratfuitevc
        {
            get;
            set;
        }
        /// <summary>
        /// Type_Regul_Non_Res and Cndbnr_Value apply to non-residential buildings, and
        /// Type_Regul_Res to residential ones. The Title of Cndbnr_Value describes it as a
        /// flow-reduction coefficient taken from an Avis Technique or an equivalent certification.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de régulation en non résidentiel", Value = "0")]
        public E_Type_Regulation_Ventilation_Non_Residentiel Type_Regul_Non_Res
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de réduction des débits en non résidentiel issus de procédures d’Avis Technique ou de certifications équivalentes", Value = "0", Min = "0")]
        public double Cndbnr_Value
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Type de régulation en résidentiel", Value = "0")]
        public E_Type_Regulation_Ventilation_Residentiel Type_Regul_Res
        {
            get;
            set;
        }
        /// <summary>
        /// R_rep and R_souf carry the same Title and unit (m2.K/W). Only the property name tells
        /// the reprise network from the soufflage network.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Résistance thermique de la partie des réseaux située hors volume chauffé", Value = "0", Unit = "m2.K/W", Min = "0")]
        public double R_rep
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Résistance thermique de la partie des réseaux située hors volume chauffé", Value = "0", Unit = "m2.K/W", Min = "0")]
        public double R_souf
        {
            get;
            set;
        }

        /// <summary>
        /// The specific flows come in sets, each with a reprise and a soufflage value in m3/h:
        /// occupied and unoccupied for non-residential use, and peak (pointe) and base for
        /// residential use. Further down comes a CTA set with an active mode (CH) and neutral-zone
        /// occupied and unoccupied values. The first property of each pair repeats the same group
        /// title.
        /// </summary>
        [RentaRo_Group("Bouche-Conduit reliée à un système simple flux, double flux ou hybride: Débits volumiques spécifiques")]
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en occupation en non résidentiel", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_rep_occ
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en inoccupation en non résidentiel", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_rep_inocc
        {
            get;
            set;
        }


        [RentaRo_Group("Bouche-Conduit reliée à un système simple flux, double flux ou hybride: Débits volumiques spécifiques")]
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel soufflé en occupation en non résidentiel", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_souf_occ
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel soufflé en inoccupation en non résidentiel", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_souf_inocc
        {
            get;
            set;
        }

        /// <summary>
        /// The residential pointe and base flows are read alongside the non-residential occ and
        /// inocc flows above. A new instance leaves all of them at 0.
        /// </summary>
        [RentaRo_Group("Bouche-Conduit reliée à un système simple flux, double flux ou hybride: Débits volumiques spécifiques")]
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en pointe en résidentiel", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_rep_pointe
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en base en résidentiel", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_rep_base
        {
            get;
            set;
        }
        [RentaRo_Group("Bouche-Conduit reliée à un système simple flux, double flux ou hybride: Débits volumiques spécifiques")]
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel soufflé en pointe en résidentiel", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_souf_pointe
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel soufflé en base en résidentiel", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_souf_base
        {
            get;
            set;
        }

        /// <summary>
        /// Per the Titles, Qv_souf_CH includes both fresh air and recirculated air. The two ZN
        /// values are the minimum fresh-air supply in occupied and unoccupied periods.
        /// </summary>
        [RentaRo_Group("Bouche-Conduit reliée à une CTA (DAC, DAC-TV ou DAV): Débits volumiques spécifiques")]
        [DataMember]
        [RentaRo_Property(Title = "Débit de soufflage en mode actif (air neuf et recyclage)", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_souf_CH
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Débit de soufflage en zone neutre en occupation (débit d'air neuf minimal)", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_souf_ZN_occ
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Débit de soufflage en zone neutre en inoccupation (débit d'air neuf minimal)", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_souf_ZN_inocc
        {
            get;
            set;
        }


        /// <summary>
        /// Per the Titles, Qv_rep_CH includes the recirculated flow. The ZN values are the minimum
        /// flow extracted by the central unit in occupied and unoccupied periods.
        /// </summary>
        [RentaRo_Group("Bouche-Conduit reliée à une CTA (DAC, DAC-TV ou DAV): Débits volumiques spécifiques")]
        [DataMember]
        [RentaRo_Property(Title = "Débit de reprise en mode actif (débit de recyclage inclus)", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_rep_CH
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Débit de reprise en zone neutre en occupation (débit minimal extrait par la centrale)", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_rep_ZN_occ
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Débit de reprise en zone neutre en inoccupation (débit minimal extrait par la centrale)", Value = "0", Unit = "m3/h", Min = "0")]
        public double Qv_rep_ZN_inocc
        {
            get;
            set;
        }
        /// <summary>
        /// Id_Systeme_Mecanique is an index into the list at the path given by RentaRo_Link, and it
        /// names the CTA or fan this terminal is attached to. It has no DataMember, so
        /// DataContractSerializer leaves it out, and a new instance holds 0.
        /// </summary>
        [RentaRo_Group("Système de ventilation mécanique associé à cette bouche - conduit")]
        [RentaRo_Link(Title = "Index du système mécanique (CTA / Ventilateur) associé à cette bouche", Link = "projet/batiment/zone/ventilation_mecanique")]
        public int Id_Systeme_Mecanique
        {
            get;
            set;
        }
        #endregion

        #region metthod
        /// <summary>
        /// These attributes make XmlSerializer write the collection as one array element whose
        /// items are named Emetteur and typed RT_Data_Emetteur. After null is assigned, the getter
        /// returns null until a new collection is set.
        /// </summary>
        [XmlArrayItem(ElementName = "Emetteur", Type = typeof(RT_Data_Emetteur))]
        [XmlArray]
        public RT_Data_Emetteur_Collection Emetteur_Collection
        {
            get
            {
                return m_Emetteur_Collection;
            }
            set
            {
                m_Emetteur_Collection = value;
            }
        }

        /// <summary>
        /// The two rafnoc flows apply when the ventilation unit or CTA provides cooling by
        /// mechanical over-ventilation. Unlike the other flows, their attributes give no Unit and
        /// no Min.
        /// </summary>
        [RentaRo_Group("rafraichissement par surventilation mécanique")]
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique repris lorsque le dispositif de ventilation ou la CTA intègre une fonction de rafraichissement par surventilation mécanique", Value = "0")]
        public double Qspec_rep_rafnoc
        {
            get;
            set;
        }
        [RentaRo_Group("rafraichissement par surventilation mécanique")]
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique soufflé lorsque le dispositif de ventilation ou la CTA intègre une fonction de rafraichissement par surventilation mécanique", Value = "0")]
        public double Qspec_souf_rafnoc
        {
            get;
            set;
        }

        #endregion

        #region constructeur
        /// <summary>
        /// Creating the collection here means Emetteur_Collection is non-null on every new
        /// instance, so callers can add emitters straight away.
        /// </summary>
        public RT_Data_Bouche_Conduit()
        {
            m_Emetteur_Collection = new RT_Data_Emetteur_Collection();
        }

        /// <summary>
        /// Runs only when the garbage collector reclaims the instance, and it only drops the
        /// reference to the emitter collection.
        /// </summary>
        ~RT_Data_Bouche_Conduit()
        {
            m_Emetteur_Collection = null;
        }
        #endregion
    }
}
