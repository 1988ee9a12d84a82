/*
 * Holds the per-step results of a hybrid natural-ventilation system in the shape that the
 * mechanical-ventilation result interface expects. It also holds a link to an associated extension
 * engine and a flag for that link. Each series is a property over a private array, created once in
 * the constructor at the simulation length. Two series start as NaN and the rest as 0.0, so a step
 * that no computation writes keeps its starting value.
 */
using RE2020.GARTARADecoration;
using System;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Hourly hybrid natural-ventilation results. The class implements
    /// NORBEMEX_Data_Sortie_Ventilation_Mecanique directly instead of deriving from the mechanical
    /// result class, so every series must be allocated here.
    /// </summary>
    internal class COMETH_Data_Sortie_Ventilation_Naturelle_Hybride : COMETH_Data_Objet_Base, NORBEMEX_Data_Sortie_Ventilation_Mecanique
    {
        #region Propriétées
        /// <summary>
        /// Defaults to null; nothing in this class assigns it, so it is only set from outside
        /// through the property.
        /// </summary>
        private IMoteur_Ventilation_Mecanique_Extension m_Ventilation_Mecanique_Extension_Associe;
        public IMoteur_Ventilation_Mecanique_Extension Ventilation_Mecanique_Extension_Associe { get => m_Ventilation_Mecanique_Extension_Associe; set => m_Ventilation_Mecanique_Extension_Associe = value; }

        /// <summary>
        /// Defaults to false and, like the engine link above, only changes through its setter.
        /// </summary>
        private bool m_IsAssociatedToVentilationMecaniqueExtension;
        public bool IsAssociatedToVentilationMecaniqueExtension { get => m_IsAssociatedToVentilationMecaniqueExtension; set => m_IsAssociatedToVentilationMecaniqueExtension = value; }

        #region interface NORBEMEX_Data_Sortie_Ventilation_Mecanique

        private double[] m_Taux_AN;
        [RentaRo_Property(Title = "Taux d'air neuf du système de ventilation", Unit = "-")]
        public double[] Taux_AN { get => m_Taux_AN; set => m_Taux_AN = value; }
        /// <summary>
        /// C_Vent and Taux_AN start as NaN, not 0.0. A sum over steps that includes an unwritten
        /// step therefore yields NaN, and any comparison with NaN is false.
        /// </summary>
        private double[] m_C_Vent;
        [RentaRo_Property(Title = "Consommation ventilation mecanique", Unit = "W")]
        public double[] C_Vent { get => m_C_Vent; set => m_C_Vent = value; }
        /// <summary>
        /// Flow series declare m3/h and pressure series declare Pa; these units come only from the
        /// attributes and are not applied in any computation here.
        /// </summary>
        private double[] m_q_spec_repris;
        [RentaRo_Property(Title = "Débit volumique spécifique repris", Unit = "m3/h")]
        public double[] q_spec_repris { get => m_q_spec_repris; set => m_q_spec_repris = value; }
        private double[] m_q_spec_souffle;
        [RentaRo_Property(Title = "Débit volumique spécifique soufflé", Unit = "m3/h")]
        public double[] q_spec_souffle { get => m_q_spec_souffle; set => m_q_spec_souffle = value; }

        private double[] m_T_extr_1;
        [RentaRo_Property(Title = "Température de l'air extrait avant impact du ventilateur", Unit = "°C")]
        public double[] T_extr_1 { get => m_T_extr_1; set => m_T_extr_1 = value; }

        private double[] m_Omega_air_souffle;
        [RentaRo_Property(Title = "Humidité de l'air soufflé (sortie CTA)", Unit = "kg/kgas")]
        public double[] Omega_air_souffle { get => m_Omega_air_souffle; set => m_Omega_air_souffle = value; }

        private double[] m_Qv_cond;
        [RentaRo_Property(Title = "Débit volumique repris total avec prise en compte des fuites du réseau", Unit = "m3/h")]
        public double[] Qv_cond { get => m_Qv_cond; set => m_Qv_cond = value; }

        private double[] m_dP_bouche;
        [RentaRo_Property(Title = "Pertes de charge associées à la bouche d’extraction équivalente associée au conduit", Unit = "Pa")]
        public double[] dP_bouche { get => m_dP_bouche; set => m_dP_bouche = value; }

        private double[] m_dP_cond;
        [RentaRo_Property(Title = "Pertes de charge du conduit de ventilation naturelle", Unit = "Pa")]
        public double[] dP_cond { get => m_dP_cond; set => m_dP_cond = value; }

        private double[] m_dP_coud;
        [RentaRo_Property(Title = "Pertes de charge des confluences du conduit de ventilation naturelle, modélisées par un coude équivalent", Unit = "Pa")]
        public double[] dP_coud { get => m_dP_coud; set => m_dP_coud = value; }

        private double[] m_dP_extr_lim1;
        [RentaRo_Property(Title = "Dépression au niveau de l’extracteur pour une vitesse vcond_lim1", Unit = "Pa")]
        public double[] dP_extr_lim1 { get => m_dP_extr_lim1; set => m_dP_extr_lim1 = value; }

        private double[] m_dP_extr_lim2;
        [RentaRo_Property(Title = "Dépression au niveau de l’extracteur pour une vitesse vcond_lim2", Unit = "Pa")]
        public double[] dP_extr_lim2 { get => m_dP_extr_lim2; set => m_dP_extr_lim2 = value; }

        private double[] m_dP_mot;
        [RentaRo_Property(Title = "Différence de pression associé au tirage thermique dans le conduit", Unit = "Pa")]
        public double[] dP_mot { get => m_dP_mot; set => m_dP_mot = value; }

        #endregion interface NORBEMEX_Data_Sortie_Ventilation_Mecanique

        #endregion Propriétées

        #region Constructeur
        /// <summary>
        /// Reads the length from Cadenceur.Duree_Simul.Valeur at construction, so the simulation
        /// length must already be set. A zero length gives empty arrays.
        /// </summary>
        public COMETH_Data_Sortie_Ventilation_Naturelle_Hybride() : base()
        {
            int h_i, lTaille;
            // All thirteen arrays share this length, while the public setters accept a replacement
            // array of any length.
            lTaille = Cadenceur.Duree_Simul.Valeur;
            m_C_Vent = new double[lTaille];
            m_Taux_AN = new double[lTaille];
            m_q_spec_repris = new double[lTaille];
            m_q_spec_souffle = new double[lTaille];
            m_T_extr_1 = new double[lTaille];
            m_Omega_air_souffle = new double[lTaille];
            m_Qv_cond = new double[lTaille];
            m_dP_bouche = new double[lTaille];
            m_dP_cond = new double[lTaille];
            m_dP_coud = new double[lTaille];
            m_dP_extr_lim1 = new double[lTaille];
            m_dP_extr_lim2 = new double[lTaille];
            m_dP_mot = new double[lTaille];
            // One pass fills all thirteen arrays at the same index; for a length of 2, C_Vent
            // becomes NaN, NaN and Qv_cond becomes 0.0, 0.0.
            for (h_i = 0; h_i < lTaille; h_i++)
            {
                m_C_Vent[h_i] = Double.NaN;
                m_Taux_AN[h_i] = Double.NaN;
                // The explicit 0.0 matches the array default. Only the two NaN assignments change
                // what a fresh array would hold.
                m_q_spec_repris[h_i] = 0.0;
                m_q_spec_souffle[h_i] = 0.0;
                m_T_extr_1[h_i] = 0.0;
                m_Omega_air_souffle[h_i] = 0.0;
                m_Qv_cond[h_i] = 0.0;
                m_dP_bouche[h_i] = 0.0;
                m_dP_cond[h_i] = 0.0;
                m_dP_coud[h_i] = 0.0;
                m_dP_extr_lim1[h_i] = 0.0;
                m_dP_extr_lim2[h_i] = 0.0;
                m_dP_mot[h_i] = 0.0;
            }
        }
        #endregion
    }
}
