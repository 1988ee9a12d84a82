/*
 * Computes the air flow entering a zone through its open windows for the current step. The
 * constructor picks one flow formula, cross-ventilation or single-sided, from the group's
 * Delta_trav_surv flag. Each step, Calcul_Air_Entrant reads wind speed and outdoor temperature and
 * asks every window for its opening state and open area. When some area is open, it turns the flow
 * into an air exchange record. The indoor temperature used by both formulas comes from
 * Recoit_Nouvelle_Temperature.
 */
using System;
using System.Collections.Generic;
using System.Linq;



namespace RE2020.Core.Engine
{
    using Debug = System.Diagnostics.Debug;
    internal class COMETH_Ouverture_Baies : COMETH_Objet, I_COMETH_Ouverture_Baies
    {
        E_Saison m_Saison = E_Saison.Chauffage_Sans_Refroidissement;
        protected COMETH_Baie_Collection m_Baie_collection;
        bool m_Is_Traversant;
        protected double m_A_ouv;
        double m_Theta_i;
        double m_Theta_ext;
        double m_Vvent;
        /// <summary>
        /// Smaller grouping sum from the latest cross-ventilation calculation, feeding its wind
        /// term.
        /// </summary>
        protected double m_Sors;
        double m_Qv_surv;
        /// <summary>
        /// Bound once in the constructor from m_Is_Traversant.
        /// </summary>
        Calcul_Debit_Type Calcul_Debit;
        public COMETH_Ouverture_Baies(NORBEMEX_Groupe aGroupe, COMETH_Baie_Collection aBaieCollect)
        {
            copy(aGroupe, aBaieCollect);
            if (m_Is_Traversant)
            {
                Calcul_Debit = Calcul_Debit_If_Traversant;
            }
            else
            {
                Calcul_Debit = Calcul_Debit_If_Non_Traversant;
            }
        }

        public COMETH_Baie_Collection Baie_Collection
        {
            get
            {
                return m_Baie_collection;
            }
            set { m_Baie_collection = value; }
        }

        public E_Saison Saison                                  // de l'enveloppe
        {
            get
            { return m_Saison; }
            // Chauffage_Avec_Refroidissement is stored as Chauffage_Sans_Refroidissement.
            set
            {
                if (value == E_Saison.Chauffage_Avec_Refroidissement)
                { m_Saison = E_Saison.Chauffage_Sans_Refroidissement; }
                else { m_Saison = value; }
            }
        }

        public void copy(NORBEMEX_Groupe aGroupe, COMETH_Baie_Collection aBaiecollect)
        {
            m_Is_Traversant = aGroupe.Delta_trav_surv;
            m_Baie_collection = aBaiecollect;
        }
        
        public void Recoit_Nouvelle_Temperature(double Atemp)
        {
            m_Theta_i = Atemp;
        }
        
        /// <summary>
        /// Lets each window recompute its own open area, then sums them; true only when the total
        /// is positive.
        /// </summary>
        bool Calcul_Aouv()
        {
            m_A_ouv = 0.0;
            foreach(COMETH_Baie aBaie in m_Baie_collection)
            {   
                aBaie.Calcul_Section_Ouverture();
                m_A_ouv += aBaie.A_ouv;
            }
            return m_A_ouv > 0.0;
        }

        bool Calcul_Rouv()
        {
            bool Rouv = false;
            foreach (COMETH_Baie aBaie in m_Baie_collection)
            {
                // The compound |= still calls Calcul_Rouv on every window, so each one updates
                // even after another has reported true.
                Rouv |= aBaie.Calcul_Rouv();
            }
            return Rouv;
        }

        /// <summary>
        /// Single-sided flow in m3/h is 1800 × area × the square root of the larger of a wind term
        /// and a stack term. Example: area 1 and wind 2 give 0.004; Httf 1.5 with a 4 K difference
        /// gives 0.021; sqrt(0.021) ≈ 0.145, so about 261 m3/h.
        /// </summary>
        protected double Calcul_Debit_If_Non_Traversant()
        {
            // Renouvellement d'air si une seule baie ouverte (débit à travers la baie) en m3/h
            return 1800 * m_A_ouv * Math.Sqrt(Math.Max(0.001 * Math.Pow(m_Vvent, 2), 0.0035 * m_Baie_collection.Httf * 
                Math.Abs(m_Theta_ext - m_Theta_i)));
        }

