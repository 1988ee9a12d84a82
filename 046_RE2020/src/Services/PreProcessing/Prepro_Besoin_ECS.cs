using System;
using RE2020.Core;

namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Ne doit pas être utilisée en externe, au sein de FFS RE2020.
    /// Cette classe calcule le besoin d'ECS.
    /// </summary>
    /// <version>02/01/2022</version>
    /// <remarks>
    /// <code>
    /// | Version |    Date    |                                                                Description |
    /// |---------|------------|----------------------------------------------------------------------------|
    /// | 1.0.0.0 | 2022/01/02 | Réorganisation de la gestion des émetteurs ECS.                       |
    /// </code>
    /// </remarks>
    internal class Prepro_Besoin_ECS
    {
        #region attributs
        /// <summary>
        /// Température de l'eau froide, [°C]
        /// </summary>
        private double m_theta_cw;

        /// <summary>
        /// Coefficient correctif global des économies d'eau chaude sanitaire, [adimensionnel]
        /// </summary>
        private double m_corr_em_e;

        /// <summary>
        /// Ratio entre le nombre d'actes de prise de douches et/ou bains et nombre de cycles de lavage, [sans unité]
        /// </summary>
        private double m_rat_douches_bains;

        /// <summary>
        /// Nombre d'usagers (équivalent) du bâtiment/ou de la zone de besoin
        /// </summary>
        private double m_nu;

        /// <summary>
        /// Ratio temporel de l'eau puisée à chaque instant, [adimensionnel]
        /// </summary>
        private double[] m_ah;

        /// <summary>
        /// Volume d'eau chaude sanitaire correspondant au puisage d'un usager équivalent dans une semaine,
        /// en litres, à 40°C [litre]
        /// </summary>
        private double m_a;

        /// <summary>
        /// Usage du bâtiment, [sans unité]
        /// </summary>
        private RT_Usage m_Usage;

        /// <summary>
        /// Surface utile d’un groupe d’émetteurs. En résidentiel, la surface utile correspondante
        /// au groupe d’émetteurs doit être liée au nombre d’usagers du groupe d’émetteurs, [m²]
        /// </summary>
        private double m_agr_em_e;

        /// <summary>
        /// Surface habitable totale du bâtiment. [m²]
        /// </summary>
        private double m_a_hab;
        /// <summary>
        /// Nombre usagers totaux du logements. [usager]
        /// </summary>
        private double m_nb_lgt;

        /// <summary>
        /// Nombre de maisons concernées par le groupe d’émetteur. [maison]
        /// </summary>
        private double m_nb_maison_gr_e;

        /// <summary>
        /// Volume hebdomadaire d'eau chaude puisée rapporté à 40 °C après correction par l'usage de
        /// dispositif de réduction des puisages. [litre]
        /// </summary>
        private double m_v_uw_hebdo_corr;

        /// <summary>
        /// Volume d'ECS puisé à 40° [emètre cube]
        /// </summary>
        public double[] m_V40_h;

        /// <summary>
        /// Nombre de Population adequat.[Usager]
        /// </summary>
        /// 
        private double m_n_adeq_gr;

        /// <summary>
        /// Nombre usager maximun.[Usager]
        /// </summary>
        /// 
        private double m_n_max_gr;

        /// <summary>
        /// Surface utile par logement. [m²]
        /// </summary>
        /// 
        private double m_A_lgt_gr;

        /// <summary>
        /// Surface utile d'une maison. [m²]
        /// </summary>
        /// 
        private double m_A_maison_gr;

        /// <summary>
        /// Volume hebdomadaire d'eau chaude puisée rapporté à 40 °C. [litre]
        /// </summary>
        private double m_v_uw_hebdo;




        #endregion

        #region Propriétés
        /// <summary>
        /// Temperature de l'eau froide, [°C]
        /// </summary> 
        public double theta_cw
        {
            get { return m_theta_cw; }
            set { m_theta_cw = value; }
        }
        /// <summary>
        /// Coefficient correctif global des économies d'eau chaude sanitaire, [adimensionnel].
        /// </summary>
        public double corr_em_e
        {
            get { return m_corr_em_e; }
            set { m_corr_em_e = value; }
        }
        /// <summary>
        /// Ratio entre le nombre d'actes de prise de douches et/ou bains et nombre de cycles de lavage, [sans unité]
        /// </summary> 
        public double rat_douches_bains
        {
            get { return m_rat_douches_bains; }
            set { m_rat_douches_bains = value; }
        }
        /// <summary>
        /// Nombre d'usagers (équivalent) du bâtiment/ou de la zone de besoin
        /// </summary>
        public double nu { set { m_nu = value; } }
        /// <summary>
        /// Ratio temporel de l'eau puisée à chaque instant, [adimensionnel]
        /// </summary>
        public double[] ah
        {
            set { m_ah = value; }
        }
        /// <summary>
        /// Volume d'eau chaude sanitaire correspondant au puisage d'un usager équivalent dans une
        /// semaine, en litres, à 40°C
        /// </summary>
        public double a { set { m_a = value; } }

        /// <summary>
        /// Usage du bâtiment, [sans unité]
        /// </summary>
        public RT_Usage Usage
        {
            get { return m_Usage; }
            set { m_Usage = value; }
        }
        /// <summary>
        /// Surface utile d’un groupe d’émetteurs. En résidentiel, la surface utile correspondante au groupe d’émetteurs 
        /// doit être liée au nombre d’usagers du groupe d’émetteurs, [m²]
        /// </summary>
        public double agr_em_e
        {
            get { return m_agr_em_e; }
            set { m_agr_em_e = value; }
        }
        /// <summary>
        /// Surface Habitable, Si le bâtiment est un logement, [m²]
        /// </summary>
        public double a_hab
        {
            get { return m_a_hab; }
            set { m_a_hab = value; }
        }
        /// <summary>
        /// Nombre Total de logements
        /// </summary>
        public double nb_lgt
        {
            get { return m_nb_lgt; }
            set { m_nb_lgt = value; }
        }
        /// <summary>
        /// Nombre de maisons concernées par le groupe d’émetteur. [maison]
        /// </summary>
        public double nb_maison_gr_e
        {
            get { return m_nb_maison_gr_e; }
            set { m_nb_maison_gr_e = value; }
        }
        /// <summary>
        /// Volume hebdomadaire d'eau chaude puisée rapporté à 40 °C après correction par l'usage de
        /// dispositif de réduction des puisages. [l]
        /// </summary>
        public double v_uw_hebdo_corr
        {
            get { return m_v_uw_hebdo_corr; }
            set { m_v_uw_hebdo_corr = value; }
        }
        /// <summary>
        /// Volume d'ECS puisé à 40°C [Volume par heure]
        /// </summary>
        public double[] V40_h
        {
            get { return m_V40_h; }
            set { m_V40_h = value; }
        }


        #endregion


        /// <summary>
        /// Constructeur de la classe Prepro_Besoin_ECS.
        /// </summary>
        /// <param name="dureeSimu">duree de la simulation sur 8760 heures</param>
        public Prepro_Besoin_ECS(int dureeSimu)
        {
            // One slot per simulated hour. A negative duration makes the array allocation throw.
            m_V40_h = new double[dureeSimu];
        }

        /// <summary>
        /// Sélection du mode de calcul à appliquer selon l'usage du bâtiment.
        /// </summary>
        public void Init()
        {
            // Only the two residential usages recompute nu and a. Every other usage keeps the
            // values passed in through the nu and a setters, so those must be set before this
            // call.
            switch (m_Usage)
            {
                case RT_Usage.Maison_individuelle:
                    Init_En_Residentiel_Individuel();
                    break;
                case RT_Usage.Residentiel_collectif:
                    Init_En_Residentiel_Collectif();
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Calcul du besoin d'ECS en résidentiel individuel.
        /// </summary>
        private void Init_En_Residentiel_Individuel()
        {
            // Average area per house in the group. This is a double division, so zero houses gives
            // infinity or NaN instead of an exception, and that value then flows into every result
            // below.
            m_A_maison_gr = m_agr_em_e / m_nb_maison_gr_e;

            //Calcul du N_maxii
            if (m_A_maison_gr < 30)
            {
                m_n_max_gr = 1;
            }
            else if (m_A_maison_gr < 70)
            {
                m_n_max_gr = 1.75 - 0.01875 * (70 - m_A_maison_gr);
            }
            else
            {
                m_n_max_gr = 0.025 * m_A_maison_gr;
            }

            //Calcul du N_adeqii
            if (m_n_max_gr < 1.75)
            {
                m_n_adeq_gr = m_nb_maison_gr_e * m_n_max_gr;
            }
            else
            {
                m_n_adeq_gr = m_nb_maison_gr_e * (1.75 + 0.3 * (m_n_max_gr - 1.75));
            }

            //Calculer Nu
            m_nu = m_n_adeq_gr;

            // Calcul du a nominal
            m_a = Math.Min(392, 40 * m_agr_em_e / m_n_adeq_gr);
        }

        /// <summary>
        /// Calcul du besoin d'ECS en résidentiel collectif
        /// </summary>
        private void Init_En_Residentiel_Collectif()
        {
            // Average habitable area per dwelling. A dwelling count of zero gives infinity or NaN
            // rather than an exception.
            m_A_lgt_gr = m_a_hab / m_nb_lgt;

            // Calcul du N_maxll
            if (m_A_lgt_gr < 10)
            {
                m_n_max_gr = 1;
            }
            else if (m_A_lgt_gr < 50)
            {
                m_n_max_gr = 1.75 - 0.01875 * (50 - m_A_lgt_gr);
            }
            else
            {
                m_n_max_gr = 0.035 * m_A_lgt_gr;
            }

            //calcul du N_adeqll
            if (m_n_max_gr < 1.75)
            {
                m_n_adeq_gr = m_nb_lgt * m_n_max_gr;
            }
            else
            {
                m_n_adeq_gr = m_nb_lgt * (1.75 + 0.3 * (m_n_max_gr - 1.75));
            }

            // Calcul du Nu
            m_nu = m_n_adeq_gr;

            // Calcul a
            m_a = Math.Min(392, 40 * m_a_hab / m_n_adeq_gr);

        }

        /// <summary>
        /// Calcul du besoin d'ECS global.
        /// </summary>
        /// <param name="aType_Etude_Sensibilite">Le type d'étude de sensibilité à réaliser. <see cref="E_Type_Etude_Sensibilite"/>.</param>
        public void Calcul_Volume_Hebdomadaire_Eau_Puisee(E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {

            for (int h = 0; h < m_V40_h.Length; h++)
            {
                // Weekly volume is a*nu and is the same for every hour. Example: 392 L * 19.75
                // occupants = 7742 L/week, which becomes 10064.6 L in the pessimistic study and
                // 5419.4 L in the optimistic one.
                m_v_uw_hebdo = m_a * m_nu;

                // Etude impact scénario pessimiste
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste)
                {
                    m_v_uw_hebdo = m_v_uw_hebdo * 1.3d;
                }
                // Etude impact scénario optimiste
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste)
                {
                    m_v_uw_hebdo = m_v_uw_hebdo * 0.7d;
                }

                //calcul du corr_em_e_gr
                m_v_uw_hebdo_corr = m_v_uw_hebdo * m_corr_em_e;

                //calcul du volume hebdomadaire.
                m_V40_h[h] = m_v_uw_hebdo * m_ah[h];
            }
        }
    }
}
