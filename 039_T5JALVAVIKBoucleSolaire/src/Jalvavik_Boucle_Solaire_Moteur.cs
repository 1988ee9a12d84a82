/*
 * Computation engine paired with Jalvavik_Boucle_Solaire_Data: the host finds it through the MEF
 * export and the DataType metadata, assigns its settings through Data, then calls Run_Ecs for the
 * hot water demand. Run_Ecs ignores all three arguments, zeroes every output quantity, sets Pmax
 * to the Isr_star value assigned beforehand and returns 0. Initialise, Init_OnNewHour and Termine
 * have empty bodies, so within this class the outputs change only in Run_Ecs.
 */
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Boucle_Solaire;
using System;
using System.ComponentModel.Composition;
namespace T5_JALVAVIK_Boucle_Solaire
{
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_JALVAVIK_Boucle_Solaire.Jalvavik_Boucle_Solaire_Data")]
    public class Jalvavik_Boucle_Solaire_Moteur :  IMoteur_Generateur_Extension, IMoteur_Boucle_Solaire, IMoteur_Service_ECS
    {
        #region Fields
        /// <summary>
        /// Internal so other code in this assembly can read the typed settings; it stays null until
        /// Data is assigned.
        /// </summary>
        internal Jalvavik_Boucle_Solaire_Data _Data;
        #endregion

        #region Constructor destructor
        public Jalvavik_Boucle_Solaire_Moteur()
        {
            // Created here because Run_Ecs writes its Electricite entry; if this object were
            // missing, that write would throw NullReferenceException.
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }
        ~Jalvavik_Boucle_Solaire_Moteur()
        {
            Q_Cef_Ecs = null;
        }
        #endregion //Constructor destructor

        #region IMoteur_Generateur Membres
        public NORBEMEX_Data_Generateur Data
        {
            get { return _Data; }
            // The cast throws InvalidCastException if data of another type is assigned;
            // ExportMetadata DataType ties this engine to Jalvavik_Boucle_Solaire_Data.
            set { _Data = (Jalvavik_Boucle_Solaire_Data)value; }
        }

        public int IdEcs_Seul
        {
            get; set;
        }

        public RT_Types_Energies Id_En_Gen
        {
            get; internal set;
        }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.ECS; }
        }

        public int[] Id_Mas
        {
            get; set;
        }

        public int Id_Ori
        {
            get; set;
        }

        /// <summary>
        /// Input supplied by the host; Run_Ecs copies it unchanged into Pmax.
        /// </summary>
        public double Isr_star
        {
            get; set;
        }

        public IMoteur_Masque_Collection Masque_Collection
        {
            get; set;
        }

        public double Phi_vc
        {
            get; internal set;
        }

        public double Pmax
        {
            get; internal set;
        }

        public double Pn_Gen_Ecs
        {
            get; set;
        }

        public double p_p
        {
            get; internal set;
        }

        public double p_sol
        {
            get; internal set;
        }

        public double Qprelec
        {
            get; internal set;
        }

        public double Qrest
        {
            get; internal set;
        }

        public RT_Consommations_Energies Q_Cef_Ecs
        {
            get; internal set;
        }

        public double Q_cons
        {
            get; internal set;
        }

        public double Q_fou
        {
            get; internal set;
        }

        public double R_fonctecs
        {
            get; internal set;
        }

        public double Taux_Charge
        {
            get; internal set;
        }

        public double Theta_amb
        {
            get; set;
        }

        public double Waux_Pro
        {
            get; internal set;
        }

        public void Initialise()
        {
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Example: Run_Ecs(500, 55, 1) with Isr_star = 300 leaves Q_fou, Q_cons, Qrest and the
        /// electricity consumption at 0, sets Pmax to 300 and returns 0, whatever the requested
        /// amount.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Qrest = 0;
            Phi_vc = 0;
            Qprelec = 0;
            Waux_Pro = 0;
            Q_cons = 0;
            Taux_Charge = 0;
            Q_fou = 0;
            p_p = 0;
            p_sol = 0;
            Pn_Gen_Ecs = 0;
            R_fonctecs = 0;
            // Only the Electricite entry is reset here; other energy entries of Q_Cef_Ecs are not
            // touched by this method.
            Q_Cef_Ecs[RT_Types_Energies.Electricite] = 0;
            Pmax = Isr_star;
            return 0;
        }

        public void Termine(object sender, EventArgs e)
        {
        }
        #endregion //IMoteur_Generateur Membres

    }
}
