/*
 * Computes, hour by hour, the electric power of a parking's lighting and ventilation fans, and
 * sums both over the simulation. The constructor copies the input description, filling defaults
 * where the flags ask for them. It then builds the hourly profiles and the geometry constants
 * once. It also picks a fan power strategy from the parking type, the usage and the regulation
 * flag. Per-hour handlers are attached to the clock's end-of-hour event: fan power first, then the
 * open and dimmed flags, then lighting power, then writing the hourly outputs. A finalization
 * handler stores the yearly totals.
 */
#region

using System;
using COMETH.Data;
using RT2012.Extensions;
using System.Linq;
using COMETH.Data.Sortie.Data_Parking;

#endregion

namespace COMETH.Moteur.Gen.Parking
{
    /// <summary>
    /// Classe interne au moteur regroupant les caracteristiques d'un parking
    /// </summary>
    public class COMETH_Parking : COMETH_Objet
    {

        /// <summary>
        /// Signature of the fan power strategies. The constructor picks one, and `Calcul_Pvent`
        /// calls it every hour; each strategy sets `m_Pvent`.
        /// </summary>
        private delegate void Calcul_Consommation_Horaire_Ventilateur();
        private Calcul_Consommation_Horaire_Ventilateur m_Calcul_Pvent;

        /// <summary>
        /// Fixed coefficients, used only in the geometry and required airflow formulas.
        /// </summary>
        private double m_Effvent = 0.5;
        private double m_CCOlim = 0.00005;
        private double m_ProdCOveh = 0.35;
        private int m_Rutil = 1;
        private double m_Dfix = 0.01;
        private int m_Vmoy = 10000;
        private int m_Rl = 2;
        private double m_Spl = 12;

        private E_Type_Parking m_Type_Parking;
        private double m_Pec_ins;
        private int[] m_PlagOse;
        private int[] m_PlagOwe;
        private int[] m_PlagDse;
        private int[] m_PlagDwe;
        private int m_Ex;
        private E_Typologie_Parking m_Type_Usage;
        private int m_Net;
        private int m_Npl;
        private double m_Dvent1;
        private double m_Dvent2;
        private double m_Pvent1;
        private double m_Pvent2;
        private double m_Pvent600;
        private int m_Reg;
        private COMETH_Data_Sortie_Parking m_Data_Sortie_Parking;

        /// <summary>
        /// `m_Fh` and `m_Rmvtpl` hold 24 values each, indexed by legal hour 0 to 23. They are
        /// filled once in the constructor.
        /// </summary>
        private double[] m_Fh;
        private double m_ProdCO;
        private double m_Dreq;
        private double m_Nveh;
        private double[] m_Rmvtpl;
        private double m_Dtraj;
        private double m_Lmoytraj;
        private double m_Dmvmvt;
        private double m_Larg;
        private double m_Long;
        private double m_Peri;

        /// <summary>
        /// One flag per day of the year, read at index `Jour_annee` minus 1; the value 1 marks an
        /// open day. `Copy` replaces it.
        /// </summary>
        private int[] m_NbjO = new int[365];
        /// <summary>
        /// `m_Ouv` and `m_Det` are 0/1 flags recomputed every hour. `m_TauDet` is the fraction of
        /// installed lighting power kept in a dimmed hour.
        /// </summary>
        private int m_Ouv = 0;
        private int m_Det = 0;
        private double m_TauDet = 0.2;
        /// <summary>
        /// `m_Pec_app` and `m_Pvent` hold the current hour's power. `m_Eec` sums the raw lighting
        /// power. `m_Event` sums fan power already divided by 1000.
        /// </summary>
        private double m_Pec_app = 0.0;
        private double m_Eec = 0.0;
        private double m_Pvent = 0.0;
        private double m_Event = 0.0;

