// Brought from 046_RE2020 (Core/Engine/COMETH_Source_Amont.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using RT2012.Extensions.EspaceTampon;
using RT2012.Math_GARTARA;
using COMETH.Moteur.Gen;


namespace COMETH
{
    /// <summary>
    /// Models one upstream source or sink that several thermodynamic generators share. The
    /// constructor copies the input data once and binds delegates for the source kind, so the
    /// per-step methods never branch on configuration again. Run_Conso_Aux derives the shared load
    /// rate and the signed rejected heat from the connected generators, then splits the auxiliary
    /// consumption among them. Run_Temp_Amont computes the upstream temperature and writes it to
    /// every connected generator. The temperature methods read m_Tcharge and m_Phi_rejet_h_1_Gnr
    /// exactly as the most recent Run_Conso_Aux left them.
    /// </summary>
    public class COMETH_Source_Amont : COMETH_Objet, NORBEMEX_Entree_Solveur, IMoteur_Source_Amont, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// Extraction ventilation unit that supplies the extract flow, extract temperature and
        /// density to the extract-air methods. It must be assigned before any of those methods
        /// runs, because they dereference it without a null check.
        /// </summary>
        IMoteur_Ventilation_Mecanique m_VMC_DF_SF_Extraction;

        public NORBEMEX_Data_Source_Amont Data { get; set; }
        /// <summary>
        /// Common signature of the per-kind temperature methods, so that one field can hold
        /// whichever method the constructor selects.
        /// </summary>
        private delegate void D_Calcul_Temperature_Amont();
        private delegate void D_Calcul_Temperature_Eau_Humide_Seche();

        /// <summary>
        /// Generators served by this source. Every per-step loop walks this list, and both ratio
        /// dictionaries are keyed by its entries.
        /// </summary>
        private List<IMoteur_Generateur_Thermodynamique> m_Generateurs_Thermodynamiques_connectes;

        private int m_Id_Et;

        /// <summary>
        /// Heating limit used by the extract-air power cap. The cap falls to zero once the upstream
        /// temperature drops to this value or below.
        /// </summary>
        private double m_Tair_Lim;

        /// <summary>
        /// Cooling counterpart of m_Tair_Lim. The cap falls to zero once the upstream temperature
        /// rises to this value or above.
        /// </summary>
        private double m_Tair_Lim_Fr;

        /// <summary>
        /// Source family read by the constructor: 2 binds the air methods, 1 the water methods and
        /// 3 the soil methods.
        /// </summary>
        private int m_Id_Fl_Amont;

        private RT_Source_Amont_Eau m_Idamont_Eau_Type;

        private RT_Types_Source_Amont_Air m_Idamont_Air_Type;

        private RT_Gestion_Captage m_Idgestion_Captage;

        private RT_Type_Generateur_Fr m_IdTour_Refroidissement;

        /// <summary>
        /// Returned unchanged as the upstream temperature when the air source is ambient air of an
        /// unheated volume.
        /// </summary>
        private double m_Theta_ET;

        /// <summary>
        /// Duct fan power. Zero binds the method that yields no air auxiliary consumption, and any
        /// positive value makes that consumption equal this power times m_Tcharge.
        /// </summary>
        private double m_Pvent_Gaine;

        /// <summary>
        /// When the rejected heat is negative, half of this value is subtracted from the fluid
        /// temperature to give the generators' upstream temperature.
        /// </summary>
        private double m_Delta_Theta_Evap_Ch;

        /// <summary>
        /// When the rejected heat is positive, half of this value is added to the fluid
        /// temperature. The tower path always adds half of it.
        /// </summary>
        private double m_Delta_Theta_Cond_Fr;

        private double m_Ppompes_Tour;

        private double m_Pvent_Tour;

        private double m_Delta_Theta_Tour;

        /// <summary>
        /// Floor for the tower outlet temperature: the outlet never goes below this setpoint,
        /// whatever the air-side value.
        /// </summary>
        private double m_Theta_Es_Tour_Consigne;

        private double m_Ppompes_Cap;

        private double m_Ppompes_Inter;

        /// <summary>
        /// Month at which the monthly sinusoid for source and loop temperatures reaches its
        /// minimum. It sets the phase in m_Phi.
        /// </summary>
        private int m_Idmois_Mini;

        private double m_Theta_Min_Source;

        private double m_Theta_Max_Source;

        private double m_Theta_Min_Boucle;

        private double m_Theta_Max_Boucle;

        private double m_Theta_Max_Rech_BE;

        private double m_Theta_Min_Fr_BE;

        /// <summary>
        /// Divided by m_L and multiplied by the rejected heat, this gives the temperature shift
        /// from the ground interface to the fluid.
        /// </summary>
        private double m_Rb;

        private double m_L;

        private double m_Qv_nappe_nom;

        private double m_Qv_inter_nom;

        private double m_Qv_nom_tour;

        private double m_Rho_inter;

        private double m_UA;

        private double m_Cpe_inter;

        private RT_Echangeur m_Type_Echangeur;

        private RT_Gestion_Pompe_Captage m_Idgestion_Pompe_Captage;

        private int m_Id_SF_Extraction;

        /// <summary>
        /// Sum of the nominal powers that count in the current step.
        /// Calcul_Ratios_de_puissance_nominale rebuilds it, and it divides both the power ratios
        /// and m_Tcharge.
        /// </summary>
        private double m_Pn_Gen_Tot;

        private int m_Idmois_Mini_sol;

        private double m_Theta_min_sol;

        private double m_Theta_max_sol;

        /// <summary>
        /// For extract air, this switches the upstream temperature to a mix with outdoor air inside
        /// an outdoor temperature band, and it removes the power cap.
        /// </summary>
        private bool m_Is_Ixbetec;

        /// <summary>
        /// Signed sum of Phi_Rejet over the active generators, set by Run_Conso_Aux. Its sign picks
        /// the evaporator or condenser offset, and its value shifts the fluid temperature away from
        /// the ground interface temperature.
        /// </summary>
        private double m_Phi_rejet_h_1_Gnr;

        /// <summary>
        /// Load rate of the source: a nominal-power-weighted mean of the generators' Taux_Charge,
        /// floored by an interaction generator's own rate. The pump, fan and flow methods scale
        /// with it.
        /// </summary>
        private double m_Tcharge;

        private double m_Theta_As;

        /// <summary>
        /// Saturation humidity found by the solver. It is kept between calls so each solve starts
        /// from the previous root. The first solve starts from the field's default of zero.
        /// </summary>
        private double m_Wsat;

        /// <summary>
        /// Enthalpy of the outdoor air. Calcul_Theta_As sets it before every solve because
        /// Function_To_Solve reads it.
        /// </summary>
        private double m_Hext;

        /// <summary>
        /// Tower outlet temperature before the setpoint floor is applied.
        /// </summary>
        private double m_Theta_es_tour_cont;

        private double m_Theta_es_tour;

        private double m_Wpompes_tour;

        private double m_Wvent_tour;

        /// <summary>
        /// Phase of the monthly sinusoid. The interface, soil and loop methods each overwrite it
        /// with their own reference month.
        /// </summary>
        private double m_Phi;

        private double m_Wpompes_captage;

        private double m_Wpompes_inter;

        /// <summary>
        /// Ground or source interface temperature from the monthly sinusoid. The captage, aquifer
        /// and soil paths start from it.
        /// </summary>
        private double m_Theta_b;

        private double m_Theta_be;

        /// <summary>
        /// Fluid temperature from which the generators' upstream temperature is offset by half the
        /// evaporator or condenser difference.
        /// </summary>
        private double m_Theta_f;

        /// <summary>
        /// Aquifer and intermediate circuit mass flows. Run_Temp_Amont zeroes both before each
        /// temperature computation, so a step without demand leaves them at zero.
        /// </summary>
        private double m_Qm_nappe_reel;

        private double m_Qm_inter_reel;

        private double m_Theta_retour_amont;

        private double m_Theta_depart_amont;

        /// <summary>
        /// Capacity rates of both exchanger sides, their ratio m_C (minimum over maximum, so
        /// between 0 and 1) and m_NUT. All four are recomputed only when some flow is nonzero.
        /// </summary>
        private double m_Cnappe;

        private double m_Cinter;

        private double m_C;

        private double m_NUT;

        /// <summary>
        /// Exchanger effectiveness set by whichever geometry method the constructor bound.
        /// </summary>
        private double m_Epsilon;

        /// <summary>
        /// Each generator's share of m_Pn_Gen_Tot. Run_Conso_Aux uses it to split auxiliaries when
        /// no heat is rejected.
        /// </summary>
        private Dictionary<IMoteur_Generateur_Thermodynamique, double> m_Rat_Pn_gen;

        /// <summary>
        /// Each generator's share of the summed absolute rejected heat. It is the first choice for
        /// splitting auxiliaries.
        /// </summary>
        private Dictionary<IMoteur_Generateur_Thermodynamique, double> m_Rat_Phi_rejet;

        /// <summary>
        /// Upstream temperature handed to every connected generator. Each temperature method sets
        /// it.
        /// </summary>
        private double m_Theta_Amont_Gnr;

        /// <summary>
        /// Auxiliary energy of the source for the step. Run_Conso_Aux resets it to zero, the bound
        /// consumption method may set it, and it is then split among the generators.
        /// </summary>
        private double m_Waux_Am;

        /// <summary>
        /// Entry point Run_Temp_Amont calls. It holds the air, water or soil temperature method
        /// chosen by the constructor.
        /// </summary>
        private D_Calcul_Temperature_Amont Calcul_Temperature_Amont_Eau_Air_Sol;

