// Brought from 046_RE2020 (Core/Engine/COMETH_Ascenseur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Moteur.Bat.Ascenseur;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Bat.Data_Ascenseur;

namespace COMETH {
    /// <summary>
    /// Classe de calcul Ascenseur
    /// </summary>
    public class COMETH_Ascenseur : COMETH_Objet {

        #region Membres internes
        /// <summary>
        /// Input description of this lift. The constructor stores it, and every calculation reads
        /// its speed, load, height, floor count, machine type and connected zones from it.
        /// </summary>
        internal NORBEMEX_Ascenseur Data { get; private set; }
        /// <summary>
        /// Output zones that receive a share of the lift's hourly consumption. The constructor
        /// starts the list empty and Run adds to each entry's O_Pcab in proportion to the matching
        /// connected zone's mass.
        /// </summary>
        internal List<COMETH_Data_Sortie_Zone>? Data_Sortie_Zone { get; set; }

        #region Entretien
        /// <summary>
        /// Gravitational acceleration, used in the potential-energy terms of Calcul_Emoyhaut and
        /// Calcul_Emoybas.
        /// </summary>
        readonly double m_g = 9.81;
        /// <summary>
        /// Added once per start in the moving-energy total computed in Run.
        /// </summary>
        readonly double m_Eporte = 1188;        // Wh /an/ mètre linéaire d'ouverture
        readonly double m_deco = 1.2;           // m3 /heure /m3 de déplacement pour la condition de déclenchement 
        readonly double m_Tempec = 120.0;       // heure, temps mobile pour (prendre comp charge)
        /// <summary>
        /// Mass per passenger, used to turn the zones' occupancy into a yearly start count.
        /// </summary>
        readonly double m_Mpass = 75;           // Kg poids moyen d'un occupant

        /// <summary>
        /// Included in the default standby power that Calcul_Veille builds when no standby scenario
        /// is given.
        /// </summary>
        readonly double m_Pveilleporte = 13;    // puissance en veille des portes armées ( m_fimmob < 0.95)
        readonly double m_ConcKwh = 0.000000277777778; // kWh/s
        /// <summary>
        /// Equals 1/3600. Run multiplies every energy it publishes by it.
        /// </summary>
        readonly double m_JtoWh = 0.0002777777777777778;

        /// <summary>
        /// Coefficient applied to (G + F) in each phase term of the travel-energy formulas.
        /// </summary>
        readonly double m_Cf = 0.45;
        /// <summary>
        /// Scales the floor-count ratio that gives m_Ch, the fraction of height H used as the
        /// travel distance.
        /// </summary>
        readonly double m_Corr_Ch = 1.1;
        /// <summary>
        /// Scales the average trip energy before it is multiplied by the start count in Run.
        /// </summary>
        readonly double m_Corr_EmobCab = 0.9;
        #endregion
        #endregion

        #region Constructeur
        /// <summary>
        /// The output object is stored before the constants are derived. Init_Constantes reads
        /// Data, so Copy must run before it.
        /// </summary>
        public COMETH_Ascenseur(NORBEMEX_Ascenseur aAscenseur, COMETH_Data_Sortie_Ascenseur aDataSortieAscenseur) {
            m_Data_Sortie_Ascenseur = aDataSortieAscenseur;
            Copy(aAscenseur);
            Init_Constantes();
            Data_Sortie_Zone = new List<COMETH_Data_Sortie_Zone>();
        }

        void Copy(NORBEMEX_Ascenseur aAscenseur) {
            gh = aAscenseur.Index;
            Data = aAscenseur;
        }

