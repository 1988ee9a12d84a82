/*
 * Exposes a fuel cell generator as a storage-tank heat source. The constructor puts a
 * RT_Data_Generateur_Pile_Combustible in m_generateur, and each data property below reads from
 * that generator and, where it has a working setter, writes to it, so this object keeps none of
 * these values itself. DataMember marks members for DataContractSerializer, XmlIgnore keeps some
 * of them out of XmlSerializer output, and RentaRo_Property and RentaRo_Group carry titles, units,
 * default values and minimums as strings. Every accessor goes through M_Generateur, so
 * m_generateur must stay a fuel cell generator for the whole life of the object.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// XmlRoot names the root element when XmlSerializer writes this class. Id_Fou_Gen, Id_Fl_Aval,
    /// Id_En_Gen, Theta_max_av_IGen, Rdim, both priorities and p_Qpg are marked XmlIgnore, so they
    /// are absent from that XML but still go through the DataContract path.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Effet_Joule))]
    [XmlRoot("Source_Ballon_Base_Pile_Combustible")]
    public class RT_Data_Source_Ballon_Base_Pile_Combustible : RT_Data_Source_Ballon_Base
    {
        /// <summary>
        /// m_generateur is assigned after base() has run, so the fuel cell generator is the one in
        /// place when construction finishes, and every property below depends on it.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Pile_Combustible() : base() { this.m_generateur = new RT_Data_Generateur_Pile_Combustible(); }

        /// <summary>
        /// The new modifier hides the base M_Generateur with a typed view of the same field; code
        /// holding a base-class reference still reaches the base member, not this one.
        /// </summary>
        public new RT_Data_Generateur_Pile_Combustible M_Generateur
        {
            // The as cast yields null instead of throwing if m_generateur holds another type, and
            // the NullReferenceException then appears in whichever property is read next.
            get { return this.m_generateur as RT_Data_Generateur_Pile_Combustible; }
        }

        #region Pile a combustible

        /// <summary>
        /// Id_Fou_Gen
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // The value always comes from the generator; the getter does no caching or conversion.
            get { return this.M_Generateur.Id_Fou_Gen; }
            // The empty private setter gives DataContractSerializer the get/set pair a DataMember
            // property needs, and any value read back from a stream is dropped. Id_Fl_Aval,
            // Id_En_Gen, both priorities and p_Qpg follow the same pattern.
            private set { }
        }

        /// <summary>
        /// Id_Fl_Aval
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get { return this.M_Generateur.Id_Fl_Aval; }
            // Read-only from outside: the fluid identifier can only change through the generator
            // itself.
            private set { }
        }

        /// <summary>
        /// Id_En_Gen
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public E_Id_En_Gen Id_En_Gen
        {
            get { return this.M_Generateur.Id_En_Gen; }
            private set { }
        }

        /// <summary>
        /// Théta_max_av_IGen
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            get { return this.M_Generateur.Theta_max_av_IGen; }
            // Unlike the identifiers above, this setter writes through, so a value from a
            // DataContract stream reaches the generator even though XML output leaves it out.
            set { this.M_Generateur.Theta_max_av_IGen = value; }
        }

        /// <summary>
        /// Type de la pile a combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de pile", Value = "0")]
        public E_Type_Pile Type_Pile
        {
            get { return this.M_Generateur.Type_Pile; }
            // Setting Type_Pile here changes the generator directly; no other property of this
            // class is updated in response.
            set { this.M_Generateur.Type_Pile = value; }
        }

        /// <summary>
        /// Rdim
        /// </summary>
        [XmlIgnore]
        [DataMember]
        public override int Rdim
        {
            get { return this.M_Generateur.Rdim; }
            // Overriding Rdim makes base-class code that reads or sets Rdim work on the
            // generator's value instead of one kept at the base level.
            set { this.M_Generateur.Rdim = value; }
        }

        /// <summary>
        /// Idpriorité_Ecs
        /// </summary>
        [XmlIgnore]
        [DataMember]
        public int Idpriorite_Ecs
        {
            get { return this.M_Generateur.Idpriorite_Ecs; }
            // Priority values can't be changed through this class; they are whatever the generator
            // holds.
            private set { }
        }

        /// <summary>
        /// Idpriorité_Ch
        /// </summary>
        [XmlIgnore]
        [DataMember]
        public int Idpriorite_Ch
        {
            get { return this.M_Generateur.Idpriorite_Ch; }
            private set { }
        }

        /// <summary>
        /// Positionnel généreateur (0 = en volume chauffé, 1 = en volume non chauffé)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Position du générateur (en volume chauffé ou non)", Value = "0")]
        public E_Position_Gen Id_Pos_Gen
        {
            get { return this.M_Generateur.Id_Pos_Gen; }
            // The enum is stored on the generator unchanged; the attribute's default "0" matches
            // the heated-volume case described in the summary.
            set { this.M_Generateur.Id_Pos_Gen = value; }
        }

        /// <summary>
        /// Statut associé aux performances à pleine charge dans les conditions nominales de la pile
        /// </summary>
        [DataMember]
        [RentaRo_Group("Performances à pleine charge dans les conditions nominales de la pile (essai selon EN 50465 100% CHP - 0% Sup)")]
        [RentaRo_Property(Title = "Statut", Value = "2", Min = "0")]
        public E_Valeur_Certifie_Justifiee_Declaree Statut_nom
        {
            get { return this.M_Generateur.Statut_nom; }
            // Statut_nom and the other nominal-point members are separate fields on the generator;
            // setting the status does not validate or reset P_th_nom or the efficiencies.
            set { this.M_Generateur.Statut_nom = value; }
        }

        /// <summary>
        /// Débit calorifique de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit calorifique à pleine charge de la pile à combustible", Unit = "kW", Value = "1.0", Min = "0")]
        public double P_th_nom
        {
            get { return this.M_Generateur.P_th_nom; }
            // Example: setting P_th_nom to 2.5 stores 2.5 on the generator, and
            // M_Generateur.P_th_nom then returns 2.5; the unit in the attribute is kW.
            set { this.M_Generateur.P_th_nom = value; }
        }

        /// <summary>
        /// Rendement thermique de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique à pleine charge sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_th_nom
        {
            get { return this.M_Generateur.R_th_nom; }
            // Efficiencies are passed on as given, in percent per the attribute, so 40.0 means
            // forty percent and is not scaled to 0.4 in this class.
            set { this.M_Generateur.R_th_nom = value; }
        }

        /// <summary>
        /// Rendement électrique de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique à pleine charge sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_elec_nom
        {
            get { return this.M_Generateur.R_elec_nom; }
            set { this.M_Generateur.R_elec_nom = value; }
        }

        /// <summary>
        /// Température de retour
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température retour pile lors de la mesure des performances", Unit = "°C", Value = "30.0", Min = "0")]
        public double T_ret_nom
        {
            get { return this.M_Generateur.T_ret_nom; }
            // Both temperatures are stored independently; with the attribute defaults 60 and 30
            // the departure is 30 °C above the return.
            set { this.M_Generateur.T_ret_nom = value; }
        }

        /// <summary>
        /// Température de départ
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température départ pile lors de la mesure des performances", Unit = "°C", Value = "60.0", Min = "0")]
        public double T_dep_nom
        {
            get { return this.M_Generateur.T_dep_nom; }
            set { this.M_Generateur.T_dep_nom = value; }
        }

        /// <summary>
        /// Is_Perf_Autre_Point
        /// </summary>
        [DataMember]
        [RentaRo_Group("Performances mesurées à un autre point de fonctionnement")]
        [RentaRo_Property(Title = "Les performances ont-elles été mesurées à une autre température de fonctionnement ?", Value = "0", Min = "0")]
        public RT_Oui_Non Is_Perf_Autre_Point
        {
            get { return this.M_Generateur.Is_Perf_Autre_Point; }
            // The answer is only stored; the other-point properties below can be read and written
            // whatever its value, because nothing in this class links them.
            set { this.M_Generateur.Is_Perf_Autre_Point = value; }
        }

        /// <summary>
        /// Statut_Autre_Point
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut", Value = "2", Min = "0")]
        public E_Valeur_Certifie_Justifiee_Declaree Statut_Autre_Point
        {
            get { return this.M_Generateur.Statut_Autre_Point; }
            set { this.M_Generateur.Statut_Autre_Point = value; }
        }

        /// <summary>
        /// Débit_calorifique à un autre point de fonctionnement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit calorifique de la pile à combustible", Unit = "kW", Value = "1.0", Min = "0")]
        public double P_th_autre
        {
            get { return this.M_Generateur.P_th_autre; }
            // The setter forwards straight to the generator; the Min of "0" in the attribute is
            // the only bound declared on this side.
            set { this.M_Generateur.P_th_autre = value;  }
        }

        /// <summary>
        /// Rendement thermique à un autre point de fonctionnement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_th_autre
        {
            get { return this.M_Generateur.R_th_autre; }
            set { this.M_Generateur.R_th_autre = value;  }
        }

        /// <summary>
        /// Rendement électrique à un autre point de fonctionnement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_elec_autre
        {
            get { return this.M_Generateur.R_elec_autre; }
            // Like the nominal efficiency, this percentage is handed to the generator unchanged.
            set { this.M_Generateur.R_elec_autre = value;  }
        }

        /// <summary>
        /// Température de retour à un autre point de fonctionnement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température retour pile", Unit = "°C", Value = "30.0", Min = "0")]
        public double T_ret_autre
        {
            get { return this.M_Generateur.T_ret_autre; }
            set { this.M_Generateur.T_ret_autre = value;  }
        }

        /// <summary>
        /// Température de départ à un autre point de fonctionnement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température départ pile", Unit = "°C", Value = "60.0", Min = "0")]
        public double T_dep_autre
        {
            get { return this.M_Generateur.T_dep_autre; }
            // Departure and return at the other point are stored independently, just like the
            // nominal pair.
            set { this.M_Generateur.T_dep_autre = value;  }
        }

        /// <summary>
        /// p_Qpg
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public double p_Qpg
        {
            get { return this.M_Generateur.p_Qpg; }
            // p_Qpg is produced by the generator and cannot be set here; a deserialized value is
            // dropped by the empty setter.
            private set { }
        }

        /// <summary>
        /// Indicateur spécifiant si les pertes thermiques en régime stabilisé ont été mesurées ou déclarées
        /// </summary>
        [DataMember]
        [RentaRo_Group ("Pertes thermiques en régime stabilisée et puissances électriques absorbées")]
        [RentaRo_Property(Title = "Statut pour les caractéristiques secondaires de la pile (pertes en régime stabilisé, puissances électriques absorbées)", Value="0", Min = "0")]
        public RT_Valeur_Declaree_Defaut Statut_Carac_Secondaires
        {
            get { return this.M_Generateur.Statut_Carac_Secondaires; }
            // The status is stored without touching Pwaux_nom, Pwaux_0 or Phi_th_stab_30, which
            // keep their own values whatever it is.
            set { this.M_Generateur.Statut_Carac_Secondaires = value; }
        }

        /// <summary>
        /// Pwaux_nom
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires absorbée à pleine charge", Unit = "W", Value = "-1", Min = "0")]
        public double Pwaux_nom
        {
            get { return this.M_Generateur.Pwaux_nom; }
            // Auxiliary power is in W according to the attribute, while the thermal output above
            // is in kW; this class converts neither.
            set { this.M_Generateur.Pwaux_nom = value;  }
        }

        /// <summary>
        /// Pwaux_0
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires absorbée en mode veille", Unit = "W", Value = "-1", Min = "0")]
        public double Pwaux_0
        {
            get { return this.M_Generateur.Pwaux_0; }
            // The standby power is forwarded as is; this class does not compare it with Pwaux_nom.
            set { this.M_Generateur.Pwaux_0 = value;  }
        }

        /// <summary>
        /// Phi_th_stab_30
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes thermiques en régime stabilisé de la pile seule pour une température d'eau de 50°C et une température ambiante de 20°C(en W)", Unit = "W", Value = "-1", Min = "0")]
        public double Phi_th_stab_30
        {
            get { return this.M_Generateur.Phi_th_stab_30; }
            // The title ties this loss to a 50 °C water and 20 °C ambient condition, a 30 °C
            // difference that matches the _30 suffix; the value is stored without adjustment.
            set { this.M_Generateur.Phi_th_stab_30 = value; }
        }

        #endregion
    }

}
