/*
 * Drives a reversible absorption gas generator. It holds one heating station and one cooling
 * station, each built from its own part of the input data and writing to its own output container.
 * `Run_Ch` and `Run_Fr` clear both consumption records, reset all state, and run only the matching
 * station with an availability ratio of 1.0. They remember that station, then derive the shared
 * results from it, scaled by `Data.Rdim`. Gas and auxiliary electricity consumptions are then
 * stored, and the delivered energy, load rate and consumptions are written to the aggregate output
 * at the current time step. `Calcul_Final_Donnees_Sortie` reads the remembered station, so it only
 * works after a run has set it.
 */
#region

using COMETH.Data;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Chauffage;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Froid;
using RT2012.Extensions;
using COMETH.Data.Entree.Data_Generation.Generateurs;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT;

#endregion

namespace COMETH.Moteur.Generation.Machines_Thermodynamiques.Reversible
{

    /// <summary>
    /// Cette classe permet d'assembler les générateurs thermodynamiques gaz 
    /// </summary>
    internal class COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible : COMETH_Generateur_Thermodynamique_Reversible, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement
    {
        /// <summary>
        /// `IdGroupe` has no setter and returns this field, so assigning the field is the only way
        /// to change the group.
        /// </summary>
        public int m_IdGroupe;
        private readonly COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage m_Generateur_Thermo_Chauffage;
        private readonly COMETH_Generateur_Thermodynamique_AbsoGaz_Froid m_Generateur_Thermo_Refroidissement;

        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Chauffage;
        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Refroidissement;

        /// <summary>
        /// Set by each run and cleared to null by `Init_Variables`. `Calcul_Final_Donnees_Sortie`
        /// dereferences it, so it must be set first.
        /// </summary>
        private COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste m_Poste_Utilise_En_Dernier = null;

        public COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible aGenerateur_Thermodynamique_Gaz_Reversible,
                                                           COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Thermodynamique_Gaz_Reversible, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)

        {
            // The stations get their own output containers; the aggregate one passed to the base
            // receives the combined results.
            m_Data_Sortie_Thermo_Chauffage      = new COMETH_Data_Sortie_Generateur();
            m_Data_Sortie_Thermo_Refroidissement = new COMETH_Data_Sortie_Generateur();

            m_Generateur_Thermo_Chauffage = new COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage(aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Chauffage, m_Data_Sortie_Thermo_Chauffage, aPos_Gen, aId_raccord_gnr);
            m_Generateur_Thermo_Chauffage.Data = aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Chauffage;
            m_Generateur_Thermo_Refroidissement = new COMETH_Generateur_Thermodynamique_AbsoGaz_Froid(aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Refroidissement, m_Data_Sortie_Thermo_Refroidissement, aPos_Gen, aId_raccord_gnr);
            m_Generateur_Thermo_Refroidissement.Data = aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Refroidissement;
		}


		// FONCTION //

		public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Chauffage
        {
            get { return m_Generateur_Thermo_Chauffage; }
        }

        public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Refroidissement
        {
            get { return m_Generateur_Thermo_Refroidissement; }
        }