        /// <summary>
        /// The order matters: m_G needs m_Cp from Init_Cp, and m_Mi needs m_alpha from
        /// Init_Rg_alpha. For Q = 630, Cp = 0.5 and a traction machine with reduction, P = 756, G =
        /// 756 + 315 = 1071 and Mi = 6 × 1827 = 10962. For a hydraulic machine, Cp = -1.2 cancels
        /// P, so G = 0 and Mi = 0.
        /// </summary>
        void Init_Constantes() {
            Init_Cp();
            Init_Rg_alpha();
            Init_a();
            // Both operands are converted to double, so the division is not an integer one. For
            // Netage = 4, the result is 5 / 8 × 1.1 = 0.6875.
            m_Ch = (Convert.ToDouble(Data.Netage + 1) / Convert.ToDouble(Data.Netage * 2)) * m_Corr_Ch;
            m_P = m_deco * Data.Q;
            m_G = m_P + (m_Cp * Data.Q);
            m_Mi = m_alpha * (m_P + m_G);
        }


        #region veille
        /// <summary>
        /// Uses the scenario's own values when ScVeille is set. Otherwise it uses no power steps,
        /// one-day step delays, and a standby power made of the idle-state component powers. That
        /// default reads m_Pec, so Calcul_Pec must run first, which Run ensures.
        /// </summary>
        void Calcul_Veille() {
            if (Data.ScVeille == true) {
                m_Pti = Data.Pti;
                m_dP1 = Data.dP1;
                m_dP2 = Data.dP2;
                m_T1 = Data.T1;
                m_T2 = Data.T2;
            } else {
                // configurations par défaut
                m_dP1 = 0;
                m_dP2 = 0;
                m_T1 = 3600.0 * 24;
                m_T2 = 3600.0 * 24;
                // Each landing (Netage + 1) contributes its idle button and indicator power. For
                // Netage = 4 and m_Pec = 140, the sum is 75 + 5 × (0 + 2) + 0 + 13 + 5 + 140 + 10
                // = 253.
                m_Pti = Pman(E_Etat_Ascenseur.Immobile) + (Data.Netage + 1) * (Pboutonpal(E_Etat_Ascenseur.Immobile) + Pindpal(E_Etat_Ascenseur.Immobile)) + Pfrein(E_Etat_Ascenseur.Immobile) + m_Pveilleporte + Pindcab(E_Etat_Ascenseur.Immobile) + m_Pec + Palarm(E_Etat_Ascenseur.Immobile);
            }
            // vérification de la configuration de veille
            if ((m_Pti - m_dP1 - m_dP2) < 0) throw new COMETH.SimulationException("données incompatibles la puissance de veille après le second décrement de puissance ne pas pas être négative");
        }
        #endregion

        #region Calcul des constantes

        /// <summary>
        /// Sets the acceleration from the speed band: up to 1 gives 0.5, up to 2 gives 0.8, and up
        /// to 2.5 gives 1.2.
        /// </summary>
        void Init_a() {
            if (0 < Data.V && Data.V <= 1)
                m_a = 0.5;
            else if (1 < Data.V && Data.V <= 2)
                m_a = 0.8;
            else if (2 < Data.V && Data.V <= 2.5) {
                m_a = 1.2;
            }
        }

        /// <summary>
        /// Sets the efficiency m_rg, which divides trip energy, and m_alpha, which scales the
        /// inertia term m_Mi. An unlisted machine type stops the simulation.
        /// </summary>
        void Init_Rg_alpha() {
            switch (Data.TechMac) {
                case E_Typologie_Ascenseur.Traction_Avec_Reduction:
                    m_rg = 0.6;
                    m_alpha = 6;
                    break;
                case E_Typologie_Ascenseur.Traction_Sans_Réduction:
                    m_rg = 0.8;
                    m_alpha = 0;
                    break;
                case E_Typologie_Ascenseur.Hydraulique:
                    m_rg = 0.29;
                    m_alpha = 0;
                    break;
                case E_Typologie_Ascenseur.Autre:
                    m_rg = 0.6;
                    m_alpha = 6;
                    break;
                default:
                    throw new SimulationException("La typologie de l'ascenseur " + gh.ToString() + " n'est pas prise en charge");
            }
        }

