/*
 * Holds the hourly output series of a mechanical ventilation unit, with one double array per
 * quantity. Each array is sized to the simulation length when the object is built and is indexed
 * by simulation hour. Most series are plain get/set properties that other code fills in.
 * Consumption, extracted-air temperature and extracted mass flow can also be filled automatically:
 * the constructor subscribes to the Cadenceur end-of-hour event, and each time it fires the
 * handler copies the associated extension object's current values into the slot for the current
 * hour. The handler does this only when the association flag is set, and the extension object and
 * the flag are separate properties that the caller must set together.
 */
using System;
using RE2020.GARTARADecoration;

namespace RE2020.Core
{
    class COMETH_Data_Sortie_Ventilation_Mecanique : COMETH_Data_Objet_Base, NORBEMEX_Data_Sortie_Ventilation_Mecanique
    {
        /// <summary>
        /// Backing arrays for the per-hour series. The constructor gives each one
        /// Cadenceur.Duree_Simul.Valeur entries, so index h is an hour of the simulation: 8760
        /// hours gives valid indexes 0 through 8759.
        /// </summary>
        private double[] m_Taux_AN;
        private double[] m_Humidificateur_Ete_Utilisation_h;
        private double[] m_Humidificateur_Ete_w_Out;
        private double[] m_Humidificateur_Ete_w_In;
        private double[] m_Humidificateur_Ete_Temperature_Out;
        private double[] m_Humidificateur_Ete_Temperature_In;
        private double[] m_Humidificateur_Ete_Temperature_h_1;
        private double[] m_C_Vent;
        private double[] m_T_air_extrait;
        private double[] m_Qm_air_extrait;
        private double[] m_q_spec_repris;
        private double[] m_q_spec_souffle;
        private double[] m_T_extr_1;
        private double[] m_T_extr_2;
        private double[] m_T_AN;
        private double[] m_T_souf_1;
        private double[] m_T_souf_2;
        private double[] m_T_air_souffle;
        private double[] m_Omega_air_souffle;
        private double[] m_Rho_air_souffle;
        private double[] m_P_prechaud;
        private double[] m_P_prefroid;
        private double[] m_P_chaudHR;
        private double[] m_P_chaud_ag;
        private double[] m_Epsilon;

        /// <summary>
        /// Source object read by the end-of-hour handler. It is dereferenced only when
        /// m_IsAssociatedToVentilationMecaniqueExtension is true, so it must be non-null whenever
        /// that flag is set.
        /// </summary>
        private IMoteur_Ventilation_Mecanique_Extension m_Ventilation_Mecanique_Extension_Associe;
        /// <summary>
        /// Starts false, so a newly built object records nothing from an extension until the caller
        /// turns this on.
        /// </summary>
        private bool m_IsAssociatedToVentilationMecaniqueExtension = false;

        /// <summary>
        /// The getter hands out the array itself rather than a copy, so writes through the returned
        /// reference change this object's hourly data directly.
        /// </summary>
        [RentaRo_Property(Title = "Taux d'air neuf du système de ventilation", Unit = "-")]
        public double[] Taux_AN
        {
            get { return m_Taux_AN; }
            set { m_Taux_AN = value; }
        }

        /// <summary>
        /// Replacing this array needs at least one entry per simulation hour. The end-of-hour
        /// handler writes C_Vent, T_air_extrait and Qm_Air_extrait at the current hour index, so a
        /// shorter array makes that write throw.
        /// </summary>
        [RentaRo_Property(Title = "Consommation ventilation mecanique", Unit = "W")]
        public double[] C_Vent
        {
            get { return m_C_Vent; }
            set { m_C_Vent = value; }
        }

        [RentaRo_Property(Title = "Température de l’air extrait à la sortie de la centrale", Unit = "°C")]
        public double[] T_air_extrait
        {
            get { return m_T_air_extrait; }
            set { m_T_air_extrait = value; }
        }

