// Brought from 046_RE2020 (Core/Typologie/Typologie_Base.cs): the only copy of Typologie_Base in the tree.
using System;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Cadenceur;

namespace COMETH.Typologie
{
    /// <summary>
    /// Holds one usage type's zone data as public arrays: heating and cooling setpoints, occupancy,
    /// heat and humidity gains, and ventilation, lighting, heating, cooling and vacancy indicators.
    /// Other code fills and reads these arrays through plain getters and setters, with no length or
    /// null checks. The class also binds Calcul_Rouv_Manuel, the rule that maps an aRouv value to
    /// the value used, from Type_Calcul_Rouv_Manuel. The constructor binds it from the type field's
    /// default value, so a caller that later sets the type must call Init_Calcul_Rouv_Manuel again.
    /// </summary>
    public class Typologie_Base
    {
        /// <summary>
        /// Signature shared by both rules: the current aRouv, the period of the day, the season and
        /// the previous hour's value aRouv_h_1, returning the value to use.
        /// </summary>
        internal delegate double D_Calcul_Rouv_Manuel_Type(double aRouv, RT_Periode_Journee aPeriode, E_Saison aSaison, double aRouv_h_1);
        /// <summary>
        /// Assigned only by Init_Calcul_Rouv_Manuel, and stays null while no case there has
        /// matched.
        /// </summary>
        internal D_Calcul_Rouv_Manuel_Type Calcul_Rouv_Manuel;

        private RT_Type_Calcul_Rouv_Manuel m_Type_Calcul_Rouv_Manuel;

        public Typologie_Base()
        {
            // No type has been set yet, so this binds the rule for the enum's default value.
            Init_Calcul_Rouv_Manuel();
        }

        /// <summary>
        /// The Type_Calcul_Rouv_Manuel setter does not call this method, so it must be called after
        /// each change of type.
        /// </summary>
        public void Init_Calcul_Rouv_Manuel()
        {

            // A type that matches neither case leaves the delegate as it was.
            switch (m_Type_Calcul_Rouv_Manuel)
            {
                case RT_Type_Calcul_Rouv_Manuel.Autre:
                    Calcul_Rouv_Manuel = Calcul_Rouv_Manuel_Autre;
                    break;
                case RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire:
                    Calcul_Rouv_Manuel = Calcul_Rouv_Manuel_Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
                    break;

            }

        }

        /// <summary>
        /// Drops the finalized object's references to its zone arrays; Mobilite and Ind_vac_ECS are
        /// not among them.
        /// </summary>
        ~Typologie_Base()
        {
            Theta_iich = null;
            Theta_iifr = null;
            Ind_vac = null;
            NbOccZone = null;
            ApportChaleurConvZone = null;
            ApportChaleurRadZone = null;
            Consommation_autres_equipements = null;
            ApportChaleurConvOccZone = null;
            ApportChaleurRadOccZone = null;
            ApportHumiditeOccZone = null;
            ApportChaleurConvProcZone = null;
            ApportChaleurRadProcZone = null;
            ApportHumiditeProcZone = null;
            IndVentZone = null;
            IndEclairageZone = null;
            IndOccZone = null;
            IndChaud = null;
            IndFroid = null;
            ah = null;
            IndOccGpm = null;
        }


        /// <summary>
        /// Returns aRouv unchanged and ignores the period, season and previous hour; for example,
        /// aRouv 0.3 gives 0.3.
        /// </summary>
        internal double Calcul_Rouv_Manuel_Autre(double aRouv, RT_Periode_Journee Periode, E_Saison aSaison, double aRouv_h_1)
        {
            return aRouv;
        }


        /// <summary>
        /// Also returns aRouv unchanged, so both types give the same result: aRouv 0.3 gives 0.3
        /// whatever aRouv_h_1 is.
        /// </summary>
        internal double Calcul_Rouv_Manuel_Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire(double aRouv, RT_Periode_Journee aPeriode, E_Saison aSaison, double aRouv_h_1)
        {

            return aRouv;
        }

        /// <summary>
        /// Starts at 0 and is stored as given, with no range check.
        /// </summary>
        private float m_theta_iich_Plus = 0;
        /// <summary>
        /// Incrément de consigne horaire
        /// </summary>
        public float theta_iich_Plus { get => m_theta_iich_Plus; set => m_theta_iich_Plus = value; }

        /// <summary>
        /// Incrément de consigne horaire
        /// </summary>
        private float m_theta_iifr_Plus = 0;
        /// <summary>
        /// Incrément de consigne horaire
        /// </summary>
        public float theta_iifr_Plus { get => m_theta_iifr_Plus; set => m_theta_iifr_Plus = value; }


        /// <summary>
        /// The class never allocates this array, so readers get null until a caller assigns it.
        /// </summary>
        private float[] m_Theta_iich;
        /// <summary>
        /// Valeur de la consigne de chauffage annuelle
        /// </summary>
        public float[] Theta_iich { get => m_Theta_iich; set => m_Theta_iich = value; }

        /// <summary>
        /// Like the heating setpoint, this array is only ever set from outside.
        /// </summary>
        private float[] m_Theta_iifr;
        /// <summary>
        /// Valeur de la consigne de refroidissement annuelle
        /// </summary>
        public float[] Theta_iifr { get => m_Theta_iifr; set => m_Theta_iifr = value; }






        /// <summary>
        /// Backing field of I_Hebergement; callers set it, and this class does not read it.
        /// </summary>
        private int m_I_Hebergement;


