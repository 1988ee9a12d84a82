/*
 * Provides a generator component for the engine's hot-water (ECS) service, found through MEF. Its
 * settable properties, such as Isr_star, Id_Ori and Id_Mas, are filled in from outside. Run_Ecs
 * then resets each result property to zero, zeroes the Aerotherme entry of Q_Cef_Ecs, copies
 * Isr_star into Pmax and returns 0. Callers read the results from the properties after each call,
 * so the order is: set inputs, call Run_Ecs, read outputs.
 */
using System.ComponentModel.Composition;
using System;
using RE2020.Extensions;
using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.PlugOut;
using RE2020.Entree.Gen;

namespace RE2020.Moteur.Gen
{
    /// <summary>
    /// The Export attribute lets a MEF container supply this class wherever an
    /// IMoteur_Generateur_Extension is imported. The DataType metadata names the data class that
    /// the setter of Data expects.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.Jalvavik_Boucle_Solaire_Data")]
    public class Jalvavik_Boucle_Solaire_Moteur : IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Boucle_Solaire, IMoteur_Service_ECS, IMoteur_Jalvavik
    {

        /// <summary>
        /// Backing store for Data, typed to the concrete data class so that code in the assembly
        /// can read it without casting.
        /// </summary>
        internal Jalvavik_Boucle_Solaire_Data _Data;
        #region Constructor & Destructor

        public Jalvavik_Boucle_Solaire_Moteur()
        {
            drapeau_Q_cef_ECS = 0;
            // Created here because Run_Ecs writes into it by index; if it were left null, that
            // write would throw NullReferenceException.
            Q_Cef_Ecs = new RT_Consommations_Energies();

        }
        ~Jalvavik_Boucle_Solaire_Moteur()
        {
            Q_Cef_Ecs = null;
        }

        #endregion

        #region IMoteur_Generateur_Extension
        public int drapeau_Q_cef_ECS
        {
            get;
            set;
        }


        public NORBEMEX_Data_Generateur Data
        {
            get { return _Data; }
            // The cast throws InvalidCastException for any other data type, while a null value
            // passes through and clears _Data.
            set { _Data = (Jalvavik_Boucle_Solaire_Data)value; }
        }

        public int IdEcs_Seul
        {
            get; set;
        }

        public E_Id_En_Gen Id_En_Gen
        {
            get;
            internal set;
        }



        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Fixed whatever the state: this generator reports only the sanitary hot-water
                // mode.
                return RT_Types_Fonctionnements_Generateur.EcsSanitaire;
            }
        }

        public int[] Id_Mas
        {
            get;
            set;
        }

        public int Id_Ori
        {
            get;
            set;
        }

        public double Isr_star
        {
            get;
            set;
        }

        public IMoteur_Masque_Collection Masque_Collection
        {
            get;
            set;
        }

        public double Phi_vc
        {
            get;
            internal set;
        }

        public double Pmax
        {
            get;
            internal set;
        }

        public double Pn_Gen_Ecs
        {
            get;
            set;
        }

        public double p_p
        {
            get;
            internal set;
        }

        public double p_sol
        {
            get;
            internal set;
        }

        public double Qprelec
        {
            get;
            internal set;
        }

        public double Qrest
        {
            get;
            internal set;
        }

        public RT_Consommations_Energies Q_Cef_Ecs
        {
            get;
            internal set;
        }

        public double Q_cons
        {
            get;
            internal set;
        }

        public double Q_fou
        {
            get;
            set;
        }

        public double R_fonctecs
        {
            get;
            internal set;
        }

        public double Taux_Charge
        {
            get;
            internal set;
        }

        public double Theta_amb
        {
            get;
            set;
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

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Each output is cleared on every call, so no value from an earlier call survives into
            // the results read afterwards.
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
            Q_Cef_Ecs[E_Id_En_Gen.Aerotherme] = 0;
            // Pmax is the only output not zeroed; it takes whatever Isr_star holds, so an Isr_star
            // of 350 gives a Pmax of 350.
            Pmax = Isr_star;

            return 0;
        }



        public void Termine(object sender, EventArgs e)
        {
        }

        #endregion

        public int Id_Parent_Production_Stockage
        {
            get;
            set;
        }








    }




}
