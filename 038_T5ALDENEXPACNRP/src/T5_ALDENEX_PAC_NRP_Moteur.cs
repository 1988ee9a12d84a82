/*
 * Exposes a heat pump that serves heating, cooling and domestic hot water to the host simulation
 * as one generator, exported through MEF, by delegating to three per-function generators held in a
 * T5_ALDENEX_PAC_NRP_Data instance. Each Run_* call first records the active function in
 * _Data.IdFonction. The generic outputs such as Pmax, Q_fou or Taux_Charge then read the generator
 * for that function, so they describe whichever service ran last. Cooling and hot-water runs also
 * store their request and downstream temperature, and later heating or cooling runs pass these on
 * to their own generator. The hourly and lifecycle hooks forward to all three generators.
 */
using System;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using T5_ALDENEX_PAC_NRP.interne.element;
using T5_ALDENEX_PAC_NRP.interne.elementbase;

namespace T5_ALDENEX_PAC_NRP
{
    /// <summary>
    /// Classe principale pour le moteur de l'extension T5_ALDENEX_PAC_NRP
    /// </summary>
    /// <since>RT2012-1.0.0.12</since>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_ALDENEX_PAC_NRP.T5_ALDENEX_PAC_NRP_Data")]
    public class T5_ALDENEX_PAC_NRP_Moteur : IMoteur_Generateur_Extension,
        IMoteur_Generateur,
        IMoteur_Extension,
        IMoteur_Generateur_Thermodynamique_Triple_service,
        IMoteur_Service_Chauffage,
        IMoteur_Service_Refroidissement,
        IMoteur_Service_ECS,
        IMoteur_Generateur_Thermodynamique
    {
        #region Propriétés
        /// <summary>
        /// Stays null until Data is assigned, and most members dereference it, so Data must be set
        /// before any Run_*, hook or delegating property is used.
        /// </summary>
        private T5_ALDENEX_PAC_NRP_Data _Data;

        #region IMoteur_Generateur_Thermodynamique_Triple_service Membres, et
        /// <summary>
        /// The three sub-generators come from the data object; nothing in this class creates or
        /// replaces them.
        /// </summary>
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage
        {
            get { return _Data.GenerateurChauffage; }
        }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS
        {
            get { return _Data.GenerateurEcs; }
        }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement
        {
            get { return _Data.GenerateurRefroidissement; }
        }

        /// <summary>
        /// Always 0 here, whatever the data holds.
        /// </summary>
        public double Rat_TempsdeBasculement_Fr
        {
            get { return 0; }
        }
        #endregion IMoteur_Generateur_Thermodynamique_Triple_service Membres, et

        public double Pn_Gen_Ch
        {
            get
            {
                return _Data.GenerateurChauffage.Pn_Gen_Ch;
            }
        }

        public RT_Consommations_Energies Q_Cef_Ch
        {
            get
            {
                return _Data.GenerateurChauffage.Q_Cef_Ch;
            }
        }

        public double dPauxCommune { get; set; }

        /// <summary>
        /// The heating generator also receives Qreq_Fr and Theta_aval_Fr, which are the values
        /// stored by the latest Run_Fr. Qreq_Fr is 0 when no Run_Fr has happened since
        /// Init_OnNewHour.
        /// </summary>
        public Double Run_Ch(double aQreq, double aTheta_aval, Double aRat_puiDispo)
        {
            // Set before delegating so that Pmax, Q_fou, Taux_Charge and the other per-function
            // getters report the heating generator after this call.
            _Data.IdFonction = T5_ALDENEX_PAC_NRP_Data.EnumIdFonction.Chauffage;
            return _Data.GenerateurChauffage.Run_Ch(aQreq, aTheta_aval, Qreq_Fr, Theta_aval_Fr, aRat_puiDispo,_donneesCalendrier);
        }

        public int Id_Refroidi
        {
            get
            {
                return _Data.GenerateurRefroidissement.Id_Refroidi;
            }
            set
            {
                _Data.GenerateurRefroidissement.Id_Refroidi = value;
            }
        }

        public double Pn_Gen_Fr
        {
            get
            {
                return _Data.GenerateurRefroidissement.Pn_Gen_Fr;
            }
        }

        public RT_Consommations_Energies Q_Cef_Fr
        {
            get
            {
                return _Data.GenerateurRefroidissement.Q_Cef_Fr;
            }
        }

        /// <summary>
        /// Stores its own request and temperature before running, so a later Run_Ch in the same
        /// hour sees this cooling demand. The hot-water values passed on come from the latest
        /// Run_Ecs.
        /// </summary>
        public double Run_Fr(double aQreq, double aTheta_aval, Double aRat_puiDispo)
        {
            _Data.IdFonction = T5_ALDENEX_PAC_NRP_Data.EnumIdFonction.Refroidissement;
            Theta_aval_Fr = aTheta_aval;
            Qreq_Fr = aQreq;
            return _Data.GenerateurRefroidissement.Run_Fr(aQreq, aTheta_aval, Qreq_Ecs, Theta_aval_Ecs, aRat_puiDispo, _donneesCalendrier);
        }

        /// <summary>
        /// Qreq_Fr is reset to 0 each hour, but this temperature keeps its last value until the
        /// next Run_Fr.
        /// </summary>
        public double Theta_aval_Fr { get; internal set; }

        public double Qreq_Fr { get; internal set; }

        #region IMoteur_Service_ECS Membres

        /// <summary>
        /// The calendar properties only forward to the shared _donneesCalendrier instance, so
        /// values the host sets here reach the generators through the object passed in each Run_*
        /// call.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_Legal
        {
            get { return _donneesCalendrier.Heure_Legal; }
            set { _donneesCalendrier.Heure_Legal = value; }
        }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> T_Simul
        {
            get { return _donneesCalendrier.T_Simul; }
            set { _donneesCalendrier.T_Simul = value; }
        }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> IMOIS
        {
            get { return _donneesCalendrier.IMOIS; }
            set { _donneesCalendrier.IMOIS = value; }
        }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> Jsem
        {
            get { return _donneesCalendrier.Jsem; }
            set { _donneesCalendrier.Jsem = value; }
        }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> Jmois
        {
            get { return _donneesCalendrier.Jmois; }
            set { _donneesCalendrier.Jmois = value; }
        }
        #endregion

        #region IMoteur_Service_ECS Membres

        public int IdEcs_Seul
        {
            get { return _Data.GenerateurEcs.IdEcs_Seul; }
            set { _Data.GenerateurEcs.IdEcs_Seul = value; }
        }

        public double Pn_Gen_Ecs
        {
            get { return _Data.GenerateurEcs.Pn_Gen_Ecs; }
        }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ecs
        {
            get { return _Data.GenerateurEcs.Q_Cef_Ecs; }
        }

        public double R_fonctecs
        {
            get { return _Data.GenerateurEcs.R_fonctecs; }
        }

        /// <summary>
        /// Records its request and temperature for use by Run_Fr. Unlike the other two runs, it
        /// passes no values from another service to its generator.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, Double aRat_puiDispo)
        {
            _Data.IdFonction = T5_ALDENEX_PAC_NRP_Data.EnumIdFonction.Ecs;
            Theta_aval_Ecs = aTheta_aval;
            Qreq_Ecs = aQreq;
            return _Data.GenerateurEcs.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo, _donneesCalendrier);
        }