        /// <summary>
        /// Power cap callers can read through Calcul_Puissance_Fournie_Maximale. Only a non-Ixbetec
        /// extract-air source gets a finite cap.
        /// </summary>
        internal D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;

        private D_Calcul_Temperature_Amont Calcul_Temperature_Amont_Air;

        private D_Calcul_Temperature_Amont Calcul_Temperature_Amont_Eau;

        /// <summary>
        /// Bound only for cooling-tower sources. It selects the wet or dry outlet temperature
        /// formula.
        /// </summary>
        private D_Calcul_Temperature_Eau_Humide_Seche Calcul_Temperature_Eau_Humide_Seche;

        /// <summary>
        /// Consumption entry point called from Run_Conso_Aux. It holds the air, water or soil
        /// consumption method.
        /// </summary>
        private Calcul_Consommation_Auxi_Amont_Eau_Air m_Calcul_Consommation_Auxi_Amont_Eau_Air_Sol;

        private Calcul_Consommation_Auxi_Amont_Air_Gaine_Ou_Pas m_Calcul_Consommation_Auxi_Amont_Air_Gaine_Ou_Pas;

        private Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement m_Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement;

        /// <summary>
        /// Captage pump policy: permanent running, or dispatch to the on/off or variable-speed rule
        /// through the next delegate when running on demand.
        /// </summary>
        private Calcul_Consommation_Pompes_Circuit_Captage m_Calcul_Consommation_Pompes;

        private Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien m_Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien;

        private Calcul_Consommation_Pompes_Circuit_Intermediaire m_Calcul_Consommation_Pompes_Circuit_Intermediaire;

        /// <summary>
        /// Aquifer-with-exchanger flow policy. Permanent running uses nominal flows; running on
        /// demand sets flows only when m_Tcharge is positive.
        /// </summary>
        private Calcul_Debit_Eau m_Calcul_Debit_Eau;

        private Calcul_Debit_Eau_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien m_Calcul_Debit_Eau_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien;

        private Calcul_Efficacite_Echangeur m_Calcul_Efficacite_Echangeur;

        private NORBEMEX_Solveur_Zero m_Solveur_Zero;

        /// <summary>
        /// Convergence tolerance passed to the Brent solver, here 0.0001.
        /// </summary>
        private double m_Precision_Solveur = Math.Pow(10, -4);

        /// <summary>
        /// Outgoing temperature of the previous call. The return temperature of the aquifer
        /// exchanger is computed from it. 12 is its value before the first call.
        /// </summary>
        private double m_Theta_depart_amont_h_1 = 12;

        private double m_b;

        /// <summary>
        /// Parameterless delegate types let each step be rebound per configuration while the
        /// methods share state through fields.
        /// </summary>
        private delegate void Calcul_Consommation_Auxi_Amont_Air_Gaine_Ou_Pas();

        private delegate void Calcul_Consommation_Auxi_Amont_Eau_Air();

        private delegate void Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement();

        private delegate void Calcul_Consommation_Pompes_Circuit_Captage();

        private delegate void Calcul_Consommation_Pompes_Circuit_Intermediaire();

        private delegate void Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien();

        private delegate void Calcul_Debit_Eau();

        private delegate void Calcul_Debit_Eau_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien();

        private delegate void Calcul_Efficacite_Echangeur();

        public int Id_Et
        {
            get
            {
                return m_Id_Et;
            }
        }

        public int Id_DF_SF_Extraction
        {
            get
            {
                return m_Id_SF_Extraction;
            }
            set
            {
                m_Id_SF_Extraction = value;
            }
        }

        public int Id_Fl_Amont
        {
            get
            {
                return m_Id_Fl_Amont;
            }
            set
            {
                m_Id_Fl_Amont = value;
            }
        }

        public RT_Source_Amont_Eau Idamont_Eau_Type
        {
            get
            {
                return m_Idamont_Eau_Type;
            }
            set
            {
                m_Idamont_Eau_Type = value;
            }
        }

        public RT_Types_Source_Amont_Air Idamont_Air_Type
        {
            get
            {
                return m_Idamont_Air_Type;
            }
            set
            {
                m_Idamont_Air_Type = value;
            }
        }

        public RT_Gestion_Captage Idgestion_Captage
        {
            get
            {
                return m_Idgestion_Captage;
            }
            set
            {
                m_Idgestion_Captage = value;
            }
        }

        public RT_Type_Generateur_Fr IdTour_Refroidissement
        {
            get
            {
                return m_IdTour_Refroidissement;
            }
            set
            {
                m_IdTour_Refroidissement = value;
            }
        }

        public double Theta_ET
        {
            get
            {
                return m_Theta_ET;
            }
            set
            {
                m_Theta_ET = value;
            }
        }

        public double Pvent_Gaine
        {
            get
            {
                return m_Pvent_Gaine;
            }
            set
            {
                m_Pvent_Gaine = value;
            }
        }

        public double Delta_Theta_Evap_Ch
        {
            get
            {
                return m_Delta_Theta_Evap_Ch;
            }
            set
            {
                m_Delta_Theta_Evap_Ch = value;
            }
        }

        public double Delta_Theta_Cond_Fr
        {
            get
            {
                return m_Delta_Theta_Cond_Fr;
            }
            set
            {
                m_Delta_Theta_Cond_Fr = value;
            }
        }

        public double Ppompes_Tour
        {
            get
            {
                return m_Ppompes_Tour;
            }
            set
            {
                m_Ppompes_Tour = value;
            }
        }

        public double Pvent_Tour
        {
            get
            {
                return m_Pvent_Tour;
            }
            set
            {
                m_Pvent_Tour = value;
            }
        }

        public double Delta_Theta_Tour
        {
            get
            {
                return m_Delta_Theta_Tour;
            }
            set
            {
                m_Delta_Theta_Tour = value;
            }
        }

        public double Theta_Es_Tour_Consigne
        {
            get
            {
                return m_Theta_Es_Tour_Consigne;
            }
            set
            {
                m_Theta_Es_Tour_Consigne = value;
            }
        }

        /// <summary>
        /// Read-only. Only the tower outlet methods update it, from either the wet-bulb or the
        /// outdoor temperature.
        /// </summary>
        public double Theta_es_tour
        {
            get
            {
                return m_Theta_es_tour;
            }
        }

        public double Ppompes_Cap
        {
            get
            {
                return m_Ppompes_Cap;
            }
            set
            {
                m_Ppompes_Cap = value;
            }
        }

        public double Ppompes_Inter
        {
            get
            {
                return m_Ppompes_Inter;
            }
            set
            {
                m_Ppompes_Inter = value;
            }
        }

        public int Idmois_Mini
        {
            get
            {
                return m_Idmois_Mini;
            }
            set
            {
                m_Idmois_Mini = value;
            }
        }

        public double Theta_Min_Source
        {
            get
            {
                return m_Theta_Min_Source;
            }
            set
            {
                m_Theta_Min_Source = value;
            }
        }

        public double Theta_Max_Source
        {
            get
            {
                return m_Theta_Max_Source;
            }
            set
            {
                m_Theta_Max_Source = value;
            }
        }

        public double Theta_Min_Boucle
        {
            get
            {
                return m_Theta_Min_Boucle;
            }
            set
            {
                m_Theta_Min_Boucle = value;
            }
        }

        public double Theta_Max_Boucle
        {
            get
            {
                return m_Theta_Max_Boucle;
            }
            set
            {
                m_Theta_Max_Boucle = value;
            }
        }

        public double Theta_Max_Rech_BE
        {
            get
            {
                return m_Theta_Max_Rech_BE;
            }
            set
            {
                m_Theta_Max_Rech_BE = value;
            }
        }

        public double Theta_Min_Fr_BE
        {
            get
            {
                return m_Theta_Min_Fr_BE;
            }
            set
            {
                m_Theta_Min_Fr_BE = value;
            }
        }

        public double Rb
        {
            get
            {
                return m_Rb;
            }
            set
            {
                m_Rb = value;
            }
        }

        public double L
        {
            get
            {
                return m_L;
            }
            set
            {
                m_L = value;
            }
        }

        public double Qv_nappe_nom
        {
            get
            {
                return m_Qv_nappe_nom;
            }
            set
            {
                m_Qv_nappe_nom = value;
            }
        }

        public double Qv_inter_nom
        {
            get
            {
                return m_Qv_inter_nom;
            }
            set
            {
                m_Qv_inter_nom = value;
            }
        }

        public double Qv_nom_tour
        {
            get
            {
                return m_Qv_nom_tour;
            }
            set
            {
                m_Qv_nom_tour = value;
            }
        }

        public double Rho_inter
        {
            get
            {
                return m_Rho_inter;
            }
            set
            {
                m_Rho_inter = value;
            }
        }

        public double UA
        {
            get
            {
                return m_UA;
            }
            set
            {
                m_UA = value;
            }
        }

        public double Cpe_inter
        {
            get
            {
                return m_Cpe_inter;
            }
            set
            {
                m_Cpe_inter = value;
            }
        }

        public RT_Echangeur Type_Echangeur
        {
            get
            {
                return m_Type_Echangeur;
            }
            set
            {
                m_Type_Echangeur = value;
            }
        }

        public RT_Gestion_Pompe_Captage Idgestion_Pompe_Captage
        {
            get
            {
                return m_Idgestion_Pompe_Captage;
            }
            set
            {
                m_Idgestion_Pompe_Captage = value;
            }
        }

        public int Idmois_Mini_sol
        {
            get
            {
                return m_Idmois_Mini_sol;
            }
            set
            {
                m_Idmois_Mini_sol = value;
            }
        }

