using System;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using BRAROTO_GenerateurThermodynamiqueDoubleService;
using System.ComponentModel.Composition;

namespace BRAROTO_Source_Amont_Reseau_Tempere
{
    //Engine Object
    [Export(typeof(IMoteur_Source_Amont_Extension))]
    [ExportMetadata("DataType", "BRAROTO_Source_Amont_Reseau_Tempere.BRAROTO_Source_Amont_Reseau_Tempere_Data")]
    public class BRAROTO_Source_Amont_Reseau_Tempere : IMoteur_Source_Amont_Extension
    {
        // Liste des générateurs reliés à la source amont
        private List<IMoteur_Generateur_Thermodynamique> m_Generateurs_Thermodynamiques_connectes;

        // Température de départ du fluide sur le circuit secondaire côté émmeteur de la pompe à chaleur
        private double m_T_amont;

        // [Id_Generateur, Ratio de sa Pn pour un SH ou un ECS ecs_seul] = sum(Pn_Gen_Ch)
        private Dictionary<IMoteur_Generateur_Thermodynamique, double> m_Rat_Pn_gen;

        // Besoins annuels en énergie (kWh) que le générateur doit prendre en charge sur une des consommations
        // Id_Encl_e = 1 (Ch) ou Id_Encl_e = 2 (ECS)a plen capacite --> PNs=PNx m_Qcef_rdc
        private Dictionary<IMoteur_Generateur_Thermodynamique, double> m_Qcef_rdc;

        //Temp_mode HIVER ECS
        private double m_Aut_Ch;

        // Fonction callback appelée pour calculer la puissance maximum fournie par la source amont à un terminal
        private D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;

        #region Data
        // Variable donnée d'entrées
        private NORBEMEX_Data_Source_Amont m_Data;

        /// <summary>
        /// Null when Data is not this data type; every member that reads pData then throws.
        /// </summary>
        private BRAROTO_Source_Amont_Reseau_Tempere_Data pData
        {
            get
            {
                return Data as BRAROTO_Source_Amont_Reseau_Tempere_Data;
            }
        }
        #endregion

        public NORBEMEX_Data_Source_Amont Data
        {
            get { return m_Data; }
            set { m_Data = value; }
        }

        // liste des Generateurs lies a l'amont
        public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes
        {
            get
			{
				return m_Generateurs_Thermodynamiques_connectes;
			}
            set
            {
                m_Generateurs_Thermodynamiques_connectes = value;
            }
		}

        public BRAROTO_Source_Amont_Reseau_Tempere()
        {
            m_Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();

            // Filled per generator by Init_OnNewHour; Run_Conso_Aux reads it with TryGetValue, so
            // a generator absent from it gets a ratio of 0.
            m_Rat_Pn_gen = new Dictionary<IMoteur_Generateur_Thermodynamique, double>(0);
            m_Qcef_rdc = new Dictionary<IMoteur_Generateur_Thermodynamique, double>(0);

            // The delegate is created once here so the same instance is returned on every read.
            m_Calcul_Puissance_Fournie_Maximale = new D_Calcul_Puissance_Fournie_Maximale(Calcul_Puissance_Fournie_Maximale_);
        }

        ~BRAROTO_Source_Amont_Reseau_Tempere()
        {
            m_Generateurs_Thermodynamiques_connectes = null;
            m_Rat_Pn_gen = null;
            m_Qcef_rdc = null;
        }

        // RemarqueS : Pn étant sur secondaire, on le corrige du R_fonctecs car il est déjà en sortie primaire !!!


        // Gestion du Ventilo Condenseur connectes
        public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction
        {
            get;
            set;
        }

        // CallBack to compute the maximum power delivered by an service_echangeur (to a terminal)
        private double Calcul_Puissance_Fournie_Maximale_(double Rdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.Chauffage)
        {

            // This source imposes no power limit of its own: the heat pumps take the smaller of their
            // own power and this one, so it reports no bound.
            return double.PositiveInfinity;
        }

        // CallBack to compute the maximum power delivered by an generator_service_echangeur (to a terminal)
        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale
        {
            get
            {
                return m_Calcul_Puissance_Fournie_Maximale;
            }
        }

        // Température de départ du fluide sur le circuit secondaire côté émmeteur de la pompe à chaleur
        public double Theta_Amont_Gnr
        {
            get
            {
                return m_T_amont;
            }

        }

        // Température calcule a Besoin E*/E 
        public double Theta_be
        {
            // Rem: On peut aussi supprimmer cette propriété et la créer systematiquement dans les differents generateurs connecté
            get
            {
                // cette propriété doit retourner La température de puisage le réseau aval de la pompe : Inutile dans notre cas
                return 0.0;
            }

        }

