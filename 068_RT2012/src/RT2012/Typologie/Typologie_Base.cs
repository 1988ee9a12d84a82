/*
 * Declares the abstract base shared by every typology. It covers per-usage lighting lookups,
 * virtual coefficients for the Bbio and Cep limits, and a set of scenario and occupancy
 * properties. Most of those properties hold no data of their own: each get and set goes to the
 * COMETH.Typologie.Typologie_Base object created in the constructor. NoccZones, PlocZones and
 * RatLoc are the exceptions and are stored on this object. Subclass constructors fill the
 * protected m_C1 and m_EIref tables, which their getC1 and getEiref overrides read. The
 * limit-related virtuals return NaN unless overridden, and Fabrique_Typologie sets Usage after
 * construction.
 */
#define mode_icc
#define compil_dev
using System.Collections.Generic;
using System.Collections;
using RT2012.Entree.Ecl;
using RT2012.Extensions;
using RT2012.Entree.Bat;
using RT2012.Entree.Ein;
using RT2012.Entree;
using RT2012.Entree.Eex;
using RT2012.Math_GARTARA;

namespace RT2012.Typologie
{
    public abstract class Typologie_Base
    {
        /// <summary>
        /// A concrete typology must implement these five members, either directly or through an
        /// intermediate class.
        /// </summary>
        public abstract double getC1(RT2012.Entree.Ecl.RT_Data_Eclairage aRT);
        public abstract List<COMETH_Point> getPointsForC2(RT2012.Entree.Ecl.RT_Data_Eclairage aRT);
        public abstract double getEiref(RT2012.Entree.Ecl.RT_Data_Eclairage aRT);
        public abstract float[] Calcul_Al_Nadeq(double aAzone, int aNB_Logement, bool aIs_Usage_Custom, float[] aRatloc, RT2012.Entree.Ein.RT_Data_Scenario_Zone aRT_Data_Scenario_Zone);
        public abstract bool getDelta_trav_surv(bool aDelta_Trav);
        /// <summary>
        /// Keyed by the ToString name of a local-kind enum, each value being a double[] row of
        /// m_Tableau_C1_Size factors. Subclass constructors fill it, and getC1 reads it back
        /// through a cast, so each stored value must be a double[] or the cast fails.
        /// </summary>
        protected Hashtable m_C1 = new Hashtable();
        /// <summary>
        /// Same keys as m_C1. Each value is a boxed double, which getEiref unboxes.
        /// </summary>
        protected Hashtable m_EIref = new Hashtable();
        /// <summary>
        /// Length of a C1 row: one coefficient per lighting-management mode (E_Gest_Ecl), read by getC1.
        /// </summary>
        protected const int m_Tableau_C1_Size = 5;

        /// <summary>
        /// Constructeur de la classe Typologie
        /// </summary>
        public Typologie_Base()
        {
            // Created here so every forwarding property below has a target as soon as the object
            // exists. Assigning a different object to TypologieCometh later redirects all those
            // properties to it.
            this.TypologieCometh = new COMETH.Typologie.Typologie_Base();
        }

        /// <summary>
        /// Destructeur de la classe Typologie
        /// </summary>
        ~Typologie_Base()
        { }

        /// <summary>
        /// Retourne le nombre de bouchon de l'usage
        /// </summary>
        /// <returns>
        /// Renvoie un double de nombre de bouchons par usage
        /// </returns>
        public virtual double Get_Nb_Bouchon()
        {
            // Default bouchon count. Typologie_Aeroport overrides it and returns 2.
            return 3;
        }

        public virtual RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            // Default used by typologies that do not override it.
            return RT_Type_Calcul_Rouv_Manuel.Autre;
        }


        /// <summary>
        /// Typo COMETH
        /// </summary>
        public COMETH.Typologie.Typologie_Base TypologieCometh { get; set; }

        /// <summary>
        /// Forwards to TypologieCometh, as do the other properties written this way. If
        /// TypologieCometh is set to null, every such accessor throws NullReferenceException.
        /// </summary>
        public float theta_iich_Plus
        {
            get
            {
                return TypologieCometh.theta_iich_Plus;
            }
            set
            {
                TypologieCometh.theta_iich_Plus = value;
            }
        }
        public float theta_iifr_Plus
        {
            get
            {
                return TypologieCometh.theta_iifr_Plus;
            }
            set
            {
                TypologieCometh.theta_iifr_Plus = value;
            }
        }