        public double Theta_min_sol
        {
            get
            {
                return m_Theta_min_sol;
            }
            set
            {
                m_Theta_min_sol = value;
            }
        }

        public double Theta_max_sol
        {
            get
            {
                return m_Theta_max_sol;
            }
            set
            {
                m_Theta_max_sol = value;
            }
        }

        /// <summary>
        /// Read-only result of the last temperature computation; it is the same value
        /// Run_Temp_Amont pushes to the generators.
        /// </summary>
        public double Theta_Amont_Gnr
        {
            get
            {
                return m_Theta_Amont_Gnr;
            }
        }

        /// <summary>
        /// Read-only auxiliary energy of the last Run_Conso_Aux, before it is split among the
        /// generators.
        /// </summary>
        public double Waux_Am
        {
            get
            {
                return m_Waux_Am;
            }
        }

        /// <summary>
        /// Loop water temperature. For a loop-water source, every temperature computation
        /// overwrites whatever was assigned here.
        /// </summary>
        public double Theta_be
        {
            get
            {
                return m_Theta_be;
            }
            set
            {
                m_Theta_be = value;
            }
        }

        public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction
        {
            get
            {
                return m_VMC_DF_SF_Extraction;
            }
            set
            {
                m_VMC_DF_SF_Extraction = value;
            }
        }

        /// <summary>
        /// The setter replaces the empty list the constructor creates, so generators can be added
        /// either through it or to the list it returns.
        /// </summary>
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

        public COMETH_Source_Amont(COMETH_Data_Source_Amont aSource_Amont)
        {
            // Copy must run first: every branch below reads fields it fills, such as
            // m_Id_Fl_Amont, the source types and m_Pvent_Gaine.
            Copy(aSource_Amont);
            m_Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();
            // Air family. Consumption goes through Calcul_Consommation_Auxi_Amont_Air, which then
            // calls the duct or no-duct method.
            if (m_Id_Fl_Amont == 2)
            {
                m_Calcul_Consommation_Auxi_Amont_Eau_Air_Sol = new Calcul_Consommation_Auxi_Amont_Eau_Air(Calcul_Consommation_Auxi_Amont_Air);
                if (m_Idamont_Air_Type == RT_Types_Source_Amont_Air.Air_Exterieur)
                {
                    Calcul_Temperature_Amont_Air = new D_Calcul_Temperature_Amont(Calcul_Temperature_Amont_Air_Exterieur);
                }
                else if (m_Idamont_Air_Type == RT_Types_Source_Amont_Air.Air_Ambiant_Volume_Non_Chauffe)
                {
                    Calcul_Temperature_Amont_Air = new D_Calcul_Temperature_Amont(Calcul_Temperature_Amont_Air_Ambiant_Vnc);
                }
                else if (m_Idamont_Air_Type == RT_Types_Source_Amont_Air.Air_Extrait)
                {
                    Calcul_Temperature_Amont_Air = new D_Calcul_Temperature_Amont(Calcul_Temperature_Amont_Air_Extrait);
                }
                // The air method becomes the entry point Run_Temp_Amont uses.
                Calcul_Temperature_Amont_Eau_Air_Sol = Calcul_Temperature_Amont_Air;
                // Zero binds no consumption and any positive duct power binds consumption
                // proportional to load.
                if (m_Pvent_Gaine == 0)
                {
                    m_Calcul_Consommation_Auxi_Amont_Air_Gaine_Ou_Pas = new Calcul_Consommation_Auxi_Amont_Air_Gaine_Ou_Pas(Calcul_Consommation_Auxi_Amont_Air_Non_Gaine);
                }
                else if (m_Pvent_Gaine > 0)
                {
                    m_Calcul_Consommation_Auxi_Amont_Air_Gaine_Ou_Pas = new Calcul_Consommation_Auxi_Amont_Air_Gaine_Ou_Pas(Calcul_Consommation_Auxi_Amont_Air_Gaine);
                }
            }
            else if (m_Id_Fl_Amont == 1)
            {
                m_Calcul_Consommation_Auxi_Amont_Eau_Air_Sol = new Calcul_Consommation_Auxi_Amont_Eau_Air(Calcul_Consommation_Auxi_Amont_Eau);
                // Captage and loop water use the same consumption binding: permanent or on-demand
                // pumps, and then on/off or variable speed for the demand case.
                if (m_Idamont_Eau_Type == RT_Source_Amont_Eau.Captage)
                {
                    Calcul_Temperature_Amont_Eau = new D_Calcul_Temperature_Amont(Calcul_Temperature_Amont_Eau_Captage);
                    m_Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement = new Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement(Calcul_Consommation_Auxi_Amont_Eau_Captage);
                    if (m_Idgestion_Captage == RT_Gestion_Captage.Marche_permanente_Au_Cours_Saison_Fonctionnement)
                    {
                        m_Calcul_Consommation_Pompes = new Calcul_Consommation_Pompes_Circuit_Captage(Calcul_Consommation_Pompes_Marche_permanente);
                    }
                    else
                    {
                        m_Calcul_Consommation_Pompes = new Calcul_Consommation_Pompes_Circuit_Captage(Calcul_Consommation_Pompes_Demande_Energie);
                    }
                    if (m_Idgestion_Pompe_Captage == RT_Gestion_Pompe_Captage.Fonctionnement_Tout_Rien)
                    {
                        m_Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien = new Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien(Calcul_Consommation_Pompes_Fonctionnement_Tout_Rien);
                    }
                    else
                    {
                        m_Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien = new Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien(Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable);
                    }
                }
                else if (m_Idamont_Eau_Type == RT_Source_Amont_Eau.Tour_Refroidissement)
                {
                    // Cooling tower. Its consumption is pump and fan power scaled by load, so no
                    // captage pump delegate is bound.
                    Calcul_Temperature_Amont_Eau = new D_Calcul_Temperature_Amont(Calcul_Temperature_Amont_Eau_Tour_Refroidissement);
                    m_Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement = new Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement(Calcul_Consommation_Auxi_Amont_Eau_Tour_Refroidissement);
                    if (m_IdTour_Refroidissement == RT_Type_Generateur_Fr.Tour_Humide)
                    {
                        Calcul_Temperature_Eau_Humide_Seche = new D_Calcul_Temperature_Eau_Humide_Seche(Calcul_Temperature_Eau_Tour_Humide);
                    }
                    else if (m_IdTour_Refroidissement == RT_Type_Generateur_Fr.Tour_Seche)
                    {
                        Calcul_Temperature_Eau_Humide_Seche = new D_Calcul_Temperature_Eau_Humide_Seche(Calcul_Temperature_Eau_Tour_Seche);
                    }
                }
                else if (m_Idamont_Eau_Type == RT_Source_Amont_Eau.Boucle_Eau)
                {
                    // Loop water computes its temperature from the loop sinusoid but accounts for
                    // pumps as captage does.
                    Calcul_Temperature_Amont_Eau = new D_Calcul_Temperature_Amont(Calcul_Temperature_Amont_Eau_Boucle_Eau);
                    m_Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement = new Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement(Calcul_Consommation_Auxi_Amont_Eau_Captage);
                    if (m_Idgestion_Captage == RT_Gestion_Captage.Marche_permanente_Au_Cours_Saison_Fonctionnement)
                    {
                        m_Calcul_Consommation_Pompes = new Calcul_Consommation_Pompes_Circuit_Captage(Calcul_Consommation_Pompes_Marche_permanente);
                    }
                    else
                    {
                        m_Calcul_Consommation_Pompes = new Calcul_Consommation_Pompes_Circuit_Captage(Calcul_Consommation_Pompes_Demande_Energie);
                    }
                    if (m_Idgestion_Pompe_Captage == RT_Gestion_Pompe_Captage.Fonctionnement_Tout_Rien)
                    {
                        m_Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien = new Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien(Calcul_Consommation_Pompes_Fonctionnement_Tout_Rien);
                    }
                    else
                    {
                        m_Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien = new Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien(Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable);
                    }
                }
                else if (m_Idamont_Eau_Type == RT_Source_Amont_Eau.Eau_Nappe_Avec_Echangeur_Separation)
                {
                    if (m_Idgestion_Captage == RT_Gestion_Captage.Marche_permanente_Au_Cours_Saison_Fonctionnement)
                    {
                        m_Calcul_Consommation_Pompes = new Calcul_Consommation_Pompes_Circuit_Captage(Calcul_Consommation_Pompes_Marche_permanente);
                    }
                    else
                    {
                        m_Calcul_Consommation_Pompes = new Calcul_Consommation_Pompes_Circuit_Captage(Calcul_Consommation_Pompes_Demande_Energie);
                    }
                    Calcul_Temperature_Amont_Eau = new D_Calcul_Temperature_Amont(Calcul_Temperature_Amont_Eau_Nappe_Avec_Echangeur);
                    m_Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement = new Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement(Calcul_Consommation_Auxi_Amont_Eau_Nappe_Avec_Echangeur);
                    // Permanent running pairs nominal flow with full intermediate pump power;
                    // running on demand pairs load-driven flow with load-driven intermediate
                    // pumps.
                    if (m_Idgestion_Captage == RT_Gestion_Captage.Marche_permanente_Au_Cours_Saison_Fonctionnement)
                    {
                        m_Calcul_Debit_Eau = new Calcul_Debit_Eau(Calcul_Debit_Eau_Marche_Permanente);
                        m_Calcul_Consommation_Pompes_Circuit_Intermediaire = new Calcul_Consommation_Pompes_Circuit_Intermediaire(Calcul_Consommation_Pompes_Circuit_Interm_Marche_permanente);
                    }
                    else
                    {
                        m_Calcul_Debit_Eau = new Calcul_Debit_Eau(Calcul_Debit_Eau_Fonction_Demande_Energie);
                        m_Calcul_Consommation_Pompes_Circuit_Intermediaire = new Calcul_Consommation_Pompes_Circuit_Intermediaire(Calcul_Consommation_Pompes_Circuit_Interm_Demande_Energie);
                    }
                    // The on/off or variable-speed choice drives both the flow rule and the pump
                    // rule, so the two stay consistent.
                    if (m_Idgestion_Pompe_Captage == RT_Gestion_Pompe_Captage.Fonctionnement_Tout_Rien)
                    {
                        m_Calcul_Debit_Eau_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien = new Calcul_Debit_Eau_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien(Calcul_Debit_Eau_Fonctionnement_Tout_Ou_Rien);
                        m_Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien = new Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien(Calcul_Consommation_Pompes_Fonctionnement_Tout_Rien);
                    }
                    else
                    {
                        m_Calcul_Debit_Eau_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien = new Calcul_Debit_Eau_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien(Calcul_Debit_Eau_Fonctionnement_Vitesse_Variable);
                        m_Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien = new Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien(Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable);
                    }
                    // Any exchanger type other than counter-flow or parallel-flow falls through to
                    // the cross-flow formula.
                    if (m_Type_Echangeur == RT_Echangeur.Ecoulements_a_contre_courant)
                    {
                        m_Calcul_Efficacite_Echangeur = new Calcul_Efficacite_Echangeur(Calcul_Efficacite_Echangeur_Ecoulements_Contre_Courant);
                    }
                    else if (m_Type_Echangeur == RT_Echangeur.Ecoulements_a_courants_paralleles)
                    {
                        m_Calcul_Efficacite_Echangeur = new Calcul_Efficacite_Echangeur(Calcul_Efficacite_Echangeur_Ecoulements_Courants_Paralleles);
                    }
                    else
                    {
                        m_Calcul_Efficacite_Echangeur = new Calcul_Efficacite_Echangeur(Calcul_Efficacite_Echangeur_Ecoulements_Courants_Croises);
                    }
                }
                else
                {
                    // Every remaining water kind is treated as an aquifer without an exchanger,
                    // whose fluid temperature is the interface temperature itself.
                    Calcul_Temperature_Amont_Eau = new D_Calcul_Temperature_Amont(Calcul_Temperature_Amont_Eau_Nappe_Sans_Echangeur);
                    m_Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement = new Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement(Calcul_Consommation_Auxi_Amont_Eau_Captage);
                    if (m_Idgestion_Captage == RT_Gestion_Captage.Marche_permanente_Au_Cours_Saison_Fonctionnement)
                    {
                        m_Calcul_Consommation_Pompes = new Calcul_Consommation_Pompes_Circuit_Captage(Calcul_Consommation_Pompes_Marche_permanente);
                    }
                    else
                    {
                        m_Calcul_Consommation_Pompes = new Calcul_Consommation_Pompes_Circuit_Captage(Calcul_Consommation_Pompes_Demande_Energie);
                    }
                    if (m_Idgestion_Pompe_Captage == RT_Gestion_Pompe_Captage.Fonctionnement_Tout_Rien)
                    {
                        m_Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien = new Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien(Calcul_Consommation_Pompes_Fonctionnement_Tout_Rien);
                    }
                    else
                    {
                        m_Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien = new Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien(Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable);
                    }
                }
                // Whichever water method was picked becomes the entry point Run_Temp_Amont uses.
                Calcul_Temperature_Amont_Eau_Air_Sol = Calcul_Temperature_Amont_Eau;
            }
            else if (m_Id_Fl_Amont == 3)
            {
                // Soil family: temperature by table interpolation and no auxiliary consumption.
                Calcul_Temperature_Amont_Eau_Air_Sol = new D_Calcul_Temperature_Amont(Calcul_Temperature_Amont_Sol);
                m_Calcul_Consommation_Auxi_Amont_Eau_Air_Sol = new Calcul_Consommation_Auxi_Amont_Eau_Air(Calcul_Consommation_Auxi_Sol);
            }
            // The maximum power cap applies only to extract air. With m_Is_Ixbetec the cap is
            // infinite, as for every other source.
            if (m_Idamont_Air_Type == RT_Types_Source_Amont_Air.Air_Extrait)
            {
                if (m_Is_Ixbetec)
                {
                    m_Calcul_Puissance_Fournie_Maximale = new D_Calcul_Puissance_Fournie_Maximale(Calcul_Puissance_Fournie_Maximale_Infinie);
                }
                else
                {
                    m_Calcul_Puissance_Fournie_Maximale = new D_Calcul_Puissance_Fournie_Maximale(Calcul_Puissance_Fournie_Maximale_Air_Extrait);
                }
            }
            else
            {
                m_Calcul_Puissance_Fournie_Maximale = new D_Calcul_Puissance_Fournie_Maximale(Calcul_Puissance_Fournie_Maximale_Infinie);
            }
            // The label carrying the source index goes with the solver, which is created once and
            // reused for every saturation solve.
            m_Solveur_Zero = new COMETH_Solveur_Zero_Brent(m_Precision_Solveur, 100u, 0.0, 0.05, -0.01, "Source amont :\nIndex :" + aSource_Amont.Index);
            // The ratio dictionaries start empty. Entries are added through the indexer the first
            // time each generator is processed.
            m_Rat_Phi_rejet = new Dictionary<IMoteur_Generateur_Thermodynamique, double>(0);
            m_Rat_Pn_gen = new Dictionary<IMoteur_Generateur_Thermodynamique, double>(0);
            m_Pn_Gen_Tot = 0;
        }

