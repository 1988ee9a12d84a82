using RentaRo;
using RE2020.BAC;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Classe décrivant un équipement de type pile à combustible.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Source_Ballon_Base_Pile_Combustible")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Effet_Joule))]
    [XmlRoot("Source_Ballon_Base_Pile_Combustible")]
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
    public class RT_Data_Source_Ballon_Base_Pile_Combustible : RT_Data_Source_Ballon_Base
    {

        /// <summary>
        /// Unlike the micro-cogeneration source, no priority is set here. Idpriorite_Ecs and
        /// Idpriorite_Ch report whatever the generator holds.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Pile_Combustible()
        {
            this.m_generateur = new RT_Data_Generateur_Pile_Combustible();

        }

        /// <summary>
        /// Public, so callers and COM clients reach the generator directly. That includes members
        /// this class exposes read-only.
        /// </summary>
        public RT_Data_Generateur_Pile_Combustible M_Generateur
        {
            get
            {
                // The "as" cast yields null if m_generateur is replaced by another type, and every
                // property below would then throw.
                return this.m_generateur as RT_Data_Generateur_Pile_Combustible;
            }

        }

        /// <summary>
        /// Id_Fou_Gen
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Read-only view decided by the generator. XmlIgnore keeps it out of the XML form.
            get => M_Generateur.Id_Fou_Gen;
            private set { }
        }


        /// <summary>
        /// Id_fluide en aval
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            // Read-only. The downstream fluid comes from the generator, not from user input.
            get => this.M_Generateur.Id_Fl_Aval;
            private set { }
        }






        // Caractéristiques d'utilisation spécifiques


        /// <summary>
        /// Id_En_Gen
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public E_Id_En_Gen Id_En_Gen
        {
            // Read-only, like Id_Fou_Gen. It has no display metadata and is never written to XML.
            get => this.M_Generateur.Id_En_Gen;
            private set { }
        }





        /// <summary>
        /// Température maximale des éléments chauffants du générateur [°C]
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            // Settable but XmlIgnore and without RentaRo_Property, so it is neither shown for
            // editing nor kept in the XML form.
            get => M_Generateur.Theta_max_av_IGen;
            set => M_Generateur.Theta_max_av_IGen = value;
        }



        /// <summary>
        /// Type_Pile
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de pile", Value = "0")]
        public E_Type_Pile Type_Pile
        {
            get => this.M_Generateur.Type_Pile;
            set => this.M_Generateur.Type_Pile = value;
        }





        /// <summary>
        /// Rdim
        /// </summary>       
        [DataMember]
        [XmlIgnore]
        public override int Rdim
        {
            // Unlike the micro-cogeneration source, Rdim here has no display metadata and is not
            // written to XML.
            get
            {
                return this.M_Generateur.Rdim;
            }

            set
            {
                this.M_Generateur.Rdim = value;
            }
        }


        /// <summary>
        /// Idpriorite_Ecs
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public int Idpriorite_Ecs
        {
            // No public setter here. Change it only through M_Generateur.
            get
            {
                return this.M_Generateur.Idpriorite_Ecs;
            }
            private set { }
        }


        /// <summary>
        /// Idpriorite_Ch
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public int Idpriorite_Ch
        {
            get
            {
                return this.M_Generateur.Idpriorite_Ch;
            }
            private set { }
        }




        /// <summary>
        /// Position du générateur (volume généré, volume chauffé ou non)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Position du générateur (en volume chauffé ou non)", Value = "0")]
        public E_Position_Gen Id_Pos_Gen
        {
            // Value = "0" is the default offered for display. The setter does not check the enum
            // range.
            get => this.M_Generateur.Id_Pos_Gen;

            set => this.M_Generateur.Id_Pos_Gen = value;

        }



        /// <summary>
        /// Statut des perfs d'un point nominal à pleine charge dans les conditions nominales de fonctionnement de la pile (essai CHP 100%, Sup 0%)
        /// </summary>
        [DataMember]
        [RentaRo_Group("Performances à pleine charge dans les conditions nominales de la pile (essai selon EN 50465 100% CHP - 0% Sup)")]
        [RentaRo_Property(Title = "Statut", Value = "2", Min = "0")]
        public E_Valeur_Certifie_Justifiee_Declaree Statut_nom
        {
            // Default status is 2, whereas the secondary-characteristics status defaults to 0.
            get => this.M_Generateur.Statut_nom;
            set => this.M_Generateur.Statut_nom = value;
        }



        /// <summary>
        /// Débit calorifique à pleine charge de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit calorifique à pleine charge de la pile à combustible", Unit = "kW", Value = "1.0", Min = "0")]
        public double P_th_nom
        {
            // In kW, default 1.0. Min = "0" is advisory, and the setter does not check it.
            get => this.M_Generateur.P_th_nom;
            set => this.M_Generateur.P_th_nom = value;
        }



        /// <summary>
        /// Rendement thermique à pleine charge de la pile à combustible
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique à pleine charge sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_th_nom
        {
            // Percentage, not fraction: the default 40.0 means 40 %. Together with R_elec_nom at
            // its default, that gives 80 % total on PCI.
            get => this.M_Generateur.R_th_nom;
            set => this.M_Generateur.R_th_nom = value;
        }



        /// <summary>
        /// Rendement de production electrique a pleine charge
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique à pleine charge sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_elec_nom
        {
            get => this.M_Generateur.R_elec_nom;
            set => this.M_Generateur.R_elec_nom = value;
        }



        /// <summary>
        /// Température retour pile essai
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température retour pile lors de la mesure des performances", Unit = "°C", Value = "30.0", Min = "0")]
        public double T_ret_nom
        {
            // With T_dep_nom at its default of 60 °C, the default 30 °C return gives a 30 K rise
            // across the pile.
            get => this.M_Generateur.T_ret_nom;
            set => this.M_Generateur.T_ret_nom = value;
        }



        /// <summary>
        /// Température départ pile essai
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température départ pile lors de la mesure des performances", Unit = "°C", Value = "60.0", Min = "0")]
        public double T_dep_nom
        {
            get => this.M_Generateur.T_dep_nom;
            set => this.M_Generateur.T_dep_nom = value;
        }



        /// <summary>
        /// Nouvelles performances mesurées à un autre point de fonctionnement
        /// </summary>
        [RentaRo_Group("Performances mesurées à un autre point de fonctionnement")]
        [RentaRo_Property(Title = "Les performances ont-elles été mesurées à une autre température de fonctionnement ?", Value = "0", Min = "0")]
        [DataMember]
        public RT_Oui_Non Is_Perf_Autre_Point
        {
            // The other-point values below are stored whatever this flag says. Nothing here clears
            // them when it is set to no.
            get => this.M_Generateur.Is_Perf_Autre_Point;
            set => this.M_Generateur.Is_Perf_Autre_Point = value;
        }



        /// <summary>
        /// Statut des perfs d'un autre point
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut", Value = "2", Min = "0")]
        public E_Valeur_Certifie_Justifiee_Declaree Statut_Autre_Point
        {
            get => this.M_Generateur.Statut_Autre_Point;
            set => this.M_Generateur.Statut_Autre_Point = value;
        }



        /// <summary>
        /// Débit calorifique de la pile à combustible à un autre point de fonctionnement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit calorifique de la pile à combustible", Unit = "kW", Value = "1.0", Min = "0")]
        public double P_th_autre
        {
            // Same units and defaults as the nominal point (kW, 1.0), but held in separate
            // generator fields.
            get => this.M_Generateur.P_th_autre;
            set => this.M_Generateur.P_th_autre = value;
        }



        /// <summary>
        /// Rendement thermique de la pile à combustible à un autre point de fonctionnement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_th_autre
        {
            // Percentage like R_th_nom, so the default 40.0 means 40 %.
            get => this.M_Generateur.R_th_autre;
            set => this.M_Generateur.R_th_autre = value;
        }



        /// <summary>
        /// Rendement de production electrique de la pile à combustible à un autre point de fonctionnement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCI de la pile à combustible", Unit = "%", Value = "40.0", Min = "0")]
        public double R_elec_autre
        {
            get => this.M_Generateur.R_elec_autre;
            set => this.M_Generateur.R_elec_autre = value;
        }



        /// <summary>
        /// Température retour pile a un autre point de fonctionnement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température retour pile", Unit = "°C", Value = "30.0", Min = "0")]
        public double T_ret_autre
        {
            get => this.M_Generateur.T_ret_autre;
            set => this.M_Generateur.T_ret_autre = value;
        }



        /// <summary>
        /// Température départ pile a un autre point de fonctionnement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température départ pile", Unit = "°C", Value = "60.0", Min = "0")]
        public double T_dep_autre
        {
            get => this.M_Generateur.T_dep_autre;
            set => this.M_Generateur.T_dep_autre = value;
        }


        /// <summary>
        /// Statut des caractéristiques secondaires
        /// </summary>
        [RentaRo_Group("Pertes thermiques en régime stabilisée et puissances électriques absorbées")]
        [RentaRo_Property(Title = "Statut pour les caractéristiques secondaires de la pile (pertes en régime stabilisé, puissances électriques absorbées)", Value = "0", Min = "0")]
        [DataMember]
        public RT_Valeur_Declaree_Defaut Statut_Carac_Secondaires
        {
            // Qualifies the three values that follow: full-load auxiliaries, standby auxiliaries
            // and stabilised losses.
            get => this.M_Generateur.Statut_Carac_Secondaires;
            set => this.M_Generateur.Statut_Carac_Secondaires = value;
        }



        /// <summary>
        /// Puissance electrique absorbée à pleine charge
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires absorbée à pleine charge", Unit = "W", Value = "-1", Min = "0")]
        public double Pwaux_nom
        {
            // In W, while the nominal heat input above is in kW.
            get => this.M_Generateur.Pwaux_nom;
            set => this.M_Generateur.Pwaux_nom = value;
        }



        /// <summary>
        /// Puissance electrique absorbée en mode veille
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires absorbée en mode veille", Unit = "W", Value = "-1", Min = "0")]
        public double Pwaux_0
        {
            get => this.M_Generateur.Pwaux_0;
            set => this.M_Generateur.Pwaux_0 = value;
        }



        /// <summary>
        /// Pertes thermiques en régime stabilisé de la pile seule
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes thermiques en régime stabilisé de la pile seule pour une température d'eau de 50°C et une température ambiante de 20°C(en W)", Unit = "W", Value = "-1", Min = "0")]
        public double Phi_th_stab_30
        {
            // In W. The title's 50 °C water and 20 °C ambient give a 30 K gap, which matches the
            // 30 in the name.
            get => this.M_Generateur.Phi_th_stab_30;

            set => this.M_Generateur.Phi_th_stab_30 = value;

        }



        /// <summary>
        /// Pertes thermiques en régime stabilis du générateur pour le bouclage de l'ECS conventionnelle (Pg) corrigées des usages électriques pour l'ECS
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public double p_Qpg
        {
            // Derived by the generator and read-only here. XmlIgnore keeps it out of the XML form.
            get => this.M_Generateur.p_Qpg;
            private set { }

        }



    } ;
}