        /// <summary>
        /// Indicateur de vacances annuelle
        /// </summary>
        private float[] m_I_vac;


        /// <summary>
        /// Indicateur de vacances annuelle
        /// </summary>
        private float[] m_I_vac_ECS;



        /// <summary>
        /// The setters store the caller's own array, so later writes by the caller to that array
        /// show through these properties.
        /// </summary>
        private float[] mNbOccZone;
        public float[] NbOccZone { get => mNbOccZone; set { mNbOccZone = value; } }

        private float[] mApportChaleurConvZone = null;
        public float[] ApportChaleurConvZone { get => mApportChaleurConvZone; set { mApportChaleurConvZone = value; } }

        private float[] mApportChaleurRadZone = null;
        public float[] ApportChaleurRadZone { get => mApportChaleurRadZone; set { mApportChaleurRadZone = value; } }

        /// <summary>
        /// Mobilite and Consommation_autres_equipements hold doubles, while the other zone series
        /// hold floats.
        /// </summary>
        public double[] Mobilite { get; set; }

        public double[] Consommation_autres_equipements
        {
            get;
            set;
        }

        private float[] mApportChaleurConvOccZone;
        public float[] ApportChaleurConvOccZone { get => mApportChaleurConvOccZone; set { mApportChaleurConvOccZone = value; } }

        private float[] mApportChaleurRadOccZone;
        public float[] ApportChaleurRadOccZone { get => mApportChaleurRadOccZone; set { mApportChaleurRadOccZone = value; } }

        private float[] mApportHumiditeOccZone;
        public float[] ApportHumiditeOccZone { get => mApportHumiditeOccZone; set { mApportHumiditeOccZone = value; } }

        private float[] mApportChaleurConvProcZone;
        public float[] ApportChaleurConvProcZone { get => mApportChaleurConvProcZone; set { mApportChaleurConvProcZone = value; } }

        private float[] mApportChaleurRadProcZone;
        public float[] ApportChaleurRadProcZone { get => mApportChaleurRadProcZone; set { mApportChaleurRadProcZone = value; } }

        private float[] mApportHumiditeProcZone;
        public float[] ApportHumiditeProcZone { get => mApportHumiditeProcZone; set { mApportHumiditeProcZone = value; } }

        /// <summary>
        /// IndVentZone is the only indicator series held as int.
        /// </summary>
        private int[] mIndVentZone;
        public int[] IndVentZone { get => mIndVentZone; set { mIndVentZone = value; } }

        private float[] mIndOccupationZone;
        /// <summary>
        /// IndOccZone is backed by mIndOccupationZone, whose name differs.
        /// </summary>
        public float[] IndOccZone { get => mIndOccupationZone; set { mIndOccupationZone = value; } }

        private float[] mIndEclairageZone;
        public float[] IndEclairageZone { get => mIndEclairageZone; set { mIndEclairageZone = value; } }






        /// <summary>
        /// Définition du tableau des indicateurs de chauffage
        /// </summary>
        private float[] m_IndChaud;


        /// <summary>
        /// IndChaud and IndFroid are separate arrays for heating and cooling.
        /// </summary>
        public float[] IndChaud { get => m_IndChaud; set => m_IndChaud = value; }

        /// <summary>
        /// Ind_vac and Ind_vac_ECS are separate arrays, so the hot-water vacancy series can differ
        /// from the general one.
        /// </summary>
        public float[] Ind_vac { get => m_I_vac; set => m_I_vac = value; }

        public float[] Ind_vac_ECS { get => m_I_vac_ECS; set => m_I_vac_ECS = value; }




        /// <summary>
        /// Définition du tableau des indicateurs de refroidissement
        /// </summary>
        private float[] m_IndFroid;

        public float[] IndFroid { get => m_IndFroid; set => m_IndFroid = value; }


        /// <summary>
        /// Définitions du tableau de perte de charges aérauliques singulières
        /// </summary>
        private double[] m_ah;




        /// <summary>
        /// Facteur de perte de charges aérauliques singulières
        /// </summary>
        private double m_a;



        /// <summary>
        /// Int contenant la capacité d'occupation de référence
        /// </summary>

        private int m_Nb_occ_ref;



        /// <summary>
        /// Champ Nu
        /// </summary>
        private double m_nu;



        /// <summary>
        /// Tableau d'indicateurs d'occupation de gaines de ventilation
        /// </summary>
        private float[] m_IndOccGpm;



        public float[] IndOccGpm { get => m_IndOccGpm; set => m_IndOccGpm = value; }
        public int I_Hebergement { get => m_I_Hebergement; set => m_I_Hebergement = value; }
        /// <summary>
        /// Setting this leaves Calcul_Rouv_Manuel bound to the previous rule until
        /// Init_Calcul_Rouv_Manuel runs.
        /// </summary>
        public RT_Type_Calcul_Rouv_Manuel Type_Calcul_Rouv_Manuel { get => m_Type_Calcul_Rouv_Manuel; set => m_Type_Calcul_Rouv_Manuel = value; }
        /// <summary>
        /// Per their field comments, ah is the array of singular airflow pressure losses and a is
        /// the single factor; this class computes neither.
        /// </summary>
        public double[] ah { get => m_ah; set => m_ah = value; }
        public double a { get => m_a; set => m_a = value; }

        /// <summary>
        /// Reference occupancy capacity, held as an int.
        /// </summary>
        public int Nb_occ_ref { get => m_Nb_occ_ref; set => m_Nb_occ_ref = value; }

        public double nu { get => m_nu; set => m_nu = value; }
    }
}