        /// <summary>
        /// Cap on the power an extract-air source can feed a generator. It is the extract mass flow
        /// divided by aRdim, times 1006, times the usable temperature margin above the limit, times
        /// aRatioCop. For example, flow 0.5, aRdim 2, upstream 20, limit 5 and ratio 1.5 give 0.25
        /// × 1006 × 15 × 1.5 = 5658.75.
        /// </summary>
        private double Calcul_Puissance_Fournie_Maximale_Air_Extrait(double aRdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.Chauffage)
        {

            double result;
            // A negative ratio means no cap.
            if (aRatioCop < 0)
            {
                result = Double.PositiveInfinity;
            }
            else
            {
                // The margin is clamped at zero, so an upstream temperature beyond the limit gives
                // a zero cap, never a negative one. Cooling uses limit minus upstream temperature,
                // and every other mode uses upstream temperature minus limit.
                result = (Math.Abs(m_VMC_DF_SF_Extraction.Qm_Air_Extrait) / aRdim) * 1006 * Math.Max(0, aId_Fou_gen == RT_Types_Fonctionnements_Generateur.Refroidissement ? m_Tair_Lim_Fr - m_Theta_Amont_Gnr : m_Theta_Amont_Gnr - m_Tair_Lim) * aRatioCop;
            };
            return result;
        }

        /// <summary>
        /// Cap for every source other than a non-Ixbetec extract-air one. It ignores its arguments
        /// and always returns positive infinity.
        /// </summary>
        private double Calcul_Puissance_Fournie_Maximale_Infinie(double aRdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.Chauffage)
        {
            double result = Double.PositiveInfinity;
            return result;
        }

        /// <summary>
        /// Rebuilds the total nominal power and each generator's share of it for the current
        /// authorisations. Flags equal to 1 authorise heating or cooling. Example: a heating
        /// generator of 10 and a hot-water generator of 5, with heating authorised, give a total of
        /// 15 and shares of 0.667 and 0.333.
        /// </summary>
        private void Calcul_Ratios_de_puissance_nominale(int aAut_gen_ch, int aAut_gen_fr)
        {
            // The total is reset here, so repeated steps do not accumulate.
            m_Pn_Gen_Tot = 0;
            foreach (IMoteur_Generateur_Thermodynamique generateur in m_Generateurs_Thermodynamiques_connectes)
            {
                // Checks run in order. An unauthorised heating generator can still count through
                // the cooling test if it also serves cooling. Interaction generators always count
                // through their cooling power, and hot-water generators always count.
                if ((generateur is IMoteur_Service_Chauffage) && (aAut_gen_ch == 1))
                {
                    m_Pn_Gen_Tot += (generateur as IMoteur_Service_Chauffage).Pn_Gen_Ch;
                }
                else if ((((generateur is IMoteur_Service_Refroidissement) && aAut_gen_fr == 1)
                      || generateur is COMETH_Interaction_Source_Amont))
                {
                    m_Pn_Gen_Tot += (generateur as IMoteur_Service_Refroidissement).Pn_Gen_Fr;
                }
                else if ((generateur is IMoteur_Service_ECS))
                {
                    m_Pn_Gen_Tot += (generateur as IMoteur_Service_ECS).Pn_Gen_Ecs;
                }
            }
            // Second pass writes the shares. A generator that implements heating is always classed
            // by its heating power, even if it also serves cooling. An unauthorised service gets a
            // zero share.
            foreach (IMoteur_Generateur_Thermodynamique generateur in m_Generateurs_Thermodynamiques_connectes)
            {
                if (generateur is IMoteur_Service_Chauffage)
                {
                    if (aAut_gen_ch == 1)
                    {
                        m_Rat_Pn_gen[generateur] = (generateur as IMoteur_Service_Chauffage).Pn_Gen_Ch / m_Pn_Gen_Tot;
                    }
                    else
                    {
                        m_Rat_Pn_gen[generateur] = 0;
                    }
                }
                else if (generateur is IMoteur_Service_Refroidissement)
                {
                    if (aAut_gen_fr == 1)
                    {
                        m_Rat_Pn_gen[generateur] = (generateur as IMoteur_Service_Refroidissement).Pn_Gen_Fr / m_Pn_Gen_Tot;
                    }
                    else
                    {
                        m_Rat_Pn_gen[generateur] = 0;
                    }
                }
                else if ((generateur is IMoteur_Service_ECS))
                {
                    m_Rat_Pn_gen[generateur] = (generateur as IMoteur_Service_ECS).Pn_Gen_Ecs / m_Pn_Gen_Tot;
                }
            }
        }