        public override int IdGroupe
        {

            get
            {
                return m_IdGroupe;
            }
        }
        /// <summary>
        /// The two nominal powers each come from their own station, whichever function ran last.
        /// </summary>
        public double Pn_Gen_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Pn_Gen_Ch;
            }
        }

        public double Pn_Gen_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Pn_Gen_Fr;
            }
        }

        public RT_Consommations_Energies Q_Cef_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Q_Cef_Ch;
            }
        }

        public RT_Consommations_Energies Q_Cef_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Q_Cef_Fr;
            }
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Both records are cleared, so the record of the station not run this step stays
            // empty.
            Q_Cef_Ch.Clear();
            Q_Cef_Fr.Clear();

            Init_Variables();

            // The station works at full availability, 1.0, whatever ratio the caller passes.
            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, 1.0d);
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;

            // Runs after the last-station field is set, because it reads that station's results.
            Calcul_Final_Donnees_Sortie(aQreq);

            // Example with gas consumption 10, auxiliary power 0.2 and `Rdim` 3: 30 under the
            // generator's energy and 0.6 under electricity.
            Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Pgaz_Cons_LR * Data.Rdim;
            Q_Cef_Ch[RT_Types_Energies.Electricite] = m_Generateur_Thermo_Chauffage.Paux_LR * Data.Rdim;

            // Delivered energy and load rate go to the heating arrays at the current step. The
            // consumption and primary energy records are added under the heating function.
            int pasDeTempCourant = this.Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_fou_Ch[pasDeTempCourant] = m_Q_fou;
            m_Data_Sortie_Generateur.O_Taux_Charge_Ch[pasDeTempCourant] = m_Taux_Charge;
            m_Data_Sortie_Generateur.O_Q_Cef[pasDeTempCourant].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            m_Data_Sortie_Generateur.O_Q_Cep[pasDeTempCourant].AddToCep(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            return m_Q_fou;
        }


        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();
            Q_Cef_Fr.Clear();

            Init_Variables();

            m_Generateur_Thermo_Refroidissement.Run_Fr(aQreq, aTheta_aval, 1.0d);
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Refroidissement;

            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Fr[Id_En_Gen] = m_Generateur_Thermo_Refroidissement.Pgaz_Cons_LR * Data.Rdim;
            Q_Cef_Fr[RT_Types_Energies.Electricite] = m_Generateur_Thermo_Refroidissement.Paux_LR * Data.Rdim;

            int pasDeTempCourant = this.Cadenceur.T_Simul.Valeur;
            // Same steps as `Run_Ch`, written to the cooling arrays and under the refrigeration
            // function.
            m_Data_Sortie_Generateur.O_Q_fou_Fr[pasDeTempCourant] = m_Q_fou;
            m_Data_Sortie_Generateur.O_Taux_Charge_Fr[pasDeTempCourant] = m_Taux_Charge;
            m_Data_Sortie_Generateur.O_Q_Cef[pasDeTempCourant].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            m_Data_Sortie_Generateur.O_Q_Cep[pasDeTempCourant].AddToCep(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            return m_Q_fou;
        }

        protected sealed override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            // A zero full-load power gives a load rate of 1, which avoids a division by zero.
            // Example: delivered 6 against full load 8 gives 0.75.
            if (m_Poste_Utilise_En_Dernier.Pfou_pc == 0) m_Taux_Charge = 1; else m_Taux_Charge = m_Poste_Utilise_En_Dernier.Pfou_LR / m_Poste_Utilise_En_Dernier.Pfou_pc;
            m_Pmax = m_Poste_Utilise_En_Dernier.Pfou_pc;
            m_Q_cons = Data.Rdim * m_Poste_Utilise_En_Dernier.Pgaz_Cons_LR;
            m_Q_fou = Data.Rdim * m_Poste_Utilise_En_Dernier.Pfou_LR;
            // Double division: a zero consumption gives infinity, or NaN if the delivered energy
            // is also zero, rather than an exception.
            m_Eta_eff = m_Q_fou / m_Q_cons;
            // Unmet demand scaled by `Rdim`. Example: requested 10, delivered 8, `Rdim` 2 gives 4.
            m_Q_rest = Data.Rdim * (m_Poste_Utilise_En_Dernier.Qreqact - m_Poste_Utilise_En_Dernier.Pfou_LR);
            m_Poste_Utilise_En_Dernier.Calcul_Rat_Fonct_ECS();
            m_Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
        }

		public override void Init_Variables()
		{
			// Resets the base, both stations and the remembered station, so a run never uses
			// results from an earlier step.
			base.Init_Variables();
			m_Generateur_Thermo_Chauffage.Init_Variables();
			m_Generateur_Thermo_Refroidissement.Init_Variables();
			m_Poste_Utilise_En_Dernier = null;
		}

	}
}