        public float[] Theta_iich
        {
            get
            {
                return TypologieCometh.Theta_iich;
            }
            set
            {
                TypologieCometh.Theta_iich = value;
            }
        }
        public float[] Theta_iifr
        {
            get
            {
                return TypologieCometh.Theta_iifr;
            }
            set
            {
                TypologieCometh.Theta_iifr = value;
            }
        }

        public float[] NbOccZone
        {
            get
            {
                return TypologieCometh.NbOccZone;
            }
            set
            {
                TypologieCometh.NbOccZone = value;
            }
        }
        public float[] ApportChaleurConvZone
        {
            get
            {
                return TypologieCometh.ApportChaleurConvZone;
            }
            set
            {
                TypologieCometh.ApportChaleurConvZone = value;
            }
        }
        public float[] ApportChaleurRadZone
        {
            get
            {
                return TypologieCometh.ApportChaleurRadZone;
            }
            set
            {
                TypologieCometh.ApportChaleurRadZone = value;
            }
        }
        public double[] Mobilite
        {
            get
            {
                return TypologieCometh.Mobilite;
            }
            set
            {
                TypologieCometh.Mobilite = value;
            }
        }
        public double[] Consommation_autres_equipements
        {
            get
            {
                return TypologieCometh.Consommation_autres_equipements;
            }
            set
            {
                TypologieCometh.Consommation_autres_equipements = value;
            }
        }

        /// <summary>
        /// setter et getter pour NoccZones
        /// </summary>
        public double[,] NoccZones
        {
            // Unlike the neighbouring properties, this one is stored on this object and not passed
            // to TypologieCometh. It stays null until assigned.
            get;
            set;
        }

        /// <summary>
        /// setter et getter pour PlocZones
        /// </summary>
        public double[,] PlocZones
        {
            // Stored on this object, like NoccZones, and null until assigned.
            get;
            set;
        }

        /// <summary>
        /// setter et getter pour les ratios de locaux
        /// </summary>
        public float[] RatLoc
        {
            // Stored on this object, like NoccZones, and null until assigned.
            get;
            set;
        }

        //Calcul du BESOIN_Ventil_hyg
        public float[] ApportChaleurConvOccZone
        {
            get
            {
                return TypologieCometh.ApportChaleurConvOccZone;
            }
            set
            {
                TypologieCometh.ApportChaleurConvOccZone = value;
            }
        }
        public float[] ApportChaleurRadOccZone
        {
            get
            {
                return TypologieCometh.ApportChaleurRadOccZone;
            }
            set
            {
                TypologieCometh.ApportChaleurRadOccZone = value;
            }
        }
        public float[] ApportHumiditeOccZone
        {
            get
            {
                return TypologieCometh.ApportHumiditeOccZone;
            }
            set
            {
                TypologieCometh.ApportHumiditeOccZone = value;
            }
        }
        public float[] ApportChaleurConvProcZone
        {
            get
            {
                return TypologieCometh.ApportChaleurConvProcZone;
            }
            set
            {
                TypologieCometh.ApportChaleurConvProcZone = value;
            }
        }
        public float[] ApportChaleurRadProcZone
        {
            get
            {
                return TypologieCometh.ApportChaleurRadProcZone;
            }
            set
            {
                TypologieCometh.ApportChaleurRadProcZone = value;
            }
        }
        public float[] ApportHumiditeProcZone
        {
            get
            {
                return TypologieCometh.ApportHumiditeProcZone;
            }
            set
            {
                TypologieCometh.ApportHumiditeProcZone = value;
            }
        }