        /// <summary>
        /// Windows are grouped into four 90° sectors twice: once centred on 0°, 90°, 180° and 270°,
        /// and once shifted by 45°. For each grouping, every sector's area set against all other
        /// open area is combined and summed into Smin. The smaller grouping becomes m_Sors.
        /// </summary>
        protected double Calcul_Debit_If_Traversant()
        {
            if (m_A_ouv == 0)
            {
                return 0;
            }
            double[,] A_ouv = new double[2, 4];
            double alpha;
            double[] Smin = new double[2];

 
            for (int i = 0; i < 2; i++)
            {
                // Working copy per grouping; matched windows are removed, so a window on a sector
                // boundary counts only in the first sector that matches it.
                COMETH_Baie_Collection L_Baies = new COMETH_Baie_Collection(m_Baie_collection);
                COMETH_Baie_Collection L_Baies_du_coté = new COMETH_Baie_Collection();
                                
                for (int j = 0; j < 4; j++)
                {
                    A_ouv[i, j] = 0;
                    alpha = i * 45 + j * 90;                                     // boussole pour le coté 1 et boussole +45° pour le coté 2
                    double max_alpha = alpha + 45;
                    double min_alpha = alpha - 45;

                    // Si des orientations de baies sont en dehors du domaine [0°, 360°], le calcul est faussé si on ne les remet pas dans le domaine, d'où les conversions ci-dessous :
                    // les orientations max et min sont ramenées dans le domaine [0°, 360°]
                    double max_alpha_dans_domaine = max_alpha - 360 * ((int)max_alpha / 360);
                    // The upper bound wraps by integer division, so 360 becomes 0; a negative
                    // lower bound gets 360 added. For the 0° sector, -45 becomes 315, so windows
                    // from 315 up to 360 join it through the third test.
                    double min_alpha_dans_domaine = Math.Max(-Math.Sign(min_alpha), 0) * 360 + min_alpha;

                    foreach (COMETH_Baie aBaie in L_Baies)
                    {
                        double alpha_Baie = EnvironnementProcheDuProjet.Alpha[aBaie.Id_Ori];                         // l'orientation de la baie, egalement dans le domaine
                        if ((alpha_Baie <= max_alpha_dans_domaine && alpha_Baie >= max_alpha_dans_domaine - 45)       // on prend en compte les baies d'orientation proche du côté à traiter
                            || (alpha_Baie <= max_alpha && alpha_Baie >= alpha)                                       // que l'on soit avant ou après la valeur arrondie 360°. Exemple alpha_Baie_max = 15
                            || (alpha_Baie > min_alpha_dans_domaine && alpha_Baie <= min_alpha_dans_domaine + 45)      // on regarde le domaine min juste après 360° Exemple alpha_Baie_min = -15
                            || (alpha_Baie > min_alpha && alpha_Baie <= alpha))
                        {
                            A_ouv[i, j] += aBaie.A_ouv;
                            L_Baies_du_coté.Add(aBaie);
                        }
                    }
                    
                    foreach (COMETH_Baie aBaies_du_coté in L_Baies_du_coté)
                    {
                        L_Baies.Remove(aBaies_du_coté);
                    }
                    L_Baies_du_coté.Clear();
                }

                double Smin_cote = 0;
                
                if (m_A_ouv > 0)
                {
                    for (int j = 0; j < 4; j++)
                    {
                        double A_source = A_ouv[i, j];
                        double A_puits = m_A_ouv - A_ouv[i, j];

                        if (A_puits > 0 & A_source > 0)
                        {
                            // Combines this sector's area in series with all other open area;
                            // equal 1 m² source and sink give 0.25 / √2 ≈ 0.177. If all open area
                            // sits in one sector, the sink is 0, that grouping sums to 0, and
                            // m_Sors becomes 0.
                            Smin_cote += 0.25 / Math.Sqrt( 1 / (A_source * A_source) + 1 / (A_puits * A_puits));
                        }
                        else
                        {
                            Smin_cote += 0;
                        }             
                    }                  
                }

                Smin[i] = Smin_cote;

                L_Baies = null;
                L_Baies_du_coté = null;

            }

            // Flow in m3/h is 3600 × the larger of a wind term, with wind capped at 3 m/s, and a
            // stack term on the total open area.
            m_Sors = Math.Min(Smin[0], Smin[1]);

            // On retourne le débit (m3/h) dans le cas où il y a au moins deux baies ouvertes sur les deux côtés
            double lettv = 3600 * Math.Max(0.6 * m_Sors * Math.Min(m_Vvent, 3) * Math.Sqrt(0.75), 0.5 * m_A_ouv * Math.Sqrt(0.0035 * 
                m_Baie_collection.Httf * Math.Abs(m_Theta_ext - m_Theta_i)));

            A_ouv = null;
            Smin = null;

            return lettv;
        }

        /// <summary>
        /// Returns the record as constructed when no window reports opening or the total area is
        /// zero; Calcul_Aouv runs only after Calcul_Rouv returns true, since &amp;&amp;
        /// short-circuits.
        /// </summary>
        public COMETH_Echange_Air Calcul_Air_Entrant()
        {
            COMETH_Echange_Air L_Air = new COMETH_Echange_Air();
            
            // Reset so that Qv_surv reads 0 in steps without opening.
            m_Qv_surv = 0;
            m_Vvent = Climat.Vent.Valeur;
            m_Theta_ext = Climat.Theta_ext.Valeur;
            
            if (Calcul_Rouv() && Calcul_Aouv())
            {
                m_Qv_surv = Calcul_Debit();
                L_Air.Type_aj = E_Type_Echange_Air.Baie_Ouv;
                // The factor is 1/3600, converting m3/h to m3/s before multiplying by outdoor air
                // density.
                L_Air.Qmaj = 0.0002777777777777778 * Climat.Rho_ext.Valeur * m_Qv_surv;
                L_Air.Wj = Climat.Wesite.Valeur;
                L_Air.Taj = Climat.Theta_ext.Valeur;
            }
            
        
            return L_Air;
        }

        public double Qv_surv                           // Débit de renouvellement d'air en m3/h
        {
            get { return m_Qv_surv; }
        }

        // type de referebce des méthodes de calcul de Qsurv
        private delegate double Calcul_Debit_Type();

             
    }

   
}
