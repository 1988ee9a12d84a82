/*
 * Holds the lighting inputs for one local: installed and auxiliary power densities, control and
 * dimming modes, useful and daylit shares, required illuminance, lamp efficacy, and one local-type
 * choice per building-use category. Every property is a plain wrapper over a private field with no
 * validation, so the bounds in the RentaRo attributes are not enforced here. The COM attributes
 * expose the class to COM clients under a fixed ProgId. The copy constructor duplicates every
 * field of another instance along with its Index.
 */
using RE2020.Extensions;

namespace RE2020.Entree.Ecl
{
    /// <summary>
    /// AutoDual makes COM generate a dual class interface from the public members, so adding,
    /// removing or reordering public members changes that interface's layout for early-bound COM
    /// clients.
    /// </summary>
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [global::System.Runtime.InteropServices.ProgId("RE2020.Entree.Ecl.RT_Data_Eclairage")]
    public class RT_Data_Eclairage : RT_Data_Objet_Base
    {
        /// <summary>
        /// Total lighting power density in W/m2; per the Pecl_tot title it covers lit lamps, their
        /// supply gear and control devices together.
        /// </summary>
        private double m_Pecl_tot = 0d;

        /// <summary>
        /// Power density in W/m2 of the supply gear and control devices alone, which the Pecl_tot
        /// title already counts inside the total.
        /// </summary>
        private double m_Pecl_aux = 0d;

        /// <summary>
        /// Initialized to JourNuit, so an instance made with the default constructor reports that
        /// dimming type until it is set.
        /// </summary>
        private E_Grad_Ecl m_Grad_Ecl = E_Grad_Ecl.JourNuit;

        /// <summary>
        /// No initializer, so it starts at the zero value of E_Gest_Ecl; the Value="1" in the
        /// Gest_Ecl metadata is not applied by this class.
        /// </summary>
        private E_Gest_Ecl m_Gest_Ecl;

        /// <summary>
        /// Initialized to Standard; together with m_Grad_Ecl it is one of only two enum fields
        /// given an explicit starting value.
        /// </summary>
        private E_Fr_Grad_ecl m_Fr_Grad_Ecl = E_Fr_Grad_ecl.Standard;

        /// <summary>
        /// Ratio of useful surface, given a [0, 1] range only in the Rat_local metadata; the setter
        /// stores any value.
        /// </summary>
        private double m_Rat_local = 0d;

        /// <summary>
        /// Share of the local with access to daylight, with the same [0, 1] metadata range and the
        /// same lack of clamping.
        /// </summary>
        private double m_Ratio_ecl_nat = 0d;

        /// <summary>
        /// From here to m_Locaux_Industrie_8h_18, one field per building-use category holds that
        /// category's local type. All of them start at their enum's zero value and are stored
        /// independently of each other.
        /// </summary>
        private E_Locaux_Bureau m_Locaux_Bureau;

        private E_Locaux_Creche_Garderie_Pouponieres m_Locaux_Creche_Garderie_Pouponieres;

        private E_Locaux_Enseignement_Primaire m_Locaux_Enseignement_Primaire;

        private E_Locaux_Secondaire_Jour m_Locaux_Secondaire_Jour;

        private E_Locaux_Hotel_1etoile_Nuit m_Locaux_Hotel_1etoile_Nuit;

        private E_Locaux_Hotel_2etoile_Nuit m_Locaux_Hotel_2etoile_Nuit;

        private E_Locaux_Hotel_3etoile_Nuit m_Locaux_Hotel_3etoile_Nuit;

        private E_Locaux_Hotel_4etoile_Nuit m_Locaux_Hotel_4etoile_Nuit;

        private E_Locaux_Hotel_1_ou_2etoiles_Jour m_Locaux_Hotel_1_ou_2etoiles_Jour;

        private E_Locaux_Hotel_3_ou_4etoiles_Jour m_Locaux_Hotel_3_ou_4etoiles_Jour;

        private E_Locaux_Restaurant_1_Repas_5_7 m_Locaux_Restaurant_1_Repas_5_7;

        private E_Locaux_Restaurant_2_Repas_jour_6_7 m_Locaux_Restaurant_2_Repas_jour_6_7;

        private E_Locaux_Restaurant_2_Repas_jour_7_7 m_Locaux_Restaurant_2_Repas_jour_7_7;

        private E_Locaux_Restaurant_3_Repas_jour_5_7 m_Locaux_Restaurant_3_Repas_jour_5_7;

        private E_Locaux_Restauration_Continue m_Locaux_Restauration_Continue;

