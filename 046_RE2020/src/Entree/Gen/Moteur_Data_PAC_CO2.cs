/*
 * Publishes a generator described by PAC_CO2_Data to the simulation through MEF. The export
 * attributes register it as an IMoteur_Generateur_Extension for that data type name. Data holds
 * the input object, and pData casts it with as, so pData is null for any other type. Initialise,
 * in the other part of this partial class, copies each input from pData into the matching property
 * here, and those properties hold their defaults until it runs. The energy carrier, the supply
 * function and the fixed zero outputs are read through the generator interface.
 */
using RE2020.Extensions;
namespace RE2020.Entree.Gen
{
    [global::System.ComponentModel.Composition.Export(typeof(RE2020.Extensions.IMoteur_Generateur_Extension))]
    [global::System.ComponentModel.Composition.ExportMetadata("DataType", "RE2020.Entree.Gen.PAC_CO2_Data")]
    internal partial class Moteur_Data_PAC_CO2 : RE2020.Extensions.Moteur_Object_Base, RE2020.Extensions.IMoteur_Generateur_Extension
    {
        /// <summary>
        /// Returns null instead of throwing when Data is not a PAC_CO2_Data, so code that reads
        /// pData then fails with a NullReferenceException at its first member access.
        /// </summary>
        private PAC_CO2_Data pData { get { return Data as PAC_CO2_Data; } }
        #region IMoteur_Generateur_Extension Membres

        /// <summary>
        /// Must be set from outside before Initialise or Id_Fou_Gen is used, because both read
        /// through it.
        /// </summary>
        public NORBEMEX_Data_Generateur Data { get; set; }

        public double Theta_amb { get; set; }

