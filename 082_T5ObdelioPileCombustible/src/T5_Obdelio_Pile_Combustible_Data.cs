/*
 * Holds the inputs of a fuel cell generator as plain properties and exposes them through the two
 * implemented interfaces. Values a user enters are read/write properties tagged with
 * RentaRo_Property and sorted into headed sections by RentaRo_Group. XmlSerializer writes these,
 * with the base Index and Name, under the root element named by XmlRoot. The other interface
 * members are marked XmlIgnore: several return fixed constants, while Theta_max_av_IGen and Rdim
 * can be set but are not saved. No setter validates or converts its value; each stores what it is
 * given.
 */
using RT2012.Extensions;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;

namespace T5_Obdelio_Pile_Combustible
{
    #region Classe DATA du moteur
    /// <summary>
    /// Export lets a MEF composition container discover this class as an
    /// IData_Source_Ballon_Base_Extension. The public parameterless constructor serves both that
    /// discovery and XmlSerializer.
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [System.Xml.Serialization.XmlRoot("T5_Obdelio_Pile_Combustible")]
    public class T5_Obdelio_Pile_Combustible_Data : Data_Object_Base,
                                          IData_Source_Ballon_Base_Extension, // Interface Générateur Gaz
                                           NORBEMEX_Data_Generateur // Interface pour les modules COMETH
    {
        #region Variables
        //Variables internes RT
        private double Theta_max_av_IGen_;

        private E_Type_Pile Type_Pile__;
        private int Rdim_;

        //Propriétés RentaRo_Property
        private E_Position_Gen Id_Pos_Gen_;

        private E_Valeur_Certifie_Justifiee_Declaree Statut_nom_;
        /// <summary>
        /// Until something assigns them, these fields hold C# defaults (0.0 for doubles, 0 for
        /// enums), not the Value strings written in the attributes; for example, P_th_nom reads 0.0
        /// although its attribute says "1.0".
        /// </summary>
        private double P_th_nom_;
        private double R_th_nom_;
        private double R_elec_nom_;
        private double T_ret_nom_;
        private double T_dep_nom_;

        /// <summary>
        /// The second measurement point has its own set of fields, so it and the nominal point can
        /// be held at the same time.
        /// </summary>
        private RT_Oui_Non Is_Perf_Autre_Point_;
        private E_Valeur_Certifie_Justifiee_Declaree Statut_Autre_Point_;
        private double P_th_autre_;
        private double R_th_autre_;
        private double R_elec_autre_;
        private double T_ret_autre_;
        private double T_dep_autre_;

        private E_Valeur_Declaree_Defaut Statut_Carac_Secondaires_;
        private double Pwaux_nom_;
        private double Pwaux_0_;
        private double Phi_th_stab_30_;
        #endregion
        #region Constructeurs
        public T5_Obdelio_Pile_Combustible_Data()
        {

        }
        ~T5_Obdelio_Pile_Combustible_Data()
        {

        }
        #endregion

        #region Getter/Setter
        //Variables internes RT
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // This is a constant answer: every instance reports the same operating type. With
                // no setter and XmlIgnore, it is neither user-editable nor saved.
                return RT_Types_Fonctionnements_Generateur.CHAUDIERES_D_APPOINT_NON_TRAITEES_SEPAREMENT;
            }
        }
                [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get
            {
                // Fixed fluid answer; like Id_Fou_Gen it has no backing field, so nothing can
                // change it per instance.
                return E_Id_Fluide.Eau;
            }
        }
        [XmlIgnore]
        public RT_Types_Energies Id_En_Gen
        {
            get
            {
                // Always Gaz for this class, whatever values were entered.
                return RT_Types_Energies.Gaz;
            }
        }
        /// <summary>
        /// This property can be set but is marked XmlIgnore. A value assigned here is lost on an
        /// XML round trip and reads 0.0 on the freshly deserialized object.
        /// </summary>
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            get { return Theta_max_av_IGen_; }
            set { Theta_max_av_IGen_ = value; }
        }

        /// <summary>
        /// XmlSerializer writes enum values by member name, so renaming a member of E_Type_Pile, or
        /// of the other enums below, stops existing XML files from loading.
        /// </summary>
        [RentaRo_Property(Title = "Type de pile", Value = "0")]
        public E_Type_Pile Type_Pile
        {
            get { return Type_Pile__; }
            set { Type_Pile__ = value; }
        }

        /// <summary>
        /// Same as Theta_max_av_IGen: writable, yet not persisted, so it reads 0 after
        /// deserialization.
        /// </summary>
        [XmlIgnore]
        public Int32 Rdim
        {
            get { return Rdim_; }
            set { Rdim_ = value; }
        }
        [XmlIgnore]
        public Int32 Idpriorite_Ecs
        {
            get
            {
                // Idpriorite_Ecs and Idpriorite_Ch both return 1, so the two priorities never
                // differ for this generator.
                return 1;
            }
        }
        [XmlIgnore]
        public Int32 Idpriorite_Ch
        {
            get
            {
                return 1;
            }
        }


        //Propriétés RentaRo_Property
        [RentaRo_Property(Title = "Position du générateur (en volume chauffé ou non)", Value = "0")]
        public E_Position_Gen Id_Pos_Gen
        {
            get { return Id_Pos_Gen_; }
            set { Id_Pos_Gen_ = value; }
        }

        [RentaRo_Property(Title = "Statut", Value = "2", Min = "0")]
        [RentaRo_Group("Performances à pleine charge dans les conditions nominales de la pile (essai selon EN 50465 100% CHP - 0% Sup)")]
        public E_Valeur_Certifie_Justifiee_Declaree Statut_nom
        {
            get { return Statut_nom_; }
            set { Statut_nom_ = value; }
        }

        [RentaRo_Property(Title = "Débit calorifique à pleine charge de la pile à combustible", Unit = "kW", Value = "1.0", Min = "0")]
        public double P_th_nom
        {
            get { return P_th_nom_; }
            set { P_th_nom_ = value; }
        }

        /// <summary>
        /// Efficiencies are kept in percent, as the Unit says, so 40.0 means 40 % and not a 0–1
        /// fraction; nothing in this class divides by 100.
        /// </summary>
        [RentaRo_Property(Title = "Rendement thermique à pleine charge sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_th_nom
        {
            get { return R_th_nom_; }
            set { R_th_nom_ = value; }
        }

        [RentaRo_Property(Title = "Rendement de production électrique à pleine charge sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_elec_nom
        {
            get { return R_elec_nom_; }
            set { R_elec_nom_ = value; }
        }

        /// <summary>
        /// T_ret_nom and T_dep_nom record the water temperatures at which the nominal figures above
        /// were measured; with the Value strings 30.0 and 60.0, the difference is 30 °C.
        /// </summary>
        [RentaRo_Property(Title = "Température retour pile lors de la mesure des performances", Unit = "°C", Value = "30.0", Min = "0")]
        public double T_ret_nom
        {
            get { return T_ret_nom_; }
            set { T_ret_nom_ = value; }
        }

        [RentaRo_Property(Title = "Température départ pile lors de la mesure des performances", Unit = "°C", Value = "60.0", Min = "0")]
        public double T_dep_nom
        {
            get { return T_dep_nom_; }
            set { T_dep_nom_ = value; }
        }

        /// <summary>
        /// Starts a new display group; properties that follow belong to it until the next
        /// RentaRo_Group.
        /// </summary>
        [RentaRo_Property(Title = "Les performances ont-elles été mesurées à une autre température de fonctionnement ?", Value = "0", Min = "0")]
        [RentaRo_Group("Performances mesurées à un autre point de fonctionnement")]
        public RT_Oui_Non Is_Perf_Autre_Point
        {
            get { return Is_Perf_Autre_Point_; }
            // The setter stores the answer only. The *_autre properties keep and serialize their
            // values whatever this answer is, and nothing here clears them when the answer is No.
            set { Is_Perf_Autre_Point_ = value; }
        }

        [RentaRo_Property(Title = "Statut", Value = "2", Min = "0")]
        public E_Valeur_Certifie_Justifiee_Declaree Statut_Autre_Point
        {
            get { return Statut_Autre_Point_; }
            set { Statut_Autre_Point_ = value; }
        }

        [RentaRo_Property(Title = "Débit calorifique de la pile à combustible", Unit = "kW", Value = "1.0", Min = "0")]
        public double P_th_autre
        {
            get { return P_th_autre_; }
            set { P_th_autre_ = value; }
        }

        [RentaRo_Property(Title = "Rendement thermique sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_th_autre
        {
            get { return R_th_autre_; }
            set { R_th_autre_ = value; }
        }

        [RentaRo_Property(Title = "Rendement de production électrique sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_elec_autre
        {
            get { return R_elec_autre_; }
            set { R_elec_autre_ = value; }
        }

        [RentaRo_Property(Title = "Température retour pile", Unit = "°C", Value = "30.0", Min = "0")]
        public double T_ret_autre
        {
            get { return T_ret_autre_; }
            set { T_ret_autre_ = value; }
        }

        [RentaRo_Property(Title = "Température départ pile", Unit = "°C", Value = "60.0", Min = "0")]
        public double T_dep_autre
        {
            get { return T_dep_autre_; }
            set { T_dep_autre_ = value; }
        }

        [RentaRo_Property(Title = "Statut pour les caractéristiques secondaires de la pile (pertes en régime stabilisé, puissances électriques absorbées)", Value = "0", Min = "0")]
        [RentaRo_Group("Pertes thermiques en régime stabilisée et puissances électriques absorbées")]
        public E_Valeur_Declaree_Defaut Statut_Carac_Secondaires
        {
            get { return Statut_Carac_Secondaires_; }
            set { Statut_Carac_Secondaires_ = value; }
        }

        /// <summary>
        /// The auxiliary powers and the losses are in W, while P_th_nom and P_th_autre are in kW.
        /// Comparing them needs a factor of 1000; for example, 1.0 kW equals 1000 W.
        /// </summary>
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires absorbée à pleine charge", Unit = "W", Value = "-1", Min = "0")]
        public double Pwaux_nom
        {
            get { return Pwaux_nom_; }
            set { Pwaux_nom_ = value; }
        }

        [RentaRo_Property(Title = "Puissance électrique des auxiliaires absorbée en mode veille", Unit = "W", Value = "-1", Min = "0")]
        public double Pwaux_0
        {
            get { return Pwaux_0_; }
            set { Pwaux_0_ = value; }
        }

        [RentaRo_Property(Title = "Pertes thermiques en régime stabilisé de la pile seule pour une température d'eau de 50°C et une température ambiante de 20°C(en W)", Unit = "W", Value = "-1", Min = "0")]
        public double Phi_th_stab_30
        {
            get { return Phi_th_stab_30_; }
            set { Phi_th_stab_30_ = value; }
        }

        [XmlIgnore]
        public double p_Qpg
        {
            get
            {
                // Fixed at 0.5 for every instance; being get-only and XmlIgnore, it can be neither
                // entered nor stored.
                return 0.5;
            }
        }
        #endregion
    }
    #endregion
}
