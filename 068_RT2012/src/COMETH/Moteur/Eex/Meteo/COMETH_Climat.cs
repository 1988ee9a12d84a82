using System;
using System.Text;

using RT2012;
using COMETH.Moteur.Constantes;
using RT2012.Extensions;
using RT2012.Extensions.ExtensionsManager;

namespace COMETH.Moteur.Eex.Meteo
{
    /// <summary>
    /// Gère la météo des locaux - soumis aux conditions météo 
    /// </summary>
    internal sealed class COMETH_Climat : IDisposable
    {
        private static COMETH_Climat m_climat=null;

        private COMETH_Matrice_Meteo m_Matrice_Meteo;
        bool m_IsCorrectionMeteo;
        bool mIsDisposed;
        double m_Alt;
        private E_Type_Etude_Sensibilite m_Type_Etude_Sensibilite;
        private double m_Cven;
        private double m_DirVent;
        private double m_Eseq;
        StringBuilder m_Zone_Solaire;
        private double m_TAM;
        private double m_Delta_Ta;
        

        /// <summary>
        /// The constructor is private; instances come only from get_Climat. Altitude correction is
        /// on by default.
        /// </summary>
        COMETH_Climat()
        {
            m_Zone_Solaire = new StringBuilder();
            Matrice_Meteo = new COMETH_Matrice_Meteo();
            Mode = new SortieMoteur<RT2012.Extensions.Enums.E_Mode_de_calcul>();
            Vent = new SortieMoteur<double>();
            Theta_ext = new SortieMoteur<double>();
            Wesite = new SortieMoteur<double>();
            Temp_Ciel = new SortieMoteur<double>();
            Vent = new SortieMoteur<double>();
            Teau = new SortieMoteur<double>();
            Hs = new SortieMoteur<double>();
            As = new SortieMoteur<double>();
            Temp_Base = new SortieMoteur<double>();
            Rho_ext = new SortieMoteur<double>();
            m_IsCorrectionMeteo = true;
        }

        ~COMETH_Climat()
        {
            Dispose(false);
        }

        /// <summary>
        /// Détruit tous les objets du module
        /// </summary>
        /// <param name="disposing"></param>
        private void Dispose(bool disposing)
        {
            // The managed references are dropped only on an explicit Dispose, not from the
            // finalizer. Clearing m_climat lets get_Climat build a new instance.
            if (!this.mIsDisposed)
            {
                if (disposing)
                {
                    m_Matrice_Meteo = null;
                    m_climat = null;
                }
            }
            this.mIsDisposed = true;
        }

        /// <summary>
        /// Libère toutes les resources utilisées par le bloc
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Doit-on corriger la meteo en fonction de l'altitude
        /// </summary>
        public bool IsCorrectionMeteo
        {
            get { return m_IsCorrectionMeteo; }
            set { m_IsCorrectionMeteo = value; }
        }
        /// <summary>
        /// Zone_Ete_Int_Lit dont on connait l'altitude
        /// </summary>
        public E_Zone_Ete Zone_Ete_Int_Lit { get; set; }

        /// <summary>
        /// Altitude a prendre en compte dans le calcul de la meteo. Elle correspond
        /// soit au logement soit à la zone_ete_int_lit
        /// </summary>
        public double Alt
        {
            get { return m_Alt; }
            set { m_Alt = value; }
        }
        /// <summary>
        /// Mode (projet ou existant)
        /// </summary>
        public RT2012.Extensions.ISortieMoteur<RT2012.Extensions.Enums.E_Mode_de_calcul> Mode { get; set; }

        public E_Type_Etude_Sensibilite Type_Etude_Sensibilite
        {
            get { return m_Type_Etude_Sensibilite; }
            set { m_Type_Etude_Sensibilite = value; }
        }

        /// <summary>
        /// Coefficient de correction du vent pour études de sensibilité
        /// </summary>
        public double Cven
        {
            get { return m_Cven; }
            set { m_Cven = value; }
        }

        public RT2012.Extensions.ISortieMoteur<double> Temp_Ciel { get; set; }
                 
