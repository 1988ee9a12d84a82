/*
 * Holds the per-time-step outputs of one zone: occupancy, floor pressure, final energy and
 * electricity consumption by use, on-site production, and the consumption of lifts, escalators,
 * lighting, parkings and hydraulic wells. It also holds the collections of group, climatic well,
 * hydraulic well and mechanical ventilation outputs and engines. The constructor takes the
 * simulation length as a parameter instead of reading Cadenceur, allocates every time series with
 * it, and fills the per-step matrix and vector arrays with fresh objects. The hybrid natural
 * ventilation coefficients are created separately by InitVnatHybride, which must run before C_Vent
 * is read.
 */
using System.Collections.Generic;
using RE2020.GARTARADecoration;
using RE2020.Core;
using RE2020.Core.Typologie;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Récupération des sorties COMETH pour une zone.
    /// </summary>
    [RentaRo_Type(Title = "Sortie de la zone", Unit = "sans")]
    class COMETH_Data_Sortie_Zone : COMETH_Data_Objet_Base
    {
        /// <summary>
        /// dureeSimu sets the length of every time series below except H_vent and H_v_def.
        /// </summary>
        public COMETH_Data_Sortie_Zone(int dureeSimu, int managedThreadID)
        {
            // All collections start empty rather than null, so callers can add to them directly.
            this.m_Data_Sortie_Groupe_Collection = new List<COMETH_Data_Sortie_Groupe>();
            
            this.m_Data_Puits_Climatique_Sortie_Collection = new List<COMETH_Data_Sortie_Puits_Climatique>();
            this.m_Data_Puits_Hydraulique_Sortie_Collection = new List<COMETH_Data_Sortie_Puits_Hydraulique>();

            this.O_Tsimul = new double[dureeSimu];
            this.O_Iocc_zone = new double[dureeSimu];
            this.O_Pesc_z = new double[dureeSimu];
            this.O_Pib = new double[dureeSimu];
            // H_vent and H_v_def get a fixed length of 1416, independent of dureeSimu.
            this.m_H_vent = new double[1416];
            this.m_H_v_def = new double[1416];

            // VENTIOLATION MECANIQUE 
            this.m_Data_Ventilation_Mecanique_Sortie_Collection = new List<NORBEMEX_Data_Sortie_Ventilation_Mecanique>();
            this.m_Ventilation_Mecanique_Moteur_Collection = new List<IMoteur_Ventilation_Mecanique>();

            // Consommation en énergie finale
            this.O_Q_Cef = new COMETH_Matrice_Consommation[dureeSimu];
            // The array alone would hold nulls. Each step gets its own
            // COMETH_Matrice_Consommation, so writers can update step i without creating it first,
            // and no two steps share an instance.
            for (int i = 0; i < this.O_Q_Cef.Length; i++)
            {
                this.O_Q_Cef[i] = new COMETH_Matrice_Consommation();
            }
            // The three vector arrays have the same length, so one loop fills all three; each step
            // gets separate instances for consumption, self-produced and imported electricity.
            this.O_Welec_Cons = new COMETH_Vecteur_TelbeVan[dureeSimu];
            this.O_EF_Poste_Elec_AP = new COMETH_Vecteur_TelbeVan[dureeSimu];
            this.O_W_elec_imp = new COMETH_Vecteur_TelbeVan[dureeSimu];
            for (int i = 0; i < this.O_Welec_Cons.Length; i++)
            {
                this.O_Welec_Cons[i] = new COMETH_Vecteur_TelbeVan();
                this.O_EF_Poste_Elec_AP[i] = new COMETH_Vecteur_TelbeVan();
                this.O_W_elec_imp[i] = new COMETH_Vecteur_TelbeVan();
            }

            // Plain double series start at 0 for every step, so sums accumulated into them need no
            // reset.
            this.O_Welec_hors_mobilier = new double[dureeSimu];
            this.O_Welec_tous_usages = new double[dureeSimu];
            this.O_Welec_tous_usages_AP = new double[dureeSimu];
            this.O_Welec_tous_usages_IMP = new double[dureeSimu];

            this.O_Wascenseurs = new double[dureeSimu];
            this.O_Wescalators = new double[dureeSimu];
            this.O_Wecl_parties_communes = new double[dureeSimu];
            this.O_W_usages_mobiliers = new double[dureeSimu];
            this.O_Eelec_Prod_PV = new double[dureeSimu];
            this.O_Eelec_Prod_Coge = new double[dureeSimu];
            this.O_Eelec_Prod_PV_AC = new double[dureeSimu];
            this.O_Eelec_Prod_Coge_AC = new double[dureeSimu];

            this.O_Wecl_parkings = new double[dureeSimu];
            this.O_Wvent_parkings = new double[dureeSimu];

            this.O_Wcirc_PH = new double[dureeSimu];
        }


        /// <summary>
        /// Initialise les variables de sortie de la Ventilation Naturelle Hybride.
        /// </summary>
        public void InitVnatHybride(int aNombre_Ventilation_Naturelle_Hybride, int dureeSimu)
        {
            // The count is stored first because the row count and the loop bound both read it back
            // from the property.
            this.Nombre_Ventilation_Naturelle_Hybride = aNombre_Ventilation_Naturelle_Hybride;
            // Builds a jagged array with one row per hybrid ventilation unit, each row dureeSimu
            // long. For example, aNombre_Ventilation_Naturelle_Hybride = 2 and dureeSimu = 24 give
            // C_Vent[0] and C_Vent[1] of 24 steps each. A count of 0 yields an empty outer array,
            // a negative count makes the allocation throw, and calling the method again discards
            // the previous coefficients.
            this.m_C_Vent = new double[Nombre_Ventilation_Naturelle_Hybride][];
            for (int i = 0; i < Nombre_Ventilation_Naturelle_Hybride; i++)
            {
                this.m_C_Vent[i] = new double[dureeSimu];
            }
        }

        [RentaRo_Property(Title = "Pas de temps de simulation", Unit = "h")]
        public double[] O_Tsimul { get; set; }

        [RentaRo_Property(Title = "Indicateur d'occupation de la zone", Unit = "-")]
        public double[] O_Iocc_zone { get; set; }

        [RentaRo_Property(Title = "Pression de plancher à l'intérieur de la zone", Unit = "Pa")]
        public double[] O_Pib { get; set; }

        /// <summary>
        /// Null until InitVnatHybride runs, since the constructor does not create it.
        /// </summary>
        private double[][] m_C_Vent;
        /// <summary>
        /// Matrice des coefficients de ventilation naturelle hybride.
        /// </summary>
        public double[][] C_Vent
        {
            get { return this.m_C_Vent; }
            set { this.m_C_Vent = value; }
        }

        /// <summary>
        /// Set by InitVnatHybride together with C_Vent; assigning it directly leaves C_Vent
        /// unchanged, so the two can then disagree.
        /// </summary>
        public int Nombre_Ventilation_Naturelle_Hybride { get; set; }

        /// <summary>
        /// Surface nette de la zone.
        /// </summary>
        public double Az { get; set; }

        /// <summary>
        /// One COMETH_Matrice_Consommation per time step, all created by the constructor; a new
        /// array assigned through the setter must supply filled elements as well.
        /// </summary>
        [RentaRo_Property(Title = "Consommation en énegie finale de la zone", Unit = "Wh")]
        public COMETH_Matrice_Consommation[] O_Q_Cef { get; set; }

        /// <summary>
        /// Holds consumption by use for each step. O_EF_Poste_Elec_AP and O_W_elec_imp below have
        /// the same length and are internal, so only code in this assembly can reach them.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des consommations électriques par usage de la zone", Unit = "Wh")]
        public COMETH_Vecteur_TelbeVan[] O_Welec_Cons { get; set; }
        /// <summary>
        /// Vecteur des consommations électriques par usage de la zone, associé à un poste en énergie finale autoproduit.
        /// </summary>
        internal COMETH_Vecteur_TelbeVan[] O_EF_Poste_Elec_AP { get; set; }
        /// <summary>
        /// Vecteur des consommations électriques par usage de la zone, associé à un poste en énergie finale importée.
        /// </summary>
        internal COMETH_Vecteur_TelbeVan[] O_W_elec_imp { get; set; }

        [RentaRo_Property(Title = "Consommation éléctrique des mobiliers électriques de la zone, en énergie finale", Unit = "W")]
        public double[] O_W_usages_mobiliers { get; set; }

        [RentaRo_Property(Title = "Consommation électrique horaire des cabines d'ascenseur traversant la zone", Unit = "W")]
        public double[] O_Wascenseurs { get; set; }

        [RentaRo_Property(Title = "Consommation électrique horaire des escalators traversant la zone", Unit = "W")]
        public double[] O_Wescalators { get; set; }

        [RentaRo_Property(Title = "Puissance horaire de la demande électique de l'escalator traversant cette zone", Unit = "W")]
        public double[] O_Pesc_z { get; set; }

        [RentaRo_Property(Title = "Consommation électrique de l’éclairage des circulations (hall et escalier) de la zone, en énergie finale", Unit = "W")]
        public double[] O_Wecl_parties_communes { get; set; }

        [RentaRo_Property(Title = "Production photovoltaique horaire de la zone", Unit = "Wh")]
        public double[] O_Eelec_Prod_PV { get; set; }
        [RentaRo_Property(Title = "Production photovoltaique autoconsommée horaire de la zone", Unit = "Wh")]
        public double[] O_Eelec_Prod_PV_AC { get; set; }
        [RentaRo_Property(Title = "Production électrique horaire par cogénération de la zone", Unit = "Wh")]
        public double[] O_Eelec_Prod_Coge { get; set; }
        [RentaRo_Property(Title = "Production électrique horaire par cogénération autoconsommée par le bâtiment", Unit = "Wh")]
        public double[] O_Eelec_Prod_Coge_AC { get; set; }

        /// <summary>
        /// Four whole-zone electricity totals per step, allocated with dureeSimu and starting at 0.
        /// This class does not compute them; they hold whatever other code writes.
        /// </summary>
        [RentaRo_Property(Title = "Consommation électrique tous usages de la zone hors usages mobiliers", Unit = "Wh")]
        public double[] O_Welec_hors_mobilier { get; set; }

        [RentaRo_Property(Title = "Consommation électrique tous usages de la zone", Unit = "Wh")]
        public double[] O_Welec_tous_usages { get; set; }

        [RentaRo_Property(Title = "Quantité d'énergie électrique autoproduite de la zone sur tous les usages élec (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Welec_tous_usages_AP { get; set; }

        [RentaRo_Property(Title = "Quantité d'énergie électrique importée pour tous les usages élec (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Welec_tous_usages_IMP { get; set; }


        [RentaRo_Property(Title = "Puissance horaire appelée par l’éclairage du parking pendant l’heure ramené au niveau zone", Unit = "W")]
        public double[] O_Wecl_parkings { get; set; }

        [RentaRo_Property(Title = "Consommation horaire des ventilateurs des parkings de la zone", Unit = "Wj")]
        public double[] O_Wvent_parkings { get; set; }

        /// <summary>
        /// Its length is 1416 from the constructor, not dureeSimu. Callers must keep indices below
        /// 1416 or replace the array through the setter.
        /// </summary>
        private double[] m_H_vent;
        /// <summary>
        /// Débit horaire de ventilation de la zone.
        /// </summary>
        public double[] H_vent
        {
            get { return this.m_H_vent; }
            set { this.m_H_vent = value; }
        }

        /// <summary>
        /// Same fixed length of 1416 as H_vent, with no title or unit attribute.
        /// </summary>
        private double[] m_H_v_def;
        public double[] H_v_def
        {
            get { return this.m_H_v_def; }
            set { this.m_H_v_def = value; }
        }

        /// <summary>
        /// Allocated with dureeSimu like the other consumption series.
        /// </summary>
        [RentaRo_Property(Title = "Consommation en énergie finale des puits hydrauliques", Unit = "Wh")]
        public double[] O_Wcirc_PH { get; set; }

        /// <summary>
        /// The constructor does not set this, so it is null until a caller assigns the zone
        /// typology.
        /// </summary>
        private Typologie_Base m_Typologie;
        /// <summary>
        /// Typologie de la zone.
        /// </summary>
        public Typologie_Base Typologie
        {
            get { return this.m_Typologie; }
            set { this.m_Typologie = value; }
        }

        /// <summary>
        /// The setter replaces the list outright, so code that kept the old list no longer sees new
        /// entries.
        /// </summary>
        private List<COMETH_Data_Sortie_Groupe> m_Data_Sortie_Groupe_Collection;
        /// <summary>
        /// Collection des sorties groupes.
        /// </summary>
        public List<COMETH_Data_Sortie_Groupe> Data_Sortie_Groupe_Collection
        {
            get
            {
                return m_Data_Sortie_Groupe_Collection;
            }
            set
            {
                m_Data_Sortie_Groupe_Collection = value;
            }
        }

        /// <summary>
        /// Récupération de la collection des puits climatiques de l'objet COMETH_Puits_Climatique_Collection.
        /// </summary>
        private List<COMETH_Data_Sortie_Puits_Climatique> m_Data_Puits_Climatique_Sortie_Collection;
        /// <summary>
        /// Collection des puits climatiques généré pour COMETH.
        /// </summary>
        public List<COMETH_Data_Sortie_Puits_Climatique> Data_Puits_Climatique_Sortie_Collection
        {
            get { return this.m_Data_Puits_Climatique_Sortie_Collection; }
            set { this.m_Data_Puits_Climatique_Sortie_Collection = value; }
        }

        /// <summary>
        /// Récupération de la collection des puits is hydrauliques de l'objet COMETH_Puits_Hydraulique_Collection.
        /// </summary>
        private List<COMETH_Data_Sortie_Puits_Hydraulique> m_Data_Puits_Hydraulique_Sortie_Collection;
        /// <summary>
        /// Collection des puits hydrauliques généré pour COMETH.
        /// </summary>
        public List<COMETH_Data_Sortie_Puits_Hydraulique> Data_Puits_Hydraulique_Sortie_Collection
        {
            get { return this.m_Data_Puits_Hydraulique_Sortie_Collection; }
            set { this.m_Data_Puits_Hydraulique_Sortie_Collection = value; }
        }

        /// <summary>
        /// Created empty in the constructor. Mechanical ventilation outputs and their engines live
        /// in two separate lists.
        /// </summary>
        private List<NORBEMEX_Data_Sortie_Ventilation_Mecanique> m_Data_Ventilation_Mecanique_Sortie_Collection;
        public List<NORBEMEX_Data_Sortie_Ventilation_Mecanique> Data_Ventilation_Mecanique_Sortie_Collection
        {
            get
            {
                return this.m_Data_Ventilation_Mecanique_Sortie_Collection;
            }
            set
            {
                this.m_Data_Ventilation_Mecanique_Sortie_Collection = value;
            }
        }

        /// <summary>
        /// This class does not pair an engine with an entry of the output list above, by index or
        /// otherwise.
        /// </summary>
        private List<IMoteur_Ventilation_Mecanique> m_Ventilation_Mecanique_Moteur_Collection;
        public List<IMoteur_Ventilation_Mecanique> Ventilation_Mecanique_Moteur_Collection
        {
            get
            {
                return this.m_Ventilation_Mecanique_Moteur_Collection;
            }
            set
            {
                this.m_Ventilation_Mecanique_Moteur_Collection = value;
            }
        }
    }
}