        public COMETH_Parking(NORBEMEX_Parking aParking, COMETH_Data_Sortie_Parking aDataSortieParking)
        {
            // Must run first: the profile, constant and strategy steps below read the fields it
            // sets.
            Copy(aParking);

            m_Data_Sortie_Parking = aDataSortieParking;

            m_Fh = new double[24];
            m_Rmvtpl = new double[24];

            Calcul_Fh(aParking.Type_Parking);
            // Throws `NotSupportedException` for a usage other than office, commerce or housing,
            // which aborts construction.
            Calcul_Rmvtpl(m_Type_Usage);
            Calcul_Constantes();

            // An exterior or unventilated parking gets zero fan power. An interior office or
            // commerce parking gets the airflow-based strategy. Interior housing gets the
            // regulated strategy when `Reg` is 1 and the constant one when it is 0. Any other
            // combination gets zero.
            if (m_Type_Parking == E_Type_Parking.Exterieur || !aParking.IsVent)
            {
                m_Calcul_Pvent = new Calcul_Consommation_Horaire_Ventilateur(Calcul_Pvent_Nul);
            }
            else
            {
                if (m_Type_Parking == E_Type_Parking.Interieur && (m_Type_Usage == E_Typologie_Parking.Bureau || m_Type_Usage == E_Typologie_Parking.Commerce))
                    m_Calcul_Pvent = new Calcul_Consommation_Horaire_Ventilateur(Calcul_Pvent_Parking_Ferme_Hors_Habitat);
                else if (m_Type_Parking == E_Type_Parking.Interieur && m_Type_Usage == E_Typologie_Parking.Habitat && m_Reg == 1)
                    m_Calcul_Pvent = new Calcul_Consommation_Horaire_Ventilateur(Calcul_Pvent_Parking_Ferme_Habitat_Regule);
                else if (m_Type_Parking == E_Type_Parking.Interieur && m_Type_Usage == E_Typologie_Parking.Habitat && m_Reg == 0)
                    m_Calcul_Pvent = new Calcul_Consommation_Horaire_Ventilateur(Calcul_Pvent_Parking_Ferme_Habitat_Non_Regule);
                else
                {
                    m_Calcul_Pvent = new Calcul_Consommation_Horaire_Ventilateur(Calcul_Pvent_Nul);
                }
            }

            if (m_Calcul_Pvent != null)
                Cadenceur.OnEndHour += Calcul_Pvent;
            else// La ventilation n'a pas lieu et on peut donc directement calculer la conso annuelle pour les ventilateurs 
                m_Event = 8760 * m_Pvent / 1000;
            // The standard event calls handlers in the order they were added.
            // `Calcul_Appel_Puissance_Horaire` therefore sees the `m_Ouv` and `m_Det` values of
            // the same hour, and `Injecte_Data_Sortie` sees both powers of that hour.
            Cadenceur.OnEndHour += Calcul_Ouverture_Parking;
            Cadenceur.OnEndHour += Calcul_Mode_Regulation_Eclairage;
            Cadenceur.OnEndHour += Calcul_Appel_Puissance_Horaire;

            Cadenceur.OnEndHour += Injecte_Data_Sortie;
            Cadenceur.OnFinalization += Injecte_Data_Sortie_Final;
        }

