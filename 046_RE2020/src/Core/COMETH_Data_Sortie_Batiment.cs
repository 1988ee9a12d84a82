/*
 * Holds the per-time-step outputs computed for one building. These cover final energy consumption
 * split by use (heating, cooling, hot water) and by energy carrier, lighting and auxiliary
 * consumption, and radiative and convective internal gains. They also cover electricity demand,
 * production, self-consumption and import figures, plus lists of COMETH_Data_Sortie_Ascenseur,
 * Escalator, Zone, Onduleur and Espace_Tampon entries. The constructor reads the simulation length
 * once from the Cadenceur inherited from COMETH_Data_Objet_Base and sizes every vector to it, so
 * index h names the same time step in every array. Properties only store and return references,
 * and nothing here computes a value, so whoever writes and whoever reads these outputs share the
 * same arrays.
 */
using RE2020.Core.Engine;
using RE2020.GARTARADecoration;
using System;
using System.Collections.Generic;

namespace RE2020.Core
{
    /// <summary>
    /// COMETH Data de sortie du Batiment (vecteurs sur l'ensemble de la durée de la simulation)
    /// </summary>
    class COMETH_Data_Sortie_Batiment : COMETH_Data_Objet_Base
    {
        /// <summary>
        /// The gas, fioul, charbon, bois, electricite and reseau fields form a grid of six carriers
        /// times three uses (ch, fr, ecs). Each is a vector of Nh values exposed by the O_ property
        /// of the same name. A new carrier or use needs a field, an allocation in the constructor
        /// and a property, or reads through that property fail.
        /// </summary>
        private double[] m_O_Cef_ch_gaz;
        private double[] m_O_Cef_fr_gaz;
        private double[] m_O_Cef_ecs_gaz;
        private double[] m_O_Cef_ch_fioul;
        private double[] m_O_Cef_fr_fioul;
        private double[] m_O_Cef_ecs_fioul;
        private double[] m_O_Cef_ch_charbon;
        private double[] m_O_Cef_fr_charbon;
        private double[] m_O_Cef_ecs_charbon;
        private double[] m_O_Cef_ch_bois;
        private double[] m_O_Cef_fr_bois;
        private double[] m_O_Cef_ecs_bois;
        private double[] m_O_Cef_ch_electricite;
        private double[] m_O_Cef_fr_electricite;
        private double[] m_O_Cef_ecs_electricite;
        private double[] m_O_Cef_ch_reseau;
        private double[] m_O_Cef_fr_reseau;
        private double[] m_O_Cef_ecs_reseau;
        /// <summary>
        /// Lighting and the two auxiliary vectors sit outside the carrier grid: each is a single
        /// vector with no split by energy carrier.
        /// </summary>
        private double[] m_O_Cef_ecl;
        private double[] m_O_Cef_aux_ventilateur;
        private double[] m_O_Cef_aux_distribution;
        /// <summary>
        /// Internal gains are kept as two separate vectors, radiative and convective, rather than
        /// one total, so a reader wanting the total must add them per time step.
        /// </summary>
        private double[] m_O_Phiint_rad;
        private double[] m_O_Phiint_conv;
        /// <summary>
        /// Each list holds the output objects of one kind of sub-object. The element types shown in
        /// this document (escalator, buffer space) size their own vectors from the same Cadenceur,
        /// so their index h lines up with this class's vectors.
        /// </summary>
        private List<COMETH_Data_Sortie_Ascenseur> m_Data_Sortie_Ascenseur_Collection;
        private List<COMETH_Data_Sortie_Escalator> m_Data_Sortie_Escalator_Collection;
        private List<COMETH_Data_Sortie_Zone> m_Data_Sortie_Zone_Collection;
        private List<COMETH_Data_Sortie_Onduleur> m_Data_Sortie_Onduleur_Collection;
        private List<COMETH_Data_Sortie_Espace_Tampon> m_Data_Sortie_Espace_Tampon_Collection;

        /// <summary>
        /// Abat
        /// </summary>
        public Double Abat { get; set; }