        public double Theta_aval_Ecs { get; internal set; }

        public double Qreq_Ecs { get; internal set; }
        #endregion

        #region IMoteur_Generateur_Thermodynamique_Fonction Membres

        /// <summary>
        /// The setter casts to T5_ALDENEX_PAC_NRP_Data, so assigning any other
        /// NORBEMEX_Data_Generateur subtype throws InvalidCastException.
        /// </summary>
        public NORBEMEX_Data_Generateur Data
        {
            get { return _Data; }
            set { _Data = (T5_ALDENEX_PAC_NRP_Data)value; }
        }

        /// <summary>
        /// The lookup in ListeGenerateurParFonction is keyed by the function of the last Run_*
        /// call. Read before any run, it uses whatever IdFonction the data object starts with.
        /// </summary>
        public RT_Types_Energies Id_En_Gen
        {
            get { return _Data.ListeGenerateurParFonction[_Data.IdFonction].Id_En_Gen; }
        }

        public double Phi_vc
        {
            get { return _Data.ListeGenerateurParFonction[_Data.IdFonction].Phi_vc; }
        }

        public double Pmax
        {
            get { return _Data.ListeGenerateurParFonction[_Data.IdFonction].Pmax; }
        }

        public double Q_cons
        {
            get { return _Data.ListeGenerateurParFonction[_Data.IdFonction].Q_cons; }
        }

        public double Q_fou
        {
            get { return _Data.ListeGenerateurParFonction[_Data.IdFonction].Q_fou; }
        }

        /// <summary>
        /// The getter reads only the hot-water generator, while the setter writes all three. The
        /// three values therefore match only as long as they are set through this property.
        /// </summary>
        public double Theta_amb
        {
            get { return _Data.GenerateurEcs.Theta_amb; }
            set { _Data.GenerateurEcs.Theta_amb = value; _Data.GenerateurRefroidissement.Theta_amb = value; _Data.GenerateurChauffage.Theta_amb = value; }
        }

