/*
 * Models a generator reported as electric that serves domestic hot water, exported through MEF for
 * T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data. Run_Ecs chooses the available power from the
 * requested water temperature and supplies as much of the request as that power times the
 * availability ratio allows. It reports the remainder as Qrest. Init_OnNewHour zeroes the hourly
 * outputs before the hour's calls, and the constructor creates the Q_Cef_Ecs table that it clears.
 */
using System;
using RE2020.Extensions;
using static System.Math;


namespace RE2020.Entree.Gen
{
    [global::System.ComponentModel.Composition.Export(typeof(RE2020.Extensions.IMoteur_Generateur_Extension))]
    [global::System.ComponentModel.Composition.ExportMetadata("DataType", "RE2020.Entree.Gen.T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data")]
    internal class T5_Valtador_Computing_Chaudiere_Numerique_QB1 :
        Moteur_Object_Base,
        IMoteur_Generateur_Extension,
        IMoteur_Service_ECS
    {
        #region Constantes

        #endregion Constantes

        #region Sorties calendrier

        // J35 - chaudiere_core : simulation annuelle
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_simul)]
        public ISortieMoteur<int> T_simul { get; set; }

        #endregion

        /// <summary>
        /// Cast with as, so it is null for any other data type, and Initialise and Run_Ecs then
        /// throw.
        /// </summary>
        private T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data pData { get { return Data as T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data; } }

        #region Fournitures services

        /// <summary>
        /// Alias of Phi_vc under a second name.
        /// </summary>
        public double Phi_Vc_Gen
        {
            get
            {
                return this.Phi_vc;
            }
        }

        public double Q_fou { get; set; }
        #endregion

        public NORBEMEX_Data_Generateur Data { get; set; }

        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.Electricite; } }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return this.pData.Id_Fou_Gen; } }

        public double Qrest { get; private set; }

        public double Waux_Pro { get; private set; }

        public double Pmax { get; private set; }

        public double Q_cons { get; private set; }

        public double Taux_Charge { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public double Phi_vc { get; private set; }

        public double Phi_Rejet { get { return 0; } }

        public double Qprelec { get { return 0; } }

        public int IdEcs_Seul { get; set; }

        public double R_fonctecs { get; set; }

        /// <summary>
        /// Has a public setter, but Run_Ecs overwrites it on every call.
        /// </summary>
        public double Pn_Gen_Ecs { get; set; }

        public double Theta_amb { get; set; }

        public int Id_Parent_Production_Stockage { get; set; }

        #region IMoteur_Extension Membres

        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
        }

        public void Termine(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Q_cons and Pmax are not reset here and keep their values.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            this.Q_fou = 0;
            this.Qrest = 0;
            this.Waux_Pro = 0;
            this.Taux_Charge = 0;
            this.Phi_vc = 0;
            this.Q_Cef_Ecs.Clear();
        }

        #endregion IMoteur_Extension Membres

        #region IData_Generateur_Extension Membres

        #endregion IData_Generateur_Extension Membres

        public T5_Valtador_Computing_Chaudiere_Numerique_QB1()
        {
            this.Q_Cef_Ecs = new RT_Consommations_Energies();
        }
        ~T5_Valtador_Computing_Chaudiere_Numerique_QB1()
        {
            this.Q_Cef_Ecs = null;
        }

        #region IMoteur_Extension

        #region Données d'entrée

        #endregion Données d'entrée

        #region recupération des données de caclul_ep
        #endregion recupération des données de calcul_ep

        #endregion IMoteur_Extension
        #region IMoteur_Service_ECS Membres

        // - 9.2.3.6.2 (V90index9.1) Calcul du besoin intermédiaire des systèmes bi-nergies
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Power is chosen from aTheta_aval in three tiers: Pnom_chaudiere·Rdim·1000 up to
            // Theta_max_Pmax, linear in temperature up to Theta_max, and 0 above. Supply is then
            // capped at that power times aRat_puiDispo, so a request of 5000 with 4000 available
            // at ratio 0.5 gives Q_fou = 2000 and Qrest = 3000. A negative request passes through
            // Min unchanged and leaves Qrest at 0.
            Pn_Gen_Ecs = 0;

            if (aTheta_aval <= pData.Theta_max_Pmax)
            { Pn_Gen_Ecs = pData.Pnom_chaudiere * pData.Rdim * 1000; }
            else if (pData.Theta_max_Pmax < aTheta_aval && aTheta_aval <= pData.Theta_max)
            { Pn_Gen_Ecs = (pData.Alpha_Pfou * aTheta_aval + pData.Beta_Pfou) * pData.Rdim; }
            else
            { Pn_Gen_Ecs = 0; }

            //Calcul des calories fournies en vase clos pour le compteur des calories fournies par vase clos
            Q_fou = Math.Min(aQreq, Pn_Gen_Ecs * aRat_puiDispo);
            //Calcul du besoin résiduel à l'ambiant quel que soit le resultat de la condition
            Qrest = aQreq - Q_fou;

            // The electricity entry is set to 0, so this generator adds no consumption to
            // Q_Cef_Ecs.
            Q_Cef_Ecs[this.Id_En_Gen] = 0;

            // Auxiliary power is set only for a positive request. Otherwise Waux_Pro keeps its
            // value, which Init_OnNewHour set to 0 at the start of the hour.
            if (aQreq > 0)
            { Waux_Pro = pData.Paux_chaudiere; }

            // Returns the supplied heat, not the remainder.
            return Q_fou;
        }

        #endregion
    }
}