        /// <summary>
        /// Every vector gets length Nh, and every element of the reference-typed arrays is created
        /// before any caller can use it. Double arrays start filled with 0.0, so a time step that
        /// is never written reads as zero rather than failing.
        /// </summary>
        public COMETH_Data_Sortie_Batiment()
        {
            // Nh is read once, so all vectors of this instance share one length. For example, with
            // a duration of 24 every vector has indexes 0 to 23. A duration of 0 gives empty
            // vectors, and a negative one makes the first array creation throw OverflowException.
            int Nh = this.Cadenceur.Duree_Simul.Valeur;

            // These lists start empty, and nothing in this class adds entries, so a fresh instance
            // reports no zones, Onduleur entries or buffer spaces.
            this.m_Data_Sortie_Zone_Collection = new List<COMETH_Data_Sortie_Zone>();
            this.m_Data_Sortie_Onduleur_Collection = new List<COMETH_Data_Sortie_Onduleur>();
            this.m_Data_Sortie_Espace_Tampon_Collection = new List<COMETH_Data_Sortie_Espace_Tampon>();

            // The heating, cooling and hot water vectors of each carrier are allocated in trios
            // matching the field grid. A skipped allocation would leave the field null and make
            // indexing through the matching property fail with NullReferenceException.
            this.m_O_Cef_ch_gaz = new double[Nh];
            this.m_O_Cef_fr_gaz = new double[Nh];
            this.m_O_Cef_ecs_gaz = new double[Nh];

            this.m_O_Cef_ch_fioul = new double[Nh];
            this.m_O_Cef_fr_fioul = new double[Nh];
            this.m_O_Cef_ecs_fioul = new double[Nh];

            this.m_O_Cef_ch_charbon = new double[Nh];
            this.m_O_Cef_fr_charbon = new double[Nh];
            this.m_O_Cef_ecs_charbon = new double[Nh];

            this.m_O_Cef_ch_bois = new double[Nh];
            this.m_O_Cef_fr_bois = new double[Nh];
            this.m_O_Cef_ecs_bois = new double[Nh];

            this.m_O_Cef_ch_electricite = new double[Nh];
            this.m_O_Cef_fr_electricite = new double[Nh];
            this.m_O_Cef_ecs_electricite = new double[Nh];

            this.m_O_Cef_ch_reseau = new double[Nh];
            this.m_O_Cef_fr_reseau = new double[Nh];
            this.m_O_Cef_ecs_reseau = new double[Nh];

            this.m_O_Cef_ecl = new double[Nh];
            this.m_O_Cef_aux_ventilateur = new double[Nh];
            this.m_O_Cef_aux_distribution = new double[Nh];

            // Auto-properties such as O_Pesc_h have no backing field declared above, so this
            // constructor is the only place in the class that gives them their Nh-length arrays.
            this.O_Pesc_h = new double[Nh];
            
            // Production is stored split by source (cogeneration, integrated PV, project PV), both
            // as gross values and as self-consumed (AC) parts. The class keeps all of them side by
            // side and derives none from another.
            this.O_Eelec_Prod_Coge = new double[Nh];
            this.O_Eelec_Prod_PV_integre = new double[Nh];
            this.O_Eelec_Prod_PV_parcelle = new double[Nh];
            this.O_Eelec_Prod_PV = new double[Nh];
            this.O_Eelec_Prod_PV_AC = new double[Nh];
            this.O_Eelec_Prod_Coge_AC = new double[Nh];

            // O_Eelec_prod_Tot is a separate stored vector, not a computed sum of the source
            // vectors, so whoever fills the sources must also fill this total or it stays at 0.0.
            this.O_Eelec_prod_Tot = new double[Nh];

            // Total consumption, self-consumed production and imported electricity are kept next
            // to the hourly self-production rate O_TAP and self-consumption rate O_TAC, which are
            // dimensionless per their attributes. The rates are stored as given and are not
            // computed here from the Wh vectors.
            this.O_Welec_tous_usages = new double[Nh];
            this.O_Eelec_prod_AC = new double[Nh];
            this.O_Welec_tous_usages_IMP = new double[Nh];
            this.O_TAP = new double[Nh];
            this.O_TAC = new double[Nh];

            // O_Q_Cef holds one COMETH_Matrice_Consommation per time step. The loop below creates
            // an element for every step, so callers can use O_Q_Cef[h] without creating it first.
            this.O_Q_Cef = new COMETH_Matrice_Consommation[Nh];
            for (int i = 0; i < this.O_Q_Cef.Length; i++)
            {
                this.O_Q_Cef[i] = new COMETH_Matrice_Consommation();
            }

            // The consumption, self-produced and imported electricity arrays each get Nh
            // COMETH_Vecteur_TelbeVan slots. The parking lighting and ventilation vectors,
            // allocated in between, are plain doubles and need no filling loop.
            this.O_Welec_Cons = new COMETH_Vecteur_TelbeVan[Nh];
            this.O_EF_Poste_Elec_AP = new COMETH_Vecteur_TelbeVan[Nh];
            this.O_EF_Poste_Elec_IMP = new COMETH_Vecteur_TelbeVan[Nh];
            this.O_Wecl_parkings = new double[Nh];
            this.O_Wvent_parkings = new double[Nh];

            // One loop fills all three TelbeVan arrays using O_Welec_Cons.Length as its bound.
            // This works because all three were just allocated with the same length Nh; if one of
            // them is ever given another length, this shared bound no longer fits it.
            for (int i = 0; i < this.O_Welec_Cons.Length; i++)
            {
                this.O_Welec_Cons[i] = new COMETH_Vecteur_TelbeVan();
                this.O_EF_Poste_Elec_AP[i] = new COMETH_Vecteur_TelbeVan();
                this.O_EF_Poste_Elec_IMP[i] = new COMETH_Vecteur_TelbeVan();
            }

            // The internal gain vectors follow the same Nh sizing and read 0.0 at every step until
            // written.
            this.m_O_Phiint_rad = new double[Nh];
            this.m_O_Phiint_conv = new double[Nh];


            // The lift and escalator lists are created last, and their position in the constructor
            // has no effect because no earlier step reads them.
            this.m_Data_Sortie_Ascenseur_Collection = new List<COMETH_Data_Sortie_Ascenseur>();
            this.m_Data_Sortie_Escalator_Collection = new List<COMETH_Data_Sortie_Escalator>();
        }


