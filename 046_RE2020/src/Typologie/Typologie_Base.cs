/*
 * Defines the abstract base for building typologies. The constructor creates a COMETH typologie,
 * and most properties only forward to it, so the occupancy, heat-gain, humidity, scenario-index
 * and setpoint arrays live in that one object. Lighting data sits in two hashtables that derived
 * classes fill and then read through the abstract getC1 and getEiref. The remaining virtual
 * getters supply the coefficients used by the Bbio and Cep checks. Most default to NaN and are
 * overridden where a typology supplies a value; a few return fixed numbers that subclasses can
 * replace.
 */
using System.Collections.Generic;
using System.Collections;
using COMETH.Typologie;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Entree.Ein;
using RE2020.Entree.Bat;
using RE2020.Extensions;


namespace RE2020.Typologie
{
    abstract class Typologie_Base
    {
        /// <summary>
        /// Lighting coefficient table keyed by the ToString() of a local's enum value. In the shown
        /// subclass each entry is a double[] of five factors indexed by the lighting-management
        /// mode, so readers must cast the boxed entry back to double[].
        /// </summary>
        protected Hashtable m_C1 = new Hashtable();
       
        /// <summary>
        /// Reference illuminance per local, keyed the same way as m_C1 and stored as boxed doubles,
        /// so getEiref implementations must unbox with a double cast.
        /// </summary>
        protected Hashtable m_EIref = new Hashtable();

        /// <summary>
        /// Le constructeur créé une typologie de comptabilisation Cometh
        /// </summary>
        public Typologie_Base()
        {
            // Every forwarding property below reads and writes this instance, so it must be
            // non-null before any of them is used. Assigning another object through
            // TypologieCometh switches all of them to it at once.
            this.TypologieCometh = new COMETH.Typologie.Typologie_Base();
        }

        ~Typologie_Base()
        {
        }

        public virtual double Get_Nb_Bouchon()
        {
            // Default used by typologies that do not override it; Typologie_Commerces lowers it to
            // 2.0.
            return 3.0;
        }

        public virtual RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            // Defaults the manual opening calculation to the surface-based mode.
            return RT_Type_Calcul_Rouv_Manuel.SURFACE;
        }

        public COMETH.Typologie.Typologie_Base TypologieCometh { get; set; }

        public float theta_iich_Plus
        {
            // These accessors keep no state of their own: the value is read from and written to
            // TypologieCometh.
            get { return TypologieCometh.theta_iich_Plus; }
            set { TypologieCometh.theta_iich_Plus = value; }
        }
        public float theta_iifr_Plus
        {
            get { return TypologieCometh.theta_iifr_Plus; }
            set { TypologieCometh.theta_iifr_Plus = value; }
        }
        public float[] Theta_iich
        {
            get { return TypologieCometh.Theta_iich; }
            set { TypologieCometh.Theta_iich = value; }
        }
        public float[] Theta_iifr
        {
            get { return TypologieCometh.Theta_iifr; }
            set { TypologieCometh.Theta_iifr = value; }
        }
        public float[] NbOccZone 
        {
            get { return TypologieCometh.NbOccZone; }
            set { TypologieCometh.NbOccZone = value; }
        }
        public float[] ApportChaleurConvZone 
        {
            get { return TypologieCometh.ApportChaleurConvZone; }
            set { TypologieCometh.ApportChaleurConvZone = value; }
        }
        public float[] ApportChaleurRadZone 
        {
            get { return TypologieCometh.ApportChaleurRadZone; }
            set { TypologieCometh.ApportChaleurRadZone = value; }
        }

        public double[] Mobilite
        {
            get { return TypologieCometh.Mobilite; }
            set { TypologieCometh.Mobilite = value; }
        }
        public double[] Consommation_autres_equipements
        {
            get { return TypologieCometh.Consommation_autres_equipements; }
            set { TypologieCometh.Consommation_autres_equipements = value; }
        }
        /// <summary>
        /// Unlike the surrounding properties, NoccZones, PlocZones and RatLoc are auto-properties
        /// stored on this object. Setting them does not reach TypologieCometh.
        /// </summary>
        public double[,] NoccZones { get; set; }
        public double[,] PlocZones { get; set; }
        public float[] RatLoc { get; set; }
        public float[] ApportChaleurConvOccZone
        {
            get { return TypologieCometh.ApportChaleurConvOccZone; }
            set { TypologieCometh.ApportChaleurConvOccZone = value; }
        }
        public float[] ApportChaleurRadOccZone
        {
            get { return TypologieCometh.ApportChaleurRadOccZone; }
            set { TypologieCometh.ApportChaleurRadOccZone = value; }
        }
        public float[] ApportHumiditeOccZone
        {
            get { return TypologieCometh.ApportHumiditeOccZone; }
            set { TypologieCometh.ApportHumiditeOccZone = value; }
        }
        public float[] ApportChaleurConvProcZone
        {
            get { return TypologieCometh.ApportChaleurConvProcZone; }
            set { TypologieCometh.ApportChaleurConvProcZone = value; }
        }
        public float[] ApportChaleurRadProcZone
        {
            get { return TypologieCometh.ApportChaleurRadProcZone; }
            set { TypologieCometh.ApportChaleurRadProcZone = value; }
        }
        public float[] ApportHumiditeProcZone
        {
            get { return TypologieCometh.ApportHumiditeProcZone; }
            set { TypologieCometh.ApportHumiditeProcZone = value; }
        }
        public int[] IndVentZone
        {
            get { return TypologieCometh.IndVentZone; }
            set { TypologieCometh.IndVentZone = value; }
        }
        public float[] IndOccZone
        {
            get { return TypologieCometh.IndOccZone; }
            set { TypologieCometh.IndOccZone = value; }
        }
        public float[] IndEclairageZone
        {
            get { return TypologieCometh.IndEclairageZone; }
            set { TypologieCometh.IndEclairageZone = value; }
        }

