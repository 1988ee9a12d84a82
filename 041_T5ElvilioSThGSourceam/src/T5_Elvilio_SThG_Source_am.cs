/*
 * Plain data holders for ECS emitter groups: a Groupe_ECS owns a list of Emetteur_ECS entries
 * alongside the zone usage and two surfaces. Every property is a bare get/set over a private field
 * with no checks, so the Min and Max in the RentaRo_Property metadata are not enforced here and
 * callers must keep values in range. Each public property is XmlIgnore, so XmlSerializer carries
 * none of these values. No call order is needed; a new Groupe_ECS starts with an empty, non-null
 * emitter list.
 */
namespace T5_Elvilio_SThG_Source_am {
    using System;
    using System.Xml.Serialization;
    using System.Collections.Generic;

    /// <summary>
    /// Maps to XML element Emetteur_ECS, but every public property is XmlIgnore and the fields are
    /// private, so XmlSerializer writes an empty element and reads nothing back; values travel only
    /// through code that uses the RentaRo_Property metadata.
    /// </summary>
    [XmlRoot("Emetteur_ECS")]
    public class Emetteur_ECS {
        private double _rat_em_e;
        private int _nb_lgt_gr_em_e;
        private double _nu_gr_em_e;
        private double _part_em_e_autre;
        private double _part_em_e_mit_thermo;
        private double _part_em_e_tempo;
        private Eauxusees.E_Type_Appareil_Sanit _app_ecs;
        private int _id_corr;
        private double _corr_util;

        /// <summary>
        /// The metadata gives a ratio between 0 and 1, but the setter stores any double, including
        /// negative values or NaN.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Ratio de surface du groupe desservie par un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        [XmlIgnore]
        public double Rat_em_e {
            get {
                return this._rat_em_e;
            }
            set {
                this._rat_em_e = value;
            }
        }

        /// <summary>
        /// A new Emetteur_ECS holds 0 here, which is below the declared Min of 1, until a caller
        /// assigns a value.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Nombre de logements desservi par un émetteur ECS équivalent (pour logement collectif)", Unit = "-", Min = "1", Max = "+infini")]
        [XmlIgnore]
        public int Nb_lgt_gr_em_e {
            get {
                return this._nb_lgt_gr_em_e;
            }
            set {
                this._nb_lgt_gr_em_e = value;
            }
        }

        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Nombre d'unités desservi par un émetteur ECS équivalent (pour les usages autres que maison individuelle ou accolée et logements collectifs", Unit = "-", Min = "0", Max = "+infini")]
        public double Nu_gr_em_e {
            get {
                return this._nu_gr_em_e;
            }
            set {
                this._nu_gr_em_e = value;
            }
        }

        /// <summary>
        /// This share and the two that follow are each declared in the range 0 to 1; no code in
        /// this class relates the three shares to one another.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        [XmlIgnore]
        public double Part_em_e_autre {
            get {
                return this._part_em_e_autre;
            }
            set {
                this._part_em_e_autre = value;
            }
        }

        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        public double Part_em_e_mit_thermo {
            get {
                return this._part_em_e_mit_thermo;
            }
            set {
                this._part_em_e_mit_thermo = value;
            }
        }

        [RentaRo.RentaRo_Property(Title = "Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
        [XmlIgnore]
        public double Part_em_e_tempo {
            get {
                return this._part_em_e_tempo;
            }
            set {
                this._part_em_e_tempo = value;
            }
        }

        /// <summary>
        /// The field starts at the enum's zero value; the setter does not check the assigned value
        /// against the declared range of 0 to 3.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent", Unit = "-", Min = "0", Max = "3")]
        [XmlIgnore]
        public Eauxusees.E_Type_Appareil_Sanit App_ecs {
            get {
                return this._app_ecs;
            }
            set {
                this._app_ecs = value;
            }
        }

        /// <summary>
        /// Declared as 0 or 1, but as a plain int the setter accepts any integer.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Type de calcul du coefficient correctif sur les besoins d'ECS", Unit = "-", Min = "0", Max = "1")]
        [XmlIgnore]
        public int Id_corr {
            get {
                return this._id_corr;
            }
            set {
                this._id_corr = value;
            }
        }

        /// <summary>
        /// Stored independently of Id_corr; nothing in this class reads one value to decide the
        /// other.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeur à saisir du coefficient correcteur des besoins d'ECS équivalent", Unit = "-", Min = "0", Max = "+infini")]
        [XmlIgnore]
        public double Corr_util {
            get {
                return this._corr_util;
            }
            set {
                this._corr_util = value;
            }
        }
    }

    public class Groupe_ECS {
        /// <summary>
        /// The list is created here so that a fresh group can be appended to straight away without
        /// a null check.
        /// </summary>
        public Groupe_ECS() {
            this._Emetteur_ECS_Collection = new List<Emetteur_ECS>();
        }

        /// <summary>
        /// The finalizer runs only once the group is unreachable; nulling the field does not empty
        /// the list, so any other holder of that list keeps its entries.
        /// </summary>
        ~Groupe_ECS() {
            this._Emetteur_ECS_Collection = null;
        }

        private List<Emetteur_ECS> _Emetteur_ECS_Collection;

        [RentaRo.RentaRo_Property(Title = "Référence pour la collection d'émetteur ECS", Unit = "-", Min = "0", Max = "+infini")]
        [XmlIgnore]
        public List<Emetteur_ECS> Emetteur_ECS_Collection {
            get {
                return this._Emetteur_ECS_Collection;
            }
            set {
                this._Emetteur_ECS_Collection = value;
            }
        }

        private Eauxusees.E_Usage_zone _Usage;

        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Type d'usage de la zone", Unit = "-", Min = "1", Max = "+infini")]
        public Eauxusees.E_Usage_zone Usage {
            get {
                return this._Usage;
            }
            set {
                this._Usage = value;
            }
        }

        private double _SHAB;

        /// <summary>
        /// The metadata gives a minimum of 1 m², but a new group holds 0 until this is set.
        /// </summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Surface SHAB", Unit = "m²", Min = "1", Max = "+infini")]
        public double SHAB {
            get {
                return this._SHAB;
            }
            set {
                this._SHAB = value;
            }
        }

        private double _SURT;

        /// <summary>
        /// Unlike SHAB, this surface is declared with a minimum of 0; it also starts at 0.
        /// </summary>
        [XmlIgnore]
        [RentaRo.RentaRo_Property(Title = "Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2012", Unit = "m²", Min = "0", Max = "+infini")]
        public double SURT {
            get {
                return this._SURT;
            }
            set {
                this._SURT = value;
            }
        }
    }
}
