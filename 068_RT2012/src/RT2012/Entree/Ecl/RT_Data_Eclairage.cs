/*
 * Holds the lighting inputs of one local: installed and auxiliary power densities, required
 * illuminance, lamp efficacy, regulation and control modes, the local's share of the surface and
 * of daylight access, and one type selector per usage category. Every value sits in a private
 * field behind a property that reads or writes it unchanged, with no validation, so the Min, Max
 * and Value entries in the RentaRo attributes are metadata this class never reads. A copy
 * constructor duplicates every field, and RT_Data_Eclairage_Collection stores instances by
 * position and returns them through a typed indexer.
 */
using System;
using RT2012.Extensions;

using System.Runtime.InteropServices;

using System.Runtime.Serialization;

using RentaRo;





namespace RT2012.Entree.Ecl
{
    /// <summary>
    /// AutoDual exposes a generated dual class interface with every public member to COM clients,
    /// and ProgId fixes the name they create it by; adding, removing or reordering public members
    /// changes that interface's layout.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Ecl.RT_Data_Eclairage")]
    public class RT_Data_Eclairage : RT_Data_Objet_Base
    {

	   #region Declarations
        /// <summary>
        /// No initializer, so a new instance holds the E_Gest_Ecl value 0 until Gest_Ecl is set.
        /// </summary>
        private E_Gest_Ecl m_Gest_Ecl;
        /// <summary>
        /// Both power densities start at 0.0 explicitly, the same as a double field's default;
        /// their properties give them in W/m2.
        /// </summary>
        private double m_Pecl_tot = 0.0;
        private double m_Pecl_aux = 0.0;


        /// <summary>
        /// Required illuminance in lux, exposed as Eiproj; it starts at 0 like the other
        /// uninitialised doubles.
        /// </summary>
        private double m_Eiproj;
        /// <summary>
        /// One field per usage category, 29 in all, each typed by its own enum so a value of one
        /// category cannot be assigned to another without a cast. All of them are stored at once,
        /// and nothing in this class chooses which one applies to the local; each starts at its
        /// enum's 0 value.
        /// </summary>
        private E_Locaux_Bureau m_Locaux_Bureau;
        private E_Locaux_Creche_Garderie_Pouponieres m_Locaux_Creche_Garderie_Pouponieres;
        private E_Locaux_Enseignement_Primaire m_Locaux_Enseignement_Primaire;
        private E_Locaux_Secondaire_Jour m_Locaux_Secondaire_Jour;
        private E_Locaux_Secondaire_Nuit m_Locaux_Secondaire_Nuit;
        private E_Locaux_Universite m_Locaux_Universite;
        private E_Locaux_Hebergement_Occ_Continue m_Locaux_Hebergement_Occ_Continue;
        private E_Locaux_Hebergement_Residence_Etudiante m_Locaux_Hebergement_Residence_Etudiante;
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
        private E_Locaux_Etablissement_Sportif_Scolaire m_Locaux_Etablissement_Sportif_Scolaire;
        private E_Locaux_Etablissement_Sportif_Municipal_Prive m_Locaux_Etablissement_Sportif_Municipal_Prive;
        private E_Locaux_Etablissement_Sanitaire_Avec_Hebergement m_Locaux_Etablissement_Sanitaire_Avec_Hebergement;
        private E_Locaux_Hopital_partie_nuit m_Locaux_Hopital_partie_nuit;
        private E_Locaux_Hopital_partie_jour m_Locaux_Hopital_partie_jour;
        private E_Locaux_Transport_Aerogare m_Locaux_Transport_Aerogare;
        private E_Locaux_Industrie_3_8 m_Locaux_Industrie_3_8;
        private E_Locaux_Industrie_8h_18 m_Locaux_Industrie_8h_18;
        private E_Locaux_Tribunal m_Locaux_Tribunal;
 
        #endregion

        #region Constructeurs
        /// <summary>
        /// Leaves every field at its initializer or default, so Grad_Ecl starts at
        /// Extinction_par_franchissement_seuil, Fr_Grad_Ecl at Sans_objet, and the rest at zero.
        /// </summary>
        public RT_Data_Eclairage()
        {
        }