        public RT2012.Extensions.ISortieMoteur<double> Theta_ext { get; set; }

        public RT2012.Extensions.ISortieMoteur<double> Wesite { get; set; }

        /// <summary>
        /// Sky temperature minus outside temperature. It is meaningful only after Fill_Data_Climat
        /// has run for the hour, and it reflects the altitude-corrected outside temperature.
        /// </summary>
        public double dTeciel
        {
            get { return Temp_Ciel.Valeur - Theta_ext.Valeur ; }
        }

        public RT2012.Extensions.ISortieMoteur<double> Temp_Base { get; set; }
            
        public RT2012.Extensions.ISortieMoteur<double> Vent { get; set; }
            

        public double DirVent
        {
            get { return m_DirVent; }
        }

        public double Eseq
        {
            get { return m_Eseq; }
            set { m_Eseq = value; }
        }
            
        public RT2012.Extensions.ISortieMoteur<double> Rho_ext { get; set; }

        public StringBuilder Zone_Solaire
        {
            get { return m_Zone_Solaire; }
            set { m_Zone_Solaire = value; }
        }
            
        public double TAM
        {
            get { return m_TAM; }
            set { m_TAM = value; }
        }
            
        public double Delta_Ta
        {
            get { return m_Delta_Ta; }
            set { m_Delta_Ta = value; }
        }

        public RT2012.Extensions.ISortieMoteur<double> Teau { get; set; }
            
        /// <summary>
        /// Objet Correspondant à la matrice des données climatiques
        /// </summary>
        public COMETH_Matrice_Meteo Matrice_Meteo
        {
            get { return m_Matrice_Meteo; }
            set { m_Matrice_Meteo = value; }
        }

        /// <summary>
        /// Azimut du soleil gesion des valeurs negatives
        /// </summary>
        public RT2012.Extensions.ISortieMoteur<double> As
        {
            get;
            private set;
        }

        /// <summary>
        /// (RT2005) Azimut du soleil gesion des valeurs negatives
        /// </summary>
        public double As_prim
        {
            get;
            private set;
        }

        /// <summary>
        /// Angle d'eclairement direct du soleil (elevation)
        /// </summary>
        public RT2012.Extensions.ISortieMoteur<double> Hs
        {
            get;
            private set;
        }

        /// <summary>
        /// Renvoie 0 si le soleil se couche et 1 sinon
        /// </summary>
        public Int32 Jour_astro
        {
            get;
            private set;
        }

        /// <summary>
        /// Eclairement direct
        /// </summary>
        public double Idi
        {
            get;
            private set;
        }

        /// <summary>
        /// Eclairement normal
        /// </summary>
        public double Idn
        {
            get;
            private set;
        }


        /// <summary>
        /// méthode d'instanciation de l'objet climat
        /// </summary>
        /// <returns></returns>
        public static COMETH_Climat get_Climat()
        {
            // Single shared instance for the whole engine. After Dispose clears the static
            // reference, the next call builds a fresh one.
            if (m_climat == null)
            {
                m_climat = new COMETH_Climat();
            }
            //Si on laisse les objets à null avant calcul, ils ne vont pas renvoyer d'images
            if (m_climat.Matrice_Meteo == null)
            {
                m_climat.m_Matrice_Meteo = new COMETH_Matrice_Meteo();
            }
            return m_climat;
        }


        /// <summary>
        /// Initialisation des données météo en fonction de l'altitude
        /// </summary>
        public void Init()
        {           
            if (this.IsCorrectionMeteo)
            {
                //RT2012 : 5,76 :  SI ZONE-ETE-INT-LIT ET AFOREE (..) 
                ((SortieMoteur<double>)Temp_Base).Valeur = Temp_Base.Valeur - 0.005 * m_Alt;
            }
            else
            {
                //Si la correction n'est pas faite on prend la météo locale
                ((SortieMoteur<double>)Temp_Base).Valeur = Temp_Base.Valeur;
            }
        }