        public double Waux_Pro
        {
            get { return _Data.ListeGenerateurParFonction[_Data.IdFonction].Waux_Pro; }
        }

        public double Phi_Rejet
        {
            get { return _Data.ListeGenerateurParFonction[_Data.IdFonction].Phi_Rejet; }
        }

        /// <summary>
        /// Like Theta_amb, Theta_amont and Waux_Am, one value is pushed to all three generators and
        /// read back from the hot-water one.
        /// </summary>
        public IMoteur_Source_Amont Source_Amont
        {
            get { return _Data.GenerateurEcs.Source_Amont; }
            set { _Data.GenerateurEcs.Source_Amont = value; _Data.GenerateurRefroidissement.Source_Amont = value; _Data.GenerateurChauffage.Source_Amont = value; }
        }

        public double Theta_amont
        {
            get { return _Data.GenerateurEcs.Theta_amont; }
            set { _Data.GenerateurEcs.Theta_amont = value; _Data.GenerateurChauffage.Theta_amont = value; _Data.GenerateurRefroidissement.Theta_amont = value; }
        }

        public double Waux_Am
        {
            get { return _Data.GenerateurEcs.Waux_Am; }
            set { _Data.GenerateurEcs.Waux_Am = value; _Data.GenerateurChauffage.Waux_Am = value; _Data.GenerateurRefroidissement.Waux_Am = value; }
        }

        /// <summary>
        /// Always reports heating, cooling and hot water, whichever function last ran.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS; }
        }

        public double Qprelec
        {
            get { return _Data.ListeGenerateurParFonction[_Data.IdFonction].Qprelec; }
        }

        public double Qrest
        {
            get { return _Data.ListeGenerateurParFonction[_Data.IdFonction].Qrest; }
        }

        public double Taux_Charge
        {
            get { return _Data.ListeGenerateurParFonction[_Data.IdFonction].Taux_Charge; }
        }

        #endregion
        #endregion

        /// <summary>
        /// One instance is created per engine and handed by reference to every generator run. It is
        /// never replaced, so setters on the calendar properties update what the generators already
        /// hold.
        /// </summary>
        private DonneesCalendrier _donneesCalendrier = new DonneesCalendrier();

        /// <summary>
        /// Constructeur sans paramètre pour le moteur de l'extension T5_ALDENEX_PAC_NRP
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public T5_ALDENEX_PAC_NRP_Moteur()
        {
        }

        #region IMoteur_Generateur_Extension Membres

        /// <summary>
        /// Clears the stored cooling and hot-water requests before the generators reset, so a
        /// heating or cooling run early in a new hour does not reuse the previous hour's demand.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Qreq_Ecs = 0;
            Qreq_Fr = 0;
            _Data.GenerateurEcs.Init_OnNewHour(sender, e);
            _Data.GenerateurChauffage.Init_OnNewHour(sender, e);
            _Data.GenerateurRefroidissement.Init_OnNewHour(sender, e);
        }
        #endregion

        #region IMoteur_Generateur_Extension Membres
        /// <summary>
        /// The common auxiliary power is copied only after all three generators have run
        /// Initialise. Each generator then receives the heating generator's Paux_Commune_Ch, so
        /// changing the order could copy a value that is not yet computed.
        /// </summary>
        public void Initialise()
        {
            _Data.GenerateurEcs.Initialise();
            _Data.GenerateurChauffage.Initialise();
            _Data.GenerateurRefroidissement.Initialise();
            _Data.GenerateurEcs.Paux_Commune = _Data.GenerateurChauffage.Paux_Commune_Ch;
            _Data.GenerateurChauffage.Paux_Commune = _Data.GenerateurChauffage.Paux_Commune_Ch;
            _Data.GenerateurRefroidissement.Paux_Commune = _Data.GenerateurChauffage.Paux_Commune_Ch;
        }
        #endregion

        #region IMoteur_Generateur_Extension Membres
        /// <summary>
        /// Forwards the end-of-run event to the three generators in the fixed order hot water,
        /// heating, cooling.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
            _Data.GenerateurEcs.Termine(sender, e);
            _Data.GenerateurChauffage.Termine(sender, e);
            _Data.GenerateurRefroidissement.Termine(sender, e);
        }
        #endregion
    }

    /// <summary>
    /// Exception pour les erreurs spécifiques à l'extension T5
    /// </summary>
    /// <since>RT2012-1.0.0.12</since>
    class T5Exception : Exception
    {
        /// <summary>
        /// <see cref="Exception.Exception(string)"/>
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public T5Exception(string ipMessage)
            : base("[T5_ALDENEX_PAC_NRP] " + ipMessage)
        {

        }
    }
}