        /// <summary>
        /// Fixed energy carrier: the getter always reports electricity, whatever the data holds.
        /// </summary>
        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.Electricite; } }

        /// <summary>
        /// Reads Data directly rather than pData, so it works for any generator data type but
        /// throws if Data is null.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return Data.Id_Fou_Gen; } }

        /// <summary>
        /// Outputs with a private setter can only be changed by code of this class. Initialise does
        /// not assign them, so after construction they read 0.
        /// </summary>
        public double Qrest { get; private set; }

        public double Phi_vc { get; private set; }

        /// <summary>
        /// Constant 0 returned through the interface, like Q_cons below.
        /// </summary>
        public double Qprelec { get { return 0; } }

        public double Waux_Pro { get; private set; }

        public double Pmax { get; private set; }

        public double Q_cons { get { return 0; } }

        public double Taux_Charge { get; private set; }

        /// <summary>
        /// Unlike the other outputs, Q_fou has a public setter, so callers may write a supplied
        /// quantity into it.
        /// </summary>
        public double Q_fou { get; set; }

        public int Id_Parent_Production_Stockage { get; set; }

        #endregion IMoteur_Extension Membres

        #region IData_Generateur_Extension Membres

        /// <summary>
        /// Each backing field below mirrors the property of the same name on PAC_CO2_Data and is
        /// filled by Initialise. Each setter casts to the property's own type, so the cast does not
        /// change the value.
        /// </summary>
        private RT_Id_Fl_Amont m_Id_Fl_Amont;
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get { return this.m_Id_Fl_Amont; }
            set { this.m_Id_Fl_Amont = (RT_Id_Fl_Amont)value; }
        }
        private int m_Id_Source_Amont;
        public int Id_Source_Amont
        {
            get { return this.m_Id_Source_Amont; }
            set { this.m_Id_Source_Amont = (int)value; }
        }
        private int m_Rdim;
        public int Rdim
        {
            get { return this.m_Rdim; }
            set { this.m_Rdim = (int)value; }
        }
        private E_Id_Fluide m_Id_Fl_Aval;
        public E_Id_Fluide Id_Fl_Aval
        {
            get { return this.m_Id_Fl_Aval; }
            set { this.m_Id_Fl_Aval = (E_Id_Fluide)value; }
        }
        private int m_Idpriorite_Ecs;
        public int Idpriorite_Ecs
        {
            get { return this.m_Idpriorite_Ecs; }
            set { this.m_Idpriorite_Ecs = (int)value; }
        }
        /// <summary>
        /// Performance, Pabs and COR are kept as strings exactly as given. The double-valued inputs
        /// Val_Cop and Val_Pabs are stored in separate fields.
        /// </summary>
        private string m_Performance;
        public string Performance
        {
            get { return this.m_Performance; }
            set { this.m_Performance = (string)value; }
        }
        private string m_Pabs;
        public string Pabs
        {
            get { return this.m_Pabs; }
            set { this.m_Pabs = (string)value; }
        }
        private string m_COR;
        public string COR
        {
            get { return this.m_COR; }
            set { this.m_COR = (string)value; }
        }
        private E_Temperatures_Aval m_Theta_Aval;
        public E_Temperatures_Aval Theta_Aval
        {
            get { return this.m_Theta_Aval; }
            set { this.m_Theta_Aval = (E_Temperatures_Aval)value; }
        }
        private E_Temperatures_Amont m_Theta_Amont;
        public E_Temperatures_Amont Theta_Amont
        {
            get { return this.m_Theta_Amont; }
            set { this.m_Theta_Amont = (E_Temperatures_Amont)value; }
        }
        private E_Existe_Valeur_Certifiee_Mesuree m_Statut_Donnee;
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee
        {
            get { return this.m_Statut_Donnee; }
            set { this.m_Statut_Donnee = (E_Existe_Valeur_Certifiee_Mesuree)value; }
        }
        private double m_Val_Cop;
        public double Val_Cop
        {
            get { return this.m_Val_Cop; }
            set { this.m_Val_Cop = (double)value; }
        }
        private double m_Val_Pabs;
        public double Val_Pabs
        {
            get { return this.m_Val_Pabs; }
            set { this.m_Val_Pabs = (double)value; }
        }
        /// <summary>
        /// The status enums, this one included, are stored as given, and nothing in this class
        /// branches on them.
        /// </summary>
        private E_Valeur_Declaree_Defaut_CO2 m_Statut_Val_Pivot;
        public E_Valeur_Declaree_Defaut_CO2 Statut_Val_Pivot
        {
            get { return this.m_Statut_Val_Pivot; }
            set { this.m_Statut_Val_Pivot = (E_Valeur_Declaree_Defaut_CO2)value; }
        }
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Taux;
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux
        {
            get { return this.m_Statut_Taux; }
            set { this.m_Statut_Taux = (E_Valeur_Certifie_Justifiee_Defaut)value; }
        }
        private double m_Taux;
        public double Taux
        {
            get { return this.m_Taux; }
            set { this.m_Taux = (double)value; }
        }
        private E_Fonctionnement_Compresseur_CO2 m_Fonctionnement_Compresseur;
        public E_Fonctionnement_Compresseur_CO2 Fonctionnement_Compresseur
        {
            get { return this.m_Fonctionnement_Compresseur; }
            set { this.m_Fonctionnement_Compresseur = (E_Fonctionnement_Compresseur_CO2)value; }
        }
        private E_Valeur_Declaree_Defaut_CO2 m_Statut_Fonct_Part;
        public E_Valeur_Declaree_Defaut_CO2 Statut_Fonct_Part
        {
            get { return this.m_Statut_Fonct_Part; }
            set { this.m_Statut_Fonct_Part = (E_Valeur_Declaree_Defaut_CO2)value; }
        }
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Fonctionnement_Continu;
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu
        {
            get { return this.m_Statut_Fonctionnement_Continu; }
            set { this.m_Statut_Fonctionnement_Continu = (E_Valeur_Certifie_Justifiee_Defaut)value; }
        }
        /// <summary>
        /// LRContmin and CCP_LRcontmin are copied as plain doubles with no range check, so any
        /// value in the data is kept, including 0 or a negative value.
        /// </summary>
        private double m_LRContmin;
        public double LRContmin
        {
            get { return this.m_LRContmin; }
            set { this.m_LRContmin = (double)value; }
        }
        private double m_CCP_LRcontmin;
        public double CCP_LRcontmin
        {
            get { return this.m_CCP_LRcontmin; }
            set { this.m_CCP_LRcontmin = (double)value; }
        }

        #endregion IData_Generateur_Extension Membres

    }
}
