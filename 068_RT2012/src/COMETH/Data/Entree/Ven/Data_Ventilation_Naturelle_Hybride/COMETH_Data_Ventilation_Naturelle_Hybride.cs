/*
 * Holds the inputs of a natural or hybrid ventilation system. These are a two-dimensional table
 * Pvent whose axes follow V_vent_reg and Theta_ext_reg, a four-slot int array H_gd, and an owned
 * collection of conduits. The constructor creates the empty conduit collection and H_gd but leaves
 * the three table arrays null, so DimArrays must run before any of them is indexed.
 * IConduit_iterator exposes the conduits through the NORBEMEX interface by copying them into a
 * list and returning that list's enumerator.
 */
using System.Collections.Generic;

using RT2012.Extensions;



namespace COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride
{
    public class COMETH_Data_Ventilation_Naturelle_Hybride
        : COMETH_Data_Input_Base, NORBEMEX_Ventilation_Naturelle_Hybride
    {
        protected double[] m_V_vent_reg;

        protected double[] m_Theta_ext_reg;

        /// <summary>
        /// When sized by DimArrays, the first dimension matches V_vent_reg's length and the second
        /// matches Theta_ext_reg's; DimArrays(3, 5) gives a 3×5 table.
        /// </summary>
        protected double[,] m_Pvent;
        #region Conduit_Ventilation_Naturelle_Hybride_Collection

        private COMETH_Data_Conduit_Ventilation_Naturelle_Hybride_Collection
            m_Conduit_Ventilation_Naturelle_Hybride_Collection;
        #endregion

        protected int[] m_H_gd;

        public E_Type_Ventilation_NatHyb id_type_vent { get; set; }

        public double[] V_vent_reg
        {
            get { return m_V_vent_reg; }
            set { m_V_vent_reg = value; }
        }

        public double[] Theta_ext_reg
        {
            get { return m_Theta_ext_reg; }
            set { m_Theta_ext_reg = value; }
        }

        public double[,] Pvent
        {
            get { return m_Pvent; }
            set { m_Pvent = value; }
        }

        public double Pvent_pointe { get; set; }

        /// <summary>
        /// Collection de conduits associés à l'équipement.
        /// </summary>
        public COMETH_Data_Conduit_Ventilation_Naturelle_Hybride_Collection Conduit_Ventilation_Naturelle_Hybride_Collection
        {
            get { return m_Conduit_Ventilation_Naturelle_Hybride_Collection; }
            set { m_Conduit_Ventilation_Naturelle_Hybride_Collection = value; }
        }

        #region NORBEMEX_Ventilation_Naturelle_Hybride_Membre

        /// <summary>
        /// Returns null rather than an empty enumerator when the collection has been set to null,
        /// so callers must check before calling MoveNext. The enumerator walks a snapshot list, so
        /// conduits added afterwards do not appear in an enumeration already obtained.
        /// </summary>
        public System.Collections.Generic.IEnumerator<NORBEMEX_Conduit_Ventilation_Naturelle_Hybride>
            IConduit_iterator
        {
            get
            {
                List<NORBEMEX_Conduit_Ventilation_Naturelle_Hybride> aResult =
                    new List<NORBEMEX_Conduit_Ventilation_Naturelle_Hybride>();
                if (m_Conduit_Ventilation_Naturelle_Hybride_Collection == null) return null;
                for (int i = 0; i < m_Conduit_Ventilation_Naturelle_Hybride_Collection.Count; i++)
                    aResult.Add(m_Conduit_Ventilation_Naturelle_Hybride_Collection[i]);
                return aResult.GetEnumerator();
            }
        }

        #endregion


        public double Theta_hyb { get; set; }

        public double V_vent_hyb { get; set; }

        public int[] H_gd
        {
            get { return m_H_gd; }
            set { m_H_gd = value; }
        }

        #region Hacks
        public COMETH_Data_Ventilation_Naturelle_Hybride()
        {
            this.m_Conduit_Ventilation_Naturelle_Hybride_Collection =
                new COMETH_Data_Conduit_Ventilation_Naturelle_Hybride_Collection();

            this.m_Name = "ventilation_naturelle_hybride";

            this.m_H_gd = new int[4];
        }

        /// <summary>
        /// Reallocates all three arrays, discarding any earlier contents. With aVVentDim = 3 and
        /// aThetaDim = 5, V_vent_reg gets 3 zeroed slots, Theta_ext_reg gets 5, and Pvent gets 15
        /// cells in a 3×5 grid. Calling it again with other sizes keeps the table's dimensions in
        /// step with both axis arrays.
        /// </summary>
        public void DimArrays(int aVVentDim, int aThetaDim)
        {
            this.m_V_vent_reg = new double[aVVentDim];
            this.m_Theta_ext_reg = new double[aThetaDim];

            this.m_Pvent = new double[aVVentDim, aThetaDim];
        }
        #endregion
    }

    /// <summary>
    /// Holds the concrete hybrid ventilation type, so items come back without casting.
    /// </summary>
    public class COMETH_Data_Ventilation_Naturelle_Hybride_Collection
        : COMETH_Data_Base_Collection<COMETH_Data_Ventilation_Naturelle_Hybride>
    {
        #region Hacks
        public COMETH_Data_Ventilation_Naturelle_Hybride_Collection()
        { }
        #endregion
    }
}
