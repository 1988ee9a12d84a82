/*
 * Output record for hybrid natural ventilation. It implements the same
 * NORBEMEX_Data_Sortie_Ventilation_Mecanique interface as the mechanical ventilation output but
 * holds only Taux_AN and C_Vent. Both arrays are sized from Cadenceur.Duree_Simul and pre-filled
 * with NaN. Unlike the mechanical version, it subscribes to no Cadenceur event, so the extension
 * engine and flag are only stored and never read here.
 */
using RentaRo;
using RT2012;
using RT2012.Extensions;

namespace COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques
{
    public class COMETH_Data_Sortie_Ventilation_Naturelle_Hybride : COMETH_Data_Objet_Base, NORBEMEX_Data_Sortie_Ventilation_Mecanique
    {
        #region Variables

        private double[] m_Taux_AN;
        private double[] m_C_Vent;

        #endregion

        #region Constructeur
        public COMETH_Data_Sortie_Ventilation_Naturelle_Hybride()
        {
            int N = Cadenceur.Duree_Simul.Valeur;
            m_C_Vent = new double[N];
            m_Taux_AN = new double[N];

            // NaN marks unwritten steps, so they stay distinct from a real zero. Any sum or
            // average over these arrays gives NaN if even one slot was left unwritten.
            for (int i = 0; i < N; i++)
            {
                m_C_Vent[i] = double.NaN;
                m_Taux_AN[i] = double.NaN;
            }
        }
        #endregion

        #region Get/Set

        // Specifique Ventilation Mecanique Hybride
        public IMoteur_Ventilation_Mecanique_Extension Ventilation_Mecanique_Extension_Associe
        {
            get { return m_Ventilation_Mecanique_Extension_Associe; }
            set { m_Ventilation_Mecanique_Extension_Associe = value; }
        }

        private IMoteur_Ventilation_Mecanique_Extension m_Ventilation_Mecanique_Extension_Associe = null;

        public bool IsAssociatedToVentilationMecaniqueExtension
        {
            get { return m_IsAssociatedToVentilationMecaniqueExtension; }
            set { m_IsAssociatedToVentilationMecaniqueExtension = value; }
        }

        private bool m_IsAssociatedToVentilationMecaniqueExtension = false;


        [RentaRo_Property(Title = "Taux d'air neuf du système de ventilation", Unit = "-")]
        public double[] Taux_AN
        {
            get { return m_Taux_AN; }
            set { m_Taux_AN = value; }
        }

        [RentaRo_Property(Title = "Consommation ventilation mecanique", Unit = "W")]
        public double[] C_Vent
        {
            get { return m_C_Vent; }
            set { m_C_Vent = value; }
        }


        #endregion
    }
}
