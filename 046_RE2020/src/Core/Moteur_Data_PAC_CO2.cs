/*
 * Represents a generator built from PAC_CO2_Data as a simulation engine object. The caller assigns
 * Data, which must hold a PAC_CO2_Data, and then calls Initialise. Initialise copies the index,
 * the name and every stored generator parameter from that data into the engine's own properties.
 * The hourly hook Init_OnNewHour and the end hook Termine do no work. The energy type, Qprelec and
 * Q_cons return fixed values, so the rest of the object's state comes only from Initialise and
 * from what callers assign.
 */
using RE2020.Core;

namespace RE2020.Core
{
    internal class Moteur_Data_PAC_CO2 : Moteur_Object_Base, IMoteur_Generateur_Extension
    {
        /// <summary>
        /// Uses an as cast, so this is null when Data is unset or holds another
        /// NORBEMEX_Data_Generateur type. Initialise reads pData on its first line and would then
        /// throw NullReferenceException, so a PAC_CO2_Data in Data is a precondition of Initialise.
        /// </summary>
        private PAC_CO2_Data pData { get { return Data as PAC_CO2_Data; } }

        #region IMoteur_Data_Generateur Membres

        /// <summary>
        /// Must be assigned before Initialise is called; both pData and Id_Fou_Gen read through
        /// this property.
        /// </summary>
        public NORBEMEX_Data_Generateur Data { get; set; }
        public double Theta_amb { get; set; }
        #endregion

        #region Membres de IMoteur_Generateur_Extension

