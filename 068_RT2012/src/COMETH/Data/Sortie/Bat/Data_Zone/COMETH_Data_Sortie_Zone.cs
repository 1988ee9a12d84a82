/*
 * Gathers the outputs of one thermal zone. These are hourly arrays for pressure, electricity and
 * gas use, lifts, lighting, furniture, photovoltaic and cogeneration production, parking lighting
 * and fans, plus child result lists for groups, climatic and hydraulic wells and mechanical
 * ventilation. The constructor sizes the hourly arrays from its dureeSimu argument rather than
 * from Cadenceur, so the caller decides their length, and it creates every child list empty.
 * H_vent and H_v_def instead get a fixed length of 1416. Typologie stays null and Az stays 0 until
 * a caller assigns them.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using RentaRo;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using COMETH.Data.Sortie.Gen.Data_Generation;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Ven.Data_Puits_Hydraulique;
using COMETH.Data.Sortie.Ven.Data_Puits_Climatique;
using COMETH.Data.Sortie.Pv.Data_Onduleur;
using COMETH.Data.Sortie.Data_Parking;

namespace COMETH.Data.Sortie.Bat.Data_Zone
{
    public class COMETH_Data_Sortie_Zone : COMETH_Data_Objet_Base
    {
        #region Constructeur
        /// <summary>
        /// aShonRT is stored once and cannot be changed from outside the class. dureeSimu must not
        /// be negative, since a negative length makes each array allocation throw
        /// OverflowException.
        /// </summary>
        public COMETH_Data_Sortie_Zone(double aShonRT, int dureeSimu, int managedThreadID)
        {
            ShonRT = aShonRT;

            m_Data_Sortie_Groupe_Collection = new List<COMETH_Data_Sortie_Groupe>();
            m_Data_Puits_Climatique_Sortie_Collection = new List<COMETH_Data_Sortie_Puits_Climatique>();
            m_Data_Puits_Hydraulique_Sortie_Collection = new List<COMETH_Data_Sortie_Puits_Hydraulique>();
            // Each hourly array gets exactly dureeSimu entries, one per simulation step, all
            // starting at 0.
            O_Q_Cef_PH = new double[dureeSimu];
            O_Pib = new double[dureeSimu];
            // These two lengths do not depend on dureeSimu, so indexing H_vent or H_v_def by a
            // step works only while that step is below 1416.
            m_H_vent = new double[1416];
            m_H_v_def = new double[1416];
            m_Data_Ventilation_Mecanique_Sortie_Collection = new List<NORBEMEX_Data_Sortie_Ventilation_Mecanique>();
            m_O_Pz_elec_final = new double[dureeSimu];
            m_O_Pz_gaz_final = new double[dureeSimu];
            O_Pcab = new double[dureeSimu];
            O_Cef_circ_ecl = new double[dureeSimu];
            O_C_ef_us_mob = new double[dureeSimu];
            O_Ef_Pro_PV = new double[dureeSimu];
            O_Ef_Coge_ch = new double[dureeSimu];
            O_Ef_Coge_ecs = new double[dureeSimu];
            O_Pec_app = new double[dureeSimu];
            O_Pvent = new double[dureeSimu];


        }



        #endregion

        /// <summary>
        /// Internal with a private setter, so only the constructor sets it and only this assembly
        /// can read it.
        /// </summary>
        internal double ShonRT { get; private set; }

        /// <summary>
        /// Backing field for Typologie; it is not initialised, so reading Typologie before
        /// assignment returns null.
        /// </summary>
        private COMETH.Typologie.Typologie_Base m_Typologie;

        [RentaRo_PropertyAttribute(Title = "Pression de plancher à l'intérieur de la zone", Unit = "Pa")]
        public double[] O_Pib { get; set; }

        private double[] m_O_Pz_elec_final;
        [RentaRo_PropertyAttribute(Title = "Energie électrique consomée par les usages mobiliers de la zone au niveau horaire", Unit = "W")]
        public double[] O_Pz_elec_final
        {
            get { return m_O_Pz_elec_final; }
            set { m_O_Pz_elec_final = value; }
        }

        private double[] m_O_Pz_gaz_final;
        [RentaRo_PropertyAttribute(Title = "Energie gaz consomée par les usages mobiliers de la zone au niveau horaire", Unit = "W")]
        public double[] O_Pz_gaz_final
        {
            get { return m_O_Pz_gaz_final; }
            set { m_O_Pz_gaz_final = value; }
        }

        public double Az { get; set; }

        [RentaRo_PropertyAttribute(Title = "Consommation électrique horaire des cabines d'ascenseur traversant la zone", Unit = "W")]
        public double[] O_Pcab { get; set; }

        /// <summary>
        /// These five hourly series are internal, unlike their public neighbours, so code outside
        /// this assembly cannot read or replace them even though they carry RentaRo attributes.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Consommation électrique de l’éclairage des circulations (hall et escalier) de la zone, en énergie finale", Unit = "W")]
        internal double[] O_Cef_circ_ecl { get; set; }

        [RentaRo_PropertyAttribute(Title = "Consommation éléctrique des mobiliers électriques de la zone, en énergie finale", Unit = "W")]
        internal double[] O_C_ef_us_mob { get; set; }

        [RentaRo_PropertyAttribute(Title = "Production photovoltaique horaire du batiment", Unit = "W")]
        internal double[] O_Ef_Pro_PV { get; set; }

        [RentaRo_PropertyAttribute(Title = "Production d'électricité de la cogénération", Unit = "W")]
        internal double[] O_Ef_Coge_ch { get; set; }

        /// <summary>
        /// O_Ef_Coge_ch and O_Ef_Coge_ecs share the same title, so only their names tell them
        /// apart.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Production d'électricité de la cogénération", Unit = "W")]
        internal double[] O_Ef_Coge_ecs { get; set; }

        [RentaRo_PropertyAttribute(Title = "Puissance horaire appelée par l’éclairage du parking pendant l’heure ramené au niveau zone", Unit = "W")]
        public double[] O_Pec_app { get; set; }





        [RentaRo_PropertyAttribute(Title = "Consommation horaire des ventilateurs", Unit = "W")]
        public double[] O_Pvent { get; set; }
        private double[] m_H_vent;

        public double[] H_vent
        {
            get { return m_H_vent; }
            set { m_H_vent = value; }
        }

        private double[] m_H_v_def;

        public double[] H_v_def
        {
            get { return m_H_v_def; }
            set { m_H_v_def = value; }
        }

        [RentaRo_PropertyAttribute(Title = "Consommation en énergie finale des puits hydrauliques", Unit = "Wh")]
        public double[] O_Q_Cef_PH { get; set; }
       
      
        public COMETH.Typologie.Typologie_Base Typologie
        {
            get { return m_Typologie; }
            set { m_Typologie = value; }
        }

        /// <summary>
        /// Backing field for Data_Sortie_Groupe_Collection, created empty in the constructor.
        /// </summary>
        List<COMETH_Data_Sortie_Groupe> m_Data_Sortie_Groupe_Collection;

        public List<COMETH_Data_Sortie_Puits_Climatique> Data_Puits_Climatique_Sortie_Collection
        {
            get { return m_Data_Puits_Climatique_Sortie_Collection; }
            set { m_Data_Puits_Climatique_Sortie_Collection = value; }
        }
        private List<COMETH_Data_Sortie_Puits_Climatique> m_Data_Puits_Climatique_Sortie_Collection;

        public List<COMETH_Data_Sortie_Groupe> Data_Sortie_Groupe_Collection
        {
            get { return m_Data_Sortie_Groupe_Collection; }
            set { m_Data_Sortie_Groupe_Collection = value; }
        }

        public List<COMETH_Data_Sortie_Puits_Hydraulique> Data_Puits_Hydraulique_Sortie_Collection
        {
            get { return m_Data_Puits_Hydraulique_Sortie_Collection; }
            set { m_Data_Puits_Hydraulique_Sortie_Collection = value; }
        }
        private List<COMETH_Data_Sortie_Puits_Hydraulique> m_Data_Puits_Hydraulique_Sortie_Collection;


        private List<NORBEMEX_Data_Sortie_Ventilation_Mecanique> m_Data_Ventilation_Mecanique_Sortie_Collection;

        /// <summary>
        /// XmlSerializer skips this property, so ventilation results are left out of any XML it
        /// writes for a zone.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Sortie_Ventilation_Mecanique> Data_Ventilation_Mecanique_Sortie_Collection
        {
            get { return m_Data_Ventilation_Mecanique_Sortie_Collection; }
            set { m_Data_Ventilation_Mecanique_Sortie_Collection = value; }
        }


    }
}
