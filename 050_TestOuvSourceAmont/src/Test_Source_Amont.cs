using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RentaRo;
using System.Globalization;
using System.Xml.Serialization;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;

namespace Test_Ouv_Source_Amont
{
    #region Moteur

    [ExportMetadata("DataType", "Test_Ouv_Source_Amont.Test_Source_Amont_Data")]
    [Export(typeof(IMoteur_Source_Amont_Extension))]
    public class  Test_Source_Amont : IMoteur_Source_Amont_Extension, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {

		#region Constantes

		/// <summary>
		/// Chaleur massique de l'eau.
		/// </summary>
		internal const double Cp = 4180;

        /// <summary>
		/// Capacitance thermique volumique de l'eau.
		/// </summary>
		internal const double cp = 1.163;

        /// <summary>
        /// Masse volumique de l'eau.
        /// </summary>
        internal const double rho_w = 1;

        /// <summary>
		/// Coefficient de perte thermique de l'élément d'échange en w/°C.
		/// </summary>
		internal const double U_element = 1.6;

        /// <summary>
        /// Coefficient de pertes de l'échangeur en kWh/ °C/ jour.
        /// </summary>
        internal const double UA_ech = 170;

		#endregion

        #region Variables locales

        /// <summary>
        /// Calcul la puissance maximale fournie par la source amont au Générateur.
        /// </summary>
        internal RT2012.Extensions.D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;

        /// <summary>
        /// Variable pour stocker l'instance de l'objet Data
        /// </summary>
        private Test_Source_Amont_Data _Data;

        /// <summary>
		/// Quantité d'eau soutirée à la source amont ERS [L].
		/// </summary>
		internal double Qers;

		/// <summary>
		/// Qtté d'eau puisée et rechauffée par le gen. pour l’ECS_Base [l/j].
		/// </summary>
		internal double Vers;

		/// <summary>
		/// Pertes thermiques des réseaux amont [W].
		/// </summary>
		internal double Qpertes_amont;

		/// <summary>
		/// Température de l’eau froide entrant dans la cuve [°C].
		/// </summary>
		internal double Tcuve_e;

		/// <summary>
		/// Coefficient de pertes du décanteur [°C/jour].
		/// </summary>
		internal double U_dec;

		/// <summary>
		/// Température de l'eau chauffée à disposition aux générateurs [°C].
		/// </summary>
		internal double T_amont;

		/// <summary>
		/// Coefficient de pertes de l'échangeur [°C/jour].
		/// </summary>
		internal double U_ech;

		/// <summary>
		/// Puissance prélevée par le générateur [W].
		/// </summary>
		internal double Q_prelev;

		/// <summary>
		/// Puissance échangée par le décanteur avec l’ambiance. [W].
		/// </summary>
		internal double P_e_dec;

		/// <summary>
		/// Puissance échangée par l'échangeur avec l'ambiance. [W].
		/// </summary>
		internal double P_e_ech;

		/// <summary>
		/// Température moyenne de l'échangeur sur le pas de temps [°C].
		/// </summary>
		internal double theta_moy_ech;

		/// <summary>
		/// Température à l'instant t du décanteur [°C].
		/// </summary>
		internal double theta_dec;

        /// <summary>
        /// Température de l'échangeur à l'instant t [°C].
        /// </summary>
        internal double theta_ech;
        /// <summary>
        /// Température du décanteur à l’instant t-1 [°C].
        /// </summary>
        internal double theta_dec_old;

        /// <summary>
        /// Température de l’échangeur à l’instant t-1 [°C].
        /// </summary>
        internal double theta_ech_old;

        /// <summary>
		/// Taux de charge du générateur.
		/// </summary>
		internal double T_charge;

		/// <summary>
		/// Rendement de distribution.
		/// </summary>
		internal int Rdim;

        private int s = 0;
        private int jour_m = 0;
        private int jour_s = 0;


        #endregion

        #region Sorties moteurs Calendrier

        /// <summary>
        /// Donne la valeur de l'heure du jour courant (0>=heure<=23).
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> heure { get; set; }

        /// <summary>
        /// Donne la valeur du mois du jour courant (1>=mois<=12).
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> mois { get; set; }

        /// <summary>
        /// Donne la valeur du jour courant (1 : lundi; 2 : mardi; 3 : mercredi; 4 : jeudi; 5 : vendredi; 6 : samedi; 7 : dimanche).
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> jour { get; set; }