        public void Copy(NORBEMEX_Parking aParking)
        {
            Index = aParking.Index;
            m_Type_Parking = aParking.Type_Parking;
            m_Ex = aParking.Ex;
            m_NbjO = aParking.NbjO;
            m_Pec_ins = aParking.Pec_ins;
            m_PlagDse = aParking.PlagDse;
            m_PlagDwe = aParking.PlagDwe;
            m_PlagOse = aParking.PlagOse;
            m_PlagOwe = aParking.PlagOwe;
            m_Type_Usage = aParking.Type_Usage;
            m_Net = aParking.Net;
            m_Npl = (int)aParking.Npl;
            m_Dvent1 = aParking.Dvent1;
            m_Dvent2 = aParking.Dvent2;
            m_Pvent1 = aParking.Pvent1;
            m_Pvent2 = aParking.Pvent2;
            m_Pvent600 = aParking.Pvent600;
            m_Reg = aParking.Reg;

            // Si les données sont définies par défaut, on calcule
            if (aParking.IsParamEclJoDefaut)
            {
                // By default every one of the 365 days is open.
                m_NbjO = Enumerable.Range(0, 365).Select(n => 1).ToArray();
            }

            if (aParking.IsParamEclHoDefaut)
            {
                // The range is treated as start inclusive and end exclusive, so {0, 25} covers
                // every legal hour from 0 to 23.
                m_PlagOse = new int[] { 00, 25 };
                m_PlagOwe = new int[] { 00, 25 };
            }
            if (aParking.IsParamEclHdDefaut)
            {
                // A null range leaves `m_Det` at 0 in `Calcul_Det`, so no hour is dimmed.
                m_PlagDse = null;
                m_PlagDwe = null;
            }

            if (aParking.IsParamEclPuisDefaut)
            {
                if (m_Type_Parking == E_Type_Parking.Interieur)
                {
                    // The product is integer arithmetic: with `Npl` = 100 and `Net` = 2 the
                    // installed power is 3200, or 1600 for an exterior parking.
                    m_Pec_ins = m_Npl * m_Net * 16;
                }
                else if (m_Type_Parking == E_Type_Parking.Exterieur)
                {
                    m_Pec_ins = m_Npl * m_Net * 8;
                }
                else
                {
                    // Reached only when default lighting power is asked for and the type is
                    // neither interior nor exterior.
                    throw new COMETH.SimulationException("Type parking non reconnu");
                }
            }

            // With `Npl` = 100 and `Net` = 2, the ventilation defaults are: `Dvent2` 180000,
            // `Dvent1` 90000, `Pvent2` 8000 and `Pvent1` 1000.
            if (m_Type_Parking == E_Type_Parking.Interieur && aParking.IsVent)
            {
                if (aParking.IsParamVentilationDefaut)
                {
                    m_Dvent2 = 900 * m_Npl * m_Net;
                    m_Dvent1 = 450 * m_Npl * m_Net;
                    m_Pvent2 = 40 * m_Npl * m_Net;
                    m_Pvent1 = 5 * m_Npl * m_Net;
                }
                if (aParking.IsParamVentilationHabDefaut)
                {
                    m_Pvent600 = 40;
                }
            }
        }

