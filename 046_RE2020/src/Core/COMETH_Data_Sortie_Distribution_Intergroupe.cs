/*
 * Holds the per-time-step outputs of the primary distribution network between groups: circulator
 * energy, recovered and unrecovered losses, and the temperatures on the two sides of the network.
 * The constructor sets Name and sizes all five series to Cadenceur.Duree_Simul.Valeur, so callers
 * can write to them by time-step index without allocating. The link to the regulation-management
 * output is not created here and stays null until a caller assigns it.
 */
using RE2020.GARTARADecoration;

namespace RE2020.Core
{
    [RentaRo_Type(Title = "Sortie de la distribution ECS interne entre les groupes d'un point de puisage", Unit = "sans")]
    class COMETH_Data_Sortie_Distribution_Intergroupe : COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Distribution_Intergroupe()
        {
            this.Name = "COMETH_Data_Sortie_Distribution_Intergroupe";
            int dureeSimu = Cadenceur.Duree_Simul.Valeur;
            this.m_O_Waux = new double[dureeSimu];
            this.m_O_Phi_Pertes_Vc = new double[dureeSimu];
            this.m_O_Phi_Pertes_Hvc = new double[dureeSimu];
            this.m_O_Theta_Depart = new double[dureeSimu];
            this.m_O_Theta_Retour = new double[dureeSimu];
        }

        /// <summary>
        /// The constructor does not set this, so it is null until assigned; readers must assign it
        /// first or check for null.
        /// </summary>
        public COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe Data_Sortie_Gestion_Regulation_Distribution_Intergroupe { get; set; }

        /// <summary>
        /// Each series is a private array behind a plain property. Calling a setter swaps the whole
        /// array, so a replacement must keep the simulation length that other code indexes by.
        /// </summary>
        private double[] m_O_Waux;
        [RentaRo_Property(Title = "Energie consommée par le circulateur du réseau de distribution primaire au pas de temps h.", Unit = "Wh")]
        public double[] O_Waux
        {
            get { return m_O_Waux; }
            set { m_O_Waux = value; }
        }

        private double[] m_O_Phi_Pertes_Vc;
        [RentaRo_Property(Title = "Pertes de distribution du réseau primaire vers des locaux chauffés appartenant au groupe (pertes récupérées)", Unit = "Wh")]
        public double[] O_Phi_Pertes_Vc
        {
            get { return m_O_Phi_Pertes_Vc; }
            set { m_O_Phi_Pertes_Vc = value; }
        }

        private double[] m_O_Phi_Pertes_Hvc;
        [RentaRo_Property(Title = "Pertes de distribution du réseau primaire vers l’extérieur et/ou des locaux non-chauffés", Unit = "-")]
        public double[] O_Phi_Pertes_Hvc
        {
            get { return m_O_Phi_Pertes_Hvc; }
            set { m_O_Phi_Pertes_Hvc = value; }
        }
        private double[] m_O_Theta_Depart;
        [RentaRo_Property(Title = "Température du départ du réseau primaire, pour le chauffage", Unit = "°C")]
        public double[] O_Theta_Depart
        {
            get { return m_O_Theta_Depart; }
            set { m_O_Theta_Depart = value; }
        }

        private double[] m_O_Theta_Retour;
        [RentaRo_Property(Title = "Température du départ du réseau primaire, pour le chauffage", Unit = "°C")]
        public double[] O_Theta_Retour
        {
            get { return m_O_Theta_Retour; }
            set { m_O_Theta_Retour = value; }
        }

    }
}