        /// <summary>
        /// Donne la valeur du numéro du jour de l'année (de 1 à 365).
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)]
        public ISortieMoteur<int> jour_annee { get; set; }

        #endregion

        #region Sorties moteurs Climat

        /// <summary>
        /// Donne la valeur de la température de l'eau d'alimentation des sources amont de type réseau [°C].
        /// <remarks>Programmé uniquement pour les sources amont de type réseau</remarks>
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> theta_cw { get; set; }

        #endregion


        #region Sorties moteurs Composant


        /// <summary>
        /// Donne le numéro de l'étape de la simulation en cours ['1'->'nbPasSimu'].
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> tsimulation { get; set; }


        #endregion

        private int m = 1;

        public Test_Source_Amont()
        {
            Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();
            // By default the maximum-power delegate points to the internal computation. It needs
            // Data and at least one connected generator before it is called.
            m_Calcul_Puissance_Fournie_Maximale = this.Calcul_Puissance_Fournie_Maximale_Infinie;

        }

        private double Calcul_Puissance_Fournie_Maximale_Infinie(double Rdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)
        {
			// Maximum power is the smaller of 2000 W per exchange element and the heat stored in
			// the exchanger zone above 8 °C, floored at 0 and then divided by the first
			// generator's Rdim. Example: 3 elements, V_ech 200 l, T_amont 20 gives min(6000,
			// 200*1.163*12 = 2791.2) / Rdim. Rdim is an integer here, so a value of 0 divides by
			// zero.
			return Math.Max(0, Math.Min(2000 * this._Data.Nb_element, this._Data.V_ech*cp*(T_amont - 8))) /
                this.Generateurs_Thermodynamiques_connectes[0].Data.Rdim;


        }

        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale
        {
            get { return m_Calcul_Puissance_Fournie_Maximale; }
        }

        /// <summary>
        /// Propriété globale exposant les paramètres de la source amont.
        /// </summary>
        public NORBEMEX_Data_Source_Amont Data
        {
            get { return this._Data; }
            set
            {
                // Data must be a Test_Source_Amont_Data; any other implementation throws
                // InvalidCastException.
                this._Data = (Test_Source_Amont_Data)value;
            }
        }

        /// <summary>
        /// Liste des générateurs thermodynamiques connectés à la source amont
        /// </summary>
        public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }

        /// <summary>
        /// Propriété contenant l'indice de la source amont
        /// </summary>
        public int Index
        {
            get { return this._Data.Index; }
        }

        /// <summary>
        /// Propriété contenant l'indice de l'objet flux correspondant à l'air extrait du Double flux .
        /// </summary>
        public int Id_DF_SF_Extraction { get { return 0; } }

        /// <summary>
        /// Propriété contenant l'ID de l'enclosure connecté si elle est de type ENclosure
        /// </summary>
        public int Id_Et { get { return 0; } }

        /// <summary>
        /// Propriété contenant l'indice de l'objet flux amont.
        /// </summary>
        public int Id_Fl_Amont
        {
            get { return (int)RT_Type_Fluide.Eau; }
        }

        /// <summary>
        /// Propriété contenant le type de la source amont air
        /// </summary>
        public RT_Types_Source_Amont_Air Idamont_Air_Type
        {
            get { return _Data.Source_Amont_Air; }
        }

        /// <summary>
        /// Propriété contenant le type de la source amont eau
        /// </summary>
        public RT_Source_Amont_Eau Idamont_Eau_Type
        {
            get { return _Data.Source_Amont_Eau; }
        }

        /// <summary>
        /// Propriété contenant la puissance des pompes de la tour 
        /// </summary>
        public double Ppompes_Tour { get { return 0; } }

        /// <summary>
        /// Propriété contenant l'encombrement des auxiliares en gaine 
        /// </summary>
        public double Pvent_Gaine { get { return 0; } }

        /// <summary>
        /// Propriété contenant l'encombrement des auxiliares en tour
        /// </summary>
        public double Pvent_Tour { get { return 0; } }

        /// <summary>
        /// Propriété contenant le débit nominal en tour
        /// </summary>
        public double Qv_nom_tour { get { return 0; } }

        /// <summary>
        /// Méthode permettant de calculer les consommations des équipements
        /// </summary>
        /// <param name="aAut_gen_ch"></param>
        /// <param name="aAut_gen_fr"></param>
        /// <param name="aId_encl_e"></param>
        /// <param name="aGenerateur_en_froid"></param>
        public void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid)
        {
            // The load rate is stored here and used in the next Run_Temp_Amont to compute
            // Q_prelev.
            this.T_charge = this.Generateurs_Thermodynamiques_connectes[0].Taux_Charge;
        }

        /// <summary>
        /// Méthode permettant de lancer les calculs de température amont au pas de temps courant 
        /// </summary>
        public void Run_Temp_Amont()
        {
			// Once water is drawn in a step, the inlet temperature is set to 33 °C. With no draw,
			// Tcuve_e keeps its last value; it stays 0 until the first draw, but it has no effect
			// while Vers is 0.
			if (this.Vers != 0) { this.Tcuve_e = 33; }
			
			this.U_dec = 8.5;
			this.U_ech = U_element * this._Data.Nb_element;
			// Power taken from the tank is the first generator's Pmax times the load rate captured
			// in Run_Conso_Aux, times Rdim. The method assumes at least one generator is
			// connected.
			this.Q_prelev = this.Generateurs_Thermodynamiques_connectes[0].Pmax * this.T_charge * this.Generateurs_Thermodynamiques_connectes[0].Data.Rdim;

			// Losses are computed from the temperatures of the previous step, before those
			// temperatures are overwritten below.
			this.P_e_dec = U_dec * (this.theta_dec - this.Generateurs_Thermodynamiques_connectes[0].Theta_amb);
			this.P_e_ech = U_ech * (this.theta_ech - this.Generateurs_Thermodynamiques_connectes[0].Theta_amb);

			// Previous-step temperatures must be saved before either tank is updated. The
			// exchanger update and the average at the end depend on them.
			this.theta_dec_old = this.theta_dec;
			this.theta_ech_old= this.theta_ech;

			// When the hourly draw exceeds the settler volume, the settler is fully replaced by
			// inlet water.
			if (this.Vers <= this._Data.V_dec)
			{
                // Mixing step: the drawn volume Vers is replaced by water at Tcuve_e and the rest
                // keeps its previous temperature. The heat lost to the room over the step is then
                // removed as P_e_dec / (cp*V_dec). Example: V_dec 300, Vers 100, theta_dec 30,
                // Tcuve_e 33 gives (30*200 + 33*100)/300 = 31 before losses.
                this.theta_dec = ((this.theta_dec * (this._Data.V_dec - this.Vers)) + (this.Tcuve_e * this.Vers)) / this._Data.V_dec - this.P_e_dec / (cp * this._Data.V_dec);
			}
			else
			{
				this.theta_dec = this.Tcuve_e - this.P_e_dec / (cp * this._Data.V_dec);
			}


			// When the draw exceeds both volumes, the exchanger is fully refilled with water at
			// the new settler temperature.
			if (this.Vers <= this._Data.V_dec + this._Data.V_ech)
			{
				// The exchanger receives the old settler water first (up to V_dec litres at
				// theta_dec_old) and then any overflow already at the new theta_dec. The remaining
				// V_ech - Vers litres keep theta_ech; when Vers exceeds V_ech only the last V_ech
				// litres received stay. This line must run after theta_dec_old has
				// been saved and theta_dec has been updated.
				this.theta_ech = ((this.theta_ech * Math.Max(0, this._Data.V_ech - this.Vers)) + (this.theta_dec * Math.Max(0, this.Vers - this._Data.V_dec)) + (this.theta_dec_old * (Math.Min(this.Vers, this._Data.V_dec) - Math.Max(0, this.Vers - this._Data.V_ech)))) / this._Data.V_ech;
				// Both the loss to the room and the power drawn by the generator cool the
				// exchanger zone. With cp in Wh/(l·°C) and W over one hour, this gives a drop in
				// °C.
				this.theta_ech = this.theta_ech - (this.P_e_ech + this.Q_prelev) / (cp * this._Data.V_ech);
			}
			else
			{

				this.theta_ech = this.theta_dec - (this.P_e_ech + this.Q_prelev) / (cp * this._Data.V_ech);
			}

			this.theta_moy_ech = (this.theta_ech_old + this.theta_ech) / 2;
			// The water temperature seen by the generator is the mean exchanger temperature minus
			// the exchanger approach. That approach is Q_prelev / (UA_ech * Nb_element), so
			// Nb_element must not be 0.
			this.T_amont = this.theta_moy_ech - Q_prelev / (UA_ech * this._Data.Nb_element);
            // A non-positive supply temperature stops the simulation with a sizing message aimed
            // at nb_element.
            if (this.T_amont <= 0)
            {
                throw new ArgumentException("La cuve ERS est largement surdimensionnée (resp. sousdimensionnée). Il faut réduire (resp. augmenter) le nombre d'élément dans la cuve.", "nb_element");
            }


            this.Generateurs_Thermodynamiques_connectes[0].Theta_amont = this.T_amont;
            
        }

        /// <summary>
        /// Propriété contenant la température amont du générateur
        /// </summary>
        public double Theta_Amont_Gnr
        {
            get { return this.T_amont; }
        }

        /// <summary>
        /// Propriété contenant la température de consigne à la sortie de la tour
        /// </summary>
        public double Theta_Es_Tour_Consigne { get { return 0; } }

        /// <summary>
        /// Propriété contenant la température de la bouche d'extraction
        /// </summary>
        public double Theta_be { get { return 0; } }

        /// <summary>
        /// Propriété contenant la référence à la VMC Double flux 
        /// </summary>
        public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction { get; set; }

        /// <summary>
        /// Méthode mise en place comme une reception d'événement à chaque nouvelle heure 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            double n = 0;
            
            // Between simulation steps 1894 and 7030 the day changes at hour 2 instead of hour 1.
            if (this.tsimulation.Valeur > 1894 && tsimulation.Valeur < 7030)
            {
                n = 2;
            }
            else
            {
                n = 1;
            }

            // The day counters advance once per day at the day-change hour n, and also at step 0.
            if (this.heure.Valeur % 24 == n)
            {
                jour_m++;
                jour_s = (int)this.jour.Valeur;
            }
            if (this.tsimulation.Valeur == 0)
            {
                jour_m++;
                jour_s = (int)this.jour.Valeur;
            }            

            // On the first day of each week (jour_s == 1) at the day-change hour, the week counter
            // s is advanced. The month m moves on after 4 weeks for the months listed below and
            // after 5 weeks for the others.
            if (jour_s == 1 && this.heure.Valeur == n)
            {
                if (m == 1 || m == 2 || m == 4 || m == 6 || m == 7 || m == 9 || m == 10 || m == 12)
                {
                    if (s == 4)
                    {
                        s = 0;
                        ++m;
                        jour_m = 1;
                        jour_s = 1;
                    }
                }                
                if (s == 5)
                {
                    s = 0;
                    ++m;
                    jour_m = 1;
                    jour_s = 1;
                }
                ++s;
                // After month 12 the counters wrap to the first week of month 1.
                if (m == 13)
                {
                    m = 1;
                    s = 1;
                    jour_m = 1;
                    jour_s = 1;
                }
            }

            // The draw volume for the hour is taken from the greywater usage model, using the
            // hour, day type, month counter m and week counter s.
            this.Vers = this._Data.ecs.calcul_ECS(this.heure.Valeur, (int)this.jour.Valeur, m, s);
        }

        /// <summary>
        /// Méthode d'initialisation 
        /// </summary>
        public void Initialise()
        {
			// Both tank zones start at 33 °C, the same as the inlet temperature used when water is
			// drawn.
			theta_dec = 33;
			theta_ech = 33;
        }

        /// <summary>
        /// Méthode de terminaison reçue dans le cycle d'événement pour effectuer des post-traitements 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Termine(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Température de l'eau chaude quittant le Bti [°C].
        /// </summary>
        public double Theta_ET { get; set; }
        
        /// <summary>
        /// Influence des besoins chaud sanitaire sur la couverture du solaire [0-1].
        /// </summary>
        public double B2nd
        {
            get;
            set;
        }
    }
    #endregion

    #region Data

    [XmlRoot("Test_Source_Amont")]
    [Export(typeof(IData_Source_Amont_Extension))]
    public class Test_Source_Amont_Data : IData_Source_Amont_Extension, NORBEMEX_Data_Source_Amont, IRT_Data_Source_Amont
    {
        /// <summary>
        /// Objet Eaux grises
        /// </summary>
        [RentaRo_Property(Title = "Définition des zones sur laquelle les eaux grises sont récupérées.", Unit = "-", Min = "0", Max = "+infini")]
        [XmlIgnore]
        internal Eauxgrises ecs { get; set; }


        /// <summary>
        /// Propriété de serialization de la propriete ECS_EG.
        /// </summary>
        [XmlElement("ECS_EG")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string ECS_EG_DTO
        {
            get
            {
                return this.ConvertDouble2DArrayToString(this.ECS_EG);
            }
            set
            {
                this.ECS_EG = this.ConvertStringToDouble2DArray(value);
            }

        }

        /// <summary>
        /// Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}
        /// </summary>
		[RentaRo_Property(Title = "Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] ECS_EG
        {
            get
            {
                return this.ConvertEauxgrisesToDouble2DArray(this.ecs);
            }
            set
            {
                    this.ecs = this.ConvertDouble2DArrayToEauxGrises(value);
            }
        }

        /// <summary>
        /// Index de l'objet
        /// </summary>
        [RentaRo_Property(Title = "Index de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }

        /// <summary>
        /// Nom de l'objet
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }

        /// <summary>
        /// Propriété globale contenant le nombre d'éléments d'échange de la cuve 
        /// </summary>
		[RentaRo_Property(Title = "Nombre d'éléments d'échange de la cuve ", Unit = "-", Min = "0", Max = "+infini")]
		public int Nb_element { get; set; }

        /// <summary>
        /// Propriété globale contenant le volume du décanteur 
        /// </summary>
        [RentaRo_Property(Title = "Volume du décanteur ", Unit = "l", Min = "0", Max = "+infini")]
        public double V_dec { get; set; }

        /// <summary>
        /// Propriété globale contenant le volume de la zone échangeur 
        /// </summary>
        [RentaRo_Property(Title = "Volume de la zone échangeur ", Unit = "l", Min = "0", Max = "+infini")]
        public double V_ech { get; set; }

        /// <summary>
        /// Propriété globale contenant le type de source air de la source amont
        /// </summary>
        [XmlIgnore]
        public RT_Types_Source_Amont_Air Source_Amont_Air
        {
            get { return RT_Types_Source_Amont_Air.Sans_objet; }
        }

        /// <summary>
        /// Propriété globale contenant l'Id du fluide de la source amont
        /// </summary>
        [XmlIgnore]
        public RT_Type_Fluide Id_Fl_Amont
        {
            get { return RT_Type_Fluide.Eau; }
        }

        /// <summary>
        /// Propriété globale contenant le type de source eau de la source amont
        /// </summary>
        [XmlIgnore]
        public RT_Source_Amont_Eau Source_Amont_Eau
        {
            get { return RT_Source_Amont_Eau.Autre; }
        }

        #region Methode

        /// <summary>
        /// Converti un tableau 2D en un objet Eauxgrises
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private Eauxgrises ConvertDouble2DArrayToEauxGrises(double[,] value)
        {
            Eauxgrises ecs = new Eauxgrises();

            // At least 10 columns are required: usage, surface, then 8 columns per emitter.
            if (value.GetUpperBound(1) < 9) throw new ArgumentException("L'émetteur d'ECS pour l'eaux grises n'a pas été saisi correctement. ", "ECS_EG");

            for (int i = 0; i <= value.GetUpperBound(0); i++)
            {
                ecs.Groupe_Collection.Add(new groupe());

                ecs.Groupe_Collection[i].Usage = (Eauxgrises.E_Usage_zone)((int)value[i, 0]);
                ecs.Groupe_Collection[i].SHAB = value[i, 1];
                // Both SHAB and SURT are filled from column 1.
                ecs.Groupe_Collection[i].SURT = value[i, 1];

                // The emitter count is (columns - 2) / 8. Example: 18 columns gives upper bound
                // 17, so (17-1)/8 = 2 emitters.
                for (int j = 0; j <= (((value.GetUpperBound(1) - 1) / 8) - 1); j++)
                {
                    ecs.Groupe_Collection[i].Emetteur_ECS_Collection.Add(new emetteur_ECS());
                    ecs.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e = value[i, 8 * j + 2];
                    ecs.Groupe_Collection[i].Emetteur_ECS_Collection[j].nb_lgt_gr_em_e = (int)value[i, 8 * j + 3];
                    // Column 8j+3 is read into both nb_lgt_gr_em_e (truncated to int) and
                    // nu_gr_em_e.
                    ecs.Groupe_Collection[i].Emetteur_ECS_Collection[j].nu_gr_em_e = value[i, 8 * j + 3];
                    ecs.Groupe_Collection[i].Emetteur_ECS_Collection[j].id_corr_em_e = (int)value[i, 8 * j + 4];
                    ecs.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_melangeurs = value[i, 8 * j + 5];
                    ecs.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_mitigeur_thermo = value[i, 8 * j + 6];
                    ecs.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_temporisateur = value[i, 8 * j + 7];
                    ecs.Groupe_Collection[i].Emetteur_ECS_Collection[j].app_ecs = (Eauxgrises.E_Type_Appareil_San)((int)value[i, 8 * j + 8]);
                    ecs.Groupe_Collection[i].Emetteur_ECS_Collection[j].corr_util = value[i, 8 * j + 9];
                }
            }

            return ecs;
        }

        /// <summary>
        /// Converti un objet Eauxgrises en un tableau 2D
        /// </summary>
        /// <param name="ballon_ECS_EG"></param>
        /// <returns></returns>
        private double[,] ConvertEauxgrisesToDouble2DArray(Eauxgrises ballon_ECS_EG)
        {
            int nb_em = 0;

            for (int i = 0; i < ballon_ECS_EG.Groupe_Collection.Count; i++)
            {
                if (nb_em < ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count) nb_em = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count;
            }

            // Rows are padded to the widest group. A group with fewer emitters writes only its own
            // emitters and leaves the remaining columns at zero.
            double[,] res = new double[ballon_ECS_EG.Groupe_Collection.Count, nb_em * 8 + 2];

            for (int i = 0; i <= res.GetUpperBound(0); i++)
            {
                res[i, 0] = (int)ballon_ECS_EG.Groupe_Collection[i].Usage;
                res[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SHAB;
                // Column 1 ends up holding SURT, because that assignment overwrites SHAB.
                res[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SURT;


                for (int j = 0; j <= (((res.GetUpperBound(1) - 1) / 8) - 1); j++)
                {
                    if (j >= ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count)
                        break;
                    res[i, 8 * j + 2] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e;
                    res[i, 8 * j + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nb_lgt_gr_em_e;
                    // Column 8j+3 ends up holding nu_gr_em_e, because that assignment overwrites
                    // nb_lgt_gr_em_e.
                    res[i, 8 * j + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nu_gr_em_e;
                    res[i, 8 * j + 4] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].id_corr_em_e;
                    res[i, 8 * j + 5] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_melangeurs;
                    res[i, 8 * j + 6] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_mitigeur_thermo;
                    res[i, 8 * j + 7] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_temporisateur;
                    res[i, 8 * j + 8] = (int)ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].app_ecs;
                    res[i, 8 * j + 9] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].corr_util;


                }

            }

            return res;
        }

        /// <summary>
        /// Convertie un tableau de string en tableau de double
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            // Rows are separated by ';' and values by spaces. Short rows are padded with zeros up
            // to the longest row.
            string[] ligne = anArray.Split(';');
            List<string[]> column_list = new List<string[]>();

            foreach (string l in ligne)
            {
                column_list.Add(l.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }


            int max_column = column_list.Select(column => column.Count()).Max();



            // Each ';'-separated piece becomes one row, including an empty piece, which gives a
            // row of zeros.
            double[,] result = new double[ligne.Count(), max_column];
            int ligneCounter = 0;

            foreach (string[] strColumn in column_list)
            {
                int columnCounter = 0;

                foreach (string strElecontent in strColumn)
                {
                    // A comma is accepted as the decimal separator. The value is then parsed with
                    // the invariant culture, so the result does not depend on the machine's
                    // locale.
                    result[ligneCounter, columnCounter] = double.Parse(strElecontent.Trim().Replace(",", "."), CultureInfo.InvariantCulture);


                    ++columnCounter;
                }

                ++ligneCounter;
            }

            return result;
        }

        /// <summary>
        /// Converti un tableau de double 2D en un tableau de string
        /// </summary>
        /// <param name="anArray"></param>
        /// <returns></returns>
        protected string ConvertDouble2DArrayToString(double[,] anArray)
        {
            StringBuilder displayText = new StringBuilder();

            for (int i = 0; i <= (anArray.GetUpperBound(0)); i++)
            {
                for (int j = 0; j <= (anArray.GetUpperBound(1)); j++)
                {
                    displayText.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                }
                displayText.Append(";");
            }
            // This removes the trailing " ;" of the last row, so rows read "a b ;c d". The array
            // must not be empty.
            displayText = displayText.Remove(displayText.Length - 2, 2);

            return displayText.ToString();
        }
        #endregion

    }

    #endregion
}
