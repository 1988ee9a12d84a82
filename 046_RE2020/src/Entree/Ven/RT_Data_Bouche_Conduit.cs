/*
 * Describes one ventilation outlet and its duct network. It records the outlet type, duct surfaces
 * and how each surface value is chosen, a leakage coefficient and airtightness class, and
 * regulation types for residential and non-residential use. It also holds the thermal resistances
 * of duct parts outside the heated volume and the specific airflows the outlet returns and
 * supplies. The airflows fall into three titled sets: simple/double-flow or hybrid systems, air
 * handling units with active and neutral-zone values, and night over-ventilation cooling. The
 * outlet links to a mechanical system by index and owns an emitter collection that its constructor
 * creates. RT_Data_Bouche_Conduit_Collection keeps these objects in order and returns them typed.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RentaRo;
using RentaRo.Extensions;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Entree.Emi;

namespace RE2020.Entree.Ven
{
    #region Données bouche_conduit

    [DataContract]
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Ven.RT_Data_Bouche_Conduit")]
    [KnownType(typeof(RT_Data_Bouche_Conduit))]

    public class RT_Data_Bouche_Conduit : RE2020.RT_Data_Objet_Base
    {
        #region "Variables membres"
        /// <summary>
        /// The constructor fills this field, so a newly built object starts with an empty emitter
        /// collection rather than null.
        /// </summary>
        private RT_Data_Emetteur_Collection m_Emetteur_Collection;

        /// <summary>
        /// No code in this class applies the attribute's Value string to the property. That
        /// includes Cdep, whose Value reads 1 while the other enums read 0.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Type de bouche", Value = "0")]
        [DataMember]
        public E_Type_Bouche Type_Bouche_Conduit { get; set; }

        /// <summary>
        /// Cdep selects how the coefficient is given. Cdep_Value holds the figure that its title
        /// attributes to an ATec or equivalent.
        /// </summary>
        [RentaRo_GroupAttribute("Caractéristiques du conduit")]
        [RentaRo_PropertyAttribute(Title = "Coefficient de dépassement associé aux bouches de ventilation", Value = "1")]
        [DataMember]
        public E_Ventil_Deperdition Cdep { get; set; }

        /// <summary>
        /// Each choice enum pairs with one surface below: valeur_surface_conduit_rep with
        /// A_cond_rep for the return ducts, and valeur_surface_conduit_souf with A_cond_souf for
        /// the supply ducts.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Choix de valeur de surface de conduit de reprise", Value = "0")]
        [DataMember]
        public E_type_valeur_surface_conduit valeur_surface_conduit_rep { get; set; }

        [RentaRo_PropertyAttribute(Title = "Choix de valeur de surface de conduit de soufflage", Value = "0")]
        [DataMember]
        public E_type_valeur_surface_conduit valeur_surface_conduit_souf { get; set; }
        
        /// <summary>
        /// Duct surfaces are in m2, one per side. Like every property here they are plain
        /// auto-properties, and their setters do no range check.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Surface des conduits de reprise", Value = "0", Min = "+infini", Unit = "m2")]
        [DataMember]
        public double A_cond_rep { get; set; }

        [RentaRo_PropertyAttribute(Title = "Surface des conduits de soufflage", Value = "0", Min = "+infini", Unit = "m2")]
        [DataMember]
        public double A_cond_souf { get; set; }

        [RentaRo_PropertyAttribute(Title = "Valeur du Cdep issu de l'ATec ou équivalent", Value = "0", Min = "0")]
        [DataMember]
        public double Cdep_Value { get; set; }

        /// <summary>
        /// Classe_Etancheite and Ratfuitevc together describe leakage: the network's airtightness
        /// class, which the title gives as A to D, and the ratio of leaks located in the heated
        /// volume.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Classe d'étancheite du réseau (A,B,C,D)", Value = "0")]
        [DataMember]
        public E_Classe_Etancheite Classe_Etancheite { get; set; }

        [RentaRo_PropertyAttribute(Title = "Ratio des fuites en volume chauffé", Value = "0", Min = "0")]
        [DataMember]
        public double Ratfuitevc { get; set; }


        /// <summary>
        /// Two regulation types sit side by side: this one for non-residential use and
        /// Type_Regul_Res for residential use. Cndbnr_Value carries the flow-reduction coefficient
        /// for the non-residential case, taken from an Avis Technique or an equivalent
        /// certification.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Type de régulation en non résidentiel", Value = "0")]
        [DataMember]
        public E_Type_Regulation_Ventilation_Non_Residentiel Type_Regul_Non_Res { get; set; }


        [RentaRo_PropertyAttribute(Title = "Coefficient de réduction des débits en non résidentiel issus de procédures d’Avis Technique ou de certifications équivalentes", Value = "0", Min = "0")]
        [DataMember]
        public double Cndbnr_Value { get; set; }

       

        [RentaRo_PropertyAttribute(Title = "Type de régulation en résidentiel", Value = "0")]
        [DataMember]
        public E_Type_Regulation_Ventilation_Residentiel Type_Regul_Res { get; set; }

        /// <summary>
        /// R_rep and R_souf have the same title, so only the property name separates the
        /// return-side resistance from the supply-side one.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Résistance thermique de la partie des réseaux située hors volume chauffé", Value = "0", Unit = "m2.K/W", Min = "0")]
        [DataMember]
        public double R_rep { get; set; }

        [RentaRo_PropertyAttribute(Title = "Résistance thermique de la partie des réseaux située hors volume chauffé", Value = "0", Unit = "m2.K/W", Min = "0")]
        [DataMember]
        public double R_souf { get; set; }

        #region "Bouche-Conduit reliée à un système simple flux, double flux ou hybride: Débits volumiques spécifiques"

        /// <summary>
        /// Non-residential flows come as occupied/unoccupied pairs and residential flows as
        /// peak/base pairs, each for return (rep) and supply (souf). The group attribute is placed
        /// on the first property of each titled pair.
        /// </summary>
        [RentaRo_GroupAttribute("Bouche-Conduit reliée à un système simple flux, double flux ou hybride: Débits volumiques spécifiques")]
        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel repris en occupation en non résidentiel", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_rep_occ { get; set; }

        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel repris en inoccupation en non résidentiel", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_rep_inocc { get; set; }

        [RentaRo_GroupAttribute("Bouche-Conduit reliée à un système simple flux, double flux ou hybride: Débits volumiques spécifiques")]
        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel soufflé en occupation en non résidentiel", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_souf_occ { get; set; }

        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel soufflé en inoccupation en non résidentiel", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_souf_inocc { get; set; }

        [RentaRo_GroupAttribute("Bouche-Conduit reliée à un système simple flux, double flux ou hybride: Débits volumiques spécifiques")]
        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel repris en pointe en résidentiel", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_rep_pointe { get; set; }

        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel repris en base en résidentiel", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_rep_base { get; set; }

        [RentaRo_GroupAttribute("Bouche-Conduit reliée à un système simple flux, double flux ou hybride: Débits volumiques spécifiques")]
        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel soufflé en pointe en résidentiel", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_souf_pointe { get; set; }

        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel soufflé en base en résidentiel", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_souf_base { get; set; }

        #endregion
        #region "Bouche-Conduit reliée à une CTA (DAC, DAC-TV ou DAV): Débits volumiques spécifiques"

        /// <summary>
        /// For an air handling unit, the flows split into the active mode, which includes recycled
        /// air, and the neutral zone. The neutral zone is the minimum fresh-air or extracted flow,
        /// with separate occupied and unoccupied values.
        /// </summary>
        [RentaRo_GroupAttribute("Bouche-Conduit reliée à une CTA (DAC, DAC-TV ou DAV): Débits volumiques spécifiques")]
        [RentaRo_PropertyAttribute(Title = "Débit de soufflage en mode actif (air neuf et recyclage)", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_souf_CH { get; set; }

        [RentaRo_PropertyAttribute(Title = "Débit de soufflage en zone neutre en occupation (débit d'air neuf minimal)", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_souf_ZN_occ { get; set; }

        [RentaRo_PropertyAttribute(Title = "Débit de soufflage en zone neutre en inoccupation (débit d'air neuf minimal)", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_souf_ZN_inocc { get; set; }

        [RentaRo_GroupAttribute("Bouche-Conduit reliée à une CTA (DAC, DAC-TV ou DAV): Débits volumiques spécifiques")]
        [RentaRo_PropertyAttribute(Title = "Débit de reprise en mode actif (débit de recyclage inclus)", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_rep_CH { get; set; }

        [RentaRo_PropertyAttribute(Title = "Débit de reprise en zone neutre en occupation (débit minimal extrait par la centrale)", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_rep_ZN_occ { get; set; }

        [RentaRo_PropertyAttribute(Title = "Débit de reprise en zone neutre en inoccupation (débit minimal extrait par la centrale)", Value = "0", Min = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_rep_ZN_inocc { get; set; }

        #endregion
        /// <summary>
        /// This property has no [DataMember], so under [DataContract] a DataContractSerializer
        /// leaves it out. The Link path names the list the index points into.
        /// </summary>
        [RentaRo_GroupAttribute("Système de ventilation mécanique associé à cette bouche - conduit")]
        [RentaRo_LinkAttribute(Title = "Index du système mécanique (CTA / Ventilateur) associé à cette bouche", Link = "projet/batiment/zone/ventilation_mecanique")]
        public int Id_Systeme_Mecanique { get; set; }


        #endregion

        #region "Propriétés"

        /// <summary>
        /// XmlArray and XmlArrayItem shape XmlSerializer output, writing one "Emetteur" element per
        /// item. Without [DataMember], the data-contract serializer skips this collection.
        /// </summary>
        [System.Xml.Serialization.XmlArray]
        [System.Xml.Serialization.XmlArrayItem(ElementName = "Emetteur", Type = typeof(RT_Data_Emetteur))]
        public RT_Data_Emetteur_Collection Emetteur_Collection
        {
            get { return m_Emetteur_Collection; }
            // The setter accepts any value, null included, and replaces the collection the
            // constructor created.
            set { m_Emetteur_Collection = value; }
        }

        /// <summary>
        /// These flows apply when the ventilation device or air handling unit has a night
        /// over-ventilation cooling function. Unlike the Qv properties, they declare no Min.
        /// </summary>
        [RentaRo_GroupAttribute("rafraichissement par surventilation mécanique")]
        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique repris lorsque le dispositif de ventilation ou la CTA intègre une fonction de rafraichissement par surventilation mécanique", Value = "0")]
        [DataMember]
        public double Qspec_rep_rafnoc { get; set; }

        [RentaRo_GroupAttribute("rafraichissement par surventilation mécanique")]
        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique soufflé lorsque le dispositif de ventilation ou la CTA intègre une fonction de rafraichissement par surventilation mécanique", Value = "0")]
        [DataMember]
        public double Qspec_souf_rafnoc { get; set; }

        #endregion

        #region "Méthodes"
        #endregion

        #region "Constructeur/Destructeur"

        public RT_Data_Bouche_Conduit()
            : base()
        {
            // This is the only place in the class that creates the emitter collection.
            m_Emetteur_Collection = new RT_Data_Emetteur_Collection();
        }

        ~RT_Data_Bouche_Conduit()
        {
            // Drops the reference when the runtime finalizes the object; no other cleanup happens.
            m_Emetteur_Collection = null;
        }

        #endregion
    }

    #endregion

    #region Collection

    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Ven.RT_Data_Bouche_Conduit_Collection")]
    public class RT_Data_Bouche_Conduit_Collection : RT_Data_Base_Collection
    {
        public RT_Data_Bouche_Conduit_Collection()
        {
        }

        ~RT_Data_Bouche_Conduit_Collection()
        {
        }

        public RT_Data_Bouche_Conduit this[int aIndice]
        {
            // Casts the stored element back to the typed class. An out-of-range index, or an
            // element of another type at that index, makes the call throw.
            get { return (RT_Data_Bouche_Conduit)List[aIndice]; }
        }

        public void Add(RT_Data_Bouche_Conduit aBoucheConduit)
        {
            // Adds with no check of its own, so items come back through the indexer in insertion
            // order.
            List.Add(aBoucheConduit);
        }
    }

    #endregion
}
