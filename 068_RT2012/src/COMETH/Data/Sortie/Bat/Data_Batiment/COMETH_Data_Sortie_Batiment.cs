/*
 * Gathers a building's simulation outputs. These are per-step arrays sized to
 * Cadenceur.Duree_Simul at construction, and lists of zone, inverter, buffer-space and lift output
 * objects. Every list starts empty and every array starts zeroed, so producers can fill them by
 * index or with Add without a null check. ShonRT is not stored but summed from the zones on each
 * read. Each setter replaces the list or array reference outright.
 */
using COMETH.Moteur.Bat.Batiment;
using COMETH.Data.Sortie.Bat.Data_Ascenseur;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Pv.Data_Onduleur;

using COMETH.Data.Sortie.Bat.Data_Espace_Tampon;


using System.Linq;

namespace COMETH.Data.Sortie.Bat.Data_Batiment
{
    public class COMETH_Data_Sortie_Batiment
        : COMETH.COMETH_Data_Objet_Base
    {
        private System.Collections.Generic.List<COMETH_Data_Sortie_Ascenseur> m_Data_Sortie_Ascenseur_Collection;

        public COMETH_Data_Sortie_Batiment()
        {
            // Read once so all four per-step arrays share one length. If Duree_Simul changes after
            // construction, these arrays keep the size they were given here.
            int aDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            this.O_Ef_Pro_PV = new double[aDuree_Simul];
            this.O_Ef_prod_PV_projetNonRepartiBat = new double[aDuree_Simul];
            this.O_Pec_app = new double[aDuree_Simul];
            this.O_Pvent = new double[aDuree_Simul];
            this.m_Data_Sortie_Zone_Collection = new System.Collections.Generic.List<COMETH.Data.Sortie.Bat.Data_Zone.COMETH_Data_Sortie_Zone>();
            this.m_Data_Sortie_Onduleur_Collection = new System.Collections.Generic.List<COMETH.COMETH_Data_Sortie_Onduleur>();
            this.m_Data_Sortie_Espace_Tampon_Collection = new System.Collections.Generic.List<COMETH.COMETH_Data_Sortie_Espace_Tampon>();
            this.O_Q_elecTsus_cons = new double[aDuree_Simul];
            this.m_Data_Sortie_Ascenseur_Collection = new System.Collections.Generic.List<COMETH_Data_Sortie_Ascenseur>();
        }

        [RentaRo.RentaRo_Property(Title = "Production photovoltaique horaire du batiment en énergie finale", Unit = "W")]
        public double[] O_Ef_Pro_PV { get; set; }

        /// <summary>
        /// Recomputed on every access by summing each zone's ShonRT. Zones of 120 and 80 give 200,
        /// and an empty zone list gives 0. Enumerable.Sum throws if the zone list has been set to
        /// null, and a null element throws when its ShonRT is read. Being internal, it is visible
        /// only inside this assembly.
        /// </summary>
        internal double ShonRT
        {
            get
            {
                return this.m_Data_Sortie_Zone_Collection.Sum(e => e.ShonRT);
            }
        }

        #region Eclairage des locaux

        [RentaRo.RentaRo_Property(Title = "Puissance horaire appelée par l’éclairage du parking pendant l’heure ramené au niveau bâtiment", Unit = "W")]
        public double[] O_Pec_app { get; set; }

        #endregion

        #region Ventilation naturelle hybride

        [RentaRo.RentaRo_Property(Title = "Consommation horaire des ventilateurs", Unit = "W")]
        public double[] O_Pvent { get; set; }

        #endregion

        [RentaRo.RentaRo_Property(Title = "Production photovoltaique horaire du projet réparti sur le batiment", Unit = "W")]
        public double[] O_Ef_prod_PV_projetNonRepartiBat { get; set; }

        /// <summary>
        /// Sized to the simulation duration like the other hourly arrays, but it has no
        /// RentaRo_Property attribute.
        /// </summary>
        public double[] O_Q_elecTsus_cons { get; set; }

        #region Ascenseurs

        /// <summary>
        /// The setter swaps the whole list, so code still holding the old list keeps adding to a
        /// list this object no longer exposes.
        /// </summary>
        public System.Collections.Generic.List<COMETH_Data_Sortie_Ascenseur> Data_Sortie_Ascenseur_Collection
        {
            get { return this.m_Data_Sortie_Ascenseur_Collection; }
            set { this.m_Data_Sortie_Ascenseur_Collection = value; }
        }
        #endregion

        #region Data_Sortie_Zone_Collection

        /// <summary>
        /// Backing list for the zones. ShonRT reads this field directly, so assigning null through
        /// the setter makes that property throw.
        /// </summary>
        private System.Collections.Generic.List<COMETH.Data.Sortie.Bat.Data_Zone.COMETH_Data_Sortie_Zone> m_Data_Sortie_Zone_Collection;
        public System.Collections.Generic.List<COMETH.Data.Sortie.Bat.Data_Zone.COMETH_Data_Sortie_Zone> Data_Sortie_Zone_Collection
        {
            get { return this.m_Data_Sortie_Zone_Collection; }
            set { this.m_Data_Sortie_Zone_Collection = value; }
        }
        #endregion

        private System.Collections.Generic.List<COMETH.COMETH_Data_Sortie_Onduleur> m_Data_Sortie_Onduleur_Collection;
        /// <summary>
        /// Same replace-the-reference pattern as the other lists; the constructor makes it empty.
        /// </summary>
        public System.Collections.Generic.List<COMETH.COMETH_Data_Sortie_Onduleur> Data_Sortie_Onduleur_Collection
        {
            get { return m_Data_Sortie_Onduleur_Collection; }
            set { m_Data_Sortie_Onduleur_Collection = value; }
        }

        #region Data_Espace_Tampon_Collection

        private System.Collections.Generic.List<COMETH.COMETH_Data_Sortie_Espace_Tampon> m_Data_Sortie_Espace_Tampon_Collection;
        public System.Collections.Generic.List<COMETH.COMETH_Data_Sortie_Espace_Tampon> Data_Sortie_Espace_Tampon_Collection
        {
            get { return this.m_Data_Sortie_Espace_Tampon_Collection; }
            set { this.m_Data_Sortie_Espace_Tampon_Collection = value; }
        }
        #endregion

    }
}