        /// <summary>
        /// Builds an independent copy of aSource: every field here is a double or an enum, both
        /// value types, so later changes to either object do not reach the other. aSource must not
        /// be null, since its properties are read without a check.
        /// </summary>
        public RT_Data_Eclairage(RT_Data_Eclairage aSource)
        {
            // Of the inherited members only Index is copied; anything else RT_Data_Objet_Base
            // holds is not taken from aSource here.
            this.Index = aSource.Index;
            this.m_Pecl_tot = aSource.Pecl_tot;
            this.m_Pecl_aux = aSource.Pecl_aux;
            // m_Grad_Ecl and m_Fr_Grad_Ecl have field initializers, which run before this body, so
            // these assignments overwrite them with the source's values.
            this.m_Grad_Ecl = aSource.Grad_Ecl;
            this.m_Gest_Ecl = aSource.Gest_Ecl;
            // The source is read through its public getters, which return the backing fields
            // unchanged, so this equals copying the fields directly; the order of the assignments
            // does not matter because none depends on another.
            m_Rat_local = aSource.Rat_local;
            m_Ratio_ecl_nat = aSource.Ratio_ecl_nat;            
            m_Fr_Grad_Ecl = aSource.Fr_Grad_Ecl;
            m_Eff_immo_projet = aSource.Eff_immo_projet;

            // The 29 category selectors are copied one by one; a new category needs its field, its
            // property and a line here, or copies will hold the enum's 0 value for it.
            this.m_Locaux_Bureau = aSource.Locaux_Bureau;
            this.m_Locaux_Creche_Garderie_Pouponieres = aSource.Locaux_Creche_Garderie_Pouponieres;
            this.m_Locaux_Enseignement_Primaire = aSource.Locaux_Enseignement_Primaire;
            this.m_Locaux_Secondaire_Jour = aSource.Locaux_Secondaire_Jour;
            this.m_Locaux_Secondaire_Nuit = aSource.Locaux_Secondaire_Nuit;
            this.m_Locaux_Universite = aSource.Locaux_Universite;
            this.m_Locaux_Hebergement_Occ_Continue = aSource.Locaux_Hebergement_Occ_Continue;
            this.m_Locaux_Hebergement_Residence_Etudiante = aSource.Locaux_Hebergement_Residence_Etudiante;
            this.m_Locaux_Hotel_1etoile_Nuit = aSource.Locaux_Hotel_1etoile_Nuit;
            this.m_Locaux_Hotel_2etoile_Nuit = aSource.Locaux_Hotel_2etoile_Nuit;
            this.m_Locaux_Hotel_3etoile_Nuit = aSource.Locaux_Hotel_3etoile_Nuit;
            this.m_Locaux_Hotel_4etoile_Nuit = aSource.Locaux_Hotel_4etoile_Nuit;
            this.m_Locaux_Hotel_1_ou_2etoiles_Jour = aSource.Locaux_Hotel_1_ou_2etoiles_Jour;
            this.m_Locaux_Hotel_3_ou_4etoiles_Jour = aSource.Locaux_Hotel_3_ou_4etoiles_Jour;
            this.m_Locaux_Restaurant_1_Repas_5_7 = aSource.Locaux_Restaurant_1_Repas_5_7;
            this.m_Locaux_Restaurant_2_Repas_jour_6_7 = aSource.Locaux_Restaurant_2_Repas_jour_6_7;
            this.m_Locaux_Restaurant_2_Repas_jour_7_7 = aSource.Locaux_Restaurant_2_Repas_jour_7_7;
            this.m_Locaux_Restaurant_3_Repas_jour_5_7 = aSource.Locaux_Restaurant_3_Repas_jour_5_7;
            this.m_Locaux_Restauration_Continue = aSource.Locaux_Restauration_Continue;
            this.m_Locaux_Commerce_Magazin_ZI = aSource.Locaux_Commerce_Magazin_ZI;
            this.m_Locaux_Etablissement_Sportif_Scolaire = aSource.Locaux_Etablissement_Sportif_Scolaire;
            this.m_Locaux_Etablissement_Sportif_Municipal_Prive = aSource.Locaux_Etablissement_Sportif_Municipal_Prive;
            this.m_Locaux_Etablissement_Sanitaire_Avec_Hebergement = aSource.Locaux_Etablissement_Sanitaire_Avec_Hebergement;
            this.m_Locaux_Hopital_partie_nuit = aSource.Locaux_Hopital_partie_nuit;
            this.m_Locaux_Hopital_partie_jour = aSource.Locaux_Hopital_partie_jour;
            this.m_Locaux_Transport_Aerogare = aSource.Locaux_Transport_Aerogare;
            this.m_Locaux_Industrie_3_8 = aSource.Locaux_Industrie_3_8;
            this.m_Locaux_Industrie_8h_18 = aSource.Locaux_Industrie_8h_18;
            this.m_Locaux_Tribunal = aSource.Locaux_Tribunal;
            // Eiproj and Eff_ecl_immo_projet come last; with the lines above this covers every
            // field the class declares.
            m_Eiproj = aSource.Eiproj;
            m_Eff_ecl_immo_projet = aSource.Eff_ecl_immo_projet;

        }