        private E_Locaux_Commerce_Magazin_ZI m_Locaux_Commerce_Magazin_ZI;

        private E_Locaux_Vestiaires m_Locaux_Vestiaires;

        private E_Locaux_Gymnase m_Locaux_Gymnase;

        private E_Locaux_Etablissement_Sanitaire_Avec_Hebergement m_Locaux_Etablissement_Sanitaire_Avec_Hebergement;

        private E_Locaux_Residence_Medicalisee m_Locaux_Residence_Medicalisee;

        private E_Locaux_Mediatheque m_Locaux_Mediatheque;

        private E_Locaux_Universite m_Locaux_Universite;

        private E_Locaux_Hopital_partie_nuit m_Locaux_Hopital_partie_nuit;

        private E_Locaux_Hopital_partie_jour m_Locaux_Hopital_partie_jour;

        private E_Locaux_Transport_Aerogare m_Locaux_Transport_Aerogare;

        private E_Locaux_Industrie_3_8 m_Locaux_Industrie_3_8;

        private E_Locaux_Industrie_8h_18 m_Locaux_Industrie_8h_18;

        /// <summary>
        /// Required illuminance of the project in lux, zero unless set.
        /// </summary>
        private double m_Eiproj;

        /// <summary>
        /// Lamp efficacy of the project's fixed lighting, stored as an E_Lampes choice, while the
        /// numeric density is in m_Eff_ecl_immo_projet.
        /// </summary>
        private E_Lampes m_Eff_immo_projet;

        /// <summary>
        /// Lighting density in W/m2 per 100 lux; for example, 2 W/m2/100lux at 300 lux corresponds
        /// to 2 × 300 / 100 = 6 W/m2.
        /// </summary>
        private double m_Eff_ecl_immo_projet;

