/*
 * Defines the abstract typology that each building type extends. It holds lookup tables that
 * subclasses fill for lighting factors, and it forwards most scenario and occupancy properties to
 * a Core.Typologie.Typologie_Base instance created in the constructor. It also declares the
 * methods each typology must or may override. The indicator methods default to NaN, so a typology
 * that does not override one yields NaN, which spreads through any arithmetic that uses it. The
 * other virtual methods return fixed defaults.
 */
using RE2020.Math_GARTARA;
using System;
using System.Collections;
using System.Collections.Generic;


namespace RE2020.Services.Typologie
{
    abstract class Typologie_Base
    {
        /// <summary>
        /// Keyed by string, with untyped values, so readers must cast entries back to the type a
        /// derived class stored, such as double[].
        /// </summary>
        protected Hashtable m_C1 = new Hashtable();
        /// <summary>
        /// Holds boxed values, so readers unbox with a cast. A value stored as an int rather than a
        /// double would make a (double) cast throw InvalidCastException.
        /// </summary>
        protected Hashtable m_EIref = new Hashtable();
        private RT_Usage mUsage;

        #region Attributs typologie
        /// <summary>
        /// Creates the backing object before any forwarding property can be used.
        /// </summary>
        public Typologie_Base()
        {
            TypologieCometh = new RE2020.Core.Typologie.Typologie_Base();
        }
        ~Typologie_Base()
        {
        }
        /// <summary>
        /// The forwarding properties hold no values of their own, so replacing this object switches
        /// all of them at once. Assigning null makes each of their getters and setters throw
        /// NullReferenceException.
        /// </summary>
        public Core.Typologie.Typologie_Base TypologieCometh { get; set; }