        /// <summary>
        /// Copies the configuration from the input data into the private fields. The constructor's
        /// dispatch then reads these fields, so it must finish before any delegate is bound.
        /// </summary>
        private void Copy(COMETH_Data_Source_Amont aSource_Amont)
        {
            // Stores the input index in gh.
            this.gh = aSource_Amont.Index;
            // A missing name falls back to "Source_Amont".
            this.Name = aSource_Amont.Name ?? "Source_Amont";
            this.m_Id_Fl_Amont = (int)aSource_Amont.Id_Fl_Amont;
            this.m_Idamont_Air_Type = aSource_Amont.Source_Amont_Air;
            this.m_Idamont_Eau_Type = aSource_Amont.Idamont_Eau_Type;
            this.m_Idgestion_Captage = aSource_Amont.Idgestion_Captage;
            this.m_IdTour_Refroidissement = aSource_Amont.IdTour_Refroidissement;
            this.m_Pvent_Gaine = aSource_Amont.Pvent_Gaine;
            this.m_Delta_Theta_Evap_Ch = aSource_Amont.Delta_Theta_Evap_Ch;
            this.m_Delta_Theta_Cond_Fr = aSource_Amont.Delta_Theta_Cond_Fr;
            this.m_Ppompes_Tour = aSource_Amont.Ppompes_Tour;
            this.m_Pvent_Tour = aSource_Amont.Pvent_Tour;
            this.m_Delta_Theta_Tour = aSource_Amont.Delta_Theta_Tour;
            this.m_Theta_Es_Tour_Consigne = aSource_Amont.Theta_Es_Tour_Consigne;
            this.m_Ppompes_Cap = aSource_Amont.Ppompes_Cap;
            this.m_Ppompes_Inter = aSource_Amont.Ppompes_Inter;
            this.m_Idmois_Mini = aSource_Amont.Idmois_Mini;
            this.m_Theta_Min_Source = aSource_Amont.Theta_Min_Source;
            this.m_Theta_Max_Source = aSource_Amont.Theta_Max_Source;
            this.m_Id_SF_Extraction = aSource_Amont.Id_SF_Extraction;
            this.m_Rb = aSource_Amont.Rb;
            this.m_L = aSource_Amont.L;
            this.m_Qv_nappe_nom = aSource_Amont.Qv_nappe_nom;
            this.m_Qv_inter_nom = aSource_Amont.Qv_inter_nom;
            this.m_Qv_nom_tour = aSource_Amont.Qv_nom_tour;
            this.m_Rho_inter = aSource_Amont.Rho_inter;
            this.m_UA = aSource_Amont.UA;
            this.m_Cpe_inter = aSource_Amont.Cpe_inter;
            this.m_Type_Echangeur = aSource_Amont.Type_Echangeur;
            this.m_Idgestion_Pompe_Captage = aSource_Amont.Idgestion_Pompe_Captage;
            this.m_Tair_Lim = aSource_Amont.Tair_Lim;
            this.m_Tair_Lim_Fr = aSource_Amont.Tair_Lim_Fr;
            this.m_Id_Et = aSource_Amont.Id_Et;
            this.m_Theta_Min_Boucle = aSource_Amont.Theta_Min_Boucle;
            this.m_Theta_Max_Boucle = aSource_Amont.Theta_Max_Boucle;
            this.m_Theta_Max_Rech_BE = aSource_Amont.Theta_Max_Rech_BE;
            this.m_Theta_Min_Fr_BE = aSource_Amont.Theta_Min_Fr_BE;
            this.m_Idmois_Mini_sol = aSource_Amont.Idmois_Mini_sol;
            this.m_Theta_min_sol = aSource_Amont.Theta_min_sol;
            this.m_Theta_max_sol = aSource_Amont.Theta_max_sol;
            this.m_Is_Ixbetec = aSource_Amont.Is_Ixbetec;
        }

        public double Function_To_Solve(double x)
        {
            // Root function for the Brent solver, which reaches it through NORBEMEX_Entree_Solveur.
            // The fraction inside is the temperature at which moist air with humidity x keeps the
            // outdoor enthalpy m_Hext. The exponential term is the saturation humidity at that
            // temperature. The root is therefore the humidity at which the air is saturated at
            // constant enthalpy. Calcul_Theta_As recovers the temperature with the same expression
            // rearranged, so both must change together.
            double valueToReturn = x - 0.001 * Math.Exp(18.8161 - 4110.34 / ((m_Hext - x * 2.5E+06) / (1.163 * (Climat.Wesite.Valeur - x) + 1830 * x + 1006) + 235));
            return valueToReturn;
        }

        /// <summary>
        /// Runs the Brent solver on Function_To_Solve and keeps the root in m_Wsat. The starting
        /// guess is the previous root, set through the cast to the Brent solver type.
        /// </summary>
        private void Calcul_Wsat()
        {
            COMETH_SolutionSolveur solution = null;
            ((NORBEMEX_Solveur_Zero_Brent)this.m_Solveur_Zero).xinit = m_Wsat;
            // The solver calls back into this object through its Function_To_Solve.
            solution = m_Solveur_Zero.Solve(this);
            m_Wsat = solution.Solution;
            int nombreIterations = (int)solution.NIterations;
        }

        /// <summary>
        /// Computes the wet-bulb-like temperature a wet tower works against. It takes the outdoor
        /// enthalpy, solves for the humidity at which the air saturates at that enthalpy, and then
        /// converts that humidity back to a temperature.
        /// </summary>
        private void Calcul_Theta_As()
        {
            // Must precede Calcul_Wsat, since the root function reads m_Hext.
            m_Hext = 1006 * Climat.Theta_ext.Valeur + Climat.Wesite.Valeur * (2.5E+06 + 1830 * Climat.Theta_ext.Valeur);
            Calcul_Wsat();
            // Same enthalpy relation as in Function_To_Solve, solved for temperature at humidity
            // m_Wsat.
            m_Theta_As = (m_Wsat * 2.5E+06 - m_Hext) / (1.163 * (m_Wsat - Climat.Wesite.Valeur) - 1006 - 1830 * m_Wsat);
        }

        /// <summary>
        /// Monthly sinusoid between m_Theta_Min_Source and m_Theta_Max_Source. Its phase makes the
        /// minimum fall at month m_Idmois_Mini.
        /// </summary>
        private void Calcul_Temperature_Interface_Avec_Sol()
        {
            double theta_M = (m_Theta_Max_Source + m_Theta_Min_Source) / 2;
            double theta_amp = (m_Theta_Max_Source - m_Theta_Min_Source) / 2;
            // The sine argument reduces to π/6 × (month − m_Idmois_Mini) + 3π/2, which equals
            // minus the cosine of the month offset. At the reference month the sine is −1, and six
            // months later it is +1.
            m_Phi = Math.PI * (1.5 - m_Idmois_Mini / 6.0);
            // Example: min 8, max 14, reference month 2 give mean 11 and amplitude 3. Month 2
            // gives 8, month 5 gives 11 and month 8 gives 14.
            m_Theta_b = theta_M + theta_amp * Math.Sin(Math.PI / 6 * (int)Cadenceur.IMOIS.Valeur + m_Phi);
        }

        /// <summary>
        /// Soil source. It uses the same sinusoid with the soil bounds and reference month, shifts
        /// it by the rejected heat, then maps the result through a fixed piecewise-linear table.
        /// </summary>
        private void Calcul_Temperature_Amont_Sol()
        {
            double theta_M = (m_Theta_max_sol + m_Theta_min_sol) / 2;
            double theta_amp = (m_Theta_max_sol - m_Theta_min_sol) / 2;
            m_Phi = Math.PI * (1.5 - m_Idmois_Mini_sol / 6.0);
            m_Theta_b = theta_M + theta_amp * Math.Sin(Math.PI / 6 * (int)Cadenceur.IMOIS.Valeur + m_Phi);
            // The shift is Phi_rejet × Rb / L. For example, −2000 × 0.1 / 100 lowers the interface
            // temperature by 2.
            m_Theta_f = m_Theta_b + m_Phi_rejet_h_1_Gnr * (m_Rb / m_L);
            double[] iTabTheta_f = { -5, 0, 5, 10 };
            double[] iTabTheta_Amont = { -4, 1.5, 4, 6.5 };
            // Example: m_Theta_f = 2.5 lies between 0 and 5 and maps to 1.5 + (4 − 1.5) × 2.5 / 5
            // = 2.75. Values outside the table's range are clamped to the end values.
            m_Theta_Amont_Gnr = Interpolation_Lineaire(m_Theta_f, iTabTheta_f, iTabTheta_Amont);
        }