        //
        // implementation IMoteur_Source_Amont membres
        //

        public int Index
        {
          get
          {
              return pData.Index;
          }
        }

        /// <summary>
        /// Zero ids mean this source is not tied to a zone or an extraction unit.
        /// </summary>
        public int Id_Et
        {
            get { return 0; }
        }
        public int Id_DF_SF_Extraction
        {
            get { return 0; }
        }

        public int Id_Fl_Amont
        {
          get
          {
              return (int)pData.Id_Fl_Amont;
          }
        }

		RT_Source_Amont_Eau IMoteur_Source_Amont.Idamont_Eau_Type
		{
			get
            {
                return pData.Source_Amont_Eau;
            }
		}

		RT_Types_Source_Amont_Air IMoteur_Source_Amont.Idamont_Air_Type
		{
			get { return pData.Source_Amont_Air; }
		}

		// Température de l'Air Extérieur (en °C)
		public double Theta_ET
		{
			get;
			set;
		}

        // Consommation électrique des ventilateurs de la gaine d'air du générateur
        public double Pvent_Gaine
        {
            // The air-duct and cooling-tower values are always zero since a water network has
            // neither.
            get { return 0.0; }
        }

        // Débit d’air nominal (en m3/s) au niveau de la string tour aéro
        public double Qv_nom_tour
        {
            get { return 0.0; } 

        }

        // Température de consigne de l’eau de la tour aéro
        public double Theta_Es_Tour_Consigne
        {
            get { return 0.0; }
        }

        // Consommation électrique du ventilateur de la tour aéro
        public double Pvent_Tour
        {
            get { return 0.0; } 
        }

        // Consommation électrique de la ou les pompes de la tour aéro
        public double Ppompes_Tour
        {
            get { return 0.0; } 
        }

        // Consommation des auxs hyd en amont des générateurs
        public double B2nd
        {
          get;
          set;
        }

        // this method must be called at a time when all children are defined
        public void Run_Temp_Amont()
        {
            // Run_Temp_Amont uses the season flag stored by the last Run_Conso_Aux, or the 1.0 set
            // by Initialise, so the order of these calls decides the season used.
            double Theta_cons;
            double Delta_theta_evap;

            // Consigne d’heure de saison de chauffage
            if(m_Aut_Ch==1) 
            {
                Theta_cons = pData.Theta_Cons_esc;
                Delta_theta_evap = pData.Delta_theta_Evap_Ch;

            }
            // Consigne heure hors saison de chauffage 
            else
            {
                Theta_cons = pData.Theta_Cons_hesc;
                Delta_theta_evap = pData.Delta_theta_Evap_Ecs;
            }

            // Example: setpoint 10 °C with an evaporator difference of -4 or 4 gives 10 + 4/2 = 12
            // °C.
            m_T_amont = Theta_cons + System.Math.Abs(Delta_theta_evap)/2 ;

            // Affectation des Générateurs connectés à la temp_amont
            foreach (IMoteur_Generateur_Thermodynamique Generateur in Generateurs_Thermodynamiques_connectes)
				Generateur.Theta_amont = m_T_amont;
        }