        public float[] IndChaud
        {
            get { return TypologieCometh.IndChaud; }
            set { TypologieCometh.IndChaud = value; }
        }

        public float[] Ind_vac
        {
            get { return TypologieCometh.Ind_vac; }
            set { TypologieCometh.Ind_vac = value; }
        }

        public float[] Ind_vac_ECS
        {
            get { return TypologieCometh.Ind_vac_ECS; }
            set { TypologieCometh.Ind_vac_ECS = value; }
        }
        public float[] IndFroid
        {
            get { return TypologieCometh.IndFroid; }
            set { TypologieCometh.IndFroid = value; }
        }
        public double[] ah
        {
            get { return TypologieCometh.ah; }
            set { TypologieCometh.ah = value; }
        }
        public double a
        {
            get { return TypologieCometh.a; }
            set { TypologieCometh.a = value; }
        }
        public int Nb_occ_ref
        {
            get { return TypologieCometh.Nb_occ_ref; }
            set { TypologieCometh.Nb_occ_ref = value; }
        }
        public double nu
        {
            get { return TypologieCometh.nu; }
            set { TypologieCometh.nu = value; }
        }
        public float[] IndOccGpm
        {
            get { return TypologieCometh.IndOccGpm; }
            set { TypologieCometh.IndOccGpm = value; }
        }

        /// <summary>
        /// Implementations return the lighting coefficient for the local described by aRT. The
        /// shown commerce subclass picks it from m_C1 by local and lighting-management mode.
        /// </summary>
        public abstract double getC1(RT_Data_Eclairage aRT);

        public abstract List<Math_GARTARA.COMETH_Point> getPointsForC2(RT_Data_Eclairage aRT);  
	
        /// <summary>
        /// Implementations return the reference illuminance for the local; the shown subclass reads
        /// it from m_EIref.
        /// </summary>
        public abstract double getEiref(RT_Data_Eclairage aRT);

        /// <summary>
        /// NaN propagates through any arithmetic. A typology that does not override a coefficient
        /// therefore yields NaN results rather than a silent zero.
        /// </summary>
        public virtual double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        { return double.NaN; }

        public virtual double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        { return double.NaN; }
        
        public virtual double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        { return double.NaN; }
        
        public virtual double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        { return double.NaN; }
        
        public virtual double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        { return double.NaN; }
        
        public virtual double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage)
        { return double.NaN; }

        public virtual double GetM_BBruit(string aZoneMeteo,RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        { return double.NaN; }

        public virtual double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage)
        { return double.NaN; }

        /// <summary>
        /// Neutral factor of 1.0 by default; the shown ZI subclass raises the SHONRT one to 1.1.
        /// </summary>
        public virtual double Get_Coefficient_Multiplicatif_SREF()
        { return 1.0; }

        public virtual double Get_Coefficient_Multiplicatif_SHONRT()
        { return 1.0; }
        public RT_Usage Usage { get; set; }
        /// <summary>
        /// Default ratio of 0.9 for typologies that do not override it.
        /// </summary>
        public virtual double Get_Rat_Douche_Bain()
        {
            return 0.9;
        }

        public virtual double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        { return double.NaN; }
       
        public virtual double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        { return double.NaN; }
       

       public virtual double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        { return double.NaN; }
        
        public virtual double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        { return double.NaN; }
        
        public virtual double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        { return double.NaN; }
        
        public virtual double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        { return double.NaN; }
        
        public virtual double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage)
        { return double.NaN; }
        
        public virtual double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        { return double.NaN; }
        
        public virtual double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        { return double.NaN; }

        public virtual double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        { return double.NaN; }
        public virtual double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        { return double.NaN; }

        /// <summary>
        /// Default of 1.7; the shown ZI subclass overrides it with 3.0.
        /// </summary>
        public virtual double Q4PaSurf_Defaut()
        { return 1.7; }

        public virtual double[] GetM_Bilan()
        {
            // A new three-element array is built on each call, so a caller that alters the result
            // does not change the value returned later.
            double[] coef = { 0.9, 0.8, 0.8 };
            return coef;
        }

        /// <summary>
        /// Fixed default of 20.0 unless a typology overrides it.
        /// </summary>
        public virtual double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        { return 20.0; }


        public abstract float[] Calcul_Al_Nadeq(double aAzone, int aNB_Logement, bool aIs_Usage_Custom, float[] aRatloc, RT_Data_Scenario_Zone aRT_Data_Scenario_Zone);
        public abstract bool getDelta_trav_surv(bool aDelta_Trav);
    }    


}
