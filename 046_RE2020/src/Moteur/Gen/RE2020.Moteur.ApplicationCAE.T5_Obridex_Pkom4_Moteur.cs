/*
 * Presents three sub-generators held in the data object (hot water, heating and cooling) as one
 * engine that implements both the single-generator and the triple-service interfaces. Each Run
 * method first records the active service in IdFonction and then delegates to the matching
 * sub-generator. The shared-output getters read the entry of ListeGenerateurParFonction selected
 * by that field, so their values follow whichever service ran last. Input setters copy one value
 * into all three sub-generators, and the matching getters read it back from the hot-water one.
 * Lifecycle calls are forwarded to each sub-generator in turn.
 */
using System.Collections.Generic;
using System;
using System.ComponentModel.Composition;
using RE2020.Entree.Gen;

namespace RE2020.Core
{
    /// <summary>
    /// The export metadata holds the full name of the data class that the Data setter casts to,
    /// which pairs this engine with that input type.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_Obridex_Pkom4_Data")]
    class T5_Obridex_Pkom4_Moteur : IMoteur_Generateur_Thermodynamique, IMoteur_Generateur_Thermodynamique_Triple_service, IMoteur_Generateur_Extension
    {
        /// <summary>
        /// Typed input holding the three sub-generators, the per-function result list and the
        /// current IdFonction. Most members read through it, so Data must be assigned before any of
        /// them is used.
        /// </summary>
        T5_Obridex_Pkom4_Data _Data;
        public NORBEMEX_Data_Generateur Data
        {
            get
            {
                return _Data;
            }
            set
            {
                // The explicit cast throws InvalidCastException for any other data type, while a
                // null value passes the cast and leaves _Data null.
                _Data = (T5_Obridex_Pkom4_Data)value;
            }
        }

        public E_Id_En_Gen Id_En_Gen
        {
            get
            {
                // Like every getter indexed by IdFonction, the result depends on which Run method
                // last set that field; for example, after Run_Fr it reports the cooling entry.
                return _Data.ListeGenerateurParFonction[_Data.IdFonction].Id_En_Gen;
            }
        }

        public double Phi_vc 
        {
            get
            {
                return _Data.ListeGenerateurParFonction[_Data.IdFonction].Phi_vc;
            }
        }

        public double Pmax
        {
            get
            {
                return _Data.ListeGenerateurParFonction[_Data.IdFonction].Pmax;
            }
        }

        public double Q_cons
        {
            get
            {
                return _Data.ListeGenerateurParFonction[_Data.IdFonction].Q_cons;
            }
        }

        public double Q_fou
        {
            get
            {
                return _Data.ListeGenerateurParFonction[_Data.IdFonction].Q_fou;
            }
            set
            {
            }
        }

        public double Theta_amb
        {
            get
            {
                // Reads only the hot-water sub-generator, which matches the other two as long as
                // the value is always set through this property, since the setter writes all
                // three.
                return _Data.GenerateurEcs.Theta_amb;
            }
            set
            {
                // Broadcast so that the three services compute with the same ambient temperature;
                // Source_Amont, Theta_amont and Waux_Am below follow the same read-one, write-all
                // pattern.
                _Data.GenerateurEcs.Theta_amb = value;
                _Data.GenerateurRefroidissement.Theta_amb = value;
                _Data.GenerateurChauffage.Theta_amb = value;
            }
        }

        public double Waux_Pro
        {
            get
            {
                return _Data.ListeGenerateurParFonction[_Data.IdFonction].Waux_Pro;
            }
        }

        public double Phi_Rejet
        {
            get
            {
                return _Data.ListeGenerateurParFonction[_Data.IdFonction].Phi_Rejet;
            }
        }

        public IMoteur_Source_Amont Source_Amont
        {
            get
            {
                return _Data.GenerateurEcs.Source_Amont;
            }
            set
            {
                _Data.GenerateurEcs.Source_Amont = value;
                _Data.GenerateurRefroidissement.Source_Amont = value;
                _Data.GenerateurChauffage.Source_Amont = value;
            }
        }

        public double Theta_amont
        {
            get
            {
                return _Data.GenerateurEcs.Theta_amont;
            }
            set
            {
                _Data.GenerateurEcs.Theta_amont = value;
                _Data.GenerateurChauffage.Theta_amont = value;
                _Data.GenerateurRefroidissement.Theta_amont = value;
            }
        }