        //Calcul du BESOIN_Ecl
        public int[] IndVentZone
        {
            get
            {
                return TypologieCometh.IndVentZone;
            }
            set
            {
                TypologieCometh.IndVentZone = value;
            }
        }
        public float[] IndOccZone
        {
            get
            {
                return TypologieCometh.IndOccZone;
            }
            set
            {
                TypologieCometh.IndOccZone = value;
            }
        }
        public float[] IndEclairageZone
        {
            get
            {
                return TypologieCometh.IndEclairageZone;
            }
            set
            {
                TypologieCometh.IndEclairageZone = value;
            }
        }//Use for the calculation of BESOIN Cool
        //Calcul du BESOIN_Chaud
        public float[] IndChaud
        {
            get
            {
                return TypologieCometh.IndChaud;
            }
            set
            {
                TypologieCometh.IndChaud = value;
            }
        }
        //Calcul du BESOIN_Froid
        public float[] Ind_vac
        {
            get
            {
                return TypologieCometh.Ind_vac;
            }
            set
            {
                TypologieCometh.Ind_vac = value;
            }
        }//Indesponibilite de refroidissement la nuit
        public float[] Ind_vac_ECS
        {
            get
            {
                return TypologieCometh.Ind_vac_ECS;
            }
            set
            {
                TypologieCometh.Ind_vac_ECS = value;
            }
        }

        public float[] IndFroid
        {
            get
            {
                return TypologieCometh.IndFroid;
            }
            set
            {
                TypologieCometh.IndFroid = value;
            }
        }
        //Calcul du Theta_ich
        public double[] ah
        {
            get
            {
                return TypologieCometh.ah;
            }
            set
            {
                TypologieCometh.ah = value;
            }
        }
        public double a
        {
            get
            {
                return TypologieCometh.a;
            }
            set
            {
                TypologieCometh.a = value;
            }
        }


        //Calcul des 12 valeurs de renouvellement d'air en inoccupation Exterieur "rouv_inocc_ext"
        public int Nb_occ_ref
        {
            get
            {
                return TypologieCometh.Nb_occ_ref;
            }
            set
            {
                TypologieCometh.Nb_occ_ref = value;
            }
        }
        //Calcul des besoins mensuels d'eau chaude sanitaire "Besoin_ECS"
        public double nu
        {
            get
            {
                return TypologieCometh.nu;
            }
            set
            {
                TypologieCometh.nu = value;
            }
        }

        public float[] IndOccGpm
        {
            get
            {
                return TypologieCometh.IndOccGpm;
            }
            set
            {
                TypologieCometh.IndOccGpm = value;
            }
        }

        /// <summary>
        /// Returns NaN unless overridden, as do the GetM_B…, GetM_C… and GetCep_MaxMoyen defaults
        /// below. NaN carries through any arithmetic, so a missing override shows up as NaN in the
        /// results instead of a plausible number.
        /// </summary>
        public virtual double GetBbio_MaxMoyen(RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return double.NaN;
        }

        public virtual double GetM_BGeo(string aZoneMeteo, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return double.NaN;
        }
        public virtual double GetM_BAlt(RT2012.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return double.NaN;
        }
        public virtual double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return double.NaN;
        }

        /// <summary>
        /// Neutral factor of 1.0. Typologie_Aeroport overrides it with 1.20.
        /// </summary>
        public virtual double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.0;
        }

        /// <summary>
        /// Fixed value of 0.9 for every typology that does not override it.
        /// </summary>
        public virtual double Get_Rat_Douche_Bain()
        {
            return 0.9;
        }

        public virtual double GetCep_MaxMoyen()
        {
            return double.NaN;
        }

        public virtual double GetM_CType(RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return double.NaN;
        }
        public virtual double GetM_CGeo(string aZoneMeteo, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return double.NaN;
        }

        public virtual double GetM_CAlt(RT2012.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return double.NaN;
        }
        public virtual double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return double.NaN;
        }

        public virtual double GetM_CGes(RT2012.Entree.Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            return double.NaN;
        }


        /// <summary>
        /// Default of 1.7. Typologie_Aeroport overrides it with 3.
        /// </summary>
        public virtual double Q4PaSurf_Defaut()
        {
            return 1.7;
        }

        public virtual double[] GetM_Bilan()
        {
            // Builds a new three-element array on each call, so a caller that changes the returned
            // array does not affect later calls.
            return new double[] { 0.9, 0.8, 0.8 };
        }

        public virtual double GetProdEnR_Ref3(RT2012.Entree.Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            // Returns 20 and ignores the group argument.
            return 20;
        }

        /// <summary>
        /// Backing field for Usage. It holds the enum's default value until
        /// Fabrique_Typologie.Create assigns the requested usage.
        /// </summary>
        private RT2012.Extensions.RT_Usage mUsage;

        public RT2012.Extensions.RT_Usage Usage
        {
            get { return mUsage; }
            set { mUsage = value; }
        }
    }
}