        /// <summary>
        /// Piecewise-linear lookup with clamping at both ends. The abscissas must be ascending, and
        /// both arrays must have the same length or a SimulationException is thrown.
        /// </summary>
        private double Interpolation_Lineaire(double iTheta_f, double[] iTabTheta_f, double[] iTabTheta_Amont)
        {
            int n_Tabtheta_f = iTabTheta_f.Length;
            int n_Tabtheta_Amont = iTabTheta_Amont.Length;
            double oTheta_Amont = 0;
            // on verifie que les deux tableaux ont bien la meme taille sinon une erreur
            if (n_Tabtheta_f == n_Tabtheta_Amont)
            {
                // An input at or below the first abscissa returns the first ordinate.
                if (iTheta_f <= iTabTheta_f[0])
                {
                    oTheta_Amont = iTabTheta_Amont[0];
                }
                else if (iTheta_f > iTabTheta_f[n_Tabtheta_f - 1])
                {
                    oTheta_Amont = iTabTheta_Amont[n_Tabtheta_Amont - 1];
                }
                else
                {
                    for (int i = 0; i < n_Tabtheta_f - 1; i++)
                    {
                        // Intervals are open below and closed above, so an input equal to an inner
                        // abscissa uses the interval that ends there. An input that matches no
                        // interval, as NaN does, leaves the result at 0.
                        if ((iTheta_f > iTabTheta_f[i]) && (iTheta_f <= iTabTheta_f[i + 1]))
                        {
                            // Equal successive abscissas would divide by zero, so they are
                            // rejected with an exception.
                            if (iTabTheta_f[i] != iTabTheta_f[i + 1])

                                oTheta_Amont = (iTabTheta_Amont[i + 1] - iTabTheta_Amont[i]) * (iTheta_f - iTabTheta_f[i]) / (iTabTheta_f[i + 1] - iTabTheta_f[i]) + iTabTheta_Amont[i];
                            else
                            {
                                throw new SimulationException("2 valeurs successives du tableau des abscisses ne peuvent être égales !");
                            }
                            return oTheta_Amont;
                        }
                    }
                }
                return oTheta_Amont;
            }
            else
            {
                throw new SimulationException("Les tailles des deux tableaux pour l'interpolation ne sont pas égales !");
            }
        }
        /// <summary>
        /// Captage: the fluid temperature is the interface temperature shifted by the rejected
        /// heat, and the generators see it offset by half the evaporator or condenser difference.
        /// Example: interface 10, rejected −2000, Rb 0.1, L 100 and evaporator difference 4 give
        /// fluid 8 and upstream 6.
        /// </summary>
        private void Calcul_Temperature_Amont_Eau_Captage()
        {
            double delta_temp = 0;
            // Negative rejected heat applies the evaporator difference, positive applies the
            // condenser difference, and exactly zero applies no offset.
            if (m_Phi_rejet_h_1_Gnr < 0)
            { delta_temp = -m_Delta_Theta_Evap_Ch; }

            if (m_Phi_rejet_h_1_Gnr > 0)
            { delta_temp = m_Delta_Theta_Cond_Fr; }

            // Sets m_Theta_b, which the next line reads.
            Calcul_Temperature_Interface_Avec_Sol();
            m_Theta_f = m_Theta_b + m_Phi_rejet_h_1_Gnr * (m_Rb / m_L);

            m_Theta_depart_amont = m_Theta_f;
            // The offset is half the difference, taken on the fluid temperature that is also
            // stored as the outgoing temperature.
            m_Theta_Amont_Gnr = m_Theta_f + delta_temp / 2;
        }

        /// <summary>
        /// Loop water: the loop temperature follows its own monthly sinusoid with the reference
        /// month m_Idmois_Mini. The generators see it offset by half the evaporator or condenser
        /// difference.
        /// </summary>
        private void Calcul_Temperature_Amont_Eau_Boucle_Eau()
        {
            double delta_temp = 0;
            double theta_M = (m_Theta_Max_Boucle + m_Theta_Min_Boucle) / 2;
            double theta_amp = (m_Theta_Max_Boucle - m_Theta_Min_Boucle) / 2;

            if (m_Phi_rejet_h_1_Gnr < 0)
            { delta_temp = -m_Delta_Theta_Evap_Ch; }

            if (m_Phi_rejet_h_1_Gnr > 0)
            { delta_temp = m_Delta_Theta_Cond_Fr; }

            m_Phi = Math.PI * (1.5 - m_Idmois_Mini / 6.0);
            // Same phase rule as the interface sinusoid, so the minimum falls at m_Idmois_Mini.
            m_Theta_be = theta_M + theta_amp * Math.Sin(Math.PI / 6 * (int)Cadenceur.IMOIS.Valeur + m_Phi);
            m_Theta_Amont_Gnr = m_Theta_be + delta_temp / 2;
            // The tower outlet temperature is updated here as well when a tower type is set. It
            // changes m_Theta_es_tour but not the upstream temperature computed above.
            if (m_IdTour_Refroidissement == RT_Type_Generateur_Fr.Tour_Humide)
            {
                Calcul_Temperature_Eau_Tour_Humide();
            }
            else if (m_IdTour_Refroidissement == RT_Type_Generateur_Fr.Tour_Seche)
            {
                Calcul_Temperature_Eau_Tour_Seche();
            }
        }

        /// <summary>
        /// Aquifer with exchanger. Steps run in a fixed order: interface temperature, flows,
        /// exchanger effectiveness, return temperature from the previous outgoing value, new
        /// outgoing temperature, then storage of that value for the next call.
        /// </summary>
        private void Calcul_Temperature_Amont_Eau_Nappe_Avec_Echangeur()
        {
            double delta_temp = 0;

            Calcul_Temperature_Interface_Avec_Sol();
            // Flows start from the zeros Run_Temp_Amont wrote. On demand with no load they stay
            // zero.
            m_Calcul_Debit_Eau();
            // on ne calcule l'efficacité que s'il y a de l'eau en debit dans l'un des circuits
            if (m_Qm_inter_reel != 0 || m_Qm_nappe_reel != 0)
            {
                // The capacity rates must exist before the geometry formula runs, since the
                // formula reads m_C and m_NUT.
                Calcul_Efficacite_Echange();
                m_Calcul_Efficacite_Echangeur();
            }
            // The return temperature needs the previous outgoing value, so the outgoing
            // temperature is computed only after it.
            Calcul_Theta_Retour_Amont();
            Calcul_Theta_Depart_Amont();
            // Kept for the next call's return computation.
            m_Theta_depart_amont_h_1 = m_Theta_depart_amont;
            if (m_Phi_rejet_h_1_Gnr < 0)
            { delta_temp = -m_Delta_Theta_Evap_Ch; }

            if (m_Phi_rejet_h_1_Gnr > 0)
            { delta_temp = m_Delta_Theta_Cond_Fr; }

            m_Theta_Amont_Gnr = m_Theta_f + delta_temp / 2;
        }

        /// <summary>
        /// Aquifer without exchanger: the return temperature, and hence the fluid temperature, is
        /// the interface temperature itself. The usual half-difference offset follows.
        /// </summary>
        private void Calcul_Temperature_Amont_Eau_Nappe_Sans_Echangeur()
        {
            double delta_temp = 0;
            Calcul_Temperature_Interface_Avec_Sol();
            m_Theta_retour_amont = m_Theta_b;
            m_Theta_f = m_Theta_retour_amont;
            if (m_Phi_rejet_h_1_Gnr < 0)
            { delta_temp = -m_Delta_Theta_Evap_Ch; }

            if (m_Phi_rejet_h_1_Gnr > 0)
            { delta_temp = m_Delta_Theta_Cond_Fr; }
            m_Theta_Amont_Gnr = m_Theta_f + delta_temp / 2;
        }

        /// <summary>
        /// Nominal volume flows converted to mass flows per second. The aquifer side uses the fixed
        /// density factor 998 and the intermediate side uses m_Rho_inter.
        /// </summary>
        private void Calcul_Debit_Eau_Marche_Permanente()
        {
            m_Qm_nappe_reel = m_Qv_nappe_nom * 998 / 3600;
            m_Qm_inter_reel = m_Qv_inter_nom * m_Rho_inter / 3600;
        }

        /// <summary>
        /// On/off pumps run at nominal flow whenever this rule is reached, which under demand
        /// running means only when the load is positive.
        /// </summary>
        private void Calcul_Debit_Eau_Fonctionnement_Tout_Ou_Rien()
        {
            m_Qm_nappe_reel = m_Qv_nappe_nom * 998 / 3600;
            m_Qm_inter_reel = m_Qv_inter_nom * m_Rho_inter / 3600;
        }

        /// <summary>
        /// Flows scale with load, floored at 0.3. Example: nominal 3.6 and load 0.5 give 3.6 × 998
        /// × 0.5 / 3600 = 0.499. A load of 0.1 is raised to 0.3.
        /// </summary>
        private void Calcul_Debit_Eau_Fonctionnement_Vitesse_Variable()
        {
            double tCharge_min = Math.Max(0.3, m_Tcharge) / 3600;
            m_Qm_nappe_reel = m_Qv_nappe_nom * 998 * tCharge_min;
            m_Qm_inter_reel = m_Qv_inter_nom * m_Rho_inter * tCharge_min;
        }

        /// <summary>
        /// With zero load no flow is written, so the flows keep the zeros set by Run_Temp_Amont.
        /// </summary>
        private void Calcul_Debit_Eau_Fonction_Demande_Energie()
        {
            if (m_Tcharge > 0)
            {
                this.m_Calcul_Debit_Eau_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien();
            }
        }

        /// <summary>
        /// Capacity rates of both sides. m_C is the smaller rate over the larger, and m_NUT is UA
        /// over the smaller.
        /// </summary>
        private void Calcul_Efficacite_Echange()
        {
            m_Cnappe = m_Qm_nappe_reel * 1.163 * 3600;
            m_Cinter = m_Qm_inter_reel * m_Cpe_inter;
            m_C = Math.Min(m_Cnappe, m_Cinter) / Math.Max(m_Cnappe, m_Cinter);
            m_NUT = m_UA / Math.Min(m_Cnappe, m_Cinter);
        }