        /// <summary>
        /// Each Locaux_ property below exposes one category's field directly. They all share the
        /// title "Type du local" and a metadata default of 1, and nothing here checks which one
        /// applies to the local.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Bureau Locaux_Bureau
        {
            get
            {
                return m_Locaux_Bureau;
            }
            set
            {
                m_Locaux_Bureau = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Creche_Garderie_Pouponieres Locaux_Creche_Garderie_Pouponieres
        {
            get
            {
                return m_Locaux_Creche_Garderie_Pouponieres;
            }
            set
            {
                m_Locaux_Creche_Garderie_Pouponieres = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Enseignement_Primaire Locaux_Enseignement_Primaire
        {
            get
            {
                return m_Locaux_Enseignement_Primaire;
            }
            set
            {
                m_Locaux_Enseignement_Primaire = value;
            }
        }

        /// <summary>
        /// Mediatheque, Residence_Medicalisee and Universite are declared here in a different order
        /// from their fields; that order shapes the generated COM interface but not which field
        /// each property reads.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Mediatheque Locaux_Mediatheque
        {
            get
            {
                return m_Locaux_Mediatheque;
            }
            set
            {
                m_Locaux_Mediatheque = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Residence_Medicalisee Locaux_Residence_Medicalisee
        {
            get
            {
                return m_Locaux_Residence_Medicalisee;
            }
            set
            {
                m_Locaux_Residence_Medicalisee = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Universite Locaux_Universite
        {
            get
            {
                return m_Locaux_Universite;
            }
            set
            {
                m_Locaux_Universite = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Secondaire_Jour Locaux_Secondaire_Jour
        {
            get
            {
                return m_Locaux_Secondaire_Jour;
            }
            set
            {
                m_Locaux_Secondaire_Jour = value;
            }
        }

        /// <summary>
        /// Hotel categories are split by star rating and by night or day part, and each has its own
        /// enum type and backing field.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Hotel_1etoile_Nuit Locaux_Hotel_1etoile_Nuit
        {
            get
            {
                return m_Locaux_Hotel_1etoile_Nuit;
            }
            set
            {
                m_Locaux_Hotel_1etoile_Nuit = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Hotel_2etoile_Nuit Locaux_Hotel_2etoile_Nuit
        {
            get
            {
                return m_Locaux_Hotel_2etoile_Nuit;
            }
            set
            {
                m_Locaux_Hotel_2etoile_Nuit = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Hotel_3etoile_Nuit Locaux_Hotel_3etoile_Nuit
        {
            get
            {
                return m_Locaux_Hotel_3etoile_Nuit;
            }
            set
            {
                m_Locaux_Hotel_3etoile_Nuit = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Hotel_4etoile_Nuit Locaux_Hotel_4etoile_Nuit
        {
            get
            {
                return m_Locaux_Hotel_4etoile_Nuit;
            }
            set
            {
                m_Locaux_Hotel_4etoile_Nuit = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Hotel_1_ou_2etoiles_Jour Locaux_Hotel_1_ou_2etoiles_Jour
        {
            get
            {
                return m_Locaux_Hotel_1_ou_2etoiles_Jour;
            }
            set
            {
                m_Locaux_Hotel_1_ou_2etoiles_Jour = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Hotel_3_ou_4etoiles_Jour Locaux_Hotel_3_ou_4etoiles_Jour
        {
            get
            {
                return m_Locaux_Hotel_3_ou_4etoiles_Jour;
            }
            set
            {
                m_Locaux_Hotel_3_ou_4etoiles_Jour = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Restaurant_1_Repas_5_7 Locaux_Restaurant_1_Repas_5_7
        {
            get
            {
                return m_Locaux_Restaurant_1_Repas_5_7;
            }
            set
            {
                m_Locaux_Restaurant_1_Repas_5_7 = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Restaurant_2_Repas_jour_6_7 Locaux_Restaurant_2_Repas_jour_6_7
        {
            get
            {
                return m_Locaux_Restaurant_2_Repas_jour_6_7;
            }
            set
            {
                m_Locaux_Restaurant_2_Repas_jour_6_7 = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Restaurant_2_Repas_jour_7_7 Locaux_Restaurant_2_Repas_jour_7_7
        {
            get
            {
                return m_Locaux_Restaurant_2_Repas_jour_7_7;
            }
            set
            {
                m_Locaux_Restaurant_2_Repas_jour_7_7 = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Restaurant_3_Repas_jour_5_7 Locaux_Restaurant_3_Repas_jour_5_7
        {
            get
            {
                return m_Locaux_Restaurant_3_Repas_jour_5_7;
            }
            set
            {
                m_Locaux_Restaurant_3_Repas_jour_5_7 = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Restauration_Continue Locaux_Restauration_Continue
        {
            get
            {
                return m_Locaux_Restauration_Continue;
            }
            set
            {
                m_Locaux_Restauration_Continue = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Commerce_Magazin_ZI Locaux_Commerce_Magazin_ZI
        {
            get
            {
                return m_Locaux_Commerce_Magazin_ZI;
            }
            set
            {
                m_Locaux_Commerce_Magazin_ZI = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Vestiaires Locaux_Vestiaires
        {
            get
            {
                return m_Locaux_Vestiaires;
            }
            set
            {
                m_Locaux_Vestiaires = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Gymnase Locaux_Gymnase
        {
            get
            {
                return m_Locaux_Gymnase;
            }
            set
            {
                m_Locaux_Gymnase = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Etablissement_Sanitaire_Avec_Hebergement Locaux_Etablissement_Sanitaire_Avec_Hebergement
        {
            get
            {
                return m_Locaux_Etablissement_Sanitaire_Avec_Hebergement;
            }
            set
            {
                m_Locaux_Etablissement_Sanitaire_Avec_Hebergement = value;
            }
        }

        /// <summary>
        /// Hospital locals likewise have separate night-part and day-part properties, each read and
        /// written on its own.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Hopital_partie_nuit Locaux_Hopital_partie_nuit
        {
            get
            {
                return m_Locaux_Hopital_partie_nuit;
            }
            set
            {
                m_Locaux_Hopital_partie_nuit = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Hopital_partie_jour Locaux_Hopital_partie_jour
        {
            get
            {
                return m_Locaux_Hopital_partie_jour;
            }
            set
            {
                m_Locaux_Hopital_partie_jour = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Transport_Aerogare Locaux_Transport_Aerogare
        {
            get
            {
                return m_Locaux_Transport_Aerogare;
            }
            set
            {
                m_Locaux_Transport_Aerogare = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Industrie_3_8 Locaux_Industrie_3_8
        {
            get
            {
                return m_Locaux_Industrie_3_8;
            }
            set
            {
                m_Locaux_Industrie_3_8 = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Type du local", Value="1")]
        public E_Locaux_Industrie_8h_18 Locaux_Industrie_8h_18
        {
            get
            {
                return m_Locaux_Industrie_8h_18;
            }
            set
            {
                m_Locaux_Industrie_8h_18 = value;
            }
        }

        /// <summary>
        /// The setter stores the lux value as given, negatives included; the Min="0" bound exists
        /// only in the attribute.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Eclairement requis du projet", Unit="Lux", Value="0", Min="0")]
        public double Eiproj
        {
            get
            {
                return m_Eiproj;
            }
            set
            {
                m_Eiproj = value;
            }
        }

        /// <summary>
        /// A value of 0.75 means three quarters of the local's surface counts as useful; values
        /// above the metadata Max of 1 are stored unchanged.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Ratio de surface utile du local", Value="0", Min="0", Max="1")]
        public double Rat_local
        {
            get
            {
                return m_Rat_local;
            }
            set
            {
                m_Rat_local = value;
            }
        }

        /// <summary>
        /// Daylit share of the local, expected in [0, 1] like Rat_local; the two ratios are
        /// independent inputs, and no check relates them.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Part du local ayant acces à la lumière naturelle", Value="0", Min="0", Max="1")]
        public double Ratio_ecl_nat
        {
            get
            {
                return m_Ratio_ecl_nat;
            }
            set
            {
                m_Ratio_ecl_nat = value;
            }
        }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Fractionnement du type de gestion en fonction de l'éclairement naturel", Value="1")]
        public E_Fr_Grad_ecl Fr_Grad_Ecl
        {
            get
            {
                return m_Fr_Grad_Ecl;
            }
            set
            {
                m_Fr_Grad_Ecl = value;
            }
        }

        /// <summary>
        /// Metadata default 0 refers to the E_Lampes choice, and the setter accepts whatever value
        /// the enum type holds.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Efficacité lumineuse des lampes de l’éclairage immobilier du projet", Value="0")]
        public E_Lampes Eff_immo_projet
        {
            get
            {
                return m_Eff_immo_projet;
            }
            set
            {
                m_Eff_immo_projet = value;
            }
        }

        /// <summary>
        /// Only this property carries the W/m2/100lux unit; its title restricts it to office
        /// locals, though the class stores it for any local.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Densité lumineuse de l'éclairage immobilier du projet pour les locaux de bureau", Unit="W/m2/100lux", Value="0")]
        public double Eff_ecl_immo_projet
        {
            get
            {
                return m_Eff_ecl_immo_projet;
            }
            set
            {
                m_Eff_ecl_immo_projet = value;
            }
        }

        /// <summary>
        /// Pecl_tot carries the sizing group attribute, and its value is the full installed density
        /// including auxiliaries, per its title.
        /// </summary>
        [global::RentaRo.RentaRo_GroupAttribute("Dimensionnement de l'eclairage")]
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Puissance totale d'éclairage installée dans le local pour les calculs basés sur Th-C (lampes allumées, appareillages d'alimentaton et periphérique de gestion)", Unit="W/m2", Value="0", Min="0")]
        public double Pecl_tot
        {
            get
            {
                return m_Pecl_tot;
            }
            set
            {
                m_Pecl_tot = value;
            }
        }

        /// <summary>
        /// Pecl_aux is a separate input; nothing here subtracts it from Pecl_tot or checks that it
        /// does not exceed it.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Puissance totale des appareillages et périphériques de gestion de l'eclairage artificiel dans le local", Unit="W/m2", Value="0", Min="0")]
        public double Pecl_aux
        {
            get
            {
                return m_Pecl_aux;
            }
            set
            {
                m_Pecl_aux = value;
            }
        }

        /// <summary>
        /// Gest_Ecl carries the lighting control group attribute, and its backing field has no
        /// initializer, unlike m_Grad_Ecl's.
        /// </summary>
        [global::RentaRo.RentaRo_GroupAttribute("Paramètres de gestion de l'éclairage")]
        [global::RentaRo.RentaRo_Property(Title="Mode de commande de l'éclairage", Value="1")]
        [global::System.Runtime.Serialization.DataMember]
        public E_Gest_Ecl Gest_Ecl
        {
            get
            {
                return m_Gest_Ecl;
            }
            set
            {
                m_Gest_Ecl = value;
            }
        }

        /// <summary>
        /// Its backing field starts at JourNuit, so this getter returns that value until a caller
        /// sets another.
        /// </summary>
        [global::RentaRo.RentaRo_Property(Title="Type de régulation de l'éclairage", Value="0")]
        [global::System.Runtime.Serialization.DataMember]
        public E_Grad_Ecl Grad_Ecl
        {
            get
            {
                return m_Grad_Ecl;
            }
            set
            {
                m_Grad_Ecl = value;
            }
        }

        /// <summary>
        /// Leaves every field at its initial value: the power densities, ratios and Eiproj at 0,
        /// Grad_Ecl at JourNuit, Fr_Grad_Ecl at Standard, and the rest at their type's zero value.
        /// </summary>
        public RT_Data_Eclairage()
            : base()
        {
        }

        /// <summary>
        /// Copy constructor that runs the base constructor, then copies Index and all 37 fields of
        /// this class from aSource through its public properties. A null aSource throws
        /// NullReferenceException at the first read. Index is the only inherited member taken from
        /// aSource.
        /// </summary>
        public RT_Data_Eclairage(RT_Data_Eclairage aSource)
            : base()
        {
            // Index is set first and is the only base-class value copied; any other base state
            // stays as the base constructor left it.
            Index = aSource.Index;
            m_Pecl_tot = aSource.Pecl_tot;
            m_Pecl_aux = aSource.Pecl_aux;
            m_Grad_Ecl = aSource.Grad_Ecl;
            m_Gest_Ecl = aSource.Gest_Ecl;
            m_Rat_local = aSource.Rat_local;
            m_Ratio_ecl_nat = aSource.Ratio_ecl_nat;
            m_Fr_Grad_Ecl = aSource.Fr_Grad_Ecl;
            // The assignments do not follow the field declaration order, but each field is
            // assigned exactly once. A field added to the class must also be added here, or copies
            // keep it at its default.
            m_Eff_immo_projet = aSource.Eff_immo_projet;
            m_Locaux_Bureau = aSource.Locaux_Bureau;
            m_Locaux_Creche_Garderie_Pouponieres = aSource.Locaux_Creche_Garderie_Pouponieres;
            m_Locaux_Enseignement_Primaire = aSource.Locaux_Enseignement_Primaire;
            m_Locaux_Secondaire_Jour = aSource.Locaux_Secondaire_Jour;
            m_Locaux_Residence_Medicalisee = aSource.Locaux_Residence_Medicalisee;
            m_Locaux_Mediatheque = aSource.Locaux_Mediatheque;
            m_Locaux_Universite = aSource.Locaux_Universite;
            m_Locaux_Hotel_1etoile_Nuit = aSource.Locaux_Hotel_1etoile_Nuit;
            m_Locaux_Hotel_2etoile_Nuit = aSource.Locaux_Hotel_2etoile_Nuit;
            m_Locaux_Hotel_3etoile_Nuit = aSource.Locaux_Hotel_3etoile_Nuit;
            m_Locaux_Hotel_4etoile_Nuit = aSource.Locaux_Hotel_4etoile_Nuit;
            m_Locaux_Hotel_1_ou_2etoiles_Jour = aSource.Locaux_Hotel_1_ou_2etoiles_Jour;
            m_Locaux_Hotel_3_ou_4etoiles_Jour = aSource.Locaux_Hotel_3_ou_4etoiles_Jour;
            m_Locaux_Restaurant_1_Repas_5_7 = aSource.Locaux_Restaurant_1_Repas_5_7;
            m_Locaux_Restaurant_2_Repas_jour_6_7 = aSource.Locaux_Restaurant_2_Repas_jour_6_7;
            m_Locaux_Restaurant_2_Repas_jour_7_7 = aSource.Locaux_Restaurant_2_Repas_jour_7_7;
            m_Locaux_Restaurant_3_Repas_jour_5_7 = aSource.Locaux_Restaurant_3_Repas_jour_5_7;
            m_Locaux_Restauration_Continue = aSource.Locaux_Restauration_Continue;
            m_Locaux_Commerce_Magazin_ZI = aSource.Locaux_Commerce_Magazin_ZI;
            m_Locaux_Vestiaires = aSource.Locaux_Vestiaires;
            m_Locaux_Gymnase = aSource.Locaux_Gymnase;
            m_Locaux_Etablissement_Sanitaire_Avec_Hebergement = aSource.Locaux_Etablissement_Sanitaire_Avec_Hebergement;
            m_Locaux_Hopital_partie_nuit = aSource.Locaux_Hopital_partie_nuit;
            m_Locaux_Hopital_partie_jour = aSource.Locaux_Hopital_partie_jour;
            m_Locaux_Transport_Aerogare = aSource.Locaux_Transport_Aerogare;
            m_Locaux_Industrie_3_8 = aSource.Locaux_Industrie_3_8;
            m_Locaux_Industrie_8h_18 = aSource.Locaux_Industrie_8h_18;
            m_Eff_ecl_immo_projet = aSource.Eff_ecl_immo_projet;
            m_Eiproj = aSource.Eiproj;
        }
    }
}
