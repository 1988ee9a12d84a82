/*
 * Holds the inputs of one natural or hybrid ventilation conduit: scalar parameters as
 * auto-properties, plus four arrays exposed through properties over protected fields. The
 * constructor names the object "Conduits_VNat" and pre-sizes the arrays, six slots each for dP_bea
 * and Qv_bea and eight each for v_cond and C_extr. Readers can therefore index them without a null
 * check unless a setter has replaced one. A companion collection groups conduits by their concrete
 * type.
 */
using RT2012.Extensions;


namespace COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride
{
    public class COMETH_Data_Conduit_Ventilation_Naturelle_Hybride
        : COMETH_Data_Input_Base, NORBEMEX_Conduit_Ventilation_Naturelle_Hybride
    {
        #region Members
        protected double[] m_dP_bea;

        protected double[] m_Qv_bea;

        protected double[] m_v_cond;

        protected double[] m_C_extr;
        #endregion

        public int Groupe_Index { get; set; }

        public double dP_ref { get; set; }

        public double Kres { get; set; }

        public double A_cond { get; set; }

        public double Nid { get; set; }

        public double A_bouche_eq { get; set; }

        public double A_section_cond { get; set; }

        public double Qv_fuites_Pref { get; set; }

        public double Qv_bouche_Pref { get; set; }

        /// <summary>
        /// The setter stores the caller's array reference as is, so the length becomes whatever was
        /// assigned, and later writes to that array show through here. The other array properties
        /// behave the same way.
        /// </summary>
        public double[] dP_bea
        {
            get { return m_dP_bea; }
            set { m_dP_bea = value; }
        }

        public double[] Qv_bea
        {
            get { return m_Qv_bea; }
            set { m_Qv_bea = value; }
        }

        public double h_mot { get; set; }

        public double Ratfuite_vc { get; set; }

        public double Crdbnr { get; set; }

        public double Cdep { get; set; }

        public double Qv_rep_dep_ven_hyb { get; set; }

        public double Qv_rep_fuite_ven_hyb { get; set; }

        public E_Type_Bouche_Extraction id_type_bouche { get; set; }

        public double Lambda_cond { get; set; }

        public double X_coud { get; set; }

        public double[] v_cond
        {
            get { return m_v_cond; }
            set { m_v_cond = value; }
        }

        public double[] C_extr
        {
            get { return m_C_extr; }
            set { m_C_extr = value; }
        }

        public double V_vent_ref { get; set; }

        /// <summary>
        /// Part du temps durant lequel le ventilateur est en fonctionnement Modé ou Grande vit.
        /// </summary>
        public double Epsilon_Extr { get; set; }

        #region Hacks
        public COMETH_Data_Conduit_Ventilation_Naturelle_Hybride()
        {
            this.m_Name = "Conduits_VNat";

            // dP_bea and Qv_bea share a length of six, and v_cond and C_extr share eight. An index
            // valid for one array of a pair stays valid for the other as long as the setters keep
            // these lengths.
            this.m_dP_bea = new double[6];
            this.m_Qv_bea = new double[6];
            this.m_v_cond = new double[8];
            this.m_C_extr = new double[8];
        }
        #endregion
    }

    /// <summary>
    /// Holds the concrete conduit type; the hybrid ventilation class keeps one of these as its
    /// conduit list.
    /// </summary>
    public class COMETH_Data_Conduit_Ventilation_Naturelle_Hybride_Collection
        : COMETH_Data_Base_Collection<COMETH_Data_Conduit_Ventilation_Naturelle_Hybride>
    {
        #region Hacks
        public COMETH_Data_Conduit_Ventilation_Naturelle_Hybride_Collection()
        { }
        #endregion
    }
}
