/*
 * Simulates one parking's hourly lighting and ventilation power. The constructor copies the input
 * settings and replaces them with defaults where the input's default flags are set. It then builds
 * the 24-hour lighting and vehicle-movement profiles and the geometric trip constants, and binds
 * one ventilation routine to a delegate according to parking type, usage and regulation. Each Run
 * call reads the current day, weekday and hour from the shared Cadenceur. It computes ventilation,
 * then the opening state, then the dimming state, then lighting power, and stores both powers in
 * the output arrays at the current simulation step.
 */
using RE2020.Core;
using RE2020.Core.Exceptions;
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    internal class COMETH_Parking : COMETH_Objet
    {
        /// <summary>
        /// Signature of the ventilation routines; each one writes its result to m_Wvent_parking
        /// instead of returning it.
        /// </summary>
        private delegate void Calcul_Consommation_Horaire_Ventilateur();
        private double m_Effvent = 0.5;
        private double m_CCOlim = 0.00005;
        private double m_ProdCOveh = 0.35;
        private int m_Rutil = 1;
        private double m_Dfix = 0.01;
        private int m_Vmoy = 10000;
        private int m_Rl = 2;
        private double m_Spl = 12.0;
        /// <summary>
        /// One flag per day of the year, read at Jour_annee - 1; a value of 1 marks the day as in
        /// use, and a Jour_annee outside 1 to 365 throws IndexOutOfRangeException.
        /// </summary>
        private int[] m_NbjO = new int[365];
        private double m_TauDet = 0.2;
        /// <summary>
        /// Bound once in the constructor and called on every Run through Calcul_Wvent_parking.
        /// </summary>
        private COMETH_Parking.Calcul_Consommation_Horaire_Ventilateur m_Calcul_Wvent_parking;
        private E_Type_Parking m_Type_Parking;
        private double m_Pec_ins;
        /// <summary>
        /// Opening hours as a [start, end) pair of legal hours, with se for weekdays and we for
        /// weekends.
        /// </summary>
        private int[] m_PlagOse;
        private int[] m_PlagOwe;
        /// <summary>
        /// Dimming hour ranges, read as consecutive [start, end) pairs; null means no dimming for
        /// that kind of day.
        /// </summary>
        private int[] m_PlagDse;
        private int[] m_PlagDwe;
        private int m_Ex;
        private E_Typologie_Parking m_Type_Usage;
        private int m_Net;
        private double m_Npl;
        private double m_Dvent1;
        private double m_Dvent2;
        private double m_Pvent1;
        private double m_Pvent2;
        private double m_Pvent600;
        private int m_Reg;
        public COMETH_Data_Sortie_Parking m_Data_Sortie_Parking;
        private int m_Ouv;
        private int m_Det;
        /// <summary>
        /// 24 hourly lighting factors, indexed by legal hour.
        /// </summary>
        private double[] m_Fh;
        private double m_Wecl_parking;
        /// <summary>
        /// Running sum of every hourly lighting power computed by this instance.
        /// </summary>
        private double m_Eec;
        private double m_Wvent_parking;
        private double m_ProdCO;
        private double m_Dreq;
        private double m_Nveh;
        /// <summary>
        /// 24 hourly shares of parking places in movement, indexed by legal hour.
        /// </summary>
        private double[] m_Rmvtpl;
        private double m_Dtraj;
        private double m_Lmoytraj;
        private double m_Dmvmvt;
        private double m_Larg;
        private double m_Long;
        private double m_Peri;

        internal NORBEMEX_Parking Entree_Parking { get; set; }

        /// <summary>
        /// Call order matters: Copy sets Entree_Parking, m_Npl and m_Type_Parking, which every
        /// later step reads. Calcul_Plages_Utilisation_Parking then overwrites copied values with
        /// defaults, and the profile arrays must be allocated before Calcul_Fh and Calcul_Rmvtpl
        /// fill them.
        /// </summary>
        public COMETH_Parking(NORBEMEX_Parking aParking, COMETH_Data_Sortie_Parking aDataSortieParking)
        {
            this.Copy(aParking);
            this.Calcul_Plages_Utilisation_Parking();
            this.m_Data_Sortie_Parking = aDataSortieParking;
            this.m_Fh = new double[24];
            this.m_Rmvtpl = new double[24];
            this.Calcul_Fh(aParking.Type_Parking);
            this.Calcul_Rmvtpl(this.m_Type_Usage);
            this.Calcul_Constantes();
            // Exterior parkings and parkings without ventilation get zero power; a Habitat parking
            // with a Reg other than 0 or 1 also falls to the zero routine in the last branch.
            if (this.m_Type_Parking == E_Type_Parking.Exterieur || !aParking.IsVent)
                this.m_Calcul_Wvent_parking = new COMETH_Parking.Calcul_Consommation_Horaire_Ventilateur(this.Calcul_Pvent_Nul);
            else if (this.m_Type_Parking == E_Type_Parking.Interieur && (this.m_Type_Usage == E_Typologie_Parking.Bureau || this.m_Type_Usage == E_Typologie_Parking.Commerce))
                this.m_Calcul_Wvent_parking = new COMETH_Parking.Calcul_Consommation_Horaire_Ventilateur(this.Calcul_Pvent_Parking_Ferme_Hors_Habitat);
            else if (this.m_Type_Parking == E_Type_Parking.Interieur && this.m_Type_Usage == E_Typologie_Parking.Habitat && this.m_Reg == 1)
                this.m_Calcul_Wvent_parking = new COMETH_Parking.Calcul_Consommation_Horaire_Ventilateur(this.Calcul_Pvent_Parking_Ferme_Habitat_Regule);
            else if (this.m_Type_Parking == E_Type_Parking.Interieur && this.m_Type_Usage == E_Typologie_Parking.Habitat && this.m_Reg == 0)
                this.m_Calcul_Wvent_parking = new COMETH_Parking.Calcul_Consommation_Horaire_Ventilateur(this.Calcul_Pvent_Parking_Ferme_Habitat_Non_Regule);
            else
                this.m_Calcul_Wvent_parking = new COMETH_Parking.Calcul_Consommation_Horaire_Ventilateur(this.Calcul_Pvent_Nul);
        }

        /// <summary>
        /// Keeps the input object for later reads of its flags and usage; arrays such as PlagDse
        /// are shared by reference with the input, not copied.
        /// </summary>
        public void Copy(NORBEMEX_Parking aParking)
        {
            this.Entree_Parking = aParking;
            this.gh = aParking.Index;
            this.m_Type_Parking = aParking.Type_Parking;
            this.m_Ex = aParking.Ex;
            this.m_Pec_ins = aParking.Pec_ins;
            this.m_PlagDse = aParking.PlagDse;
            this.m_PlagDwe = aParking.PlagDwe;
            this.m_Type_Usage = aParking.Type_Usage;
            this.m_Net = aParking.Net;
            this.m_Npl = aParking.Npl;
            this.m_Dvent1 = aParking.Dvent1;
            this.m_Dvent2 = aParking.Dvent2;
            this.m_Pvent1 = aParking.Pvent1;
            this.m_Pvent2 = aParking.Pvent2;
            this.m_Pvent600 = aParking.Pvent600;
            this.m_Reg = aParking.Reg;
        }

        /// <summary>
        /// Sets the open days and opening hours from the usage, then applies defaults for lighting
        /// hours, lighting power and ventilation where the input asks for them; any usage other
        /// than Habitat, Bureau or Commerce throws.
        /// </summary>
        private void Calcul_Plages_Utilisation_Parking()
        {
            if (this.Entree_Parking.Type_Usage == E_Typologie_Parking.Habitat)
            {
                this.m_NbjO = Enumerable.Range(0, 365).Select(n => 1).ToArray();
                // An end of 25 keeps every legal hour from 0 to 23 inside the range, so Habitat is
                // open around the clock.
                this.m_PlagOse = new int[2] { 0, 25 };
                this.m_PlagOwe = new int[2] { 0, 25 };
            }
            else if (this.Entree_Parking.Type_Usage == E_Typologie_Parking.Bureau)
            {
                this.m_NbjO = Enumerable.Range(0, 365).Select(n => 1).ToArray();
                int heureOuverture = 10;
                int heureFermeture = 20;
                this.m_PlagOse = new int[2] { heureOuverture, heureFermeture };
                // A {0, 0} range matches no hour, so Bureau parkings are never open at weekends.
                this.m_PlagOwe = new int[2];
            }
            else if (this.Entree_Parking.Type_Usage == E_Typologie_Parking.Commerce)
            {
                this.m_NbjO = Enumerable.Range(0, 365).Select(n => 1).ToArray();
                int heureOuverture = 8;
                int heureFermeture = 23;
                this.m_PlagOse = new int[2] { heureOuverture, heureFermeture };
                // Commerce uses the same range on Saturdays; Calcul_Ouverture_Parking closes it on
                // Sundays.
                this.m_PlagOwe = new int[2] { heureOuverture, heureFermeture };
            }
            else
                throw new Exception(string.Format("Usage {0} n'est pas pris en charge !", Entree_Parking.Type_Usage));
            if (this.Entree_Parking.IsParamEclHdDefaut)
            {
                // Null dimming ranges leave m_Det at 0 in Calcul_Mode_Regulation_Eclairage.
                this.m_PlagDse = null;
                this.m_PlagDwe = null;
            }
            if (this.Entree_Parking.IsParamEclPuisDefaut)
            {
                // Default installed power scales with place count: 100 places give 7500 inside and
                // 800 outside.
                if (this.m_Type_Parking == E_Type_Parking.Interieur)
                    this.m_Pec_ins = this.m_Npl * 75.0;
                else if (this.m_Type_Parking == E_Type_Parking.Exterieur)
                    this.m_Pec_ins = this.m_Npl * 8.0;
                else
                    throw new SimulationException("Type parking non reconnu");
            }
            // Ventilation defaults only matter for an interior ventilated parking, the only kind
            // that can be bound to a non-zero routine.
            if (this.m_Type_Parking != E_Type_Parking.Interieur || !this.Entree_Parking.IsVent)
                return;
            if (this.Entree_Parking.IsParamVentilationDefaut)
            {
                // Example for 100 places: flows of 90000 and 45000, powers of 4000 and 500.
                this.m_Dvent2 = 900.0 * this.m_Npl;
                this.m_Dvent1 = 450.0 * this.m_Npl;
                this.m_Pvent2 = 40.0 * this.m_Npl;
                this.m_Pvent1 = 5.0 * this.m_Npl;
            }
            if (!this.Entree_Parking.IsParamVentilationHabDefaut)
                return;
            this.m_Pvent600 = 40.0;
        }

        /// <summary>
        /// Interior parkings use a full factor every hour. Exterior ones use 1.0 from 0 to 6 and at
        /// 23, 0.0 from 10 to 16, and fixed intermediate factors at 7 to 9 and at 17 to 22.
        /// </summary>
        private void Calcul_Fh(E_Type_Parking typeParking)
        {
            if (typeParking == E_Type_Parking.Interieur)
            {
                for (int index = 0; index < 24; ++index)
                    this.m_Fh[index] = 1.0;
            }
            else
            {
                for (int index = 0; index < 24; ++index)
                {
                    if (index < 7 || index == 23)
                        this.m_Fh[index] = 1.0;
                    else if (10 <= index && index <= 16)
                        this.m_Fh[index] = 0.0;
                    else
                        this.m_Fh[index] = index == 7 ? 0.79 : (index == 8 ? 0.48 : (index == 9 ? 0.15 : (index == 17 ? 0.03 : (index == 18 ? 0.2 : (index == 19 ? 0.36 : (index == 20 ? 0.5 : (index == 21 ? 0.65 : (index == 22 ? 0.84 : 0.0))))))));
                }
            }
        }

        /// <summary>
        /// Fills the hourly movement shares per usage; the Bureau and Habitat shares sum to about
        /// 2.0 over the day and the Commerce shares to about 7.5.
        /// </summary>
        private void Calcul_Rmvtpl(E_Typologie_Parking type_usage)
        {
            if (type_usage == E_Typologie_Parking.Bureau)
            {
                for (int index = 0; index < 24; ++index)
                {
                    // Bureau: 0.3077 at hours 8 to 10, 16 and 17, 0.1538 at 11, 13 and 14, and
                    // zero otherwise, including 12 and 15.
                    if (0 <= index && index <= 7 || 18 <= index && index <= 23 || (index == 12 || index == 15))
                        this.m_Rmvtpl[index] = 0.0;
                    else if (8 <= index && index <= 10 || index == 16 || index == 17)
                        this.m_Rmvtpl[index] = 0.3077;
                    else
                        this.m_Rmvtpl[index] = 0.1538;
                }
            }
            else if (type_usage == E_Typologie_Parking.Commerce)
            {
                for (int index = 0; index < 24; ++index)
                {
                    // Commerce: 0.5556 from 8 to 19, 0.2778 at 7, 20 and 21, and zero otherwise.
                    if (index <= 6 || index == 22 || index == 23)
                        this.m_Rmvtpl[index] = 0.0;
                    else if (8 <= index && index <= 19)
                        this.m_Rmvtpl[index] = 0.5556;
                    else
                        this.m_Rmvtpl[index] = 0.2778;
                }
            }
            else if (type_usage == E_Typologie_Parking.Habitat)
            {
                for (int index = 0; index < 24; ++index)
                {
                    if (0 <= index && index <= 6 || index == 22 || index == 23)
                        this.m_Rmvtpl[index] = 0.0;
                    else
                        this.m_Rmvtpl[index] = 7 > index || index > 9 ? (16 > index || index > 18 ? 0.0952 : 0.1905) : 0.1905;
                }
            }
            else
                throw new NotSupportedException("Type d'usage non supporté");
        }

        /// <summary>
        /// Derives a rectangle of m_Spl per place, split over m_Net levels with a length-to-width
        /// ratio of m_Rl, then the mean trip length and the time of one movement. Example with 100
        /// places on 1 level: width sqrt(1200 / 2) = 24.49, length 48.99, perimeter 146.97, mean
        /// trip 146.97 * 0.25 * 2 = 73.48, trip time 73.48 / 10000 = 0.00735, movement duration
        /// 0.01 + 0.00735 = 0.01735.
        /// </summary>
        private void Calcul_Constantes()
        {
            // The divisor is an int product but the dividend is a double, so a zero m_Net yields
            // an infinite width rather than an exception.
            this.m_Larg = Math.Sqrt(this.m_Spl * this.m_Npl / (this.m_Net * this.m_Rl));
            this.m_Long = m_Rl * this.m_Larg;
            this.m_Peri = 2.0 * (this.m_Long + this.m_Larg);
            this.m_Lmoytraj = this.m_Peri * 0.25 * (this.m_Net + 1);
            this.m_Dtraj = this.m_Lmoytraj / m_Vmoy;
            this.m_Dmvmvt = this.m_Dfix + this.m_Dtraj;
        }

        /// <summary>
        /// Resets m_Ouv to 0 and sets it to 1 only on an in-use day whose legal hour lies inside
        /// the [start, end) opening range.
        /// </summary>
        private void Calcul_Ouverture_Parking()
        {
            this.m_Ouv = 0;
            if (this.m_NbjO[Cadenceur.Jour_annee.Valeur - 1] != 1)
                return;
            int heureLegale;
            // A weekday with a null PlagOse falls into the else branch and uses PlagOwe.
            if (this.Cadenceur.Jsem.Valeur < RT_Jour.Samedi && this.m_PlagOse != null)
            {
                heureLegale = this.Cadenceur.Heure_Legal.Valeur;
                if (this.m_PlagOse[0] <= heureLegale && heureLegale < this.m_PlagOse[1])
                    this.m_Ouv = 1;
                else
                    this.m_Ouv = 0;
            }
            else
            {
                if (this.m_PlagOwe == null)
                    return;
                heureLegale = this.Cadenceur.Heure_Legal.Valeur;
                if (this.Entree_Parking.Type_Usage == E_Typologie_Parking.Commerce)
                {
                    // Commerce is closed on every Sunday, whatever PlagOwe holds.
                    if (this.Cadenceur.Jsem.Valeur == RT_Jour.Dimanche)
                        this.m_Ouv = 0;
                    else if (this.m_PlagOwe[0] <= heureLegale && heureLegale < this.m_PlagOwe[1])
                        this.m_Ouv = 1;
                    else
                        this.m_Ouv = 0;
                }
                else if (this.m_PlagOwe[0] <= heureLegale && heureLegale < this.m_PlagOwe[1])
                    this.m_Ouv = 1;
                else
                    this.m_Ouv = 0;
            }
        }

        /// <summary>
        /// Sets m_Det to 1 when the hour lies in any dimming pair for the kind of day; an odd
        /// trailing entry in a range array is ignored because the loop runs Length / 2 times.
        /// </summary>
        private void Calcul_Mode_Regulation_Eclairage()
        {
            this.m_Det = 0;
            if (this.m_NbjO[Cadenceur.Jour_annee.Valeur - 1] != 1)
                return;
            int heureLegale;
            if (this.Cadenceur.Jsem.Valeur < RT_Jour.Samedi && this.m_PlagDse != null)
            {
                heureLegale = this.Cadenceur.Heure_Legal.Valeur;
                for (int index2 = 0; index2 < this.m_PlagDse.Length / 2; ++index2)
                {
                    if (this.m_PlagDse[2 * index2] <= heureLegale && heureLegale < this.m_PlagDse[2 * index2 + 1])
                    {
                        this.m_Det = 1;
                        break;
                    }
                }
            }
            else
            {
                if (this.m_PlagDwe == null)
                    return;
                heureLegale = this.Cadenceur.Heure_Legal.Valeur;
                for (int index3 = 0; index3 < this.m_PlagDwe.Length / 2; ++index3)
                {
                    if (this.m_PlagDwe[2 * index3] <= heureLegale && heureLegale < this.m_PlagDwe[2 * index3 + 1])
                    {
                        this.m_Det = 1;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// During open hours, the installed power is scaled by the hourly factor and by 1 when
        /// undimmed or by m_TauDet when dimmed; during closed hours, m_Ex is the whole factor.
        /// Example with 7500 installed, open, factor 1 and dimmed: 7500 * 0.2 = 1500; closed with
        /// an m_Ex of 0 gives 0.
        /// </summary>
        private void Calcul_Puissance_Absorbee_Eclairage()
        {
            int heureLegale = this.Cadenceur.Heure_Legal.Valeur;
            this.m_Wecl_parking = this.m_Pec_ins * (m_Ouv * this.m_Fh[heureLegale] * (1.0 - m_Det + m_Det * this.m_TauDet) + (1 - this.m_Ouv) * (double)this.m_Ex);
            this.m_Eec += this.m_Wecl_parking;
        }

        /// <summary>
        /// Turns the hourly share of moving vehicles into CO production, then into the air flow
        /// that keeps it under m_CCOlim at efficiency m_Effvent. Example with 100 places at share
        /// 0.3077: 30.77 vehicles, CO 0.35 * 30.77 * 0.01735 = 0.187, flow 0.187 / 0.000025 = about
        /// 7474.
        /// </summary>
        private void Calcul_Besoin_Debit_Horaire_Ventilation()
        {
            if (this.m_NbjO[Cadenceur.Jour_annee.Valeur - 1] == 1)
            {
                int heureLegale = this.Cadenceur.Heure_Legal.Valeur;
                this.m_Nveh = this.m_Npl * m_Rutil * this.m_Rmvtpl[heureLegale];
                this.m_ProdCO = this.m_ProdCOveh * this.m_Nveh * this.m_Dmvmvt;
                this.m_Dreq = this.m_ProdCO / (this.m_CCOlim * this.m_Effvent);
            }
            else
                this.m_Dreq = 0.0;
        }

        /// <summary>
        /// Scales power linearly with the required flow, using the ratio Pvent1 / Dvent1 below
        /// Dvent1 and Pvent2 / Dvent2 otherwise. With the defaults for 100 places, a flow of 7474
        /// is below 45000, giving 7474 * 500 / 45000 = about 83.
        /// </summary>
        private void Calcul_Pvent_Parking_Ferme_Hors_Habitat()
        {
            this.Calcul_Besoin_Debit_Horaire_Ventilation();
            int pasTempCourant = this.Cadenceur.T_Simul.Valeur;
            if (this.m_Dreq == 0.0)
                this.m_Wvent_parking = 0.0;
            else if ((double)this.Dvent1 > this.m_Dreq)
                this.m_Wvent_parking = this.m_Dreq * this.m_Pvent1 / this.m_Dvent1;
            else
                this.m_Wvent_parking = this.m_Dreq * this.m_Pvent2 / this.m_Dvent2;
        }

        /// <summary>
        /// If no routine is bound, the call is skipped and m_Wvent_parking keeps its previous
        /// value.
        /// </summary>
        private void Calcul_Wvent_parking()
        {
            if (this.m_Calcul_Wvent_parking == null)
                return;
            this.m_Calcul_Wvent_parking();
        }

        /// <summary>
        /// Power follows the hourly movement share: 40 * 100 places * 0.1905 gives 762 at hour 8,
        /// and days not in use give zero.
        /// </summary>
        private void Calcul_Pvent_Parking_Ferme_Habitat_Regule()
        {
            int jour_annee = this.Cadenceur.Jour_annee.Valeur;
            int pasTempCourant = this.Cadenceur.T_Simul.Valeur;
            int heureLegale = this.Cadenceur.Heure_Legal.Valeur;
            if (this.m_NbjO[jour_annee - 1] == 1)
                this.m_Wvent_parking = this.m_Pvent600 * this.m_Npl * m_Rutil * this.m_Rmvtpl[heureLegale];
            else
                this.m_Wvent_parking = 0.0;
        }

        /// <summary>
        /// Constant power at every step, independent of day and hour: 40 * 100 places = 4000.
        /// </summary>
        private void Calcul_Pvent_Parking_Ferme_Habitat_Non_Regule()
        {
            this.m_Wvent_parking = this.m_Pvent600 * this.m_Npl * m_Rutil;
        }

        private void Calcul_Pvent_Nul()
        {
            this.m_Wvent_parking = 0.0;
        }

        /// <summary>
        /// Ventilation is computed first and on its own; opening and dimming must be set before
        /// lighting power, which reads m_Ouv and m_Det. Both results are written to the output
        /// arrays at index T_Simul, so those arrays must cover every simulation step.
        /// </summary>
        public void Run()
        {
            int pasTempCourant = this.Cadenceur.T_Simul.Valeur;
            this.Calcul_Wvent_parking();
            this.Calcul_Ouverture_Parking();
            this.Calcul_Mode_Regulation_Eclairage();
            this.Calcul_Puissance_Absorbee_Eclairage();
            this.m_Data_Sortie_Parking.O_Wecl_parking[pasTempCourant] = this.m_Wecl_parking;
            this.m_Data_Sortie_Parking.O_Wvent_parking[pasTempCourant] = this.m_Wvent_parking;
        }

        /// <summary>
        /// These accessors only read and write fields; setting a value after construction does not
        /// rebuild the defaults, profiles or ventilation routine chosen in the constructor.
        /// </summary>
        public E_Type_Parking Type_Parking
        {
            get => this.m_Type_Parking;
            set => this.m_Type_Parking = value;
        }

        public int[] NbjO
        {
            get => this.m_NbjO;
            set => this.m_NbjO = value;
        }

        public double Pec_ins
        {
            get => this.m_Pec_ins;
            set => this.m_Pec_ins = value;
        }

        public int[] PlagOse
        {
            get => this.m_PlagOse;
            set => this.m_PlagOse = value;
        }

        public int[] PlagOwe
        {
            get => this.m_PlagOwe;
            set => this.m_PlagOwe = value;
        }

        public int[] PlagDse
        {
            get => this.m_PlagDse;
            set => this.m_PlagDse = value;
        }

        public int[] PlagDwe
        {
            get => this.m_PlagDwe;
            set => this.m_PlagDwe = value;
        }

        public int Ex
        {
            get => this.m_Ex;
            set => this.m_Ex = value;
        }

        public E_Typologie_Parking Type_Usage
        {
            get => this.m_Type_Usage;
            set => this.m_Type_Usage = value;
        }

        public int Net
        {
            get => this.m_Net;
            set => this.m_Net = value;
        }

        public double Npl
        {
            get => this.m_Npl;
            set => this.m_Npl = value;
        }

        public double Dvent1
        {
            get => this.m_Dvent1;
            set => this.m_Dvent1 = value;
        }

        public double Dvent2
        {
            get => this.m_Dvent2;
            set => this.m_Dvent2 = value;
        }

        public double Pvent1
        {
            get => this.m_Pvent1;
            set => this.m_Pvent1 = value;
        }

        public double Pvent2
        {
            get => this.m_Pvent2;
            set => this.m_Pvent2 = value;
        }

        public double Pvent600
        {
            get => this.m_Pvent600;
            set => this.m_Pvent600 = value;
        }

        public int Reg
        {
            get => this.m_Reg;
            set => this.m_Reg = value;
        }
    }
}