        #endregion

        #region "type de locaux"

        /// <summary>
        /// Each category property below follows the same pattern: a plain get and set over its
        /// field, marked DataMember and titled Type du local with a listed Value of 1.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Bureau Locaux_Bureau
        {
            // The getter and setter pass the field through unchanged, so any value of the enum
            // type is accepted, including a number cast to it that names no member.
            get { return m_Locaux_Bureau; }
            set { m_Locaux_Bureau = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Creche_Garderie_Pouponieres Locaux_Creche_Garderie_Pouponieres
        {
            get { return m_Locaux_Creche_Garderie_Pouponieres; }
            set { m_Locaux_Creche_Garderie_Pouponieres = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Enseignement_Primaire Locaux_Enseignement_Primaire
        {
            get { return m_Locaux_Enseignement_Primaire; }
            set { m_Locaux_Enseignement_Primaire = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Secondaire_Jour Locaux_Secondaire_Jour
        {
            get { return m_Locaux_Secondaire_Jour; }
            set { m_Locaux_Secondaire_Jour = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Secondaire_Nuit Locaux_Secondaire_Nuit
        {
            get { return m_Locaux_Secondaire_Nuit; }
            set { m_Locaux_Secondaire_Nuit = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Universite Locaux_Universite
        {
            get { return m_Locaux_Universite; }
            set { m_Locaux_Universite = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Hebergement_Occ_Continue Locaux_Hebergement_Occ_Continue
        {
            get { return m_Locaux_Hebergement_Occ_Continue; }
            set { m_Locaux_Hebergement_Occ_Continue = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Hebergement_Residence_Etudiante Locaux_Hebergement_Residence_Etudiante
        {
            get { return m_Locaux_Hebergement_Residence_Etudiante; }
            set { m_Locaux_Hebergement_Residence_Etudiante = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Hotel_1etoile_Nuit Locaux_Hotel_1etoile_Nuit
        {
            get { return m_Locaux_Hotel_1etoile_Nuit; }
            set { m_Locaux_Hotel_1etoile_Nuit = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Hotel_2etoile_Nuit Locaux_Hotel_2etoile_Nuit
        {
            get { return m_Locaux_Hotel_2etoile_Nuit; }
            set { m_Locaux_Hotel_2etoile_Nuit = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Hotel_3etoile_Nuit Locaux_Hotel_3etoile_Nuit
        {
            get { return m_Locaux_Hotel_3etoile_Nuit; }
            set { m_Locaux_Hotel_3etoile_Nuit = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Hotel_4etoile_Nuit Locaux_Hotel_4etoile_Nuit
        {
            get { return m_Locaux_Hotel_4etoile_Nuit; }
            set { m_Locaux_Hotel_4etoile_Nuit = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Hotel_1_ou_2etoiles_Jour Locaux_Hotel_1_ou_2etoiles_Jour
        {
            get { return m_Locaux_Hotel_1_ou_2etoiles_Jour; }
            set { m_Locaux_Hotel_1_ou_2etoiles_Jour = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Hotel_3_ou_4etoiles_Jour Locaux_Hotel_3_ou_4etoiles_Jour
        {
            get { return m_Locaux_Hotel_3_ou_4etoiles_Jour; }
            set { m_Locaux_Hotel_3_ou_4etoiles_Jour = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Restaurant_1_Repas_5_7 Locaux_Restaurant_1_Repas_5_7
        {
            get { return m_Locaux_Restaurant_1_Repas_5_7; }
            set { m_Locaux_Restaurant_1_Repas_5_7 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Restaurant_2_Repas_jour_6_7 Locaux_Restaurant_2_Repas_jour_6_7
        {
            get { return m_Locaux_Restaurant_2_Repas_jour_6_7; }
            set { m_Locaux_Restaurant_2_Repas_jour_6_7 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Restaurant_2_Repas_jour_7_7 Locaux_Restaurant_2_Repas_jour_7_7
        {
            get { return m_Locaux_Restaurant_2_Repas_jour_7_7; }
            set { m_Locaux_Restaurant_2_Repas_jour_7_7 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Restaurant_3_Repas_jour_5_7 Locaux_Restaurant_3_Repas_jour_5_7
        {
            get { return m_Locaux_Restaurant_3_Repas_jour_5_7; }
            set { m_Locaux_Restaurant_3_Repas_jour_5_7 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Restauration_Continue Locaux_Restauration_Continue
        {
            get { return m_Locaux_Restauration_Continue; }
            set { m_Locaux_Restauration_Continue = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Commerce_Magazin_ZI Locaux_Commerce_Magazin_ZI
        {
            get { return m_Locaux_Commerce_Magazin_ZI; }
            set { m_Locaux_Commerce_Magazin_ZI = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Etablissement_Sportif_Scolaire Locaux_Etablissement_Sportif_Scolaire
        {
            get { return m_Locaux_Etablissement_Sportif_Scolaire; }
            set { m_Locaux_Etablissement_Sportif_Scolaire = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Etablissement_Sportif_Municipal_Prive Locaux_Etablissement_Sportif_Municipal_Prive
        {
            get { return m_Locaux_Etablissement_Sportif_Municipal_Prive; }
            set { m_Locaux_Etablissement_Sportif_Municipal_Prive = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Etablissement_Sanitaire_Avec_Hebergement Locaux_Etablissement_Sanitaire_Avec_Hebergement
        {
            get { return m_Locaux_Etablissement_Sanitaire_Avec_Hebergement; }
            set { m_Locaux_Etablissement_Sanitaire_Avec_Hebergement = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Hopital_partie_nuit Locaux_Hopital_partie_nuit
        {
            get { return m_Locaux_Hopital_partie_nuit; }
            set { m_Locaux_Hopital_partie_nuit = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Hopital_partie_jour Locaux_Hopital_partie_jour
        {
            get { return m_Locaux_Hopital_partie_jour; }
            set { m_Locaux_Hopital_partie_jour = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Transport_Aerogare Locaux_Transport_Aerogare
        {
            get { return m_Locaux_Transport_Aerogare; }
            set { m_Locaux_Transport_Aerogare = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Industrie_3_8 Locaux_Industrie_3_8
        {
            get { return m_Locaux_Industrie_3_8; }
            set { m_Locaux_Industrie_3_8 = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Industrie_8h_18 Locaux_Industrie_8h_18
        {
            get { return m_Locaux_Industrie_8h_18; }
            set { m_Locaux_Industrie_8h_18 = value; }
        }

        /// <summary>
        /// Last of the category selectors; since DataMember takes the property name by default,
        /// renaming any of them changes the member name used in serialized data.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type du local", Value = "1")]
        public E_Locaux_Tribunal Locaux_Tribunal
        {
            get { return m_Locaux_Tribunal; }
            set { m_Locaux_Tribunal = value; }
        }


        #endregion


        /// <summary>
        /// Share of the SRT covered by this local, declared between 0 and 1 in metadata; for
        /// example 0.25 stands for a local taking a quarter of the SRT. The setter does not clamp,
        /// so values outside that range are stored as given.
        /// </summary>
        private double m_Rat_local = 0.0;
        /// <summary>
        /// Obtient ou définit le ratio de surface du local par rapport à la SRT
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Ratio de surface utile du local", Value = "0", Min = "0", Max = "1")]
        public double Rat_local
        {
            get { return m_Rat_local; }
            set { m_Rat_local = value; }
        }

        /// <summary>
        /// Share of the local with access to daylight, also declared between 0 and 1 and stored
        /// without clamping; the default 0 means no part of the local is given as daylit.
        /// </summary>
        private double m_Ratio_ecl_nat = 0.0;
        /// <summary>
        /// Obtient ou définit le ratio de surface éclairée naturellement du local
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Part du local ayant acces à la lumière naturelle", Value = "0", Min = "0", Max = "1")]
        public double Ratio_ecl_nat
        {
            get { return m_Ratio_ecl_nat; }
            set { m_Ratio_ecl_nat = value; }
        }


        /// <summary>
        /// Starts at Extinction_par_franchissement_seuil for objects built with new, whatever the
        /// attribute lists as its Value.
        /// </summary>
        private E_Grad_Ecl m_Grad_Ecl = E_Grad_Ecl.Extinction_par_franchissement_seuil;
        /// <summary>
        /// Obtient ou définit le mode de régulation de l'éclairage du système
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de régulation de l'éclairage", Value = "0")]
        public E_Grad_Ecl Grad_Ecl
        {
            // Setting Grad_Ecl does not touch Fr_Grad_Ecl or Ratio_ecl_nat; keeping regulation
            // mode, daylight fractioning and daylit share consistent is left to the caller.
            get { return m_Grad_Ecl; }
            set { m_Grad_Ecl = value; }
        }


        /// <summary>
        /// Starts at Sans_objet for new objects; the copy constructor replaces it with the source's
        /// setting.
        /// </summary>
        private E_Fr_Grad_ecl m_Fr_Grad_Ecl = E_Fr_Grad_ecl.Sans_objet;
        /// <summary>
        /// Obtient ou définit le fractionnement du type de gestion en fonction de l'éclairement naturel 
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Fractionnement du type de gestion en fonction de l'éclairement naturel", Value = "1")]
        public E_Fr_Grad_ecl Fr_Grad_Ecl
        {
            get { return m_Fr_Grad_Ecl; }
            set { m_Fr_Grad_Ecl = value; }
        }

        /// <summary>
        /// An enum choosing a lamp type, unlike Eff_ecl_immo_projet below, which stores a numeric
        /// density; both are kept and copied independently.
        /// </summary>
        private E_Lampes m_Eff_immo_projet;
        /// <summary>
        /// Type de lampe utilisées pour la méthode règlementaire (efficacité lumineuse des lampes)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Efficacité lumineuse des lampes de l’éclairage immobilier du projet", Value = "0")]
        public E_Lampes Eff_immo_projet
        {
            get { return m_Eff_immo_projet; }
            set { m_Eff_immo_projet = value; }
        }

            #region "Immo - Energie Primaire"
        /// <summary>
        ///  Efficacité lumineuse réelle à installer dans le projet
        /// </summary>
        private double m_Eff_ecl_immo_projet;
        /// <summary>
        /// Density in W/m2 per 100 lux, so a larger value means more installed power for the same
        /// illuminance; the summary on the field calls it the real efficacy to install.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Densité lumineuse de l'éclairage immobilier du projet pour les locaux de bureau", Unit = "W/m2/100lux" , Value = "0")]
        public double Eff_ecl_immo_projet
        {
            get { return m_Eff_ecl_immo_projet; }
            set { m_Eff_ecl_immo_projet = value; }
        }

        #endregion

        /// <summary>
        /// Declared minimum is 0 lux; like the other numeric inputs it is stored without range
        /// checks.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title="Eclairement requis du projet", Unit="Lux", Value="0", Min= "0")]
        public double Eiproj
        {
            get { return m_Eiproj; }
            set { m_Eiproj = value; }
        }


        /// <summary>
        /// Installed lighting power per square metre; its title counts lamps together with control
        /// gear and management peripherals, which Pecl_aux covers alone, so under these titles
        /// Pecl_aux is a part of Pecl_tot, for example 1 W/m2 of auxiliaries within 10 W/m2 in
        /// total. Nothing here enforces that relation.
        /// </summary>
        [RentaRo_Group("Dimensionnement de l'eclairage")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance totale d'éclairage installée dans le local pour les calculs basés sur Th-C (lampes allumées, appareillages d'alimentaton et periphérique de gestion)", Unit = "W/m2", Value = "0", Min = "0")]
        public double Pecl_tot
        {
            get { return m_Pecl_tot; }
            set { m_Pecl_tot = value; }
        }

        /// <summary>
        /// Power of control gear and management peripherals in W/m2, minimum 0 in metadata, stored
        /// as given.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance totale des appareillages et périphériques de gestion de l'eclairage artificiel dans le local", Unit = "W/m2", Value = "0", Min = "0")]
        public double Pecl_aux
        {
            get { return m_Pecl_aux; }
            set { m_Pecl_aux = value; }
        }

        /// <summary>
        /// Control mode of the lighting, kept separate from the regulation mode in Grad_Ecl; it
        /// starts at the enum's 0 value because m_Gest_Ecl has no initializer.
        /// </summary>
        [RentaRo_Group("Paramètres de gestion de l'éclairage")]
        [DataMember]
        [RentaRo_Property(Title = "Mode de commande de l'éclairage", Value = "1")]
        public E_Gest_Ecl Gest_Ecl
        {
            get { return m_Gest_Ecl; }
            set { m_Gest_Ecl = value; }
        }

    }
}
