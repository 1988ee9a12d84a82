/*
 * Wraps a COMETH_Generateur_Electrique behind the heating-service interface. Initialise builds the
 * electric generator's input data from the T5_GARTERIX_Data held in Data, creates the generator,
 * and then replaces Data with the generator's own data object. Init_OnNewHour zeroes the hourly
 * outputs. Each Run_Ch forwards the request and copies the generator's results, adding its
 * electric consumption into Q_Cef_Ch. Initialise must run before Run_Ch, because m_Generateur_Ch
 * is only created there.
 */
using System;
using System.ComponentModel.Composition;
using RE2020.Extensions;
using COMETH.Moteur.Gen.Generateur;
using RE2020.Entree.Gen.Obridex_Pkom4.ElementsBase;
using RE2020.Sortie.RT_Data_Sortie_B;
using RE2020.Entree.Gen;
using CSTB.Sets;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// MEF export; the DataType metadata ties this engine to T5_GARTERIX_Data inputs. All heating
    /// work is delegated to a COMETH_Generateur_Electrique, and this class copies its outputs.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_GARTERIX_Data")]
    class T5_GARTERIX_Moteur : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_Chauffage
    {
        COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur;
        COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_Electrique aData_gen_ch;
        protected int m_Idraccord_Gnr;

        private double m_Theta_r_amont;
        private double m_Theta_d_amont;
        private double m_qv_amont;
        private double m_Theta_d_aval_pc;
        private double m_Theta_r_aval;
        private double m_qv_aval;
        private RT_Id_Fl_Amont m_Id_Fl_Amont;

        /// <summary>
        /// Created in Initialise; Run_Ch reads every hourly result from it.
        /// </summary>
        private COMETH.Moteur.Gen.Generateur.COMETH_Generateur_Electrique m_Generateur_Ch;
        private RT_Data_Sortie_Groupe_B m_RT_Data_Sortie_Groupe_B;

        public T5_GARTERIX_Moteur()
        {
            aData_gen_ch = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_Electrique();
            aData_Sortie_Generateur = new COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur();
            Q_Cef_Ch = new RT_Consommations_Energies();

        }

        ~T5_GARTERIX_Moteur()
        {
            Q_Cef_Ch = null;
        }


        /// <summary>
        /// Yields null whenever Data does not hold a T5_GARTERIX_Data, so members that read it need
        /// a guard.
        /// </summary>
        private T5_GARTERIX_Data pData
        {
            get
            {
                return Data as T5_GARTERIX_Data;
            }
        }

        public RE2020.Extensions.NORBEMEX_Data_Generateur Data
        {
            get;
            set;
        }

        public double Theta_amb
        {
            get;
            set;
        }
        public IMoteur_Source_Amont Source_Amont
        {
            get;
            set;
        }
        public double Theta_amont
        {
            get;
            set;
        }
        public E_Id_En_Gen Id_En_Gen
        {
            get
            {
                return E_Id_En_Gen.Elec;
            }
        }
        /// <summary>
        /// Falls back to the value captured in Initialise when Data does not hold a
        /// T5_GARTERIX_Data.
        /// </summary>
        public RT_Id_Fl_Amont sourceAmont
        {
            get
            {
                return pData != null ? pData.Id_Fl_Amont : m_Id_Fl_Amont;
            }
        }
        public double Qrest { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        /// <summary>
        /// Q_cons, Phi_vc and Qprelec always read as 0 and discard assignments, including those in
        /// Run_Ch. Consumption is reported through Q_Cef_Ch instead.
        /// </summary>
        public double Q_cons { get { return 0; } set { } }
        public double Taux_Charge { get; private set; }

        public double Phi_vc { get { return 0; } set { } }
        public double Qprelec { get { return 0; } set { } }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        public double Pn_Gen_Ch { get; private set; }
        public int Id_Chauffage { get; set; }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.Chauffage_Seul;
            }
        }
        public double Phi_Vc_Gen { get => Phi_vc; }
        public double Q_fou { get; set; }
        public double Eta_eff { get; set; }
        internal int Pos_Gen { get; set; }
        public int Id_Parent_Production_Stockage { get; set; }
        public void Initialise()
        {
            // Every pData read happens before the last line of this method, which overwrites Data
            // with the generator's data object.
            m_Id = pData.Index;
            m_Name = pData.Name;
            m_Id_Fl_Amont = pData.Id_Fl_Amont;

            aData_gen_ch = Create_Generateur_Generique_Electrique(pData);
            // Scales Pmax by 1000, so a Pmax of 5 gives a nominal power of 5000. The same factor
            // is used for Pn_Gen in the generator data.
            Pn_Gen_Ch = pData.Pmax * 1000;
            // Pos_Gen and Idraccord_Gnr come from the parent generation data, so
            // pData.generationParentData must be set before Initialise.
            m_Generateur_Ch = new COMETH.Moteur.Gen.Generateur.COMETH_Generateur_Electrique(aData_gen_ch, aData_Sortie_Generateur, (int)pData.generationParentData.Pos_Gen, (int)pData.generationParentData.Idraccord_Gnr);
            m_Generateur_Ch.Data = Create_Generateur_Generique_Electrique(pData);
            Data = m_Generateur_Ch.Data;
        }
        public void Termine(object sender, EventArgs e)
        { }
        private COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_Electrique Create_Generateur_Generique_Electrique(T5_GARTERIX_Data Data__Generateur)
        {
            COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_Electrique generateur_Thermo = new COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_Electrique();

            generateur_Thermo.Index = Data__Generateur.Index;
            generateur_Thermo.Name = Data__Generateur.Name;
            // Rdim is copied through, so the generator's dimensioning multiplier follows the input
            // data.
            generateur_Thermo.Pn_Gen = (double)Data__Generateur.Pmax * 1000;
            generateur_Thermo.Rdim = Data__Generateur.Rdim;
            generateur_Thermo.Id_type = E_Generateur.Thermo500;
            generateur_Thermo.Id_En_Gen = E_Id_En_Gen.Elec;
            generateur_Thermo.Id_Fou_Gen = Data__Generateur.Id_Fou_Gen;
            // The aval temperature bounds are set from -273 to 1000, so any physical downstream
            // temperature falls inside them.
            generateur_Thermo.Nb_Temp_Aval = 2;
            generateur_Thermo.Theta_max_av_IGen = 1000;
            generateur_Thermo.Theta_min_av_IGen = -273;
            // Glycol water is chosen only for Chauffage_Froid; every other operating mode gets hot
            // water.
            generateur_Thermo.Id_Fl_Aval = generateur_Thermo.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_Froid ? E_Id_Fluide.Eau_Glycolee : E_Id_Fluide.Eau_Chaude;
            generateur_Thermo.Idpriorite_Ch = Data__Generateur.Idpriorite_Ch;
            generateur_Thermo.Idpriorite_Ecs = Data__Generateur.Idpriorite_Ecs;
            return generateur_Thermo;
        }
        /// <summary>
        /// Resets the per-hour outputs and clears Q_Cef_Ch, so the additions made by Run_Ch add up
        /// over one hour only.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_fou = 0;
            Qrest = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Taux_Charge = 0;
            Q_Cef_Ch.Clear();
        }
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // The Q_fou, Pmax, Waux_Pro and Taux_Charge values returned by the generator replace
            // the previous ones. Pn_Gen_Ch is likewise replaced by the generator's value rather
            // than kept from Initialise.
            Q_fou = m_Generateur_Ch.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);
            Pmax = m_Generateur_Ch.Pmax;
            Waux_Pro = m_Generateur_Ch.Waux_Pro;
            Taux_Charge = m_Generateur_Ch.Taux_Charge;
            Phi_vc = m_Generateur_Ch.Phi_vc;
            Qprelec = m_Generateur_Ch.Qprelec;
            Eta_eff = m_Generateur_Ch.m_Eta_eff;
            Pn_Gen_Ch = m_Generateur_Ch.Pn_Gen_Ch;
            Qrest = m_Generateur_Ch.Qrest;
            // Uses += so that several Run_Ch calls within one hour add their consumption under the
            // electric energy key. Init_OnNewHour clears the total at the start of each hour.
            Q_Cef_Ch[Id_En_Gen] += m_Generateur_Ch.Q_cons;
            return Q_fou;
        }
    }
}