        void Init_Cp() {
            switch (Data.TechMac) {
                case E_Typologie_Ascenseur.Traction_Avec_Reduction:
                case E_Typologie_Ascenseur.Traction_Sans_Réduction:
                case E_Typologie_Ascenseur.Autre:
                    m_Cp = Data.Cp;
                    break;
                case E_Typologie_Ascenseur.Hydraulique:
                    m_Cp = -1.2;
                    break;
                default:
                    throw new SimulationException("La typologie de l'ascenseur " + gh.ToString() + " n'est pas prise en charge");
            }
        }

        /// <summary>
        /// Weight of a load fraction X in the average trip. Both directions give 0.5, 0.3, 0.1, 0.1
        /// and 0 for X = 0, 0.25, 0.5, 0.75 and 1, so the weights sum to 1. Any other X gets 0. The
        /// exact comparisons work because these fractions are exactly representable doubles.
        /// </summary>
        double Calcul_Spectre_Charge(E_Direction direction, double X) {
            double a = 0;
            if (direction == 0) {
                if (X == 0) a = 0.50;
                else if (X == 0.25) a = 0.3;
                else if (X == 0.50 || X == 0.75) a = 0.1;
                else if (X == 1) a = 0.0;
            } else {
                if (X == 0) a = 0.5;
                else if (X == 0.25) a = 0.3;
                else if (X == 0.50 || X == 0.75) a = 0.1;
                else if (X == 1) a = 0.0;
            }
            return a;
        }

        /// <summary>
        /// The Pman, Pboutonpal, Pindpal, Pindcab, Pfrein and Palarm helpers return fixed component
        /// powers for the moving or idle state. The idle values feed the default standby power.
        /// </summary>
        double Pman(E_Etat_Ascenseur etat) {
            if (etat == E_Etat_Ascenseur.Mobile) {
                return 100;
            } else {
                return 75;
            }
        }
        double Pboutonpal(E_Etat_Ascenseur etat) {
            if (etat == E_Etat_Ascenseur.Mobile) {
                return 1;
            } else {
                return 0;
            }
        }
        double Pindpal(E_Etat_Ascenseur etat) {
            if (etat == E_Etat_Ascenseur.Mobile) {
                return 5;
            } else {
                return 2;
            }
        }
        double Pindcab(E_Etat_Ascenseur etat) {
            if (etat == E_Etat_Ascenseur.Mobile) {
                return 12;
            } else {
                return 5;
            }
        }
        double Pfrein(E_Etat_Ascenseur etat) {
            if (etat == E_Etat_Ascenseur.Mobile) {
                return 60;
            } else {
                return 0;
            }
        }
        double Palarm(E_Etat_Ascenseur etat) {
            return 10;
        }
        #endregion

        #region Calcul du nombre de démarrages par an
        /// <summary>
        /// Nombre de demarrages/an 
        /// </summary>
        void Calcul_Nombre_Demarrages_Annuels() {
            // m_BVNB starts at zero and is not reset here, so the sum is right only for the single
            // call Run makes at the first hour.
            foreach (var z in Data.ZonesConnect) {
                double nbocc = z.NbMaxOccupant;
                double m = z.Masses_Utiles.Sum();
                double bv = z.Bv;
                m_BVNB += Data.Q * bv * nbocc / m;
            }

            // Q cancels out, so Ndem = 375 × Σ(Bv × occupants / mass sum). For one zone with Bv =
            // 2, 20 occupants and a mass sum of 40, Ndem = 375.
            m_Ndem = m_BVNB * m_Mpass / (Data.Q * 0.2);
        }
        #endregion

