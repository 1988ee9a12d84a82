/*
 * Per-step outputs and intermediate values of a mechanical ventilation system, stored as arrays
 * indexed by simulation step. The class implements NORBEMEX_Data_Sortie_Ventilation_Mecanique. The
 * constructor sizes every array from Cadenceur.Duree_Simul and subscribes to Cadenceur.OnEndHour.
 * Once an extension engine has been attached and IsAssociatedToVentilationMecaniqueExtension is
 * true, each end-of-hour event copies that engine's C_Vent, T_Extrait and Qm_Air_Extrait into the
 * slot for the current Cadenceur.T_Simul. This class never writes the other arrays, such as the
 * summer humidifier ones; it only stores them.
 */
using RentaRo;
using System;
using System.Xml.Serialization;
using RT2012.Extensions;

namespace COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques
{
    /* Cette classe a pour vocation de contenir les grandeurs de sortie du systeme + les grandeurs intermediaires calculées lors de la simulation*/
    public class COMETH_Data_Sortie_Ventilation_Mecanique : COMETH_Data_Objet_Base, NORBEMEX_Data_Sortie_Ventilation_Mecanique
    {
        #region Variables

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
        #endregion

        #region Get/Set
        // Specifique Ventilation Mecanique Hybride

        [XmlIgnore]
        public IMoteur_Ventilation_Mecanique_Extension Ventilation_Mecanique_Extension_Associe
        {
            get { return m_Ventilation_Mecanique_Extension_Associe; }
            set { m_Ventilation_Mecanique_Extension_Associe = value; }
        }

        /// <summary>
        /// XmlIgnore on the property keeps XML serialization from writing this engine reference.
        /// The flag below is a plain public property with no such attribute.
        /// </summary>
        private IMoteur_Ventilation_Mecanique_Extension m_Ventilation_Mecanique_Extension_Associe = null;

        public bool IsAssociatedToVentilationMecaniqueExtension
        {
            get { return m_IsAssociatedToVentilationMecaniqueExtension; }
            set { m_IsAssociatedToVentilationMecaniqueExtension = value; }
        }

        /// <summary>
        /// The flag and the engine are set independently, and the end-of-hour handler checks only
        /// the flag. The engine must therefore be assigned before the flag is set to true, or the
        /// handler dereferences null.
        /// </summary>
        private bool m_IsAssociatedToVentilationMecaniqueExtension = false;



        [RentaRo_Property(Title = "Taux d'air neuf du système de ventilation", Unit = "-")]
        public double[] Taux_AN
        {
            get { return m_Taux_AN; }
            set { m_Taux_AN = value; }
        }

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

        [RentaRo_Property(Title = "Température moyenne des groupes connectés au pas de temps h-1", Unit = "°C")]
        public double[] Humidificateur_Ete_Temperature_h_1
        {
            get { return m_Humidificateur_Ete_Temperature_h_1; }
            set { m_Humidificateur_Ete_Temperature_h_1 = value; }
        }

        /// <summary>
        /// C_Vent, T_air_extrait and Qm_Air_extrait are the three arrays the end-of-hour handler
        /// writes. If a setter replaces one of them with a shorter array, the handler throws once
        /// the step index passes its end.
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


        #endregion

        #region Constructeur
        public COMETH_Data_Sortie_Ventilation_Mecanique()
        {
            // Every instance subscribes here, and nothing in this class unsubscribes. Each object
            // built therefore receives every later end-of-hour event.
            Cadenceur.OnEndHour += new EventHandler(Injecte_Data_Sortie_Ventil_Meca_Extension);

            // The arrays are sized now from Cadenceur.Duree_Simul. With a length of 8760, for
            // example, valid step indices run from 0 to 8759.
            int N = Cadenceur.Duree_Simul.Valeur;

            m_C_Vent = new double[N];
            m_Qm_air_extrait = new double[N];
            m_T_air_extrait = new double[N];
            m_Taux_AN=new double[N];
            m_Humidificateur_Ete_Utilisation_h=new double[N];
            m_Humidificateur_Ete_w_Out=new double[N];
            m_Humidificateur_Ete_w_In=new double[N];
            m_Humidificateur_Ete_Temperature_Out=new double[N];
            m_Humidificateur_Ete_Temperature_In=new double[N];
            m_Humidificateur_Ete_Temperature_h_1=new double[N];

        }
        #endregion

        #region Methodes
        /// <summary>
        /// Runs on each end-of-hour event. When the flag is false it does nothing and leaves the
        /// three arrays as they are. When the flag is true it overwrites slot t_simul, replacing
        /// any value written earlier in the same step.
        /// </summary>
        private void Injecte_Data_Sortie_Ventil_Meca_Extension(object sender, EventArgs e)
        {
            if (IsAssociatedToVentilationMecaniqueExtension)
            {
                // The current step must lie within 0 to N-1 of the length read at construction.
                // For example, step 42 writes index 42 of C_Vent, T_air_extrait and
                // Qm_Air_extrait.
                int t_simul = Cadenceur.T_Simul.Valeur;
                m_C_Vent[t_simul] = m_Ventilation_Mecanique_Extension_Associe.C_Vent;
                m_T_air_extrait[t_simul] = m_Ventilation_Mecanique_Extension_Associe.T_Extrait;
                m_Qm_air_extrait[t_simul] = m_Ventilation_Mecanique_Extension_Associe.Qm_Air_Extrait;

            }
        }
        #endregion
    }
}