        public double Waux_Am
        {
            get
            {
                return _Data.GenerateurEcs.Waux_Am;
            }
            set
            {
                _Data.GenerateurEcs.Waux_Am = value;
                _Data.GenerateurChauffage.Waux_Am = value;
                _Data.GenerateurRefroidissement.Waux_Am = value;
            }
        }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Constant: this engine always declares heating, cooling and hot water as its
                // combined function, whatever data it holds.
                return RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS;
            }
        }

        public double Qprelec
        {
            get
            {
                return _Data.ListeGenerateurParFonction[_Data.IdFonction].Qprelec;
            }
        }

        public double Qrest
        {
            get
            {
                return _Data.ListeGenerateurParFonction[_Data.IdFonction].Qrest;
            }
        }

        public double Taux_Charge
        {
            get
            {
                return _Data.ListeGenerateurParFonction[_Data.IdFonction].Taux_Charge;
            }
        }

        public T5_Obridex_Pkom4_Moteur()
        {
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
            _Data.GenerateurEcs.Init_OnNewHour(sender, e);
            _Data.GenerateurChauffage.Init_OnNewHour(sender, e);
            _Data.GenerateurRefroidissement.Init_OnNewHour(sender, e);

        }

        public void Initialise()
        {
            _Data.GenerateurEcs.Initialise();
            _Data.GenerateurChauffage.Initialise();
            _Data.GenerateurRefroidissement.Initialise();

            // These assignments come after the three Initialise calls, so whatever Paux_Commune
            // those calls left is replaced in all three sub-generators by the one value taken from
            // the heating sub-generator's Paux_Commune_Ch.
            _Data.GenerateurEcs.Paux_Commune = _Data.GenerateurChauffage.Paux_Commune_Ch;
            _Data.GenerateurChauffage.Paux_Commune = _Data.GenerateurChauffage.Paux_Commune_Ch;
            _Data.GenerateurRefroidissement.Paux_Commune = _Data.GenerateurChauffage.Paux_Commune_Ch;
        }

        public void Termine(
          object sender,
          EventArgs e)
        {
            _Data.GenerateurEcs.Termine(sender, e);
            _Data.GenerateurChauffage.Termine(sender, e);
            _Data.GenerateurRefroidissement.Termine(sender, e);
        }

        public double Pn_Gen_Ch { get { return _Data.GenerateurChauffage.Pn_Gen_Ch; } }
        public RT_Consommations_Energies Q_Cef_Ch { get { return _Data.GenerateurChauffage.Q_Cef_Ch; } }

        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// Returns the sub-generator itself, so calls made directly on it do not switch IdFonction
        /// the way Run_Ch does.
        /// </summary>
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage
        {
            get
            {
                return _Data.GenerateurChauffage;
            }
        }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS
        {
            get
            {
                return _Data.GenerateurEcs;
            }
        }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement
        {
            get
            {
                return _Data.GenerateurRefroidissement;
            }
        }

        public double dPauxCommune { get; set; }

        /// <summary>
        /// Fixed at zero, whatever the data.
        /// </summary>
        public double Rat_TempsdeBasculement_Fr => 0.0;

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double PHI_Fou_Gen_Ch = 0.0;
            // Must be set before the call so that Q_fou, Pmax, Taux_Charge and the other
            // per-function getters report the heating entry afterwards.
            _Data.IdFonction = EnumIdFonction.Chauffage;
            PHI_Fou_Gen_Ch = _Data.GenerateurChauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);

            return PHI_Fou_Gen_Ch;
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
        public double Pn_Gen_Fr { get { return this._Data.GenerateurRefroidissement.Pn_Gen_Fr; } }
        public RT_Consommations_Energies Q_Cef_Fr { get { return this._Data.GenerateurRefroidissement.Q_Cef_Fr; } }

        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double PHI_Fou_Gen_Fr = 0.0;
            // Same switch as in Run_Ch, pointing the per-function getters at the cooling entry.
            _Data.IdFonction = EnumIdFonction.Refroidissement;
            PHI_Fou_Gen_Fr = _Data.GenerateurRefroidissement.Run_Fr(aQreq, aTheta_aval, aRat_puiDispo);

            return PHI_Fou_Gen_Fr;
        }

        public List<double> parameters { get; set; }

        public int IdEcs_Seul
        {
            get
            {
                return this._Data.GenerateurEcs.IdEcs_Seul;
            }

            set
            {
                this._Data.GenerateurEcs.IdEcs_Seul = value;
            }
        }
        public double Pn_Gen_Ecs { get { return this._Data.GenerateurEcs.Pn_Gen_Ecs; } }
        public RT_Consommations_Energies Q_Cef_Ecs { get { return this._Data.GenerateurEcs.Q_Cef_Ecs; } }

        public double R_fonctecs { get { return this._Data.GenerateurEcs.R_fonctecs; } }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Same switch for hot water; the sub-generator's result is returned unchanged.
            _Data.IdFonction = EnumIdFonction.Ecs;

            return _Data.GenerateurEcs.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
        }

    }
}