        /// <summary>
        /// Returns the same value whatever Data holds: this generator always reports electricity as
        /// its energy.
        /// </summary>
        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.Electricite; } }

        /// <summary>
        /// Reads from Data on every access instead of using a copy made in Initialise. It therefore
        /// follows later changes to Data, and Data must be non-null whenever it is read.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return Data.Id_Fou_Gen; } }
        public double Qrest { get; private set; }
        public double Phi_vc { get; private set; }
        /// <summary>
        /// Qprelec here and Q_cons below are fixed at zero and depend neither on Data nor on any
        /// calculation.
        /// </summary>
        public double Qprelec { get { return 0; } }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        public double Q_cons { get { return 0; } }
        public double Taux_Charge { get; private set; }
        /// <summary>
        /// Q_fou and Id_Parent_Production_Stockage are auto-properties with public setters that
        /// Initialise does not touch, so they hold only what callers assign.
        /// </summary>
        public double Q_fou { get; set; }
        public int Id_Parent_Production_Stockage { get; set; }

        #endregion






        /// <summary>
        /// Copies the fields one by one from pData. The copies are separate from the data object
        /// afterwards. Setting one of these engine properties does not write back to pData, and
        /// later changes to pData are not seen until Initialise runs again. A second call simply
        /// overwrites the same fields.
        /// </summary>
        public void Initialise()
        {

            // m_Id and m_Name are not declared in this class, so they come from
            // Moteur_Object_Base. They take the data object's Index and Name.
            m_Id = pData.Index;
            m_Name = pData.Name;

            Id_Fl_Amont = pData.Id_Fl_Amont;
            Id_Source_Amont = pData.Id_Source_Amont;
            Rdim = pData.Rdim;
            Id_Fl_Aval= pData.Id_Fl_Aval;
            Idpriorite_Ecs = pData.Idpriorite_Ecs;
            Performance = pData.Performance;
            Pabs = pData.Pabs;
            COR = pData.COR;
            Theta_Aval = pData.Theta_Aval;
            Theta_Amont = pData.Theta_Amont;
            Statut_Donnee = pData.Statut_Donnee;
            Val_Cop = pData.Val_Cop;
            Val_Pabs = pData.Val_Pabs;
            Statut_Val_Pivot = pData.Statut_Val_Pivot;
            Statut_Taux = pData.Statut_Taux;
            Taux = pData.Taux;
            Fonctionnement_Compresseur = pData.Fonctionnement_Compresseur;
            Statut_Fonct_Part = pData.Statut_Fonct_Part;
            Statut_Fonctionnement_Continu = pData.Statut_Fonctionnement_Continu;
            LRContmin = pData.LRContmin;
            CCP_LRcontmin = pData.CCP_LRcontmin;
        }
        /// <summary>
        /// Méthode appelée par le gestionnaire de l'environnement à chaque changement de l'heure
        /// </summary>
        /// <remarks>
        /// Fonction appelée par le gestionnaire de l'environnement à chaque changement de l'heure
        /// </remarks>
        public void Init_OnNewHour(object sender, System.EventArgs e)
        {
            // Pas de calcul au changement de l'heure
        }
        /// <summary>
        /// This property and every one after it wrap a private backing field with no validation.
        /// Initialise fills all of them from pData.
        /// </summary>
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get { return m_Id_Fl_Amont; }
            set { m_Id_Fl_Amont = value; }
        }
        private RT_Id_Fl_Amont m_Id_Fl_Amont;

        public int Id_Source_Amont
        {
            get { return m_Id_Source_Amont; }
            set { m_Id_Source_Amont = value; }
        }
        private int m_Id_Source_Amont;

        public int Rdim
        {
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }
        private int m_Rdim; // le ratio nominal entre les générateurs 1 et 2

        public E_Id_Fluide Id_Fl_Aval
        {
            get { return m_Id_Fl_Aval; }
            set { m_Id_Fl_Aval = value; }
        }
        private E_Id_Fluide m_Id_Fl_Aval;

        public int Idpriorite_Ecs
        {
            get { return m_Idpriorite_Ecs; }
            set { m_Idpriorite_Ecs = value; }
        }
        private int m_Idpriorite_Ecs;
        /// <summary>
        /// Performance, Pabs and COR are held as strings, not numbers, and keep the same reference
        /// as in pData, so a null there stays null here.
        /// </summary>
        public string Performance
        {
            get { return m_Performance; }
            set { m_Performance = value; }
        }
        private string m_Performance;// Source  PopulateCompression
        public string Pabs
        {
            get { return m_Pabs; }
            set { m_Pabs = value; }
        }
        private string m_Pabs; // source  PopulateCompression
        public string COR
        {
            get { return m_COR; }
            set { m_COR = value; }
        }
        private string m_COR;// source  PopulateCompression

        //==========================================================
        public E_Temperatures_Aval Theta_Aval
        {
            get { return m_Theta_Aval; }
            set { m_Theta_Aval = value; }
        }
        private E_Temperatures_Aval m_Theta_Aval;

        //==========================================================
        public E_Temperatures_Amont Theta_Amont
        {
            get { return m_Theta_Amont; }
            set { m_Theta_Amont = value; }
        }
        private E_Temperatures_Amont m_Theta_Amont;

        //==========================================================
        //  1	Valeurs admises par défaut	E_Valeur_Declaree_Defaut_CO2
        //  2	Données mesurées selon la norme NF EN 14511	E_Existe_Valeur_Certifiee_Mesuree
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee
        {
            get { return m_Statut_Donnee; }
            set { m_Statut_Donnee = value; }
        }
        private E_Existe_Valeur_Certifiee_Mesuree m_Statut_Donnee;

        //==========================================================
        public double Val_Cop
        {
            get { return m_Val_Cop; }
            set { m_Val_Cop =  value; }
        }
        private double m_Val_Cop;

        //==========================================================
        public double Val_Pabs
        {
            get { return m_Val_Pabs; }
            set { m_Val_Pabs =  value; }
        }
        private double m_Val_Pabs;

        //==========================================================
        public E_Valeur_Declaree_Defaut_CO2 Statut_Val_Pivot
        {
            get { return m_Statut_Val_Pivot; }
            set { m_Statut_Val_Pivot = value; }
        }
        private E_Valeur_Declaree_Defaut_CO2 m_Statut_Val_Pivot;

        //==========================================================
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux
        {
            get { return m_Statut_Taux; }
            set { m_Statut_Taux = value; }
        }
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Taux;

        //==========================================================
        public double Taux
        {
            get { return m_Taux; }
            set { m_Taux = value; }
        }
        private double m_Taux;

        //==========================================================
        public E_Fonctionnement_Compresseur_CO2 Fonctionnement_Compresseur
        {
            get { return m_Fonctionnement_Compresseur; }
            set { m_Fonctionnement_Compresseur = value; }
        }
        private E_Fonctionnement_Compresseur_CO2 m_Fonctionnement_Compresseur;

        //==========================================================
        public E_Valeur_Declaree_Defaut_CO2 Statut_Fonct_Part
        {
            get { return m_Statut_Fonct_Part; }
            set { m_Statut_Fonct_Part = value; }
        }
        private E_Valeur_Declaree_Defaut_CO2 m_Statut_Fonct_Part;

        //==========================================================
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu
        {
            get { return m_Statut_Fonctionnement_Continu; }
            set { m_Statut_Fonctionnement_Continu = value; }
        }
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Fonctionnement_Continu;

        //==========================================================
        public double LRContmin
        {
            get { return m_LRContmin; }
            set { m_LRContmin = value; }
        }
        private double m_LRContmin;

        //==========================================================
        public double CCP_LRcontmin
        {
            get { return m_CCP_LRcontmin; }
            set { m_CCP_LRcontmin = value; }
        }
        private double m_CCP_LRcontmin;

        /// <summary>
        /// End hook with no work, so the engine's state stays as Initialise and callers left it.
        /// </summary>
        public void Termine(object sender, System.EventArgs e)
        {
            // Rien a faire ici
        }
    }
}