        // this method must be called at a time when all children are defined
        public void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid)
        {
            // Stored for the next Run_Temp_Amont; only the value 1 selects the heating-season
            // settings.
            m_Aut_Ch = aAut_gen_ch;

            double Qcalo_sh_utile_cumulee;
            double Qcalo_sh_utile_total = 0.0;
            double Prorata_generateur;
            double R_fonctecs;
            int IdEcs_seul;
            foreach (IMoteur_Generateur_Thermodynamique Generateur in Generateurs_Thermodynamiques_connectes)
            {
                // The total is signed; shares below are signed ratios of it, while the amount
                // shared uses its absolute value.
                Qcalo_sh_utile_total += Generateur.Phi_Rejet;
            }
            Qcalo_sh_utile_cumulee = System.Math.Abs(Qcalo_sh_utile_total);
            foreach (IMoteur_Generateur_Thermodynamique Generateur in Generateurs_Thermodynamiques_connectes)
            {
                // TANT QU'ON EST LA SOURCE D'AMONT CES FORMULES SONT CORRECTES SINON LA LIAISON HYD DEVIENDRAIT UNE SOURCE AMONT
                if (Qcalo_sh_utile_total != 0.0)
                {
                    // Example: rejects of 30 and 10 give shares 0.75 and 0.25, so 40 is split 30
                    // and 10.
                    Prorata_generateur = Generateur.Phi_Rejet / Qcalo_sh_utile_total;
                }

                else
                {
                    // With no heat rejected the split falls back to rated-power ratios; since the
                    // amount shared is then zero, each generator still receives 0.
                    m_Rat_Pn_gen.TryGetValue(Generateur, out Prorata_generateur);
                }

                m_Qcef_rdc[Generateur] = Qcalo_sh_utile_cumulee * Prorata_generateur;
                R_fonctecs = 0.0;
                IdEcs_seul = 0;

                if (Generateur is IMoteur_Service_ECS)
                {
                    R_fonctecs = (Generateur as IMoteur_Service_ECS).R_fonctecs;
                    IdEcs_seul = (Generateur as IMoteur_Service_ECS).IdEcs_Seul;
                }

                // When the generator runs, the share is split between heating and hot water by
                // R_fonctecs over the load rate; example: R_fonctecs 0.2, load 0.5 gives 40 % to
                // hot water and 60 % to heating.
                if (Generateur.Taux_Charge > 0.0)
                {
                    if (Generateur is IMoteur_Service_Chauffage)
                        (Generateur as IMoteur_Service_Chauffage).Q_Cef_Ch[RT_Types_Energies.Electricite] = (Generateur as IMoteur_Service_Chauffage).Q_Cef_Ch[RT_Types_Energies.Electricite] + (1 - R_fonctecs / Generateur.Taux_Charge) * m_Qcef_rdc[Generateur];
                    if (Generateur is IMoteur_Service_ECS)
                        (Generateur as IMoteur_Service_ECS).Q_Cef_Ecs[RT_Types_Energies.Electricite] = (Generateur as IMoteur_Service_ECS).Q_Cef_Ecs[RT_Types_Energies.Electricite] + R_fonctecs / Generateur.Taux_Charge * m_Qcef_rdc[Generateur];
                }
                else
                {
                    // Idle generators put their whole share on hot water only in hot-water-only
                    // mode; a generator that also heats adds the same share to heating as well.
                    if (Generateur is IMoteur_Service_ECS && IdEcs_seul == 1) 
                        (Generateur as IMoteur_Service_ECS).Q_Cef_Ecs[RT_Types_Energies.Electricite] = (Generateur as IMoteur_Service_ECS).Q_Cef_Ecs[RT_Types_Energies.Electricite] + m_Qcef_rdc[Generateur];

                    if (Generateur is IMoteur_Service_Chauffage) 
                         (Generateur as IMoteur_Service_Chauffage).Q_Cef_Ch[RT_Types_Energies.Electricite] = (Generateur as IMoteur_Service_Chauffage).Q_Cef_Ch[RT_Types_Energies.Electricite] + m_Qcef_rdc[Generateur];
                }
                // Auxiliary use is booked in the energy tables above, so the generator's own
                // upstream auxiliary term is cleared.
                Generateur.Waux_Am = 0.0;
            }
        }

        #region IMoteur_Extension Membres

        void IMoteur_Extension.Initialise()
        {
            // RAZ des consommations de la source amont
            m_Aut_Ch = 1.0;
        }

        void IMoteur_Extension.Init_OnNewHour(object sender, EventArgs e)
        {

            double Pn_Ch = 0.0;
            double Pn_Ecs = 0.0;
            foreach (IMoteur_Generateur_Thermodynamique Generateur in m_Generateurs_Thermodynamiques_connectes)
			{
               // A generator with both services counts only toward the heating total because of
               // the else branch.
               if(Generateur is IMoteur_Service_Chauffage ) Pn_Ch = Pn_Ch + (Generateur as IMoteur_Service_Chauffage).Pn_Gen_Ch;
               else if(Generateur is IMoteur_Service_ECS ) Pn_Ecs = Pn_Ecs + (Generateur as IMoteur_Service_ECS).Pn_Gen_Ecs;
			}

            foreach (IMoteur_Generateur_Thermodynamique Generateur in m_Generateurs_Thermodynamiques_connectes)
            {
				if (Generateur is IMoteur_Service_Chauffage)
				{
					// Ratio of the generator's rated power to the heating total; a zero total
					// gives NaN or infinity from double division.
					m_Rat_Pn_gen[Generateur] = (Generateur as IMoteur_Service_Chauffage).Pn_Gen_Ch / Pn_Ch;
				}
				else if (Generateur is IMoteur_Service_ECS)
                {
                    // Hot-water-only generators are rated against the hot-water total instead.
                    m_Rat_Pn_gen[Generateur] = (Generateur as IMoteur_Service_ECS).Pn_Gen_Ecs / Pn_Ecs;
                }
            }
        }

        void IMoteur_Extension.Termine(object sender, EventArgs e)
		{
		}
        #endregion
    }
}
