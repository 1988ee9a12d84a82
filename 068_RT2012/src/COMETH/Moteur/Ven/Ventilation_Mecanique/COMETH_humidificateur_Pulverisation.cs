using System;
using System.Collections.Generic;
using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    /// <summary>
    /// Spray humidifier: brings supply humidity toward W_cons, capped at 80% of the adiabatic
    /// saturation reachable, and cools the air accordingly.
    /// </summary>
    class COMETH_Humidificateur_Pulverisation : COMETH_System_Ventilation_Mecanique, I_COMETH_Humidificateur
    {
        #region Attributs

        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;
        protected double m_W_cons;            // Teneur en eau constante de l’air soufflé dans le cas d’un humidificateur ŕ pulvérisation [kg(H2O)/kg(Air sec)]
        private double m_Qm_souf_cond;        // Débit massique total de l’air soufflé, sur la base du débit maximal, rajusté le cas échéant, dans le cas d’un humidificateur ŕ pulvérisation [kg/s]
        private int m_Aut_Ch;                 // Autorisation en cochant la case A - Aut_Ch, si l'installation a une batterie de chauffe avant ou aprčs humidificateur [0/1][-]
        protected double m_W_souf_hum;       // Teneur en eau de l’air soufflé <=> à la sortie de l’humidificateur [kg(eau)/kg(air sec)]
        protected double m_T_souf_hum;       // Température de l’air soufflé <=> à la sortie de l’humidificateur [°C]
       
        #endregion
        #region Accesseurs

        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get
            {
                return m_Ventil_Specifique_Soufflage_Collection;
            }
            set
            {
                m_Ventil_Specifique_Soufflage_Collection = value;
            }
        }

        public double W_cons
        {
            get
            {
                return m_W_cons;
            }
            set
            {
                m_W_cons = value;
            }
        }
        
        public double Qm_souf_cond
        {
            get
            {
                return m_Qm_souf_cond;
            }
            set
            {
                m_Qm_souf_cond = value;
            }
        }

        public int Aut_Ch
        {
            get
            {
                return m_Aut_Ch;
            }
            set
            {
                m_Aut_Ch = value;
            }
        }
        public double W_souf_hum
        {
            get
            {
                return m_W_souf_hum;
            }
        }
        public double T_souf_hum
        {
            get
            {
                return m_T_souf_hum;
            }
        }

        public double Q_Chaud
        {
            get { return 0; }
        }
        #endregion
        #region Constructeurs

        public COMETH_Humidificateur_Pulverisation()
            : base(null)
        {

        }
        #endregion
        #region Méthodes

        /// <summary>
        /// Humidity must be computed before temperature, because the temperature drop uses the new
        /// m_W_souf_hum.
        /// </summary>
        override public void Run_System()
        {
            base.Run_System();
            Calcul_W_Souf();
            Calcul_T_Souf();

        }

        override public Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return (base.Calcul_Conso_System());
        }

        private void Calcul_T_Souf()
        {
            // The cooling is the latent heat divided by the air heat capacity, about 2485 K per
            // kg/kg. Example: adding 0.001 kg/kg lowers the temperature by about 2.49 °C.
            m_T_souf_hum = (base.T_air_out() - 2485.089463220676 * (m_W_souf_hum - base.W_air_out()));
        }

        private void Calcul_W_Souf()
        {
            const double a = 0.8f; //Rendement de l'humidificateur ŕ pulvérisation (-)

            //Teneur en eau de l’air soufflé <=> ŕ la sortie de l’humidificateur [kg(eau)/kg(air sec)]
            //Fonctionnement en humidification
            double W_Sat = base.W_air_out() + a * FADIAB(base.T_air_out(), base.W_air_out());
            // Never dehumidifies: the result is at least the incoming humidity unless the
            // saturation cap is lower.
            m_W_souf_hum = Math.Min(W_Sat, Math.Max(base.W_air_out(), m_W_cons));
        }

        override public double T_air_out()
        {
            return (m_T_souf_hum);
        }

        override public double W_air_out()
        {
            return (m_W_souf_hum);
        }

        override public double T_air_in_Prev_Comp()
        {
            return (base.T_air_out());
        }

        /// <summary>
        /// Steps the vapour added h in 0.1 g/kg until the saturation residual turns non-positive.
        /// It then interpolates linearly back to the zero crossing and returns the result in kg/kg.
        /// </summary>
        private double FADIAB(double T, double w)
        {
            //  Calcul de la variation d'enthalpie sensible liée ŕ l'évaporation compatible avec la teneur en eau limite en sortie d'humidificateur ŕ pulvérisation.

            //Calcul de w_Sat comme référence, w en gr/kg d'air sec
            w *= 1000;
            double w_Sat, h, i;
            const double r = 2500;//Chaleur latente d'evaporation de l'eau (kJ/kg)
            double b = 18.8161;
            double e = 4110.34;
            double g = 235;

            //Initialisation du dH (gr de vapeur) supposé pour démarrer le calcul
            h = Math.Max(0d, 0.2545 * T - 0.3636 * w);
            i = 0.0;
            // The residual becomes zero when w+h equals the saturation content at the cooled
            // temperature T - 2.5*h.
            w_Sat = (T + g - r / 1000 * h) * (b - Math.Log(w + h)) - e;
            // A guess at or past the zero is first stepped down; air at or above saturation gives 0.
            while (w_Sat <= 0 && h > 0)
            {
                h = Math.Max(0d, h - 0.1);
                w_Sat = (T + g - r / 1000 * h) * (b - Math.Log(w + h)) - e;
            }
            if (w_Sat <= 0)
                return 0d;

            while (w_Sat > 0)
            {
                h = h + 0.1;
                i = w_Sat;
                w_Sat = (T + g - r / 1000 * h) * (b - Math.Log(w + h)) - e;
            }

            return 0.001 * (h - 0.1 * w_Sat / (w_Sat - i));  // on  ajuste dH / obtient w_Sat
        }
        #endregion
    }
}