        [RentaRo_Property(Title = "Debit massique d'air extrait", Unit = "kg/s")]
        public double[] Qm_Air_extrait
        {
            get { return m_Qm_air_extrait; }
            set { m_Qm_air_extrait = value; }
        }
        /// <summary>
        /// Assigning the extension here is not enough on its own, because the handler checks
        /// IsAssociatedToVentilationMecaniqueExtension first and this setter does not change the
        /// flag.
        /// </summary>
        public IMoteur_Ventilation_Mecanique_Extension Ventilation_Mecanique_Extension_Associe
        {
            get { return m_Ventilation_Mecanique_Extension_Associe; }
            set { m_Ventilation_Mecanique_Extension_Associe = value; }
        }

        /// <summary>
        /// Turning this on before Ventilation_Mecanique_Extension_Associe is assigned makes the
        /// next end-of-hour event dereference a null reference and throw.
        /// </summary>
        public bool IsAssociatedToVentilationMecaniqueExtension
        {
            get { return m_IsAssociatedToVentilationMecaniqueExtension; }
            set { m_IsAssociatedToVentilationMecaniqueExtension = value; }
        }

        [RentaRo_Property(Title = "Débit volumique spécifique repris", Unit = "m3/h")]
        public double[] q_spec_repris
        {
            get { return m_q_spec_repris; }
            set { m_q_spec_repris = value; }
        }

        [RentaRo_Property(Title = "Débit volumique spécifique soufflé", Unit = "m3/h")]
        public double[] q_spec_souffle
        {
            get { return m_q_spec_souffle; }
            set { m_q_spec_souffle = value; }
        }

        [RentaRo_Property(Title = "Température de l'air extrait avant impact du ventilateur", Unit = "°C")]
        public double[] T_extr_1
        {
            get { return m_T_extr_1; }
            set { m_T_extr_1 = value; }
        }

        [RentaRo_Property(Title = "Température de l'air repris après impact du ventilateur", Unit = "°C")]
        public double[] T_extr_2
        {
            get { return m_T_extr_2; }
            set { m_T_extr_2 = value; }
        }

        /// <summary>
        /// Auto-property with no explicit backing field. It is allocated and zeroed in the
        /// constructor like the field-backed series.
        /// </summary>
        [RentaRo_Property(Title = "Température extérieure", Unit = "°C")]
        public double[] O_T_ext { get; set; }

        [RentaRo_Property(Title = "Température de l'air neuf (après impact puits climatique ou hydraulique)", Unit = "°C")]
        public double[] T_AN
        {
            get { return m_T_AN; }
            set { m_T_AN = value; }
        }

        [RentaRo_Property(Title = "Température de l'air soufflé après impact de l'échangeur", Unit = "°C")]
        public double[] T_souf_1
        {
            get { return m_T_souf_1; }
            set { m_T_souf_1 = value; }
        }

        [RentaRo_Property(Title = "Température de l'air soufflé après impact du ventilateur de soufflage", Unit = "°C")]
        public double[] T_souf_2
        {
            get { return m_T_souf_2; }
            set { m_T_souf_2 = value; }
        }

        [RentaRo_Property(Title = "Température de l'air à la sortie de la CTA", Unit = "°C")]
        public double[] T_air_souffle
        {
            get { return m_T_air_souffle; }
            set { m_T_air_souffle = value; }
        }

        [RentaRo_Property(Title = "Humidité de l'air soufflé (sortie CTA)", Unit = "kg/kgas")]
        public double[] Omega_air_souffle
        {
            get { return m_Omega_air_souffle; }
            set { m_Omega_air_souffle = value; }
        }

        [RentaRo_Property(Title = "Masse volumique de l'air soufflé", Unit = "kg/m3")]
        public double[] Rho_air_souffle
        {
            get { return m_Rho_air_souffle; }
            set { m_Rho_air_souffle = value; }
        }

        [RentaRo_Property(Title = "Puissance nécessaire au préchauffage", Unit = "W")]
        public double[] P_prechaud
        {
            get { return m_P_prechaud; }
            set { m_P_prechaud = value; }
        }

        [RentaRo_Property(Title = "Puissance nécessaire au prérefroidissement", Unit = "W")]
        public double[] P_prefroid
        {
            get { return m_P_prefroid; }
            set { m_P_prefroid = value; }
        }