        /// <summary>
        /// Récupère les données météo de l'heure en cours et réalise les traitement météo - annexe B3-1 .  
        /// </summary>
        public void Fill_Data_Climat()
        {
            // The hour counter of the current scheduler is used as the row index, so this must run
            // after the scheduler has filled the hour. It is called from NewHour, which is raised
            // only after T_Simul has been advanced and checked against Duree_Simul.
            int _T_Simul = COMETH.Moteur.Cadenceur.COMETH_Cadenceur.get_Cadenceur().T_Simul.Valeur;
            //Récupère dans la matrice des données de la météo les valeurs correspondant à l'heure en cours.
            ((SortieMoteur<double>)Theta_ext).Valeur = m_Matrice_Meteo.Data_Meteo[_T_Simul, 0 + 1];
            ((SortieMoteur<double>)Wesite).Valeur = m_Matrice_Meteo.Data_Meteo[_T_Simul, 1 + 1];
            Idn = m_Matrice_Meteo.Data_Meteo[_T_Simul, 2 + 1];
            Idi = m_Matrice_Meteo.Data_Meteo[_T_Simul, 3 + 1];
            ((SortieMoteur<double>)Temp_Ciel).Valeur = m_Matrice_Meteo.Data_Meteo[_T_Simul, 4 + 1];
            ((SortieMoteur<double>)Vent).Valeur = m_Matrice_Meteo.Data_Meteo[_T_Simul, 5 + 1] * Cven;
            ((SortieMoteur<double>)Teau).Valeur = m_Matrice_Meteo.Data_Meteo[_T_Simul, 6 + 1];
            ((SortieMoteur<double>)Hs).Valeur = m_Matrice_Meteo.Data_Meteo[_T_Simul, 7 + 1];
            ((SortieMoteur<double>)As).Valeur = m_Matrice_Meteo.Data_Meteo[_T_Simul, 8 + 1];
            //RT2005 A3.3.8 Calcul de Jourastro
            if (Hs.Valeur * Math.PI / 180 >= 0.0001)
            {
                Jour_astro = 1;
            }
            else
            {
                Jour_astro = 0;
            }
            //RT2005 A3.3.21 Angle lorsque l'azimut est négatif
            if (As.Valeur < 0)
            {
                As_prim = As.Valeur + 360;
            }
            else
            {
                As_prim = As.Valeur;
            }

            // With correction on, the raw national weather is lowered for the site altitude. With
            // correction off, an altitude of 0 leaves the values unchanged.
            if (this.IsCorrectionMeteo)
            {
                // site standard = météo nationale
                Traitement_Climat(m_Alt);
            }
            else
            {
                // météo locale
                Traitement_Climat(0);
            }
        }

        /// <summary>
        /// Annexe 5.1.15 RT2012
        /// </summary>
        ///<param name="aCorrectionAltitude">Altitude du site pour les calculs "standard"</param>
        public void Traitement_Climat(double aCorrectionAltitude)
        {
            //RT2012 : 5,76 :  si zone-ete-int-lit et AFOREE (C1)
            ((SortieMoteur<double>)Theta_ext).Valeur = Theta_ext.Valeur - 0.005 * aCorrectionAltitude;

            //RT2012 : 5,76 :  si zone-ete-int-lit et AFOREE (C1)         
            ((SortieMoteur<double>)Wesite).Valeur = (Wesite.Valeur - 0.0025 * aCorrectionAltitude) / 1000 ;
            // RT2012 : 5.76 : TEMP(Eau)-gly = TEMP(Eau)-ext - 0.005 X altitude ==> Correction altitude de la météo
            ((SortieMoteur<double>)Teau).Valeur = Teau.Valeur - 0.005 * aCorrectionAltitude;

            //Variabilité de la masse volumique avec la température A3.10.3.d
            ((SortieMoteur<double>)Rho_ext).Valeur = COMETH_Constantes.m_Rho_Ref * (273 + COMETH_Constantes.m_Temp_Ref) / (273 + Theta_ext.Valeur);
        }
    }
}