        #region Calcul du temps mobile et temps immobile annuel et temps immobile pendant le jour et la nuit
        /// <summary>
        /// Calcul du temps de mobilite annuel
        /// </summary>
        void Calcul_Mobilite_Annuelle() {
            // Each start takes the travel time over distance m_Ch × H at speed V, plus V/a for
            // acceleration and braking. That per-start time is multiplied by the yearly start
            // count.
            m_Tmob = ((m_Ch * Data.H / Data.V) + (Data.V / m_a)) * m_Ndem;
            // Turns the yearly moving seconds into average moving hours per day.
            // Calcul_Puissance_Horaire divides by this value.
            m_Tmobh = m_Tmob / (365.0 * 3600);
            // Stops the simulation if the moving time fills the whole year (31,536,000 s), because
            // no idle time would remain.
            if (m_Tmob >= 365 * 24 * 3600) {
                throw new SimulationException("la cabine d'ascenseur d'index " + Data.Index.ToString() + " est mobile 24/24h 7/7j 365/365j");
            }
        }

        void Calcul_Immobilite_Annuelle() {
            m_Timmob = 365 * 24 * 3600 - m_Tmob;
        }

        /// <summary>
        /// Calcul du temps  d'immobilisation  de jour et de nuit
        /// </summary>
        void Calcul_Immobilite_Jour_Nuit() {
            // Night idle time is the sum over the connected zones. Residential zones use the
            // smaller constant, and each constant is scaled by Q over the zone's total useful
            // mass.
            m_Timmob_n = 0;
            foreach (var z in Data.ZonesConnect) {
                double timmob = 0;
                if (z.IsResidentiel)
                    timmob = 10512000.0;
                else
                    timmob = 25531200.0;
                timmob = timmob * Data.Q / z.Masses_Utiles.Sum();
                m_Timmob_n = m_Timmob_n + timmob;
            }
            // Day idle time is what is left of the yearly idle time, floored at zero.
            m_Timmob_j = Math.Max(0, m_Timmob - m_Timmob_n);
        }
        #endregion

        #region Calcul de l'énergie mobile
        /// <summary>
        /// Force en fonction de la charge
        /// </summary>
        double Calcul_F(double X) {
            // Load carried at load fraction X (0 to 1): the base term m_P plus X times the rated
            // load.
            return m_P + (X * Data.Q);
        }
        /// <summary>
        /// Energy of a downward trip over distance Z, as three phases each floored at zero:
        /// acceleration over v²/(2a), constant speed over Z − v²/a, and braking over v²/(2a). A
        /// phase whose net energy is negative contributes nothing.
        /// </summary>
        double Calcul_Emoybas(double X, double Z) {
            double v2 = Data.V * Data.V;
            double F = Calcul_F(X);
            return Math.Max(0, ((m_G + F) * m_Cf * v2 / (2 * m_a))
            + ((m_G - F) * m_g * v2 / (2 * m_a))
            + (m_G + F + m_Mi) * v2 / 2) + Math.Max(0, ((m_G + F) * m_Cf * (Z - (v2 / m_a)))
            + ((m_G - F) * m_g * (Z - (v2 / m_a)))) + Math.Max(0, ((m_G + F) * m_Cf * v2 / (2 * m_a))
            + ((m_G - F) * m_g * v2 / (2 * m_a)) - (m_G + F + m_Mi) * v2 / 2);
        }
        /// <summary>
        /// Same three phases as Calcul_Emoybas for an upward trip, but with the gravity term (G −
        /// F)·g subtracted instead of added.
        /// </summary>
        double Calcul_Emoyhaut(double X, double Z) {
            double v2 = Data.V * Data.V;
            double F = Calcul_F(X);
            return Math.Max(0, ((m_G + F) * m_Cf * v2 / (2 * m_a))
            - ((m_G - F) * m_g * v2 / (2 * m_a))
            + ((m_G + F + m_Mi) * v2 / 2)) + Math.Max(0, ((m_G + F) * m_Cf * (Z - (v2 / m_a)))
            - ((m_G - F) * m_g * (Z - (v2 / m_a))))
            + Math.Max(0, ((m_G + F) * m_Cf * v2 / (2 * m_a))
            - ((m_G - F) * m_g * v2 / (2 * m_a))
            - (m_G + F + m_Mi) * v2 / 2);
        }