        private void Calcul_Fh(E_Type_Parking typeParking)
        {
            // An interior parking gets factor 1 at every hour.
            if (typeParking == E_Type_Parking.Interieur)
            {
                for (int i = 0; i < 24; ++i)
                {
                    m_Fh[i] = 1;
                }
            }
            else
            {
                for (int i = 0; i < 24; ++i)
                {
                    // Exterior profile: 1 at hours 0 to 6 and 23, 0 at hours 10 to 16, and the
                    // switch values for hours 7 to 9 and 17 to 22.
                    if (i < 7 || i == 23) m_Fh[i] = 1;
                    else if (i >= 10 && i <= 16) m_Fh[i] = 0;
                    else
                    {
                        switch (i)
                        {
                            case 7:
                                m_Fh[i] = 0.79;
                                break;
                            case 8:
                                m_Fh[i] = 0.48;
                                break;
                            case 9:
                                m_Fh[i] = 0.15;
                                break;
                            case 17:
                                m_Fh[i] = 0.03;
                                break;
                            case 18:
                                m_Fh[i] = 0.20;
                                break;
                            case 19:
                                m_Fh[i] = 0.36;
                                break;
                            case 20:
                                m_Fh[i] = 0.50;
                                break;
                            case 21:
                                m_Fh[i] = 0.65;
                                break;
                            case 22:
                                m_Fh[i] = 0.84;
                                break;
                            default:
                                break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Movement rate per place for each hour. Office hours are 0.3077 at 8 to 10, 16 and 17,
        /// and 0.1538 at 11, 13 and 14. Commerce is 0.5556 at 8 to 19 and 0.2778 at 7, 20 and 21.
        /// Housing is 0.1905 at 7 to 9 and 16 to 18, and 0.0952 at 10 to 15 and 19 to 21. Every
        /// other hour is 0.
        /// </summary>
        private void Calcul_Rmvtpl(E_Typologie_Parking type_usage)
        {
            if (type_usage == E_Typologie_Parking.Bureau)
            {
                for (int i = 0; i < 24; ++i)
                {
                    if ((i >= 0 && i <= 7) || (i >= 18 && i <= 23) || i == 12 || i == 15) m_Rmvtpl[i] = 0.0;
                    else if ((i >= 8 && i <= 10) || i == 16 || i == 17) m_Rmvtpl[i] = 0.3077;
                    else m_Rmvtpl[i] = 0.1538;
                }
            }
            else if (type_usage == E_Typologie_Parking.Commerce)
            {
                for (int i = 0; i < 24; ++i)
                {
                    if (i <= 6 || i == 22 || i == 23) m_Rmvtpl[i] = 0.0;
                    else if (i >= 8 && i <= 19) m_Rmvtpl[i] = 0.5556;
                    else m_Rmvtpl[i] = 0.2778;
                }
            }
            else if (type_usage == E_Typologie_Parking.Habitat)
            {
                for (int i = 0; i < 24; ++i)
                {
                    if ((i >= 0 && i <= 6) || i == 22 || i == 23) m_Rmvtpl[i] = 0.0;
                    else if ((i >= 7 && i <= 9) || (i >= 16 && i <= 18)) m_Rmvtpl[i] = 0.1905;
                    else m_Rmvtpl[i] = 0.0952;
                }
            }
            else
                throw new NotSupportedException("Type d'usage non supporté");
        }

        private void Calcul_Constantes()
        {
            // Example with `Npl` = 100 and `Net` = 2: width sqrt(1200/4) ≈ 17.32, length 34.64,
            // perimeter 103.92. Mean path is 103.92 × 0.25 × 3 ≈ 77.94, path duration ≈ 0.0078,
            // and `m_Dmvmvt` ≈ 0.0178. The division is in double, so a zero `Net` gives infinity,
            // not an exception.
            m_Larg = Math.Sqrt((m_Spl * m_Npl) / (m_Net * m_Rl));
            m_Long = m_Rl * m_Larg;
            m_Peri = 2 * (m_Long + m_Larg);
            m_Lmoytraj = m_Peri * 0.25 * (m_Net + 1);
            m_Dtraj = m_Lmoytraj / m_Vmoy;
            m_Dmvmvt = m_Dfix + m_Dtraj;
        }

        private void Calcul_Ouverture_Parking(object sender, EventArgs e)
        {
            Calcul_Ouv();
        }

        /// <summary>
        /// Resets to closed, then opens only on an open day whose legal hour falls in the range for
        /// that kind of day.
        /// </summary>
        private void Calcul_Ouv()
        {
            m_Ouv = 0;
            // Requires `Jour_annee` to be between 1 and the length of `m_NbjO`.
            if (m_NbjO[Cadenceur.Jour_annee.Valeur - 1] == 1)
            {
                // Days before Saturday use the weekday range. Otherwise, including a weekday whose
                // weekday range is null, the weekend range applies. If that range is null too, the
                // parking stays closed.
                if (Cadenceur.Jsem.Valeur < RT_Jour.Samedi && m_PlagOse != null)
                {
                    int heureLegale = Cadenceur.Heure_Legal.Valeur;
                    if (m_PlagOse[0] <= heureLegale && heureLegale < m_PlagOse[1])
                    {
                        m_Ouv = 1;
                    }
                    else
                    {
                        m_Ouv = 0;
                    }
                }
                else if (m_PlagOwe != null)
                {
                    int heureLegale = Cadenceur.Heure_Legal.Valeur;
                    if (m_PlagOwe[0] <= heureLegale && heureLegale < m_PlagOwe[1])
                    {
                        m_Ouv = 1;
                    }
                    else
                    {
                        m_Ouv = 0;
                    }
                }
            }
        }

        private void Calcul_Mode_Regulation_Eclairage(object sender, EventArgs e)
        {
            Calcul_Det();
        }

        private void Calcul_Det()
        {
            // Dimming is off unless the current hour falls in one of the dimming ranges for that
            // kind of day.
            m_Det = 0;
            if (m_NbjO[Cadenceur.Jour_annee.Valeur - 1] == 1)
            {
                if (Cadenceur.Jsem.Valeur < RT_Jour.Samedi && m_PlagDse != null)
                {
                    int heureLegale = Cadenceur.Heure_Legal.Valeur;

                    // The array is read as consecutive start/end pairs, each end exclusive. An odd
                    // trailing element is ignored, and the first match ends the search.
                    for (int i = 0; i < m_PlagDse.Length / 2; ++i)
                    {
                        if (m_PlagDse[2 * i] <= heureLegale && heureLegale < m_PlagDse[2 * i + 1])
                        {
                            m_Det = 1;
                            break;
                        }
                    }
                }
                else if (m_PlagDwe != null)
                {
                    int heureLegale = Cadenceur.Heure_Legal.Valeur;
                    for (int i = 0; i < m_PlagDwe.Length / 2; ++i)
                    {
                        if (m_PlagDwe[2 * i] <= heureLegale && heureLegale < m_PlagDwe[2 * i + 1])
                        {
                            m_Det = 1;
                            break;
                        }
                    }
                }
            }
        }

        private void Calcul_Pec_app()
        {
            int heureLegale = Cadenceur.Heure_Legal.Valeur;

            // Open hour: installed power × hour factor × (1, or `m_TauDet` when dimmed). Closed
            // hour: installed power × `m_Ex`. Example with 3200: open, factor 1 and dimmed gives
            // 640; closed with `m_Ex` = 1 gives 3200; closed with `m_Ex` = 0 gives 0.
            m_Pec_app = m_Pec_ins * (m_Ouv * m_Fh[heureLegale] * (1 - m_Det + m_Det * m_TauDet) + (1 - m_Ouv) * m_Ex);

            // Summed raw; the division by 1000 happens only at finalization.
            m_Eec += m_Pec_app;
        }

        /// <summary>
        /// Appel horaire de la puissance horaire appelée par les luminaires
        /// </summary>
        private void Calcul_Appel_Puissance_Horaire(object sender, EventArgs e)
        {
            Calcul_Pec_app();
        }

        private void Calcul_Besoin_Debit_Horaire_Ventilation()
        {
            // On a closed day the required airflow is 0. `m_Nveh` and `m_ProdCO` then keep their
            // previous values.
            if (m_NbjO[Cadenceur.Jour_annee.Valeur - 1] == 1)
            {
                int heureLegale = Cadenceur.Heure_Legal.Valeur;
                m_Nveh = m_Npl * m_Rutil * m_Rmvtpl[heureLegale];
                m_ProdCO = m_ProdCOveh * m_Nveh * m_Dmvmvt;
                // Example with `Npl` = 100, rate 0.3077 and `m_Dmvmvt` 0.0178: 30.77 vehicles, CO
                // 0.35 × 30.77 × 0.0178 ≈ 0.1917, and airflow 0.1917 / 0.000025 ≈ 7668.
                m_Dreq = m_ProdCO / (m_CCOlim * m_Effvent);
            }
            else m_Dreq = 0.0;
        }

        private void Calcul_Pvent_Parking_Ferme_Hors_Habitat()
        {
            Calcul_Besoin_Debit_Horaire_Ventilation();

            // No airflow demand means the fans draw nothing this hour.
            if (m_Dreq == 0)
            {
                m_Pvent = 0;
            }
            else
            {
                // Below `Dvent1` the power scales with the low-speed ratio, otherwise with the
                // high-speed ratio. With the defaults above, 7668 < 90000, so power is 7668 × 1000
                // / 90000 ≈ 85.2.
                if (Dvent1 > m_Dreq)
                    m_Pvent = m_Dreq * m_Pvent1 / m_Dvent1;
                else
                    m_Pvent = m_Dreq * m_Pvent2 / m_Dvent2;
            }
        }

        /// <summary>
        /// Appel horaire de la puissance horaire appelée par les ventilateurs (qui vaut 0 pour les parkings ouverts)
        /// </summary>
        private void Calcul_Pvent(object sender, EventArgs e)
        {
            // The chosen strategy sets `m_Pvent` for this hour, and the hour's value is added to
            // the yearly total divided by 1000.
            m_Calcul_Pvent.Invoke();
            m_Event += m_Pvent / 1000;
        }


        private void Calcul_Pvent_Parking_Ferme_Habitat_Regule()
        {
            int jour_annee = Cadenceur.Jour_annee.Valeur;
            int heureLegale = Cadenceur.Heure_Legal.Valeur;

            // On an open day, fan power follows the hourly movement rate. With `Pvent600` 40,
            // `Npl` 100 and rate 0.1905, that gives 762.
            if (m_NbjO[jour_annee - 1] == 1)
                m_Pvent = m_Pvent600 * m_Npl * m_Rutil * m_Rmvtpl[heureLegale];
            else
                m_Pvent = 0;
        }

        private void Calcul_Pvent_Parking_Ferme_Habitat_Non_Regule()
        {
            // Ignores the day flags and the hour, so the same power is drawn every hour: 40 × 100
            // = 4000 with the values above.
            m_Pvent = m_Pvent600 * m_Npl * m_Rutil;
        }

        private void Calcul_Pvent_Nul()
        {
            m_Pvent = 0;
        }
        #region Calcul des sorties

        /// <summary>
        /// Injecte les valeurs horaires de sortie du parking
        /// </summary>
        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            // Writes at the current time-step index, so the output arrays must hold every step of
            // the simulation.
            int pasTempCourant = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Parking.O_Pec_app[pasTempCourant] = m_Pec_app;
            m_Data_Sortie_Parking.O_Pvent[pasTempCourant] = m_Pvent;
        }

        private void Injecte_Data_Sortie_Final(object sender, EventArgs e)
        {
            // The lighting total is divided here. The fan total was divided hour by hour, so it is
            // stored as is.
            m_Data_Sortie_Parking.O_Eec = m_Eec / 1000;
            m_Data_Sortie_Parking.O_Event = m_Event;
        }

        #endregion

        #region Accesseurs, mutateurs

        public E_Type_Parking Type_Parking
        {
            get { return m_Type_Parking; }
            set { m_Type_Parking = value; }
        }

        public int[] NbjO
        {
            get { return m_NbjO; }
            set { m_NbjO = value; }
        }

        public double Pec_ins
        {
            get { return m_Pec_ins; }
            set { m_Pec_ins = value; }
        }

        public int[] PlagOse
        {
            get { return m_PlagOse; }
            set { m_PlagOse = value; }
        }

        public int[] PlagOwe
        {
            get { return m_PlagOwe; }
            set { m_PlagOwe = value; }
        }
        public int[] PlagDse
        {
            get { return m_PlagDse; }
            set { m_PlagDse = value; }
        }
        public int[] PlagDwe
        {
            get { return m_PlagDwe; }
            set { m_PlagDwe = value; }
        }
        public int Ex
        {
            get { return m_Ex; }
            set { m_Ex = value; }
        }

        public E_Typologie_Parking Type_Usage
        {
            get { return m_Type_Usage; }
            set { m_Type_Usage = value; }
        }       
        public int Net
        {
            get { return m_Net; }
            set { m_Net = value; }
        }
        /// <summary>
        /// Setting this after construction changes the hourly airflow and housing fan power. It
        /// does not change the default powers, geometry constants, profiles or strategy, which were
        /// fixed in the constructor.
        /// </summary>
        public int Npl
        {
            get { return m_Npl; }
            set { m_Npl = value; }
        }
        public double Dvent1
        {
            get { return m_Dvent1; }
            set { m_Dvent1 = value; }
        }
        public double Dvent2
        {
            get { return m_Dvent2; }
            set { m_Dvent2 = value; }
        }
        public double Pvent1
        {
            get { return m_Pvent1; }
            set { m_Pvent1 = value; }
        }
        public double Pvent2
        {
            get { return m_Pvent2; }
            set { m_Pvent2 = value; }
        }        
        public double Pvent600
        {
            get { return m_Pvent600; }
            set { m_Pvent600 = value; }
        }
        public int Reg
        {
            get { return m_Reg; }
            set { m_Reg = value; }
        }
        #endregion Accesseurs, mutateurs
    }

}
