/*
 * Acts as a hot-water generator whose hourly calculation supplies no energy. Run_Ecs clears every
 * output left from the previous step, records zero electricity use and returns zero, setting only
 * Pmax, which it copies from Isr_star. The setup, new-hour and end hooks do nothing, so its
 * results depend only on Isr_star at the time of the call.
 */
using System;

namespace RE2020.Core
{
    internal class Jalvavik_Boucle_Solaire_Moteur : IMoteur_Generateur_Extension, IMoteur_Boucle_Solaire, IMoteur_Service_ECS, IMoteur_Jalvavik
    {

        /// <summary>
        /// Typed field behind Data; it holds the same object that the Data setter receives.
        /// </summary>
        internal Jalvavik_Boucle_Solaire_Data _Data;

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        #region MEMBRES DE IMoteur_Service_ECS

        public int drapeau_Q_cef_ECS { get; set; }
        public int Id_Parent_Production_Stockage { get; set; }

        #endregion MEMBRES DE IMoteur_Service_ECS

        public Jalvavik_Boucle_Solaire_Moteur()
        {

            drapeau_Q_cef_ECS = 0;

            // Created here because Run_Ecs writes into Q_Cef_Ecs without checking it for null.
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        ~Jalvavik_Boucle_Solaire_Moteur()
        {
            Q_Cef_Ecs = null;
        }


        #region MEMBRES DE IMoteur_Generateur_T

        /// <summary>
        /// The setter casts to Jalvavik_Boucle_Solaire_Data, so assigning any other
        /// NORBEMEX_Data_Generateur type throws InvalidCastException, while null passes through.
        /// </summary>
        public NORBEMEX_Data_Generateur Data { get => _Data; set => _Data = (Jalvavik_Boucle_Solaire_Data)value; }
        public int IdEcs_Seul { get; set; }

        public E_Id_En_Gen Id_En_Gen { get; internal set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.ECS; } }
        public int[] Id_Mas { get; set; }
        public int Id_Ori { get; set; }
        public double Isr_star { get; set; }
        public IMoteur_Masque_Collection Masque_Collection { get; set; }
        public double Phi_vc { get; internal set; }
        public double Pmax { get; internal set; }
        public double Pn_Gen_Ecs { get; set; }
        public double p_p { get; internal set; }
        public double p_sol { get; internal set; }

        public double Qprelec { get; internal set; }
        public double Qrest { get; internal set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }

        public double Q_cons { get; internal set; }
        public double Q_fou { get; set; }
        public double R_fonctecs { get; internal set; }
        public double Taux_Charge { get; internal set; }
        public double Theta_amb { get; set; }

        public double Waux_Pro { get; internal set; }
        public int IdGnr_ecs_saisonnier { get; set; }

        public void Initialise()
        {
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// All three arguments are ignored, so each call gives the same outputs for a given
        /// Isr_star; for example, Isr_star 350 gives Pmax 350 and a return value of 0.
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

            // Only the electricity entry is written here.
            Q_Cef_Ecs[E_Id_En_Gen.Electricite] = 0;
            Pmax = Isr_star;
            return 0;
        }

        #endregion MEMBRES DE IMoteur_Generateur_T

        public void Termine(object sender, EventArgs e)
        {
        }
    }
}