        #region Attributs Cometh Typologie_Base
        /// <summary>
        /// Each property in this region reads and writes the member of the same name on
        /// TypologieCometh, so values set here live in that object.
        /// </summary>
        public float theta_iich_Plus { get { return TypologieCometh.theta_iich_Plus; } set { TypologieCometh.theta_iich_Plus = value; } }
        public float theta_iifr_Plus { get { return TypologieCometh.theta_iifr_Plus; } set { TypologieCometh.theta_iifr_Plus = value; } }
        public float[] Theta_iich { get { return TypologieCometh.Theta_iich; } set { TypologieCometh.Theta_iich = value; } }
        public float[] Theta_iifr { get { return TypologieCometh.Theta_iifr; } set { TypologieCometh.Theta_iifr = value; } }
        public float[] NbOccZone { get { return TypologieCometh.NbOccZone; } set { TypologieCometh.NbOccZone = value; } }
        public float[] ApportChaleurConvZone { get { return TypologieCometh.ApportChaleurConvZone; } set { TypologieCometh.ApportChaleurConvZone = value; } }
        public float[] ApportChaleurRadZone { get { return TypologieCometh.ApportChaleurRadZone; } set { TypologieCometh.ApportChaleurRadZone = value; } }
        public double[] Mobilite { get { return TypologieCometh.Mobilite; } set { TypologieCometh.Mobilite = value; } }
        public double[] Consommation_autres_equipements { get { return TypologieCometh.Consommation_autres_equipements; } set { TypologieCometh.Consommation_autres_equipements = value; } }
        /// <summary>
        /// NoccZones, PlocZones and RatLoc are exceptions: they are plain auto-properties stored on
        /// this object, not on TypologieCometh.
        /// </summary>
        public double[,] NoccZones { get; set; }
        public double[,] PlocZones { get; set; }
        public float[] RatLoc { get; set; }
        public float[] ApportChaleurConvOccZone { get { return TypologieCometh.ApportChaleurConvOccZone; } set { TypologieCometh.ApportChaleurConvOccZone = value; } }
        public float[] ApportChaleurRadOccZone { get { return TypologieCometh.ApportChaleurRadOccZone; } set { TypologieCometh.ApportChaleurRadOccZone = value; } }
        public float[] ApportHumiditeOccZone { get { return TypologieCometh.ApportHumiditeOccZone; } set { TypologieCometh.ApportHumiditeOccZone = value; } }
        public float[] ApportChaleurConvProcZone { get { return TypologieCometh.ApportChaleurConvProcZone; } set { TypologieCometh.ApportChaleurConvProcZone = value; } }
        public float[] ApportChaleurRadProcZone { get { return TypologieCometh.ApportChaleurRadProcZone; } set { TypologieCometh.ApportChaleurRadProcZone = value; } }
        public float[] ApportHumiditeProcZone { get { return TypologieCometh.ApportHumiditeProcZone; } set { TypologieCometh.ApportHumiditeProcZone = value; } }
        public float[] IndVentZone { get { return TypologieCometh.IndVentZone; } set { TypologieCometh.IndVentZone = value; } }
        public float[] IndOccZone { get { return TypologieCometh.IndOccZone; } set { TypologieCometh.IndOccZone = value; } }
        public float[] IndEclairageZone { get { return TypologieCometh.IndEclairageZone; } set { TypologieCometh.IndEclairageZone = value; } }
        public float[] IndChaud { get { return TypologieCometh.IndChaud; } set { TypologieCometh.IndChaud = value; } }
        public float[] Ind_vac { get { return TypologieCometh.Ind_vac; } set { TypologieCometh.Ind_vac = value; } }
        public float[] Ind_vac_ECS { get { return TypologieCometh.Ind_vac_ECS; } set { TypologieCometh.Ind_vac_ECS = value; } }
        public float[] IndFroid { get { return TypologieCometh.IndFroid; } set { TypologieCometh.IndFroid = value; } }
        public double[] ah { get { return TypologieCometh.ah; } set { TypologieCometh.ah = value; } }
        public double a { get { return TypologieCometh.a; } set { TypologieCometh.a = value; } }
        public int Nb_occ_ref { get { return TypologieCometh.Nb_occ_ref; } set { TypologieCometh.Nb_occ_ref = value; } }
        public double nu { get { return TypologieCometh.nu; } set { TypologieCometh.nu = value; } }
        public float[] IndOccGpm { get { return TypologieCometh.IndOccGpm; } set { TypologieCometh.IndOccGpm = value; } }
        #endregion
        #endregion
        #region Virtual methods
        /// <summary>
        /// Every concrete typology must implement these five. The airport typology reads getC1 and
        /// getEiref from m_C1 and m_EIref.
        /// </summary>
        public abstract double getC1(RT_Data_Eclairage aRT);
        public abstract List<COMETH_Point> getPointsForC2(RT_Data_Eclairage aRT);
        public abstract double getEiref(RT_Data_Eclairage aRT);
        public abstract float[] Calcul_Al_Nadeq(double aAzone, int aNB_Logement, int aIs_Usage_Custom, float[] aRatloc, RT_Data_Scenario_Zone aRT_Data_Scenario_Zone);
        public abstract bool getDelta_trav_surv(bool aDelta_Trav);
        /// <summary>
        /// The default of 3 applies unless overridden; the airport typology returns 2.
        /// </summary>
        public virtual double Get_Nb_Bouchon()
        {
            return 3;
        }
        public virtual RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Autre;
        }
        #endregion
        #region Indicateurs performance
        /// <summary>
        /// With a NaN maximum, any &lt;, &lt;= or &gt; comparison against it is false.
        /// </summary>
        public virtual double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return double.NaN;
        }
        public virtual double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            return double.NaN;
        }
        public virtual double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            return double.NaN;
        }
        public virtual double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return double.NaN;
        }
        public virtual double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return double.NaN;
        }
        public virtual double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return double.NaN;
        }

        public virtual double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            return double.NaN;
        }
        public virtual double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return double.NaN;
        }
        public virtual double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            return double.NaN;
        }



        /// <summary>
        /// These multipliers default to 1, leaving values unchanged unless a typology overrides
        /// them.
        /// </summary>
        public virtual double Get_Coefficient_Multiplicatif_SREF()
        {
            return 1;
        }
        public virtual double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1;
        }
        /// <summary>
        /// A fixed default of 0.9, shared by every typology that does not override it.
        /// </summary>
        public virtual double Get_Rat_Douche_Bain()
        {
            return 0.9;
        }


        public virtual double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return double.NaN;
        }
        public virtual double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return double.NaN;
        }

        public virtual double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            return double.NaN;
        }
        public virtual double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return double.NaN;
        }
        public virtual double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return double.NaN;
        }
        public virtual double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return double.NaN;
        }
        public virtual double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            return double.NaN;
        }

        public virtual double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            return double.NaN;
        }
        public virtual double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return double.NaN;
        }
        public virtual double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            return double.NaN;
        }
        public virtual double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            return double.NaN;
        }
        public virtual double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            return double.NaN;
        }


        /// <summary>
        /// The default is 1.7; the airport typology returns 3.
        /// </summary>
        public virtual double Q4PaSurf_Defaut()
        {
            return 1.7;
        }

        /// <summary>
        /// Builds a new array on each call, so a caller can change its three entries without
        /// affecting later calls.
        /// </summary>
        public virtual double[] GetM_Bilan()
        { return new double[] { 0.9, 0.8, 0.8 }; }

        /// <summary>
        /// Returns 20 whatever the group data is.
        /// </summary>
        public virtual double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20;
        }
        /// <summary>
        /// Stores and returns the value as given, without validation.
        /// </summary>
        public RT_Usage Usage
        {
            get
            {
                return mUsage;
            }
            set
            {
                mUsage = value;
            }
        }
        #endregion
    }
}