        /// <summary>
        /// Counter-flow effectiveness. Equal rates make the general formula 0/0, so they take the
        /// limit NUT / (NUT + 1). For example, NUT 1 gives 0.5.
        /// </summary>
        private void Calcul_Efficacite_Echangeur_Ecoulements_Contre_Courant()
        {
            if (m_C == 1)
            {
                m_Epsilon = m_NUT / (m_NUT + 1);
            }
            else
            {
                m_Epsilon = (1 - Math.Exp(-m_NUT * (1 - m_C))) / (1 - m_C * Math.Exp(-m_NUT * (1 - m_C)));
            }
        }

        /// <summary>
        /// Parallel-flow effectiveness. Example: NUT 1 and C 0.5 give (1 − e^−1.5) / 1.5 ≈ 0.518.
        /// </summary>
        private void Calcul_Efficacite_Echangeur_Ecoulements_Courants_Paralleles()
        {
            m_Epsilon = (1 - Math.Exp(-m_NUT * (1 + m_C))) / (1 + m_C);
        }
        /// <summary>
        /// Cross-flow effectiveness as the reciprocal of a sum of three terms built from NUT and C.
        /// </summary>
        private void Calcul_Efficacite_Echangeur_Ecoulements_Courants_Croises()
        {
            m_Epsilon = 1 / ((1 / (1 - Math.Exp(-m_NUT))) + (m_C / (1 - Math.Exp(-m_NUT * m_C))) - (1 / m_NUT));
        }

        /// <summary>
        /// Return temperature: the previous outgoing temperature moved toward the interface
        /// temperature by the effectiveness, scaled by the smaller rate over the intermediate rate.
        /// Example: previous 12, interface 10, effectiveness 0.5 and equal rates give 11.
        /// </summary>
        private void Calcul_Theta_Retour_Amont()
        {

            // Without intermediate capacity, no exchange is applied and the return temperature
            // equals the previous outgoing temperature.
            if (m_Cinter > 0)
            {
                m_Theta_retour_amont = m_Theta_depart_amont_h_1 + m_Epsilon * ((m_Theta_b - m_Theta_depart_amont_h_1) * Math.Min(m_Cnappe, m_Cinter) / m_Cinter);
            }
            else
            {
                m_Theta_retour_amont = m_Theta_depart_amont_h_1;
            }
            m_Theta_f = m_Theta_retour_amont;
        }

        /// <summary>
        /// Outgoing temperature: the return temperature plus the rejected heat divided by the
        /// intermediate capacity. Example: return 11, rejected −2000, flow 0.5 and m_Cpe_inter 4000
        /// give 10. Without intermediate flow, the return temperature is passed through unchanged.
        /// </summary>
        private void Calcul_Theta_Depart_Amont()
        {
            if (m_Qm_inter_reel > 0)
            {
                m_Theta_depart_amont = m_Theta_retour_amont + m_Phi_rejet_h_1_Gnr / (m_Qm_inter_reel * m_Cpe_inter);
            }
            else
            {
                m_Theta_depart_amont = m_Theta_retour_amont;
            }
        }

        /// <summary>
        /// Cooling tower: the generators see the tower outlet temperature plus half the condenser
        /// difference, whatever the sign of the rejected heat.
        /// </summary>
        private void Calcul_Temperature_Amont_Eau_Tour_Refroidissement()
        {
            this.Calcul_Temperature_Eau_Humide_Seche();
            m_Theta_Amont_Gnr = m_Theta_es_tour + m_Delta_Theta_Cond_Fr / 2;
        }

        /// <summary>
        /// Wet tower: the outlet is the wet-bulb-like temperature plus the approach, floored at the
        /// setpoint. Example: 18 plus 5 gives 23, which a setpoint of 25 raises to 25.
        /// </summary>
        private void Calcul_Temperature_Eau_Tour_Humide()
        {
            Calcul_Theta_As();
            m_Theta_es_tour_cont = m_Theta_As + m_Delta_Theta_Tour;
            m_Theta_es_tour = Math.Max(m_Theta_es_tour_cont, m_Theta_Es_Tour_Consigne);
        }

        /// <summary>
        /// Dry tower: the same rule, starting from the outdoor temperature.
        /// </summary>
        private void Calcul_Temperature_Eau_Tour_Seche()
        {
            m_Theta_es_tour_cont = Climat.Theta_ext.Valeur + m_Delta_Theta_Tour;
            m_Theta_es_tour = Math.Max(m_Theta_es_tour_cont, m_Theta_Es_Tour_Consigne);
        }

        private void Calcul_Temperature_Amont_Air_Exterieur()
        {
            m_Theta_Amont_Gnr = Climat.Theta_ext.Valeur;
        }

        private void Calcul_Temperature_Amont_Air_Ambiant_Vnc()
        {
            m_Theta_Amont_Gnr = m_Theta_ET;
        }

        /// <summary>
        /// Extract air. Without m_Is_Ixbetec the extract temperature is used as it is. With it, the
        /// extract temperature is used only outside the outdoor band from −5 to 10, with both ends
        /// inside the band.
        /// </summary>
        private void Calcul_Temperature_Amont_Air_Extrait()
        {
            if (m_Is_Ixbetec)
            {
                if ((Climat.Theta_ext.Valeur < -5) || (10 < Climat.Theta_ext.Valeur))
                {
                    m_Theta_Amont_Gnr = m_VMC_DF_SF_Extraction.T_Extrait;
                }
                else
                {
                    // Reads the first entry of the ventilation's collection, which must not be
                    // empty. The scaled density becomes the total flow of the mix.
                    double rho_Int = 0.09722222222222222 * m_VMC_DF_SF_Extraction.Ventil_Specifique_Repris_Collection[0].Rho_Int;
                    double q_repris = Math.Abs(m_VMC_DF_SF_Extraction.Qm_Air_Extrait);
                    // Flow-weighted mean of extract and outdoor temperatures. Example: scaled
                    // total 1.0, extract flow 0.4, extract 20 and outdoor 0 give 8.
                    m_Theta_Amont_Gnr = m_VMC_DF_SF_Extraction.T_Extrait * q_repris + Climat.Theta_ext.Valeur * (rho_Int - q_repris);
                    m_Theta_Amont_Gnr /= rho_Int;
                }
            }
            else
            {
                m_Theta_Amont_Gnr = m_VMC_DF_SF_Extraction.T_Extrait;
            }
        }

        private void Calcul_Consommation_Auxi_Amont_Air()
        {
            // Forwards to the duct or no-duct method bound from m_Pvent_Gaine.
            m_Calcul_Consommation_Auxi_Amont_Air_Gaine_Ou_Pas();
        }

        /// <summary>
        /// Ducted fan: power times load rate. Example: 100 × 0.4 gives 40.
        /// </summary>
        private void Calcul_Consommation_Auxi_Amont_Air_Gaine()
        {
            m_Waux_Am = m_Pvent_Gaine * m_Tcharge;
        }

        private void Calcul_Consommation_Auxi_Amont_Air_Non_Gaine()
        {
            m_Waux_Am = 0;
        }

        private void Calcul_Consommation_Auxi_Amont_Eau()
        {
            // Forwards to the captage, tower or aquifer-exchanger method bound for the water kind.
            m_Calcul_Consommation_Auxi_Amont_Eau_Captage_Refroidissement();
        }

        /// <summary>
        /// Runs the bound pump policy, which sets m_Wpompes_captage, and reports it as the source's
        /// auxiliary energy.
        /// </summary>
        private void Calcul_Consommation_Auxi_Amont_Eau_Captage()
        {
            m_Calcul_Consommation_Pompes();
            m_Waux_Am = m_Wpompes_captage;
        }

        /// <summary>
        /// Permanent running bills full pump power every step, even at zero load.
        /// </summary>
        private void Calcul_Consommation_Pompes_Marche_permanente()
        {
            m_Wpompes_captage = m_Ppompes_Cap;
        }

        /// <summary>
        /// On/off: nothing at zero load, full power at any positive load.
        /// </summary>
        private void Calcul_Consommation_Pompes_Fonctionnement_Tout_Rien()
        {
            if (m_Tcharge == 0)
            {
                m_Wpompes_captage = 0;
            }
            else
            {
                m_Wpompes_captage = m_Ppompes_Cap;
            }
        }

        /// <summary>
        /// Variable speed: nothing at zero load, otherwise power times load floored at 0.3.
        /// Example: 200 at load 0.1 gives 60.
        /// </summary>
        private void Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable()
        {
            if (m_Tcharge == 0)
            {
                m_Wpompes_captage = 0;
            }
            else
            {
                m_Wpompes_captage = m_Ppompes_Cap * Math.Max(m_Tcharge, 0.3);
            }
        }

        private void Calcul_Consommation_Auxi_Sol()
        {
            m_Waux_Am = 0;
        }

        /// <summary>
        /// Demand running delegates to the on/off or variable-speed rule chosen in the constructor.
        /// </summary>
        private void Calcul_Consommation_Pompes_Demande_Energie()
        {
            this.m_Calcul_Consommation_Pompes_Fonctionnement_Vitesse_Variable_Ou_Tout_ou_Rien();
        }

        /// <summary>
        /// The aquifer with exchanger bills both the captage pumps and the intermediate pumps.
        /// </summary>
        private void Calcul_Consommation_Auxi_Amont_Eau_Nappe_Avec_Echangeur()
        {
            this.m_Calcul_Consommation_Pompes();
            this.m_Calcul_Consommation_Pompes_Circuit_Intermediaire();
            m_Waux_Am = m_Wpompes_captage + m_Wpompes_inter;
        }