        [RentaRo_Property(Title = "Puissance nécessaire à l'humidification à vapeur", Unit = "W")]
        public double[] P_chaudHR
        {
            get { return m_P_chaudHR; }
            set { m_P_chaudHR = value; }
        }

        [RentaRo_Property(Title = "Puissance nécessaire à la sécurité antigel", Unit = "W")]
        public double[] P_chaud_ag
        {
            get { return m_P_chaud_ag; }
            set { m_P_chaud_ag = value; }
        }

        [RentaRo_Property(Title = "Efficacité de l'échangeur", Unit = "-")]
        public double[] Epsilon
        {
            get { return m_Epsilon; }
            set { m_Epsilon = value; }
        }

        /// <summary>
        /// The three intermediate supply-air temperatures are auto-properties. The constructor
        /// allocates and zeroes them, and nothing else in this class writes to them afterwards.
        /// </summary>
        [RentaRo_Property(Title = "Température de l'air après la batterie de préchauffage", Unit = "°C")]
        public double[] T_souf_prechaud { get; set; }

        [RentaRo_Property(Title = "Température de l'air après humidification", Unit = "°C")]
        public double[] T_souf_hum { get; set; }

        [RentaRo_Property(Title = "Température de l'air après la batterie de prérefroidissement", Unit = "°C")]
        public double[] T_souf_prefroid { get; set; }

        [RentaRo_Property(Title = "Taux d'utilisation de l'humidificateur d'été", Unit = "-")]
        public double[] Humidificateur_Ete_Utilisation_h
        {
            get { return m_Humidificateur_Ete_Utilisation_h; }
            set { m_Humidificateur_Ete_Utilisation_h = value; }
        }

        [RentaRo_Property(Title = "Température à la sortie de l'humidificateur", Unit = "°C")]
        public double[] Humidificateur_Ete_Temperature_Out
        {
            get { return m_Humidificateur_Ete_Temperature_Out; }
            set { m_Humidificateur_Ete_Temperature_Out = value; }
        }

        [RentaRo_Property(Title = "Température à l'entrée de l'humidificateur", Unit = "°C")]
        public double[] Humidificateur_Ete_Temperature_In
        {
            get { return m_Humidificateur_Ete_Temperature_In; }
            set { m_Humidificateur_Ete_Temperature_In = value; }
        }

        [RentaRo_Property(Title = "Humidité à la sortie de l'humidificateur", Unit = "kg/kgas")]
        public double[] Humidificateur_Ete_w_Out
        {
            get { return m_Humidificateur_Ete_w_Out; }
            set { m_Humidificateur_Ete_w_Out = value; }
        }

        [RentaRo_Property(Title = "Humidité à l'entreé de l'humidificateur", Unit = "kg/kgas")]
        public double[] Humidificateur_Ete_w_In
        {
            get { return m_Humidificateur_Ete_w_In; }
            set { m_Humidificateur_Ete_w_In = value; }
        }

        /// <summary>
        /// Like the other humidifier series, this class allocates it once and never writes to it,
        /// so its contents come entirely from outside code.
        /// </summary>
        [RentaRo_Property(Title = "Température moyenne des groupes connectés au pas de temps h-1", Unit = "°C")]
        public double[] Humidificateur_Ete_Temperature_h_1
        {
            get { return m_Humidificateur_Ete_Temperature_h_1; }
            set { m_Humidificateur_Ete_Temperature_h_1 = value; }
        }

