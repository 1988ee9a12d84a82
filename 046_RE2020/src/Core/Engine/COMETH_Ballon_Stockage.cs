using RE2020.Core.Engine;
using RE2020.Core.Exceptions;
using System;
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Classe contenant toutes les informations nécessaires pour un ballon de stockage
    /// En zone annuelle, l'ordre des zones est ascendant, de la zone à la température la plus faible
    ///                      à celle à la température la plus élevée.
    /// </summary>
    class COMETH_Ballon_Stockage : COMETH_Objet
    {
        /// <summary>
        /// Chaleur volumique de l'eau
        /// </summary>
        private const double m_Rho_Cp_Eau = 1160.674;
        /// <summary>
        /// Puisage en valeur absolue
        /// </summary>
        private double m_v_p;
        /// <summary>
        /// Puisage en pertes pour chaque zone.
        /// </summary>
        private double[] m_p_iz;
        /// <summary>
        /// Température de chaque zone à l'itération précédente
        /// </summary>
        private double[] m_Theta_bz_iter_prec;
        /// <summary>
        /// Volume de chaque zone du ballon en m3
        /// </summary>
        private double[] m_v_z;
        /// <summary>
        /// Température initiale de chaque zone du ballon en °C
        /// </summary>
        private double[] m_Theta_initiale_z;
        /// <summary>
        /// Volume d'eau du ballon en m3 puisé sur un pas de temps
        /// </summary>
        private double m_v_ap;
        /// <summary>
        /// Coefficient de perte du ballon en W/K
        /// </summary>
        private double m_ua_s;
        /// <summary>
        /// Nombre de zones du ballon
        /// </summary>
        private int m_n_zone;
        /// <summary>
        /// Température maximale de l'eau du ballon en °C
        /// </summary>
        private double m_theta_max;
        /// <summary>
        /// Capacité de chauffe de base de l'échangeur en W
        /// </summary>
        private double m_hech_base;
        /// <summary>
        /// Capacité de chauffe de l'échangeur d'appoint en W
        /// </summary>
        private double m_hech_appoint;
        /// <summary>
        /// Température d'eau du ballon au point de puisage le plus en amont au pas de temps considéré
        /// </summary>
        private double[] m_Theta_bz_t;
        /// <summary>
        /// Pertes totales par les parois du ballon
        /// </summary>
        private double m_p_e;
        /// <summary>
        /// Température d'eau du ballon au pas de temps précédent
        /// </summary>
        private double[] m_theta_bz_t_prec;
        /// <summary>
        /// Température d'eau du ballon à l'avant dernier pas de temps
        /// </summary>
        private double[] m_theta_bz_t_prec_2;
        /// <summary>
        /// Pertes à chaque zone du ballon
        /// </summary>
        private double[] m_p_e_z;
        /// <summary>
        /// Pertes à chaque zone du ballon au pas de temps précédent
        /// </summary>
        private double[] m_p_e_z_prec;
        /// <summary>
        /// Température de chaque zone à l'itération courante
        /// </summary>
        private double[] m_Theta_bz;
        /// <summary>
        /// Volume total du ballon
        /// </summary>
        private double m_v_tot;
        /// <summary>
        /// Facteur de déperdition de chaque zone
        /// </summary>
        private double[] m_u_z;
        /// <summary>
        /// Température de l'eau stockée au point de puisage le plus bas
        /// Valeur dt [1;8760], en h, de la simulation
        /// Intervalle [0 ; +inf]
        /// Unité °C (Celsius)
        /// </summary>
        public double[] theta_bz_t_prec { get { return m_theta_bz_t_prec; } set { m_theta_bz_t_prec = value; } }
        /// <summary>
        /// Température d'air ambiant en °C
        /// Valeur dt [1;8760], en h, de la simulation
        /// Intervalle [-inf ; +inf]
        /// Unité °C (Celsius)
        /// </summary>
        private double m_theta_amb;
        /// <summary>
        /// Température moyenne de chaque zone du ballon en °C
        /// </summary>
        private double[] m_theta_b_moy;
        /// <summary>
        /// Part du volume total du ballon occupée par chaque zone
        /// </summary>
        private double[] m_Rat_h;
        /// <summary>
        /// Volume total du ballon m3
        /// </summary>
        public double v_tot { get { return m_v_tot; } }
        /// <summary>
        /// Débit d'eau à travers le ballon de stockage au pas de température
        /// Valeur dt [1;8760], en h, de la simulation
        /// Intervalle [0 ; +inf]
        /// Unité lek/s (litres d'eau équivalent)
        /// </summary>
        public double v_p { get { return m_v_p; } set { m_v_p = value; } }

        /// <summary>
        /// Flux d'eau puisée en pertes à chaque zone en W 
        /// </summary>
        public double[] p_iz { get { return m_p_iz; } set { m_p_iz = value; } }

        /// <summary>
        /// Température de chaque zone à l'itération précédente en °C
        /// </summary>
        public double[] Theta_bz_iter_prec { get { return m_Theta_bz_iter_prec; } set { m_Theta_bz_iter_prec = value; } }

        /// <summary>
        /// Volume de chaque zone du ballon en m3
        /// </summary>
        public double[] v_z { get { return m_v_z; } set {  m_v_z = value; } }

        /// <summary>
        /// Volume d'eau sortant du ballon en m3 sur le pas de temps considéré
        /// </summary>
        public double v_ap { get { return m_v_ap; } set { m_v_ap = value; } }

        /// <summary>
        /// Coefficient de perte du ballon en W/K
        /// </summary>
        public double ua_s { get { return m_ua_s; } set { m_ua_s = value; } }

        /// <summary>
        /// Volume de zone la plus faible (mais > 0) en m3
        /// </summary>
        public double v_zone_min { get; set; }

        /// <summary>
        /// Nombre de subdivisions du ballon de stockage
        /// </summary>
        public int n_zone { get { return m_n_zone; } set { m_n_zone = value; } }

        /// <summary>
        /// Température maximale en fonctionnement. en °C
        /// </summary>
        public double theta_max { get { return m_theta_max; } set { m_theta_max = value; } }
        /// <summary>
        /// Capacité de chauffe de base de l'échangeur solaire en W
        /// </summary>
        public double hech_base { get { return m_hech_base; } set { m_hech_base = value; } }
        /// <summary>
        ///  Capacité de chauffe de l'échangeur d'appoint en W
        /// </summary>
        public double hech_appoint { get { return m_hech_appoint; } set { m_hech_appoint = value; } }
        /// <summary>
        /// Numéros des zones dans lesquelles se trouvent les sorties des échangeurs (premier itération)
        /// </summary>
        public int[] z_inj { get; set; }
        /// <summary>
        /// Numéros des zones dans lesquelles se trouvent les entrées des échangeurs (premier itération)
        /// </summary>
        public int[] z_p { get; set; }

        /// <summary>
        /// Température de l'eau stockée au point de puisage le plus bas en fin de pas de temps
        /// Valeur dt [1;8760], en h, de la simulation
        /// Intervalle [0 ; +inf]
        /// Unité °C (Celsius)
        /// </summary>
        public double[] Theta_bz_t { get { return m_Theta_bz_t; } }

        /// <summary>
        /// Pertes totales par les parois du ballon
        /// Calculé par engine
        /// Valeur dt [1;8760], en h, de la simulation
        /// Intervalle [0 ; +inf]
        /// Unité W (watt)
        /// </summary>
        public double p_e { get { return m_p_e; } }

        /// <summary>
        /// Température de l'eau stockée au point de puisage le plus bas en s du pas de temps précédent
        /// Valeur dt [1;8760], en h, de la simulation
        /// Intervalle [0 ; +inf]
        /// Unité °C (Celsius)
        /// </summary>
        public double[] theta_bz_t_prec_2 { get { return m_theta_bz_t_prec_2; } }

        /// <summary>
        /// Pertes à chaque zone du ballon en W
        /// Calculé par engine pour toutes les itérations
        /// Valeur dt [1;8760], en h, de la simulation
        /// Intervalle [0 ; +inf]
        /// Unité W (watt)
        /// </summary>
        public double[] p_e_z { get { return m_p_e_z; } }
        /// <summary>
        /// Pertes à chaque zone du ballon en W au pas de temps précédent
        /// Calculé par engine pour toutes les itérations
        /// Valeur dt [1;8760], en h, de la simulation
        /// Intervalle [0 ; +inf]
        /// Unité W (watt)
        /// </summary>
        public double[] p_e_z_prec { get { return m_p_e_z_prec; } }

        /// <summary>
        /// Température den °C de chaque zone du ballon
        /// </summary>
        public double[] Theta_bz { get { return m_Theta_bz; } set { m_Theta_bz = value; } }

        /// <summary>
        /// Constructeur de la classe COMETH_Ballon_Stockage
        /// </summary>
        public COMETH_Ballon_Stockage(NORBEMEX_Data_Ballon_Stockage aSTO_Ballon)
        {
            Name = aSTO_Ballon.Name;
            // Copy must run before the volume sum and the array allocations below, since it sets
            // m_n_zone and m_v_z.
            this.Copy(aSTO_Ballon);
            m_v_tot = 0.0;
            for (int iZ = 0; iZ < m_n_zone; iZ++)
            {
                m_v_tot += m_v_z[iZ];
            }
            // Every per-zone array is sized from m_n_zone here, so n_zone cannot change afterwards
            // without reallocating them.
            m_Theta_bz_t = new double[m_n_zone];
            m_theta_bz_t_prec = new double[m_n_zone];
            m_theta_bz_t_prec_2 = new double[m_n_zone];
            m_Theta_bz = new double[m_n_zone];
            m_p_iz = new double[m_n_zone];
            m_u_z = new double[m_n_zone];
            m_p_e_z_prec = new double[m_n_zone];
            m_p_e_z = new double[m_n_zone];
            m_theta_b_moy = new double[m_n_zone];
            m_Theta_bz_iter_prec = new double[m_n_zone];
            // Three exchanger slots, whatever the number of zones.
            z_inj = new int[3];
            z_p = new int[3];

            // Needs at least one zone, since zone 0 seeds the minimum.
            v_zone_min = m_v_z[0];
            for (int i = 1; i < m_n_zone; i++)
            {
                v_zone_min = Math.Min(v_zone_min, m_v_z[i]);
            }
        }

        /// <summary>
        /// Copie les valeurs de la structure passée en paramètre dans
        /// les variables internes
        /// </summary>
        public void Copy(NORBEMEX_Data_Ballon_Stockage aSTO_Ballon)
        {
            m_n_zone = aSTO_Ballon.n_zone;
            m_v_z = new double[m_n_zone];
            // v_z is copied into an array owned by this object, so later edits of the source array
            // do not reach the tank.
            aSTO_Ballon.v_z.CopyTo(m_v_z, 0);
            m_ua_s = aSTO_Ballon.UA_S;
            m_theta_max = aSTO_Ballon.Theta_Max;
            m_hech_base = aSTO_Ballon.hech_base;
            m_hech_appoint = aSTO_Ballon.hech_appoint;
            m_Theta_initiale_z = aSTO_Ballon.Theta_initiale_z;
        }

        /// <summary>
        /// Délégué pour les méthodes d'initialisation
        /// </summary>
        public delegate void Initialise();


        /// <summary>
        /// Initialisation de fonctionnement
        /// </summary>
        public void Init()
        {
            for (int i = 0; i < m_n_zone; i++)
            {
                // Each zone's share of the loss coefficient follows its share of the volume: with
                // ua_s = 3 W/K and a 0.1 m3 zone in a 0.3 m3 tank, u_z = 1 W/K. m_v_tot must be
                // non-zero.
                m_u_z[i] = m_ua_s * m_v_z[i] / m_v_tot;
                // Every temperature history starts from the initial profile, so the first step's
                // losses and mixes read defined values.
                m_theta_bz_t_prec[i] = m_Theta_initiale_z[i];
                m_Theta_bz_t[i] = m_Theta_initiale_z[i];
                m_Theta_bz[i] = m_Theta_initiale_z[i];
                m_Theta_bz_t[i] = m_Theta_initiale_z[i];
                m_Theta_bz_iter_prec[i] = m_Theta_initiale_z[i];
                m_theta_bz_t_prec_2[i] = m_Theta_initiale_z[i];
            }
            m_Rat_h = new double[m_n_zone];
            for (int i = 0; i < m_n_zone; i++)
            {
                // These shares sum to 1 and are the weights used by the exchanger helpers below.
                m_Rat_h[i] = m_v_z[i] / m_v_tot;
            }
        }


        /// <summary>
        /// Initialisation du flux d'énergie dû au puisage à chaque zone
        /// - m_p_iz ; mis à 0
        /// - à chaque itération
        /// </summary>
        public void Init_Piz()
        {
            for (int iZ = 0; iZ < m_n_zone; iZ++)
            {
                m_p_iz[iZ] = 0.0;
            }
        }

        /// <summary>
        /// Initialisation des pertes de chaque zone
        /// - à chaque itération
        /// </summary>
        public void Init_Pez()
        {
            for (int iZ = 0; iZ < m_n_zone; iZ++)
            {
                m_p_e_z[iZ] = 0.0;
            }
        }

        /// <summary>
        /// Calcul des pertes thermiques
        /// - Nécessite que m_Theta_bz_t_prec et theta_amb soient initialisés.
        /// - à chaque itération
        /// </summary>
        public void Calcul_pertes(double a_Theta_amb)
        {
            m_theta_amb = a_Theta_amb;
            m_p_e = 0.0;
            for (int iZ = 0; iZ < m_n_zone; iZ++)
            {
                // Losses use start-of-step temperatures, not the iteration's current ones, so
                // every iteration of a step sees the same losses. A zone colder than ambient gets
                // a negative loss, that is, a gain.
                m_p_e_z[iZ] = m_u_z[iZ] * (m_theta_bz_t_prec[iZ] - m_theta_amb);
                m_p_e += m_p_e_z[iZ];
                // The previous-step copy is refreshed here, so it equals p_e_z right after this
                // call.
                m_p_e_z_prec[iZ] = m_p_e_z[iZ];
            }
        }

        /// <summary>
        /// Calcul des variables standards du ballon de stockage
        /// </summary>
        public double[] Calcul_Z_max_echangeur_et_Hrest(double a_Rat_hech, int a_z_ech)
        {
            double[] p_retour = new double[2];
            int z_max_echangeur = 0;
            double hrest = 0.0;

            // Entry k accumulates the volume shares of zones a_z_ech to a_z_ech + k.
            double[] m_Rat_h_Z = new double[m_n_zone - a_z_ech];
            for (int i = a_z_ech; i < m_n_zone; i++)
            {
                for (int j = i; j < m_n_zone; j++)
                {
                    m_Rat_h_Z[j - a_z_ech] += m_Rat_h[i];
                }
            }

            // Finds the first zone whose cumulative share reaches a_Rat_hech, and the share left
            // inside it. With four zones of 0.25, a_z_ech = 0 and a_Rat_hech = 0.6, the cumulative
            // shares are 0.25, 0.5, 0.75, giving zone 2 and hrest = 0.6 - 0.5 = 0.1.
            if (a_Rat_hech <= m_Rat_h_Z[0])
            {
                z_max_echangeur = a_z_ech;
                hrest = a_Rat_hech;

            }
            else
            {
                // If no cumulative share reaches a_Rat_hech, both results stay 0.
                for (int iZ = 1; iZ < m_n_zone - a_z_ech; iZ++)
                {
                    if (a_Rat_hech <= m_Rat_h_Z[iZ])
                    {
                        z_max_echangeur = iZ + a_z_ech;
                        hrest = a_Rat_hech - m_Rat_h_Z[iZ - 1];
                        break;
                    }
                }
            }
            // The zone index is returned as a double and has to be cast back by the caller.
            p_retour[0] = z_max_echangeur;
            p_retour[1] = hrest;
            return p_retour;
        }

        /// <summary>
        /// Calcul des variables standards du ballon de stockage
        /// 
        /// </summary>
        public double Calcul_Temperature_Moyenne_Vue_Par_Un_Echangeur(double a_Rat_hech, int a_z_ech, int m_z_max_echangeur, double m_hrest)
        {
            for (int iZ = 0; iZ < m_n_zone; iZ++)
            {
                // Each zone is seen at the mean of its current and start-of-step temperatures.
                m_theta_b_moy[iZ] = (m_Theta_bz[iZ] + m_theta_bz_t_prec[iZ]) / 2.0;
            }
            // A zero share returns the single zone's mean and avoids dividing by zero.
            if (a_Rat_hech == 0.0)
                return (m_theta_b_moy[a_z_ech]);
            double m_Theta_bz_moy = 0.0;
            // Full zones are weighted by their volume share and the partial top zone by m_hrest;
            // the weights sum to a_Rat_hech, giving a weighted mean. With means of 40, 50 and 60
            // °C and the shares above: (40·0.25 + 50·0.25 + 60·0.1) / 0.6 = 47.5 °C.
            for (int iZ = a_z_ech; iZ < m_z_max_echangeur; iZ++)
            {
                m_Theta_bz_moy += m_theta_b_moy[iZ] * m_Rat_h[iZ];
            }
            m_Theta_bz_moy += m_theta_b_moy[m_z_max_echangeur] * m_hrest;
            m_Theta_bz_moy /= a_Rat_hech;

            return (m_Theta_bz_moy);
        }

        /// <summary>
        /// Tronquage des températures vis-à-vis de la température d'eau maximale m_theta_max
        /// - à chaque itération
        /// </summary>
        private void Ecrete_Temperature()
        {
            for (int iZ = 0; iZ < m_n_zone; iZ++)
            {
                // Heat above theta_max is dropped, not passed on to other zones.
                m_Theta_bz[iZ] = Math.Min(m_Theta_bz[iZ], m_theta_max);
            }
        }

        /// <summary>
        /// Calcul de la température des zones en prenant en compte le soutirage et les pertes thermiques passées par référence.
        /// - à chaque itération
        /// </summary>
        public void Calcul_Temperature_Apres_Multi_Puisage()
        {
            for (int iZ = 0; iZ < m_n_zone; iZ++)
            {
                // One hourly step turns a net power into a temperature change: 480 W net into a
                // 0.1 m3 zone gives 480 / (0.1 · 1160.674) ≈ 4.1 K.
                m_Theta_bz[iZ] = m_Theta_bz_iter_prec[iZ] + (m_p_iz[iZ] - m_p_e_z[iZ]) / (m_v_z[iZ] * m_Rho_Cp_Eau);
            }
            // Mixing runs before capping so the cap applies to the stratified profile; the result
            // becomes the start of the next sub-step.
            Melange_Zones();
            Ecrete_Temperature();
            m_Theta_bz.CopyTo(m_Theta_bz_iter_prec, 0);
        }


        /// <summary>
        /// Injection de l'eau d'appoint
        /// </summary>
        public void Calcul_Temperature_Apres_Injection_2018(double aTheta_Injectee, double aQ_fou_sto)
        {
            double v_inj = 0.0;
            int iZ = n_zone - 1;

            for (iZ = 0; iZ < m_n_zone; iZ++)
            {
                // Losses are applied first so the injection acts on the cooled tank.
                m_Theta_bz[iZ] = m_Theta_bz_iter_prec[iZ] - m_p_e_z[iZ] / (m_v_z[iZ] * m_Rho_Cp_Eau);
            }
            m_Theta_bz.CopyTo(m_Theta_bz_iter_prec, 0);

            iZ = n_zone - 1;
            double v_eq = aQ_fou_sto;
            // Injection only happens when the top zone is colder than the injected water;
            // otherwise only the losses above apply.
            if (m_Theta_bz_iter_prec[iZ] < aTheta_Injectee)
            {
                v_inj = v_eq / (m_Rho_Cp_Eau * (aTheta_Injectee - m_Theta_bz_iter_prec[0]));
                // While the injected volume fills the whole current zone, that zone takes the
                // injected temperature, every zone below takes the temperature of the one above
                // it, and the energy used is taken off v_eq.
                while (v_inj >= v_z[iZ])
                {
                    m_Theta_bz[iZ] = aTheta_Injectee;
                    for (int j = iZ - 1; j >= 0; j--)
                    {
                        m_Theta_bz[j] = m_Theta_bz_iter_prec[j + 1];
                    }

                    v_eq -= v_z[iZ] * m_Rho_Cp_Eau * (aTheta_Injectee - m_Theta_bz_iter_prec[0]);
                    // Once the bottom zone already reaches the injected temperature, no volume is
                    // left to move.
                    if (m_Theta_bz[0] < aTheta_Injectee)
                    {
                        v_inj = v_eq / (m_Rho_Cp_Eau * (aTheta_Injectee - m_Theta_bz[0]));
                        iZ--;
                    }
                    else
                    {
                        v_inj = 0.0;
                        iZ--;
                        break;
                    }
                    m_Theta_bz.CopyTo(m_Theta_bz_iter_prec, 0);
                }
            }

            if (iZ >= 0)
            {
                // The partly filled zone mixes v_inj of injected water with its own remaining
                // water.
                m_Theta_bz[iZ] = (v_inj * aTheta_Injectee + (v_z[iZ] - v_inj) * m_Theta_bz_iter_prec[iZ]) / v_z[iZ];
                iZ--;
            }
            // Each lower zone receives v_inj from the zone above, read from the state before this
            // pass; with v_inj = 0 the zones stay unchanged.
            for (; iZ >= 0; iZ--)
            {
                m_Theta_bz[iZ] = (v_inj * m_Theta_bz_iter_prec[iZ + 1] + (v_z[iZ] - v_inj) * m_Theta_bz_iter_prec[iZ]) / v_z[iZ];
            }
            m_Theta_bz.CopyTo(m_Theta_bz_iter_prec, 0);
        }

        /// <summary>
        /// Calcul de l'initialisation
        /// </summary>
        public void Init_Temp_Pas_de_Temps_Suivant()
        {
            // Order matters: the previous-step profile moves to prec_2 before it is overwritten
            // with the current one.
            m_Theta_bz.CopyTo(m_Theta_bz_t, 0);
            m_theta_bz_t_prec.CopyTo(m_theta_bz_t_prec_2, 0);
            m_Theta_bz.CopyTo(m_theta_bz_t_prec, 0);
        }


        /// <summary>
        /// Calcul de la température des zones lors du puisage
        /// Le puisage se fait de haut en bas (de la zone 0[bas] à la zone la plus haute)
        /// </summary>
        /// <param name="aTheta_Entrant">Température d'eau froide</param>
        /// <param name="azinj">Zone d'entrée de l'eau froide</param>
        /// <param name="azp">Zone de sortie de l'eau chaude</param>
        public void Calcul_Temperature_Pendant_Puisage(double aTheta_Entrant, Int32 azinj, Int32 azp)
        {
            // Zone numbers are 1-based here. The inlet zone mixes v_p of cold water with its
            // remaining volume: 0.1 m3 at 50 °C with v_p = 0.02 and 10 °C water gives (50·0.08 +
            // 10·0.02) / 0.1 = 42 °C. The weights stay between 0 and 1 only while v_p ≤ v_z.
            m_Theta_bz[azinj - 1] = (m_Theta_bz_iter_prec[azinj - 1] * (m_v_z[azinj - 1] - m_v_p) + aTheta_Entrant * m_v_p) / m_v_z[azinj - 1];
            // Each zone up to azp - 1 takes v_p from the zone below. Reading only the previous
            // iteration keeps this shift independent of loop order.
            for (int iZ = azinj; iZ < azp; iZ++)
            {
                m_Theta_bz[iZ] = (m_Theta_bz_iter_prec[iZ] * (m_v_z[iZ] - m_v_p) + m_Theta_bz_iter_prec[iZ - 1] * m_v_p) / m_v_z[iZ];
            }
            Melange_Et_Ecrete_Temperatures();
        }

        /// <summary>
        /// Calcul de la température des zones pendant l'échange thermique (IMPORTANT: température moyenne des zones!)
        /// </summary>
        /// <param name="a_Q_preleve">Chaleur demandée</param>
        /// <param name="az_ech_bas">Zone basse de l'échangeur</param>
        /// <param name="az_ech_haut">Zone haute de l'échangeur</param>
        public void Calcul_Temperature_Pendant_Echange_Thermique(double[] a_Q_preleve, int az_ech_bas, int az_ech_haut)
        {
            // Zone indices are 0-based and inclusive here; a_Q_preleve is indexed by zone and
            // needs at least az_ech_haut + 1 entries.
            for (int iZ = az_ech_bas; iZ <= az_ech_haut; iZ++)
            {
                m_Theta_bz[iZ] = m_Theta_bz_iter_prec[iZ] - a_Q_preleve[iZ] / (m_v_z[iZ] * m_Rho_Cp_Eau);
                // The withdrawn heat is also recorded in p_iz as a negative flow.
                m_p_iz[iZ] -= a_Q_preleve[iZ];
            }
            Melange_Et_Ecrete_Temperatures();
        }

        /// <summary>
        /// Calcul de quantité de chaleur maximale disponible en fonction de la température d'entrée de l'échangeur-fluide caloporteur
        /// </summary>
        /// <param name="aTheta_entrant">Température entrante du fluide (caloporteur) dans l'échangeur</param>
        public double Calcul_Q_Maximale_Dispo(double aTheta_entrant, int az_bas, int az_haut)
        {
            double p_retour = 0.0;
            // Zone numbers are 1-based here, unlike in the exchange method above.
            for (int iZ = az_bas - 1; iZ <= az_haut - 1; iZ++)
            {
                // Heat available from cooling each zone down to the entering fluid temperature;
                // colder zones give nothing. 0.1 m3 at 55 °C with fluid at 45 °C gives 0.1 ·
                // 1160.674 · 10 ≈ 1161 W over the hourly step.
                double delta = Math.Max(0, m_Theta_bz[iZ] - aTheta_entrant);
                p_retour += m_v_z[iZ] * m_Rho_Cp_Eau * delta;
            }
            return p_retour;
        }

        /// <summary>
        /// Procèdure de mélange les températures des zones et d'écrêtage en testant m_theta_max
        /// </summary>
        public void Melange_Et_Ecrete_Temperatures()
        {
            this.Melange_Zones();
            this.Ecrete_Temperature();
            // Stores the result as the starting point of the next sub-step.
            m_Theta_bz.CopyTo(m_Theta_bz_iter_prec, 0);
        }


        /// <summary>
        /// Procédure de mélange des températures des zones
        /// </summary>
        private void Melange_Zones()
        {
            // Debut à zone 0
            int z1 = 0;
            bool Is_melange_termine = true;
            // Repeats passes until the zones rise from bottom to top within 0.01 K. Each pass
            // stops at the first zone that merged, and the next pass restarts from zone 0.
            while (!this.Is_Correctement_Melange())
            {
                while (Is_melange_termine && (z1 < m_n_zone - 1))
                {
                    Is_melange_termine = !this.Melange_Zones_Unefois(z1);
                    z1++;
                }
                z1 = 0;
                Is_melange_termine = true;
            }
        }

        /// <summary>
        /// Procédure de mélange des températures des zones 
        ///    à partir d'une couche mélangée calculée précédemment
        ///    et de façon continue
        /// </summary>
        private bool Melange_Zones_Unefois(int a_zone_de_depart)
        {
            // Works on the zones from a_zone_de_depart upward, indexed relative to it.
            int nz = m_n_zone - a_zone_de_depart;
            double[] m_Theta_Bz_V = new double[nz];
            double[] m_V_Z2 = new double[nz];
            bool Is_melange_effectue = false;


            for (int iZ = a_zone_de_depart; iZ < m_n_zone; iZ++)
            {
                m_V_Z2[iZ - a_zone_de_depart] = 0.0;
            }

            // Stores each zone's heat content as temperature times volume. m_V_Z2[k] holds the
            // volume of zones a_zone_de_depart to a_zone_de_depart + k.
            for (int iZ = a_zone_de_depart; iZ < m_n_zone; iZ++)
            {
                m_Theta_Bz_V[iZ - a_zone_de_depart] = m_Theta_bz[iZ] * m_v_z[iZ];
                for (int iZ2 = iZ; iZ2 < m_n_zone; iZ2++)
                {
                    m_V_Z2[iZ2 - a_zone_de_depart] += m_v_z[iZ];
                }
            }

            bool Verifie_Theta_Bz = true;
            double m_Theta_Melange = 0.0;
            double m_H_Z = 0.0;
            int iZ3 = a_zone_de_depart;

            while (Verifie_Theta_Bz)
            {
                m_H_Z = m_Theta_Bz_V[iZ3 - a_zone_de_depart];
                // The mixed temperature starts as the starting zone's own value, and the layer
                // grows while it exceeds the zone just above. Two 0.1 m3 zones, 60 °C below 40 °C,
                // merge at (6 + 4) / 0.2 = 50 °C.
                m_Theta_Melange = m_H_Z / m_V_Z2[iZ3 - a_zone_de_depart];

                // Fusionne au dessus, en faisant bien attention à ne pas aller trop loin vers le haut
                while (m_Theta_Melange > m_Theta_bz[iZ3 + 1])
                {
                    iZ3++;
                    m_H_Z += m_Theta_Bz_V[iZ3 - a_zone_de_depart];
                    m_Theta_Melange = m_H_Z / m_V_Z2[iZ3 - a_zone_de_depart];
                    Verifie_Theta_Bz = true;
                    // Stops at the top zone so the next comparison never reads past the array.
                    if (iZ3 == m_n_zone - 1)
                    {
                        break;
                    }
                }
                Verifie_Theta_Bz = false;
                // Only a real merge rewrites temperatures and reports true.
                if (iZ3 != a_zone_de_depart)
                {
                    // Met une valeur au Theta de la zone courante
                    for (int iZ = a_zone_de_depart; iZ <= iZ3; iZ++)
                    {
                        m_Theta_bz[iZ] = m_Theta_Melange;
                    }
                    Is_melange_effectue = true;
                }
            }
            return (Is_melange_effectue);
        }

        /// <summary>
        /// Test de stratification complète de l'eau du ballon
        /// </summary>
        private bool Is_Correctement_Melange()
        {
            // The 0.01 K tolerance keeps rounding in the mixed averages from holding the loop
            // open.
            const double m_epsi_tb = 0.01;
            bool Is_Bonne_Strat = true;

            // Vérifie que les zones sont croissantes de bas en haut, à m_epsi_tb K près
            for (int iZ = 0; iZ < m_n_zone - 1; iZ++)
            {
                Is_Bonne_Strat &= m_Theta_bz[iZ] <= (m_Theta_bz[iZ + 1] + m_epsi_tb);
            }
            return (Is_Bonne_Strat);
        }
    }
}