        private void Calcul_Consommation_Pompes_Circuit_Interm_Marche_permanente()
        {
            m_Wpompes_inter = m_Ppompes_Inter;
        }

        /// <summary>
        /// Demand running for intermediate pumps: it reads the pump management field directly and
        /// applies the same zero, full or floored-load rules as the captage pumps.
        /// </summary>
        private void Calcul_Consommation_Pompes_Circuit_Interm_Demande_Energie()
        {
            if (m_Tcharge == 0)
            {
                m_Wpompes_inter = 0;
            }
            else if (m_Idgestion_Pompe_Captage == RT_Gestion_Pompe_Captage.Fonctionnement_Tout_Rien)
            {
                m_Wpompes_inter = m_Ppompes_Inter;
            }
            else
            {
                m_Wpompes_inter = m_Ppompes_Inter * Math.Max(m_Tcharge, 0.3);
            }
        }

        private void Calcul_Consommation_Pompes_Interm_Fonctionnement_Tout_Rien()
        {
            m_Wpompes_inter = m_Ppompes_Inter;
        }

        private void Calcul_Consommation_Pompes_Interm_Fonctionnement_Vitesse_Variable()
        {
            m_Wpompes_inter = m_Ppompes_Inter * Math.Max(m_Tcharge, 0.3);
        }

        /// <summary>
        /// Tower: pump and fan powers each scaled by load. Example: 300 and 500 at load 0.5 give
        /// 400.
        /// </summary>
        private void Calcul_Consommation_Auxi_Amont_Eau_Tour_Refroidissement()
        {
            m_Wpompes_tour = m_Ppompes_Tour * m_Tcharge;
            m_Wvent_tour = m_Pvent_Tour * m_Tcharge;
            m_Waux_Am = m_Wpompes_tour + m_Wvent_tour;
        }

        /// <summary>
        /// Per-step auxiliary pass. It resets the energy accumulators, rebuilds the power shares,
        /// forms the load rate and the signed rejected heat, computes the source's auxiliary energy
        /// when any generator is active, and then splits that energy among the generators. The
        /// split is added to each generator's electricity use.
        /// </summary>
        public void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid)
        {
            // Clears the values left by the last step, so a step without active generators reports
            // zero.
            this.m_Wpompes_captage = 0;
            this.m_Wvent_tour = 0;
            this.m_Wpompes_tour = 0;
            this.m_Waux_Am = 0;
            Calcul_Ratios_de_puissance_nominale(aAut_gen_ch, aAut_gen_fr);
            m_Tcharge = 0;
            double Taux_de_charge_min = 0;
            // Load rate as a nominal-power-weighted mean. The power read here follows the
            // generator's interface only, not the authorisation flags that m_Pn_Gen_Tot honours.
            foreach (IMoteur_Generateur_Thermodynamique generateur in m_Generateurs_Thermodynamiques_connectes)
            {
                // The floor comes from an interaction generator's own rate. If there are several,
                // the last one in the list wins.
                if (generateur is COMETH_Interaction_Source_Amont)
                {
                    Taux_de_charge_min = generateur.Taux_Charge;
                }
                double pn_generateur;
                if (generateur is IMoteur_Service_Chauffage)
                {
                    pn_generateur = (((generateur as IMoteur_Service_Chauffage).Pn_Gen_Ch));
                }
                else if (generateur is IMoteur_Service_Refroidissement)
                {
                    pn_generateur = (((generateur as IMoteur_Service_Refroidissement).Pn_Gen_Fr));
                }
                else
                {
                    pn_generateur = (((generateur as IMoteur_Service_ECS).Pn_Gen_Ecs));
                }
                // Example: powers 10 and 5 with rates 0.5 and 0.2 sum to 6, and over a total of 15
                // give a load of 0.4.
                m_Tcharge += generateur.Taux_Charge * pn_generateur;
            }
            m_Tcharge /= m_Pn_Gen_Tot;
            m_Tcharge = Math.Max(m_Tcharge, Taux_de_charge_min);

            //Répartition des auxiliaires
            double phi_rejet_tt = 0;
            // Signed sum over the active generators: heat drawn and heat rejected can offset each
            // other here, while phi_rejet_tt adds magnitudes.
            m_Phi_rejet_h_1_Gnr = 0;
            foreach (IMoteur_Generateur_Thermodynamique generateur in m_Generateurs_Thermodynamiques_connectes)
            {
                if ((((generateur is IMoteur_Service_Chauffage) && aAut_gen_ch == 1) || ((generateur is IMoteur_Service_Refroidissement) && aAut_gen_fr == 1) || ((generateur is IMoteur_Service_ECS) && aId_encl_e == 1) || (generateur is COMETH_Interaction_Source_Amont)))
                {
                    phi_rejet_tt += Math.Abs(generateur.Phi_Rejet);
                    m_Phi_rejet_h_1_Gnr += generateur.Phi_Rejet;
                }
            }
            foreach (IMoteur_Generateur_Thermodynamique generateur in m_Generateurs_Thermodynamiques_connectes)
            {
                if ((((generateur is IMoteur_Service_Chauffage) && aAut_gen_ch == 1) || ((generateur is IMoteur_Service_Refroidissement) && aAut_gen_fr == 1) || ((generateur is IMoteur_Service_ECS) && aId_encl_e == 1) || (generateur is COMETH_Interaction_Source_Amont)))
                {
                    // Share by magnitude. Example: rejections −2000 and 1000 give a total of 3000
                    // and shares of 2/3 and 1/3, while the signed sum is −1000.
                    m_Rat_Phi_rejet[generateur] = Math.Abs(generateur.Phi_Rejet) / phi_rejet_tt;
                }
                else
                {
                    m_Rat_Phi_rejet[generateur] = 0;
                }
            }

            // Without any active generator the consumption method is skipped and m_Waux_Am stays
            // at the zero set above.
            if (Declenche_Calcul_Auxiliaire_Amont(aAut_gen_ch, aAut_gen_fr, aId_encl_e))
            {
                m_Calcul_Consommation_Auxi_Amont_Eau_Air_Sol();
            }

            foreach (IMoteur_Generateur_Thermodynamique generateur in m_Generateurs_Thermodynamiques_connectes)
            {
                // When no heat is rejected at all, the nominal-power shares are used instead of
                // rejection shares.
                if (phi_rejet_tt != 0)
                {
                    generateur.Waux_Am = m_Waux_Am * m_Rat_Phi_rejet[generateur];
                }
                else
                {
                    // Example for the share split: 300 of auxiliaries with rejection shares 2/3
                    // and 1/3 gives 200 and 100.
                    generateur.Waux_Am = m_Waux_Am * m_Rat_Pn_gen[generateur];
                }
                // Interaction generators receive their share in Waux_Am, but no final-energy entry
                // is added for them.
                if (!(generateur is COMETH_Interaction_Source_Amont))
                {
                    // Hot water is checked by operating mode first. After that, the cooling
                    // interface is tested before the heating one, so a generator implementing both
                    // is billed on cooling.
                    if (generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        (generateur as IMoteur_Service_ECS).Q_Cef_Ecs[RT_Types_Energies.Electricite] += generateur.Waux_Am;
                    }
                    else if (generateur is IMoteur_Service_Refroidissement)
                    {
                        (generateur as IMoteur_Service_Refroidissement).Q_Cef_Fr[RT_Types_Energies.Electricite] += generateur.Waux_Am;
                    }
                    else if (generateur is IMoteur_Service_Chauffage)
                    {
                        (generateur as IMoteur_Service_Chauffage).Q_Cef_Ch[RT_Types_Energies.Electricite] += generateur.Waux_Am;
                    }
                }

            }
        }

        /// <summary>
        /// True as soon as one generator is active: heating authorised, cooling authorised, hot
        /// water enabled, or an interaction generator. The combined heating-and-cooling mode counts
        /// for either flag.
        /// </summary>
        private bool Declenche_Calcul_Auxiliaire_Amont(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e)
        {
            foreach (IMoteur_Generateur_Thermodynamique generateur in m_Generateurs_Thermodynamiques_connectes)
            {
                if ((((generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage) || (generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)) && aAut_gen_ch == 1) || (((generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement) || (generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)) && aAut_gen_fr == 1) || ((generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS) && aId_encl_e == 1) || (generateur is COMETH_Interaction_Source_Amont))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Per-step temperature pass: it computes the upstream temperature with the bound method
        /// and copies it to every connected generator.
        /// </summary>
        public void Run_Temp_Amont()
        {
            // Resets the aquifer flows so that a demand-driven step with no load computes with
            // zero flow.
            this.m_Qm_nappe_reel = 0;
            this.m_Qm_inter_reel = 0;
            // Reads m_Tcharge and m_Phi_rejet_h_1_Gnr as the latest Run_Conso_Aux set them.
            this.Calcul_Temperature_Amont_Eau_Air_Sol();
            foreach (IMoteur_Generateur_Thermodynamique generateur in m_Generateurs_Thermodynamiques_connectes)
            {
                // Every generator on this source receives the same upstream temperature.
                generateur.Theta_amont = m_Theta_Amont_Gnr;
            }
        }

        /// <summary>
        /// Exposes the cap delegate chosen in the constructor. Callers pass the sizing factor, the
        /// performance ratio and the operating mode.
        /// </summary>
        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale
        {
            get
            {
                return m_Calcul_Puissance_Fournie_Maximale;
            }
        }

        public double B2nd { get => m_b; set => m_b = value; }
    }
}