        /// <summary>
        /// Calcul de l'Energie journalière en cabine mobile  (Wh /j)
        /// </summary>
        double Calcul_Emoy() {
            // Sums the up and down energies over the five load fractions, weighted by
            // Calcul_Spectre_Charge, for a trip of m_Ch × H, and divides by the efficiency m_rg.
            // The last fraction has weight 0, so only four of them contribute.
            double Emoy = 0;
            double[] xsupinf = new double[] { 0, 0.25, 0.5, 0.75, 1 };
            for (int j = 0; j < xsupinf.Length; j++) {
                Emoy += (((Calcul_Spectre_Charge(E_Direction.Haut, xsupinf[j]) * Calcul_Emoyhaut(xsupinf[j], m_Ch * Data.H)) + (Calcul_Spectre_Charge(E_Direction.Bas, xsupinf[j]) * Calcul_Emoybas(xsupinf[j], m_Ch * Data.H))) / m_rg);
            }

            return Emoy;
        }
        #endregion

        #region Calcul de l'Energie mobile

        /// <summary>
        /// The power step depends on the rated load: up to 630 gives 140, up to 1275 gives 210, and
        /// above that gives 280.
        /// </summary>
        void Calcul_Pec(double Q) {
            if (0 <= Q && Q <= 630) {
                m_Pec = 140;
            } else if (630 < Q && Q <= 1275) {
                m_Pec = 210;
            } else {
                m_Pec = 280;
            }
        }
        #endregion

        #region Calcul de l'Energie sur la conso finale

        /// <summary>
        /// Builds hourly shares over the simulation length. m_U is each hour's usage summed over
        /// zones, weighted by Q over each zone's mass. m_Fmob normalises it to sum to 1. m_Fimob
        /// derives the idle share from m_Tmobh, so the mobility calculation must run first.
        /// </summary>
        void Calcul_Puissance_Horaire() {
            int n = Cadenceur.Duree_Simul.Valeur;
            m_U = new double[n];
            m_Fmob = new double[n];
            m_Fimob = new double[n];

            for (int i = 0; i < n; i++) {
                foreach (var Zone in Data.ZonesConnect) {
                    m_U[i] = m_U[i] + Zone.Mob_Zones[i] * Data.Q / Zone.Masses_Utiles.Sum();
                }
            }
            double Uint = m_U.Sum();
            for (int i = 0; i < n; i++) {
                m_Fmob[i] = m_U[i] / Uint;
                // For m_Tmobh = 1, this gives (1/365 − Fmob[i]) / 23.
                m_Fimob[i] = (1 / (365 * m_Tmobh) - m_Fmob[i]) / ((24 / m_Tmobh) - 1);
            }
        }
        #endregion
        #endregion
        #region Membres privés
        // Params d'entrée
        double m_Cp;
        double m_Pti;
        double m_dP1;
        double m_T1;
        double m_dP2;
        double m_T2;
        double m_Pec;
        double m_Ndem;
        double m_a;
        double m_Ch;
        double m_rg;
        double m_alpha;
        double m_P;
        double m_G;
        double m_Mi;
        double m_Timmob;

        double m_Tmob;
        double m_Tmobh;
        double m_Timmob_j;
        double m_Timmob_n;
        double[] m_U;
        double m_X;
        double[] m_Fmob;
        double[] m_Fimob;
        double m_BVNB;
        double m_F;
        double m_Eti;
        double m_Etm;
        double m_Emoy;
        readonly COMETH_Data_Sortie_Ascenseur m_Data_Sortie_Ascenseur;
        #endregion

