using System;
using System.Xml.Serialization;
using System.Collections.Generic;
using RentaRo;


namespace T5_Elvilio_IxneRa_Gen_BE {
    /// <summary>
    /// Every property carries XmlIgnore, so the XmlSerializer writes this root element without any
    /// of these values. The RentaRo_Property attributes hold the titles, units and allowed
    /// ranges.
    /// </summary>
    [XmlRoot("Emetteur_ECS")]
    public class Emetteur_ECS {

        /// <summary>
        /// Ratio de surface du groupe desservie par un émetteur ECS équivalent
        /// NOMENCLATURE PROTEGE: R_emet_e
        /// NOMENCLATURE INTERNE: Rat_em_e
        /// </summary>
        [RentaRo_Property(Title = "Ratio de surface du groupe desservie par un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        [XmlIgnore]
        public double Rat_em_e { get; set; }

        /// <summary>
        /// Nombre de logements desservi par un émetteur ECS équivalent (pour logement collectif)
        /// NOMENCLATURE PROTEGE: Nb_lm_gr_emet_e
        /// NOMENCLATURE INTERNE: Nb_lgt_gr_em_e
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Nombre de logements desservi par un émetteur ECS équivalent (pour logement collectif)", Unit = "-", Min = "1", Max = "+infini")]
        public int Nb_lgt_gr_em_e { get; set; }

        /// <summary>
        /// Nombre d'unités desservi par un émetteur ECS équivalent
        /// Pour les usages autres que maison individuelle ou accolée et logements collectifs:
        ///-nombre d'établissements si usage bureau, commerces en secteur C, enseignement, caserne, ERP, médical, transport
        ///-nombre de places assises en salle pour usage café ou restaurant
        ///-nombre de lits d'hébergement pour usage hôtel R1
        ///-nombre de lits d’hébergement ou nombre de personnes d'établissement pour usage hôtel R4 et médical
        ///-nombre de douches pour usage piscine, centre sportif ou stade
        ///-nombre de pommes de douche pour usage salle de sport
        ///-nombre de places en station-service
        ///-nombre de milliers de m2 de SHON pour usage entrepôts logistiques et équipements de services logistiques
        /// NOMENCLATURE PROTEGE: N_umb_em_e
        /// NOMENCLATURE INTERNE: Nu_gr_em_e
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Nombre d'unités desservi par un émetteur ECS équivalent (pour les usages autres que maison individuelle ou accolée et logements collectifs", Unit = "-", Min = "0", Max = "+infini")]
        public double Nu_gr_em_e { get; set; }

        /// <summary>
        /// Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent
        /// NOMENCLATURE PROTEGE: P_art_em_e_autre
        /// NOMENCLATURE INTERNE: Part_em_e_autre
        /// </summary>
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        [XmlIgnore]
        public double Part_em_e_autre { get; set; }

        /// <summary>
        /// Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent
        /// NOMENCLATURE PROTEGE: P_art_em_e__mit_thermo
        /// NOMENCLATURE INTERNE: Part_em_e_mit_thermo
        /// </summary>
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        [XmlIgnore]
        public double Part_em_e_mit_thermo { get; set; }

        /// <summary>
        /// Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent
        /// NOMENCLATURE PROTEGE: P_art_em_e_tempo
        /// NOMENCLATURE INTERNE: Part_em_e_tempo
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double Part_em_e_tempo { get; set; }

        /// <summary>
        /// Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent
        /// NOMENCLATURE PROTEGE: Type_app_ecs
        /// NOMENCLATURE INTERNE: App_ecs
        /// </summary>
        [RentaRo_Property(Title = "Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent", Unit = "-", Min = "0", Max = "3")]
        [XmlIgnore]
        public Eauxusees.E_Type_Appareil_Sanit App_ecs { get; set; }

        /// <summary>
        /// Type de calcul du coefficient correctif sur les besoins d'ECS
        /// NOMENCLATURE PROTEGE: idcorr
        /// NOMENCLATURE INTERNE: Id_corr
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Type de calcul du coefficient correctif sur les besoins d'ECS", Unit = "-", Min = "0", Max = "1")]
        public int Id_corr { get; set; }

        /// <summary>
        /// Valeur à saisir du coefficient correcteur des besoins d'ECS équivalent
        /// NOMENCLATURE PROTEGE: Corruti
        /// NOMENCLATURE INTERNE: Corr_util
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Valeur à saisir du coefficient correcteur des besoins d'ECS équivalent", Unit = "-", Min = "0", Max = "+infini")]
        public double Corr_util { get; set; }
    }


    /// <summary>
    /// ajout_emet_ecs_equ
    /// </summary>
    public class Groupe_ECS {
        /// <summary>
        /// The collection starts empty rather than null, so callers can add emitters or enumerate
        /// it straight after construction.
        /// </summary>
        public Groupe_ECS() {
            //Initialisation des collections d'émetteurs ECS
            Emetteur_ECS_Collection = new List<Emetteur_ECS>();
        }

        /// <summary>
        /// The finalizer drops the collection reference. It runs only when the garbage collector
        /// finalizes the object, so no caller can rely on when that happens.
        /// </summary>
        ~Groupe_ECS() {
            Emetteur_ECS_Collection = null;
        }

        /// <summary>
        /// Référence pour la collection d'émetteur ECS
        /// NOMENCLATURE PROTEGE: EmetteurECS
        /// NOMENCLATURE INTERNE: Emetteur_ECS_Collection
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Référence pour la collection d'émetteur ECS", Unit = "-", Min = "0", Max = "+infini")]
        public List<Emetteur_ECS> Emetteur_ECS_Collection { get; set; }

        /// <summary>
        /// Type d'usage de la zone
        /// NOMENCLATURE PROTEGE: Typz
        /// NOMENCLATURE INTERNE: Usage
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Type d'usage de la zone", Unit = "-", Min = "1", Max = "+infini")]
        public Eauxusees.E_Usage_zone Usage { get; set; }

        /// <summary>
        /// Surface SHAB
        /// NOMENCLATURE PROTEGE: Shab
        /// NOMENCLATURE INTERNE: SHAB
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Surface SHAB", Unit = "m²", Min = "1", Max = "+infini")]
        public double SHAB { get; set; }

        /// <summary>
        /// Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2012
        /// NOMENCLATURE PROTEGE: Surt
        /// NOMENCLATURE INTERNE: SURT
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2012", Unit = "m²", Min = "0", Max = "+infini")]
        public double SURT { get; set; }
    }
}