        #region Electricité
        /// <summary>
        /// Consommation électrique tous usages du bâtiment
        /// </summary>
        [RentaRo_Property(Title = "Consommation électrique tous usages du bâtiment (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Welec_tous_usages { get; set; }

        /// <summary>
        /// Demande électrique horaire des batiments du batiment
        /// </summary>
        [RentaRo_Property(Title = "Demande électrique horaire des batiments du batiment", Unit = "W")]
        public double[] O_Pesc_h { get; set; }

        /// <summary>
        /// Quantité d'énergie électrique produite et autoconsommée du bâtiment (vecteur de valeurs horaires)
        /// </summary>
        [RentaRo_Property(Title = "Quantité d'énergie électrique produite et autoconsommée du bâtiment (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Eelec_prod_AC { get; set; }

        /// <summary>
        /// Quantité d'énergie électrique importée pour tous les usages élec (vecteur de valeurs horaires)
        /// </summary>
        [RentaRo_Property(Title = "Quantité d'énergie électrique importée pour tous les usages élec (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Welec_tous_usages_IMP { get; set; }

        /// <summary>
        /// Taux d'autoproduction électrique du bâtiment sur tous les usages élec (vecteur de valeurs horaires)
        /// </summary>
        [RentaRo_Property(Title = "Taux d'autoproduction électrique du bâtiment sur tous les usages élec (vecteur de valeurs horaires)", Unit = "-")]
        public double[] O_TAP { get; set; }

        /// <summary>
        /// Taux d'autoconsommation électrique du bâtiment sur tous les usages élec (vecteur de valeurs horaires)
        /// </summary>
        [RentaRo_Property(Title = "Taux d'autoconsommation électrique du bâtiment sur tous les usages élec (vecteur de valeurs horaires)", Unit = "-")]
        public double[] O_TAC { get; set; }

        /// <summary>
        /// Consommation en énegie finale du bâtiment (matrice réduite)
        /// </summary>
        [RentaRo_Property(Title = "Consommation en énegie finale de la zone (vecteur de valeurs horaires)", Unit = "Wh")]
        public COMETH_Matrice_Consommation[] O_Q_Cef { get; set; }

        /// <summary>
        /// Matrice des consommations électriques par usage du bâtiment (vecteur de valeurs horaires)
        /// </summary>
        [RentaRo_Property(Title = "Matrice des consommations électriques par usage du bâtiment (vecteur de valeurs horaires)", Unit = "Wh")]
        public COMETH_Vecteur_TelbeVan[] O_Welec_Cons { get; set; }

        /// <summary>
        /// Matrice des quantités d'électricité autoproduites par poste (bâtiment) (vecteur de valeurs horaires)
        /// </summary>
        [RentaRo_Property(Title = "Matrice des quantités d'électricité autoproduites par poste (bâtiment) (vecteur de valeurs horaires)", Unit = "Wh")]
        public COMETH_Vecteur_TelbeVan[] O_EF_Poste_Elec_AP { get; set; }

        /// <summary>
        /// Matrice des quantités d'électricité importées par poste (bâtiment) (vecteur de valeurs horaires)
        /// </summary>
        [RentaRo_Property(Title = "Matrice des quantités d'électricité importées par poste (bâtiment) (vecteur de valeurs horaires)", Unit = "Wh")]
        public COMETH_Vecteur_TelbeVan[] O_EF_Poste_Elec_IMP { get; set; }

        /// <summary>
        /// Production d'électricité horaire totale du batiment en énergie finale
        /// </summary>
        [RentaRo_Property(Title = "Production d'électricité horaire totale du batiment en énergie finale (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Eelec_prod_Tot { get; set; }

        /// <summary>
        /// Production photovoltaique horaire du batiment en énergie finale
        /// </summary>
        [RentaRo_Property(Title = "Production photovoltaique horaire du batiment en énergie finale (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Eelec_Prod_PV { get; set; }

        /// <summary>
        /// Production photovoltaique horaire autoconsommée du batiment en énergie finale
        /// </summary>
        [RentaRo_Property(Title = "Production photovoltaique horaire autoconsommée du batiment en énergie finale (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Eelec_Prod_PV_AC { get; set; }

        /// <summary>
        /// Production photovoltaique horaire du batiment issue des installations intégrés au bâtiment
        /// </summary>
        [RentaRo_Property(Title = "Production photovoltaique horaire du batiment issue des installations intégrés au bâtiment (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Eelec_Prod_PV_integre { get; set; }

        /// <summary>
        /// Production photovoltaique horaire du batiment issue des installations du projet
        /// </summary>
        [RentaRo_Property(Title = "Production photovoltaique horaire du batiment issue des installations du projet (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Eelec_Prod_PV_parcelle { get; set; }

        /// <summary>
        /// Production d'électricité de la cogénération pour le bâtiment
        /// </summary>
        [RentaRo_Property(Title = "Production d'électricité de la cogénération pour le bâtiment (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Eelec_Prod_Coge { get; set; }

        /// <summary>
        /// Production d'électricité autoconsommée de la cogénération pour le bâtiment
        /// </summary>
        [RentaRo_Property(Title = "Production d'électricité autoconsommée de la cogénération pour le bâtiment (vecteur de valeurs horaires)", Unit = "Wh")]
        public double[] O_Eelec_Prod_Coge_AC { get; set; }

        #endregion


        /// <summary>
        /// Puissance horaire éclairage portant sur les parkings
        /// </summary>
        [RentaRo_Property(Title = "Puissance horaire appelée par l’éclairage du parking pendant l’heure ramené au niveau bâtiment", Unit = "W")]
        public double[] O_Wecl_parkings { get; set; }

        /// <summary>
        /// Puissance heure des ventilateurs pour les parkings
        /// </summary>
        [RentaRo_Property(Title = "Consommation horaire des ventilateurs", Unit = "W")]
        public double[] O_Wvent_parkings { get; set; }

        /// <summary>
        /// O_Cef_ch_gaz
        /// </summary>
        [RentaRo_Property(Title = "Consommation de chauffage (gaz)", Unit = "W")]
        public double[] O_Cef_ch_gaz { get => m_O_Cef_ch_gaz; set => m_O_Cef_ch_gaz = value; }
        /// <summary>
        ///  O_Cef_fr_gaz
        /// </summary>
        [RentaRo_Property(Title = "Consommation de refroidissement (gaz)", Unit = "W")]
        public double[] O_Cef_fr_gaz { get => m_O_Cef_fr_gaz; set => m_O_Cef_fr_gaz = value; }
        /// <summary>
        /// O_Cef_ecs_gaz
        /// </summary>
        [RentaRo_Property(Title = "Consommation d'ECS (gaz)", Unit = "W")]
        public double[] O_Cef_ecs_gaz { get => m_O_Cef_ecs_gaz; set => m_O_Cef_ecs_gaz = value; }
        /// <summary>
        /// O_Cef_ch_fioul
        /// </summary>
        [RentaRo_Property(Title = "Consommation de chauffage (fioul)", Unit = "W")]
        public double[] O_Cef_ch_fioul { get => m_O_Cef_ch_fioul; set => m_O_Cef_ch_fioul = value; }
        /// <summary>
        /// O_Cef_fr_fioul
        /// </summary>
        [RentaRo_Property(Title = "Consommation de refroidissement (fioul)", Unit = "W")]
        public double[] O_Cef_fr_fioul { get => m_O_Cef_fr_fioul; set => m_O_Cef_fr_fioul = value; }
        /// <summary>
        /// O_Cef_ecs_fioul
        /// </summary>
        [RentaRo_Property(Title = "Consommation d'ECS (fioul)", Unit = "W")]
        public double[] O_Cef_ecs_fioul { get => m_O_Cef_ecs_fioul; set => m_O_Cef_ecs_fioul = value; }
        /// <summary>
        /// O_Cef_ch_charbon
        /// </summary>
        [RentaRo_Property(Title = "Consommation de chauffage (charbon)", Unit = "W")]
        public double[] O_Cef_ch_charbon { get => m_O_Cef_ch_charbon; set => m_O_Cef_ch_charbon = value; }
        /// <summary>
        /// O_Cef_fr_charbon
        /// </summary>
        [RentaRo_Property(Title = "Consommation de refroidissement (charbon)", Unit = "W")]
        public double[] O_Cef_fr_charbon { get => m_O_Cef_fr_charbon; set => m_O_Cef_fr_charbon = value; }
        /// <summary>
        /// O_Cef_ecs_charbon
        /// </summary>
        [RentaRo_Property(Title = "Consommation d'ECS (charbon)", Unit = "W")]
        public double[] O_Cef_ecs_charbon { get => m_O_Cef_ecs_charbon; set => m_O_Cef_ecs_charbon = value; }
        /// <summary>
        /// O_Cef_ch_bois
        /// </summary>
        [RentaRo_Property(Title = "Consommation de chauffage (bois)", Unit = "W")]
        public double[] O_Cef_ch_bois { get => m_O_Cef_ch_bois; set => m_O_Cef_ch_bois = value; }
        /// <summary>
        /// O_Cef_fr_bois
        /// </summary>
        [RentaRo_Property(Title = "Consommation de refroidissement (bois)", Unit = "W")]
        public double[] O_Cef_fr_bois { get => m_O_Cef_fr_bois; set => m_O_Cef_fr_bois = value; }
        /// <summary>
        /// O_Cef_ecs_bois
        /// </summary>
        [RentaRo_Property(Title = "Consommation d'ECS (bois)", Unit = "W")]
        public double[] O_Cef_ecs_bois { get => m_O_Cef_ecs_bois; set => m_O_Cef_ecs_bois = value; }
        /// <summary>
        /// O_Cef_ch_electricite
        /// </summary>
        [RentaRo_Property(Title = "Consommation de chauffage (electricite)", Unit = "W")]
        public double[] O_Cef_ch_electricite { get => m_O_Cef_ch_electricite; set => m_O_Cef_ch_electricite = value; }
        /// <summary>
        /// O_Cef_fr_electricite
        /// </summary>
        [RentaRo_Property(Title = "Consommation de refroidissement (electricite)", Unit = "W")]
        public double[] O_Cef_fr_electricite { get => m_O_Cef_fr_electricite; set => m_O_Cef_fr_electricite = value; }
        /// <summary>
        /// O_Cef_ecs_electricite
        /// </summary>
        [RentaRo_Property(Title = "Consommation d'ECS (electricite)", Unit = "W")]
        public double[] O_Cef_ecs_electricite { get => m_O_Cef_ecs_electricite; set => m_O_Cef_ecs_electricite = value; }
        /// <summary>
        /// O_Cef_ch_reseau
        /// </summary>
        [RentaRo_Property(Title = "Consommation de chauffage (réseau de fourniture)", Unit = "W")]
        public double[] O_Cef_ch_reseau { get => m_O_Cef_ch_reseau; set => m_O_Cef_ch_reseau = value; }
        /// <summary>
        ///  O_Cef_fr_reseau
        /// </summary>
        [RentaRo_Property(Title = "Consommation de refroidissement (réseau de fourniture)", Unit = "W")]
        public double[] O_Cef_fr_reseau { get => m_O_Cef_fr_reseau; set => m_O_Cef_fr_reseau = value; }

        /// <summary>
        /// O_Cef_ecs_reseau
        /// </summary>
        [RentaRo_Property(Title = "Consommation d'ECS (réseau de fourniture)", Unit = "W")]
        public double[] O_Cef_ecs_reseau { get => m_O_Cef_ecs_reseau; set => m_O_Cef_ecs_reseau = value; }
        /// <summary>
        /// Cef_ecl
        /// </summary>
        [RentaRo_Property(Title = "Consommation d'éclairage", Unit = "W")]
        public double[] O_Cef_ecl { get => m_O_Cef_ecl; set => m_O_Cef_ecl = value; }

        /// <summary>
        /// Cef ventilateur
        /// </summary>
        [RentaRo_Property(Title = "Consommation des auxiliaires de ventilation", Unit = "W")]
        public double[] O_Cef_aux_ventilateur { get => m_O_Cef_aux_ventilateur; set => m_O_Cef_aux_ventilateur = value; }
        /// <summary>
        /// Cef auxiliaire
        /// </summary>
        [RentaRo_Property(Title = "Consommation des auxiliaires de distribution", Unit = "W")]
        public double[] O_Cef_aux_distribution { get => m_O_Cef_aux_distribution; set => m_O_Cef_aux_distribution = value; }
        /// <summary>
        /// O_Phiint_rad
        /// </summary>
        [RentaRo_Property(Title = "Flux des apports internes radiatif", Unit = "W")]
        public double[] O_Phiint_rad { get => m_O_Phiint_rad; set => m_O_Phiint_rad = value; }
        /// <summary>
        /// O_Phiint_conv
        /// </summary>
        [RentaRo_Property(Title = "Flux des apports internes convectif", Unit = "W")]
        public double[] O_Phiint_conv { get => m_O_Phiint_conv; set => m_O_Phiint_conv = value; }

        /// <summary>
        /// All collection properties return the live list, so adding to the returned list changes
        /// this object. The setters store the given reference as is, with no copy or null check.
        /// The array properties above behave the same way, and their setters do not check the new
        /// array's length against Nh.
        /// </summary>
        public List<COMETH_Data_Sortie_Ascenseur> Data_Sortie_Ascenseur_Collection
        {
            get { return this.m_Data_Sortie_Ascenseur_Collection; }
            set { this.m_Data_Sortie_Ascenseur_Collection = value; }
        }

        public List<COMETH_Data_Sortie_Escalator> Data_Sortie_Escalator_Collection
        {
            get { return this.m_Data_Sortie_Escalator_Collection; }
            set { this.m_Data_Sortie_Escalator_Collection = value; }
        }

        /// <summary>
        /// Zone outputs are reached only through this list. Because the getter hands back the field
        /// unchanged, assigning null makes later reads return null instead of an empty list.
        /// </summary>
        public List<COMETH_Data_Sortie_Zone> Data_Sortie_Zone_Collection
        {
            get 
            { 
                return m_Data_Sortie_Zone_Collection; 
            }
            set
            {
                m_Data_Sortie_Zone_Collection = value;
            }
        }

        /// <summary>
        /// Onduleur outputs follow the same store-and-return pattern, starting from the empty list
        /// made in the constructor.
        /// </summary>
        public List<COMETH_Data_Sortie_Onduleur> Data_Sortie_Onduleur_Collection
        {
            get
            {
                return this.m_Data_Sortie_Onduleur_Collection;
            }
            set
            {
                this.m_Data_Sortie_Onduleur_Collection = value;
            }
        }

        /// <summary>
        /// Each entry is a COMETH_Data_Sortie_Espace_Tampon whose own vectors are sized from the
        /// Cadenceur at the moment that entry is constructed.
        /// </summary>
        public List<COMETH_Data_Sortie_Espace_Tampon> Data_Sortie_Espace_Tampon_Collection
        {
            get 
            { 
                return m_Data_Sortie_Espace_Tampon_Collection; 
            }
            set
            {
                m_Data_Sortie_Espace_Tampon_Collection = value;
            }
        }
    }
}
