/*
 * Computes, hour by hour, the air temperature at the exit of a chain of eight sections of a buffer
 * space bounded by one exterior wall, and hands it to connected upstream sources. Initialise reads
 * the plugin data and derives the section areas, heat capacities, conductances and wind regression
 * tables. Init_OnNewHour resets the solar gains and the averaged attic temperature. Run then
 * carries an airflow that changes section by section with wind-driven inflow, and relaxes each
 * section toward a steady temperature. T5_MINEREL_LAHEROOF_Data holds the serialized inputs, which
 * the engine receives through its Data property.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

using RT2012.Extensions;

using RT2012.Extensions.EspaceTampon;
using System.ComponentModel.Composition;

namespace T5_MINEREL_LAHEROOF
{
    /// <summary>
    /// Exported through MEF as a buffer-space engine; the metadata names the data class the host
    /// pairs with it. State is kept in fields across hours, and Initialise must run before Run or
    /// Init_OnNewHour, because both index A_tuiles, which is allocated there.
    /// </summary>
    [Export(typeof(IMoteur_Espace_Tampon_Extension))]
    [ExportMetadata("DataType", "T5_MINEREL_LAHEROOF.T5_MINEREL_LAHEROOF_Data")]
    public class T5_MINEREL_LAHEROOF : IMoteur_Espace_Tampon_Extension, IMoteur_Espace_Tampon_Solarise
    {
        private T5_MINEREL_LAHEROOF_Data _Data;

        /// <summary>
        /// The host injects these climate and calendar outputs; their Valeur is read at each call
        /// and never cached.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Vent)]
        public ISortieMoteur<double> V_vent_c { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> theta_ext { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Ciel)]
        public ISortieMoteur<double> theta_ciel { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> tsimulation { get; set; }

        internal const double M_tuiles = 44;
        internal const double Cond_tuiles = 0.7;
        internal const double Dens_tuiles = 2000;
        internal const double R_se = 0.04;
        internal const double R_si = 0.1;
        /// <summary>
        /// Converts kJ to Wh (1/3.6); Initialise multiplies it by C_m_tuiles and the section area
        /// to get Cm_la.
        /// </summary>
        internal const double K_kj_Wh = 0.2777777777777778;
        internal const double Cp_air = 1004;
        internal const double C_m_tuiles = 800;
        internal const double U_tuiles = 34.6;
        internal const double hre = 5.5;

        /// <summary>
        /// H_la_th_ext couples each section to outdoor air and H_la_th_int couples it to the attic
        /// temperature. Run multiplies H_la_th_int by (int)id_comble, which is 0 or 1, so the attic
        /// term only counts for Combles_perdus.
        /// </summary>
        internal double H_la_th_ext;
        internal double H_la_th_int;
        /// <summary>
        /// Sections are indexed 1 to 8 in arrays of length 10, and index 0 stays at zero.
        /// </summary>
        internal double[] A_tuiles;
        internal double[] Cm_la;
        internal double[] Fs_la;
        /// <summary>
        /// D[k] is the airflow entering section k and Inf[k] the flow added along it, so D
        /// accumulates along the chain; both are multiplied by Cp_air in the heat balance.
        /// </summary>
        internal double[] D;
        internal double[] Inf;
        internal double[] theta_la_e;
        internal double[] theta_la_e_h0;
        internal double theta_combles;
        /// <summary>
        /// Extra heat input per section in the balance; Init_OnNewHour zeroes it every hour.
        /// </summary>
        internal double[] Phi_sh_paroi_tuile;
        internal double D_15;
        internal double D_30;
        internal double D_45;
        internal double[] Inf_15;
        internal double[] Inf_30;
        internal double[] Inf_45;
        internal double Uparoi_tuile;
        /// <summary>
        /// Regression tables indexed [slope row, column]. Run reads row 0 for 15°, row 1 for 30°
        /// and row 2 for 45°. Column 1 gives the entry flow D and columns 2 to 8 give the inflows
        /// of sections 1 to 7, each as a × wind + b.
        /// </summary>
        internal double[,] a = new double [3,10];
        internal double[,] b = new double [3,10];
        internal int o = 1; // compteur d'heures
        /// <summary>
        /// Last computed exit temperature, exposed through Theta and pushed to upstream sources.
        /// </summary>
        internal double _Theta;


        /// <summary>
        /// Allocates the per-section state; A_tuiles stays null until Initialise.
        /// </summary>
        public T5_MINEREL_LAHEROOF()
        {
            Cm_la = new double[10];
            Fs_la = new double[10];
            D = new double[10];
            Inf = new double[10];
            theta_la_e = new double[10];
            theta_la_e_h0 = new double[10];
            Phi_sh_paroi_tuile = new double[10];
            Inf_30 = new double[10];
            Inf_15 = new double[10];
            Inf_45 = new double[10];
        }

        public IMoteur_Paroi_Ext_Espace_Tampon_Collection Paroi_Ext_Espace_Tampon_Collection { get; set; }

        /// <summary>
        /// The setter casts, so assigning any other data type throws InvalidCastException.
        /// </summary>
        public NORBEMEX_Data_Espace_Tampon Data
        {
            get { return this._Data; }
            set { this._Data = (T5_MINEREL_LAHEROOF_Data)value; }
        }

        internal double S_f_tuiles { get; private set; }

        internal double alpha_tuile { get; private set; }

        public IList<IMoteur_Element_Enveloppe_Connecte_EspaceTampon> Elements_Enveloppe_Connectes_Collection { get; set; }

        public IList<IMoteur_Element_Systeme_Connecte_Espace_Tampon> Elements_Systeme_Connectes_Collection { get; set; }

        #region IMoteur_Extension Members

        public int Index
        {
            get { return this._Data.Index; }
        }

        /// <summary>
        /// Left empty; setup is done in Initialise, which reads theta_ext and so needs the climate
        /// outputs connected first.
        /// </summary>
        public void Init()
        {
        }

        #endregion

        #region IMoteur_Espace_Tampon_Solarise Members


        /// <summary>
        /// Advances the model one hour. Entry flow and section inflows come from wind speed at the
        /// wall slope Beta. Sections 2 to 8 are then updated in order, each using the flow and the
        /// just-updated temperature of the section before it.
        /// </summary>
        public void Run()
        {
            int i, j;
            // At the first step, every section starts at outdoor temperature and receives its
            // solar gain, so the chain begins uniform.
            if (tsimulation.Valeur == 0)
            {
                for (i = 1; i < 9; i++)
                {
                    Fs_la[i] = Paroi_Ext_Espace_Tampon_Collection[0].Isr * S_f_tuiles * A_tuiles[i];
                    theta_la_e[i] = theta_la_e_h0[i] = this.theta_ext.Valeur;
                }
                // Attic temperature is the mean of the eight sections. For any other attic type it
                // is not recomputed, but there it is multiplied by zero.
                if (_Data.id_comble == T5_MINEREL_LAHEROOF_Data.E_type_comble.Combles_perdus)
                {
                    theta_combles = 0;
                    for (j = 1;j<9;j++)
                    {
                        theta_combles = theta_combles + theta_la_e[j]/8;
                    }
                }                
            }
            // Entry flow for each slope class is linear in wind speed, taken from column 1 of the
            // tables.
            D_15 = this.a[0,1] * V_vent_c.Valeur + b[0,1];
            D_30 = this.a[1,1] * V_vent_c.Valeur + b[1,1];
            D_45 = this.a[2,1] * V_vent_c.Valeur + b[2,1];
            // Slope rule: up to 15 uses the 15° value, and between 15 and 30 the value is
            // interpolated linearly. For example, Beta = 20 gives D30 − (D30 − D15)·10/15 = ⅔·D15
            // + ⅓·D30. From 30 to below 37.5 the 30° value is used, and from 37.5 up the 45°
            // value. The inflows below follow the same rule.
            if (this._Data.Paroi_Ext_Espace_Tampon_Collection[0].Beta <= 15)
                D[1] = D_15;
            else if (this._Data.Paroi_Ext_Espace_Tampon_Collection[0].Beta < 30)
                D[1] = D_30 - (D_30 - D_15) / 15 * 30 + (D_30 - D_15) / 15 * this._Data.Paroi_Ext_Espace_Tampon_Collection[0].Beta;
            else if (this._Data.Paroi_Ext_Espace_Tampon_Collection[0].Beta < 37.5)
                D[1] = D_30;
            else
                D[1] = D_45;
            int k; double theta_la_e_p0,theta_la_e_p1;
            // Only k = 1 to 7 run, so sections 2 to 8 are updated while section 1 keeps the value
            // set at the start of the hour.
            for (k = 1; k < 8; k++)
            {
                Inf_15[k] = this.a[0, k + 1] * V_vent_c.Valeur + b[0, k + 1];
                Inf_30[k] = this.a[1, k + 1] * V_vent_c.Valeur + b[1, k + 1];
                Inf_45[k] = this.a[2, k + 1] * V_vent_c.Valeur + b[2, k + 1];
                if (this._Data.Paroi_Ext_Espace_Tampon_Collection[0].Beta <= 15)
                    Inf[k] = Inf_15[k];
                else if (this._Data.Paroi_Ext_Espace_Tampon_Collection[0].Beta < 30)
                    Inf[k] = Inf_30[k] - (Inf_30[k] - Inf_15[k]) / 15 * 30 + (Inf_30[k] - Inf_15[k]) / 15 * this._Data.Paroi_Ext_Espace_Tampon_Collection[0].Beta;
                else if (this._Data.Paroi_Ext_Espace_Tampon_Collection[0].Beta < 37.5)
                    Inf[k] = Inf_30[k];
                else
                    Inf[k] = Inf_45[k];
                // Flow leaving section k enters section k+1; a negative Inf makes the flow shrink.
                D[k + 1] = D[k] + Inf[k];
                // Steady temperature when air enters (Inf > 0). Solar and extra gains, exterior
                // and attic exchange, upstream flow at section k temperature and inflow at outdoor
                // temperature are divided by the total conductance D[k+1]·Cp_air + H terms.
                theta_la_e_p0 = (Fs_la[k] + Phi_sh_paroi_tuile[k] + H_la_th_ext * theta_ext.Valeur + H_la_th_int * (int)_Data.id_comble * theta_combles + D[k] * Cp_air * theta_la_e[k] + Inf[k] * Cp_air * theta_ext.Valeur) / (D[k + 1] * Cp_air + H_la_th_ext + H_la_th_int * (int)_Data.id_comble);
                // Steady temperature when air leaves (Inf < 0): the flow D[k]+Inf[k], which equals
                // D[k+1], carries section k temperature and no outdoor air enters.
                theta_la_e_p1 = (Fs_la[k] + Phi_sh_paroi_tuile[k] + H_la_th_ext * theta_ext.Valeur + H_la_th_int * (int)_Data.id_comble * theta_combles + (D[k] + Inf[k]) * Cp_air * theta_la_e[k]) / (D[k + 1] * Cp_air + H_la_th_ext + H_la_th_int * (int)_Data.id_comble);
                // First-order relaxation: the previous temperature of section k+1 moves toward the
                // steady value by the factor exp(−D[k+1]·Cp_air/Cm_la[k]). Cm_la is equal for all
                // sections because each has an eighth of the area. When Inf[k] is exactly zero,
                // neither branch runs and section k+1 keeps its previous temperature.
                if (Inf[k] > 0)
                    theta_la_e[k + 1] = (theta_la_e[k + 1] - theta_la_e_p0) * Math.Exp(-D[k + 1] * Cp_air * 1 / Cm_la[k]) + theta_la_e_p0;
                else if (Inf[k] < 0)
                    theta_la_e[k + 1] = (theta_la_e[k + 1] - theta_la_e_p1) * Math.Exp(-D[k + 1] * Cp_air * 1 / Cm_la[k]) + theta_la_e_p1;
            }
            // The temperature of section 8 is the exit value reported as Theta.
            _Theta = theta_la_e[8];
            o++;
            // Pushes the new value at once, so upstream sources see this hour's result.
            Transmet_Theta_To_Source_Amont();
        }

        public double Theta { get { return _Theta; } }

        #endregion

        #region IMoteur_Espace_Tampon_Solarise Members


        /// <summary>
        /// Sets Theta_ET on each connected system element that is also an IMoteur_Source_Amont and
        /// skips the rest. The collection must be assigned before Run, since it is enumerated
        /// directly.
        /// </summary>
        protected void Transmet_Theta_To_Source_Amont()
        {
            foreach (IMoteur_Element_Systeme_Connecte_Espace_Tampon element_enveloppe in this.Elements_Systeme_Connectes_Collection)
            {
                if (element_enveloppe is IMoteur_Source_Amont)
                    (((element_enveloppe) as IMoteur_Source_Amont)).Theta_ET = this._Theta;
            }
        }


        /// <summary>
        /// For Combles_perdus the lighting and solar factors are 0 and the thermal factor comes
        /// from the data. Every other attic type gives 1 for all three.
        /// </summary>
        public double b_ecl
        {
            get
            {
                if (_Data.id_comble == T5_MINEREL_LAHEROOF_Data.E_type_comble.Combles_perdus)
                    return 0;
                else
                { return 1; }
            }
        }

        public double b_solaire
        {
            get
            {
                if (_Data.id_comble == T5_MINEREL_LAHEROOF_Data.E_type_comble.Combles_perdus)
                    return 0;
                else
                { return 1; }
            }
        }

        public double b_therm
        {
            get
            {               
                if (_Data.id_comble == T5_MINEREL_LAHEROOF_Data.E_type_comble.Combles_perdus)
                    return _Data.b_therm;
                else
                { return 1; }
            }
        }

        #endregion

        #region Gestion evenement proprietaire
        /// <summary>
        /// Fonction appelée au début de chaque itération de boucle
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Section 1 takes the outdoor temperature each hour as the inlet of the chain.
            theta_la_e[1] = theta_ext.Valeur;
            for (int i = 1; i < 9; i++)
            {
                // Solar gain per section is the irradiance Isr of the single wall × S_f_tuiles ×
                // the section area.
                Fs_la[i] = Paroi_Ext_Espace_Tampon_Collection[0].Isr * S_f_tuiles * A_tuiles[i];
                Phi_sh_paroi_tuile[i] = 0;
            }
            // The average is taken before Run updates the sections. It therefore uses section 1 at
            // outdoor temperature and sections 2 to 8 from the previous hour.
            if  (_Data.id_comble == T5_MINEREL_LAHEROOF_Data.E_type_comble.Combles_perdus)
                {
                    theta_combles = 0;
                    for (int j = 1;j<9;j++)
                    {
                        theta_combles = theta_combles + theta_la_e[j]/8;
                    }
                }
        }

        /// <summary>
        /// Initialisation de la l'espace tampon lahe et roof
        /// </summary>
        public void Initialise()
        {
            int i;
            // Only one exterior wall is allowed. Wall 0 of both the engine and data collections is
            // indexed, so one must also be present.
            if (Paroi_Ext_Espace_Tampon_Collection.Count > 1)
            {
                throw new ArgumentException("Le système LAHE ROOF ne peut avoir qu'une seule paroi.", "Paroi_Ext_Collection");
            }
            this.A_tuiles = new double[10];
            // Uparoi_tuile takes R_se_mur when Beta is below 45, and the average of R_se_mur and
            // R_se_lame from 45 up.
            double cond_air = -0.11109826589595377;
            double R_se_lame = 1 / (cond_air + 0.17);
            double R_se_mur = 1 / (cond_air + 0.14);
            if (this._Data.Paroi_Ext_Espace_Tampon_Collection[0].Beta < 45)
            {
                Uparoi_tuile = R_se_mur;
            }
            else
            {
                Uparoi_tuile = (R_se_mur + R_se_lame)/2;
            }
            // A measured absorption above 1 is rejected. The four categories map to 0.4, 0.6, 0.8
            // and 1. If no case matches, alpha_tuile keeps its previous value, which is 0 on a new
            // instance.
            if (this._Data.id_alpha_tuile == T5_MINEREL_LAHEROOF_Data.E_alpha_tuile.mesuree_connue)
            {
                // On vérifie que le coefficient d'absorption mesuré est bien inférieur à 1
                if (this._Data.alpha_tuile_mesure > 1.0)
                {
                    throw new ArgumentException("Le coefficient d'absorption solaire des tuiles ne peut être supérieur à 1.", "alpha_tuile_mesure");
                }
                else
                {
                    this.alpha_tuile = this._Data.alpha_tuile_mesure;
                }
            }
            else if (this._Data.id_alpha_tuile == T5_MINEREL_LAHEROOF_Data.E_alpha_tuile.clair)
            { this.alpha_tuile = 0.4; }
            else if (this._Data.id_alpha_tuile == T5_MINEREL_LAHEROOF_Data.E_alpha_tuile.moyen)
            { this.alpha_tuile = 0.6; }
            else if (this._Data.id_alpha_tuile == T5_MINEREL_LAHEROOF_Data.E_alpha_tuile.sombre)
            { this.alpha_tuile = 0.8; }
            else if (this._Data.id_alpha_tuile == T5_MINEREL_LAHEROOF_Data.E_alpha_tuile.noir)
            { this.alpha_tuile = 1; }

            // S_f_tuiles = alpha_tuile × R_se / (0.14 + 1/Uparoi_tuile); Run multiplies it by
            // irradiance and area.
            this.S_f_tuiles = this.alpha_tuile * 1 / (0.14 + 1 / Uparoi_tuile) * R_se;
            for (i = 1; i < 9; i++)
            {
                theta_la_e[i] = this.theta_ext.Valeur;
                // The wall area Aue is split evenly. For example, Aue = 80 gives A_tuiles = 10 and
                // Cm_la = 800 × 10 × 0.27778 ≈ 2222.2 per section.
                this.A_tuiles[i] = Paroi_Ext_Espace_Tampon_Collection[0].Aue / 8;
                this.Cm_la[i] = C_m_tuiles * A_tuiles[i] * K_kj_Wh;
            }
            // Built in two steps: first the sum 0.14 + 1/Uparoi_tuile, then the section area
            // divided by it, so H_la_th_ext applies per section.
            this.H_la_th_ext = 0.14 + 1 / Uparoi_tuile;
            this.H_la_th_ext = A_tuiles[1] / H_la_th_ext;
            this.theta_la_e[9] = this.theta_ext.Valeur;
            // Fixed attic-side exchange, active only for Combles_perdus through the (int)id_comble
            // factor.
            this.H_la_th_int = 10;
            //Valeurs de D en fonction de la vitesse de vent
            this.a[0, 1] = 0.00054349;
            // Row 0 (15° slope) coefficients; columns 2 to 8 feed the section inflows.
            this.a[0, 2] = 0.00053961;
            this.a[0, 3] = 0.00053798;
            this.a[0, 4] = 1.444e-05;
            this.a[0, 5] = -7.8133e-06;
            this.a[0, 6] = 0.00023937;
            this.a[0, 7] = 0.00023937;
            this.a[0, 8] = 0.0005774;
            this.a[0, 9] = 0.0005774;
            this.b[0, 1] = 0.00022967;
            this.b[0, 2] = 0.00024567;
            this.b[0, 3] = 0.00024567;
            this.b[0, 4] = 9.0333e-06;
            this.b[0, 5] = 9.0333e-06;
            this.b[0, 6] = -0.00010807;
            this.b[0, 7] = -0.00010807;
            this.b[0, 8] = 0.0002612;
            this.b[0, 9] = 0.0002612;
            // Row 1, used for the 30° slope.
            this.a[1, 1] = 0.00022967;
            this.a[1, 2] = 0.00024567;
            this.a[1, 3] = 0.00024567;
            this.a[1, 4] = 9.0333e-06;
            this.a[1, 5] = 9.0333e-06;
            this.a[1, 6] = 0.00010807;
            this.a[1, 7] = 0.00010807;
            this.a[1, 8] = -0.0002612;
            this.a[1, 9] = -0.0002612;
            this.b[1, 1] = 0.01763333;
            this.b[1, 2] = -0.00016243;
            this.b[1, 3] = -0.00016243;
            this.b[1, 4] = 0.00052567;
            this.b[1, 5] = 0.00052567;
            this.b[1, 6] = 0.001266;
            this.b[1, 7] = 0.001266;
            this.b[1, 8] = 0.000672;
            this.b[1, 9] = 0.000672;
            // Row 2, used for the 45° slope.
            this.a[2, 1] = 0.00050769;
            this.a[2, 2] = 0.00054247;
            this.a[2, 3] = 0.00054247;
            this.a[2, 4] = 1.995e-05;
            this.a[2, 5] = 1.995e-05;
            this.a[2, 6] = -0.00023885;
            this.a[2, 7] = -0.00023885;
            this.a[2, 8] = -0.0005774;
            this.a[2, 9] = -0.0005774;
            this.b[2, 1] = 0.03715002;
            this.b[2, 2] = -0.00013702;
            this.b[2, 3] = -0.00013702;
            this.b[2, 4] = 0.00151696;
            this.b[2, 5] = 0.00151696;
            this.b[2, 6] = 0.00582618;
            this.b[2, 7] = 0.00582618;
            this.b[2, 8] = 0.0075522;
            this.b[2, 9] = 0.0075522;     
        }

        /// <summary>
        /// Fonction appelée à la fin de chaque itération de boucle.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
           
        }
        #endregion
    }

    /// <summary>
    /// Serialized input record under the XML root T5_MINEREL_LAHEROOF, exported so the host can
    /// match it to the engine by DataType.
    /// </summary>
    [Export(typeof(IData_Espace_Tampon_Extension))]
    [XmlRoot("T5_MINEREL_LAHEROOF")]
    public class T5_MINEREL_LAHEROOF_Data : IData_Espace_Tampon_Extension, IRT_Data_Espace_Tampon_Solarise, NORBEMEX_Data_Espace_Tampon_Solarise
    {
        public T5_MINEREL_LAHEROOF_Data()
        {
            // Both collections start empty, so reading them never meets null; the engine still
            // needs one wall present.
            this.Paroi_Ext_Espace_Tampon_Collection = new List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon>();
            this.Paroi_Ext_ET_Collection = new RT2012.Extensions.PlugOut.Data_Paroi_Ext_ET_Collection();
        }


        #region IData_Espace_Tampon Members
        [RentaRo.RentaRo_PropertyAttribute(Title = "Index de l'objet", Unit = "-", Min = "0", Max = "1")]
        public int Index { get; set; }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }

        /// <summary>
        /// Excluded from XML; the engine reads Beta from its first item.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon> Paroi_Ext_Espace_Tampon_Collection { get; set; }

        public enum E_type_comble
        {
            /// <summary>
            /// XmlEnum writes the numeric strings, and Run casts id_comble to int as a 0 or 1
            /// factor, so these values must stay 0 and 1.
            /// </summary>
            [XmlEnum("0")]
            [RentaRo.RentaRo_Enum("Combles aménagés ou aménageables")]
            Combles_amenages_ou_amenageables = 0,
            [XmlEnum("1")]
            [RentaRo.RentaRo_Enum("Combles perdus")]
            Combles_perdus = 1,
        }

        public enum E_alpha_tuile
        {
            [XmlEnum("0")]
            [RentaRo.RentaRo_Enum("Absorption de la tuile mesurée connue")]
            mesuree_connue = 0,
            [XmlEnum("1")]
            [RentaRo.RentaRo_Enum("Valeur par défaut catégorie clair (tuile de couleur blanche, jaune, orange, rouge clair)")]
            clair = 1,
            [XmlEnum("2")]
            [RentaRo.RentaRo_Enum("Valeur par défaut catégorie moyen (tuile de couleur rouge sombre, vert clair, bleu clair, gris clair)")]
            moyen = 2,
            [XmlEnum("3")]
            [RentaRo.RentaRo_Enum("Valeur par défaut catégorie sombre (tuile de couleur brun, vert sombre, bleu vif, gris moyen)")]
            sombre = 3,
            [XmlEnum("4")]
            [RentaRo.RentaRo_Enum("Valeur par défaut catégorie noir (tuile de couleur noire, brun sombre, bleu sombre, gris sombre)")]
            noir = 4,
        }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Indice de type de comble", Unit = "-", Min = "0", Max = "1")]
        public E_type_comble id_comble
        { get; set; }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Valeur de l'absorption de la tuile; mesurée connue ou valeurs par défaut", Unit = "-", Min = "0", Max = "4")]
        public E_alpha_tuile id_alpha_tuile
        { get; set; }

        /// <summary>
        /// Read only when id_alpha_tuile is mesuree_connue.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Valeur de l'absorption de la tuile si mesurée connue", Unit = "-", Min = "0", Max = "1")]
        public double alpha_tuile_mesure
        { get; set; }

        private RT2012.Extensions.PlugOut.Data_Paroi_Ext_ET_Collection _Paroi_Ext_ET_Collection;


        [RentaRo.RentaRo_PropertyAttribute(Title = "Paroi unique correspondant à la toiture", Unit = "-", Min = "0", Max = "1")]
        public RT2012.Extensions.PlugOut.Data_Paroi_Ext_ET_Collection Paroi_Ext_ET_Collection
        {
            get
            {
                return _Paroi_Ext_ET_Collection;
            }
            set
            {
                _Paroi_Ext_ET_Collection = value;
            }
        }

        /// <summary>
        /// Returned by the engine's b_therm only for Combles_perdus.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Coefficient de réduction des déperditions thermiques dû à la présence de l’espace tampon", Unit = "-", Min = "0", Max = "1")]
        public double b_therm
        { get; set; }
        #endregion

    }
}