        /// <summary>
        /// Reads the simulation length from Cadenceur while the object is being built, so
        /// Duree_Simul must already hold its final value; changing it later does not resize these
        /// arrays.
        /// </summary>
        public COMETH_Data_Sortie_Ventilation_Mecanique()
        {
            // Each instance subscribes, and nothing here removes the subscription. The handler
            // therefore runs at the end of every simulated hour for as long as the event holds
            // this object.
            Cadenceur.OnEndHour += new EventHandler(Injecte_Data_Sortie_Ventil_Meca_Extension);

            // A length of zero gives empty arrays, and any hour index written later would then be
            // out of range.
            int nb_heures_simul = Cadenceur.Duree_Simul.Valeur;

            m_C_Vent = new double[nb_heures_simul];
            m_Qm_air_extrait = new double[nb_heures_simul];
            m_T_air_extrait = new double[nb_heures_simul];
            m_Taux_AN = new double[nb_heures_simul];
            m_Humidificateur_Ete_Utilisation_h = new double[nb_heures_simul];
            m_Humidificateur_Ete_w_Out = new double[nb_heures_simul];
            m_Humidificateur_Ete_w_In = new double[nb_heures_simul];
            m_Humidificateur_Ete_Temperature_Out = new double[nb_heures_simul];
            m_Humidificateur_Ete_Temperature_In = new double[nb_heures_simul];
            m_Humidificateur_Ete_Temperature_h_1 = new double[nb_heures_simul];
            m_q_spec_repris = new double[nb_heures_simul];
            m_q_spec_souffle = new double[nb_heures_simul];
            m_T_extr_1 = new double[nb_heures_simul];
            m_T_extr_2 = new double[nb_heures_simul];
            O_T_ext = new double[nb_heures_simul];
            m_T_AN = new double[nb_heures_simul];
            m_T_souf_1 = new double[nb_heures_simul];
            m_T_souf_2 = new double[nb_heures_simul];
            m_T_air_souffle = new double[nb_heures_simul];
            m_Omega_air_souffle = new double[nb_heures_simul];
            m_Rho_air_souffle = new double[nb_heures_simul];
            m_P_prechaud = new double[nb_heures_simul];
            m_P_prefroid = new double[nb_heures_simul];
            m_P_chaudHR = new double[nb_heures_simul];
            m_P_chaud_ag = new double[nb_heures_simul];
            T_souf_prechaud = new double[nb_heures_simul];
            T_souf_prefroid = new double[nb_heures_simul];
            T_souf_hum = new double[nb_heures_simul];
            m_Epsilon = new double[nb_heures_simul];
            // Sets the listed series to zero hour by hour. C_Vent, Qm_air_extrait, T_air_extrait,
            // Taux_AN and the humidifier series are not in this loop and keep the values they
            // received at allocation.
            for (int h = 0; h < nb_heures_simul; h++)
            {
                m_q_spec_repris[h] = 0;
                m_q_spec_souffle[h] = 0;
                m_T_extr_1[h] = 0;
                m_T_extr_2[h] = 0;
                O_T_ext[h] = 0;
                m_T_AN[h] = 0;
                m_T_souf_1[h] = 0;
                m_T_souf_2[h] = 0;
                m_T_air_souffle[h] = 0;
                m_Omega_air_souffle[h] = 0;
                m_Rho_air_souffle[h] = 0;
                m_P_prechaud[h] = 0;
                m_P_prefroid[h] = 0;
                m_P_chaudHR[h] = 0;
                m_P_chaud_ag[h] = 0;
                T_souf_prechaud[h] = 0;
                T_souf_prefroid[h] = 0;
                T_souf_hum[h] = 0;
                m_Epsilon[h] = 0;
            }
        }

        /// <summary>
        /// Runs on each Cadenceur.OnEndHour event. It ignores the sender and event arguments and
        /// takes the hour from Cadenceur.T_Simul.Valeur instead.
        /// </summary>
        private void Injecte_Data_Sortie_Ventil_Meca_Extension(object sender, EventArgs e)
        {
            // When there is no association, the three series are left as they are and keep
            // whatever outside code wrote into them.
            if (IsAssociatedToVentilationMecaniqueExtension)
            {
                // h must lie between 0 and the simulation length minus one. With 8760 hours, an
                // event reporting hour 8760 would throw IndexOutOfRangeException on the first
                // write below.
                int h = Cadenceur.T_Simul.Valeur;
                // Stores whatever the extension holds at the moment the event fires. The extension
                // must therefore have finished its calculation for hour h beforehand, or its
                // values end up filed under the wrong hour.
                m_C_Vent[h] = m_Ventilation_Mecanique_Extension_Associe.C_Vent;
                m_T_air_extrait[h] = m_Ventilation_Mecanique_Extension_Associe.T_Extrait;
                m_Qm_air_extrait[h] = m_Ventilation_Mecanique_Extension_Associe.Qm_Air_Extrait;
            }
        }
    }
}