        #region Membres Publics
        /// <summary>
        /// The first hour computes every time-independent result once and publishes the yearly
        /// totals. Each hour, including the first, then spreads the yearly energies over hour i
        /// with the precomputed shares and shares the result between the output zones.
        /// </summary>
        public void Run() {
            int i = Cadenceur.T_Simul.Valeur;

            if (i == 0) {   // calcul sur les variables d'état qui ne dépendent pas du temps la première itération
                // The order matters: Pec feeds the standby power, Ndem feeds the mobility time,
                // and the mobility time feeds the idle times and the hourly shares.
                Calcul_Pec(Data.Q);
                Calcul_Nombre_Demarrages_Annuels();
                Calcul_Mobilite_Annuelle();
                Calcul_Immobilite_Annuelle();
                Calcul_Immobilite_Jour_Nuit();
                Calcul_Veille();
                Calcul_Puissance_Horaire();
                m_Emoy = Calcul_Emoy();
                // Each start counts half of the combined up-and-down average energy. The door
                // energy is added per start, and the standby power is added over the moving time.
                m_Etm = m_Emoy * m_Corr_EmobCab * m_Ndem / 2 + m_Eporte * m_Ndem + m_Pti * m_Tmob;
                // Idle energy for day and night separately. The base power Pti − dP1 − dP2 always
                // applies. dP1 is weighted by min(1, T1 / average idle period) and dP2 by min(1,
                // (T1 + T2) / average idle period). The day period is Timmob_j / Ndem and the
                // night period is Timmob_n / 365. With the default dP1 = dP2 = 0, this reduces to
                // Pti × (Timmob_j + Timmob_n).
                m_Eti = ((Math.Min(1, (m_T1 / (m_Timmob_j / m_Ndem))) * m_dP1 + Math.Min(1, ((m_T1 + m_T2) / (m_Timmob_j / m_Ndem))) * m_dP2 + (m_Pti - m_dP1 - m_dP2))) * m_Timmob_j + ((Math.Min(1, (m_T1 / (m_Timmob_n / 365))) * m_dP1 + Math.Min(1, ((m_T1 + m_T2) / (m_Timmob_n / 365))) * m_dP2 + (m_Pti - m_dP1 - m_dP2))) * m_Timmob_n;
                m_Data_Sortie_Ascenseur.O_Emoy = m_JtoWh * m_Emoy;
                m_Data_Sortie_Ascenseur.O_Etm = m_JtoWh * m_Etm;
                m_Data_Sortie_Ascenseur.O_Eti = m_JtoWh * m_Eti;
                m_Data_Sortie_Ascenseur.O_Etot = m_Data_Sortie_Ascenseur.O_Etm + m_Data_Sortie_Ascenseur.O_Eti;
                m_Data_Sortie_Ascenseur.O_Ndem = m_Ndem;
                m_Data_Sortie_Ascenseur.O_Tmobh = m_Tmobh;
            }
            // Hour i's consumption is its idle share of Eti plus its moving share of Etm.
            m_Data_Sortie_Ascenseur.O_Pcab[i] = m_JtoWh * (m_Fimob[i] * m_Eti + m_Fmob[i] * m_Etm);
            double ms = Data.ZonesConnect.Select(n => n.Masses_Utiles.Sum()).Sum();
            foreach (var zone_sortie in Data_Sortie_Zone) {
                var zone_connect = Data.ZonesConnect.Single(n => n.Index == zone_sortie.Index);
                // Each output zone gets a share in proportion to its connected zone's mass. For
                // masses of 300 and 100, the shares are 75% and 25%. Single throws if an output
                // zone's index matches no connected zone or more than one.
                zone_sortie.O_Pcab[i] += m_Data_Sortie_Ascenseur.O_Pcab[i] * zone_connect.Masses_Utiles.Sum() / ms;
            }
        }
        #endregion
    }
    /// <summary>
    /// Collection de Ascenseurs
    /// </summary>
    public class COMETH_Ascenseur_Collection : COMETH_Collection_Base<COMETH_Ascenseur> {
    }

    public class Zone_Connect : COMETH_Data_Input_Base {
        public Zone_Connect() { }
        public double NbMaxOccupant { get; set; }
        public double Bv { get; set; }
        public List<double> Masses_Utiles { get; set; }
        public double[] Mob_Zones { get; set; }
        public double Azone { get; set; }
        public bool IsResidentiel { get; set; }
    }
}
